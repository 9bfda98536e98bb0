Namespace DAL
  ''' <summary>
  ''' Generates syntax for SET clause in <c>UPDATE</c> statement.
  ''' </summary>
  Public Class SetClause
    Inherits ClauseBase

    Friend Sub New(ByVal statement As StatementBase)
      MyBase.New(New Keyword(vbCrLf & "set "), statement)
    End Sub

    ''' <summary>
    ''' Add new column as string and appropriate value to destination table or view.
    ''' </summary>
    ''' <param name="columnName">The name of destination table's column</param>
    ''' <param name="value">A value to be assigned to column as text</param>
    ''' <remarks>For <c>Expression</c> class details and rules to create proper value text see it.</remarks>
    Public Function Add(ByVal columnName As String, ByVal value As String) As SetClause
      Return Add(New Identifier(columnName), New Expression(value))
    End Function

    ''' <summary>
    ''' Adds new column as string and appropriate value to destination table or view.
    ''' </summary>
    ''' <param name="columnName">The name of destination table's column</param>
    ''' <param name="value">A value to be assigned to column as <see cref="IToken"/> object</param>
    Public Function Add(ByVal columnName As String, ByVal value As IToken) As SetClause
      Return Add(New Identifier(columnName), value)
    End Function

    ''' <summary>
    ''' Adds new column as <see cref="Identifier"/> object and appropriate value to destination table or view.
    ''' </summary>
    ''' <param name="columnName">The name of destination table's column as <see cref="Identifier"/> object</param>
    ''' <param name="value">A value to be assigned to column as <see cref="IToken"/> object</param>
    Public Function Add(ByVal columnName As Identifier, ByVal value As IToken) As SetClause
      ' Pairs are separated by commas. Two calls render as "set [A] = x, [B] = y" with
      ' SqlCommandBuilder, where x and y are the rendered value tokens.
      If Not Empty Then
        List.Add(New Keyword(", "))
      End If
      List.Add(columnName)
      List.Add(New Keyword(" = "))
      List.Add(value)
      ' Empty stays True until the first pair is added, so the first pair gets no leading comma.
      Empty = False
      Return Me
    End Function

  End Class
End Namespace

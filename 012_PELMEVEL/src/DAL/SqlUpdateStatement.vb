Namespace DAL
  Public Class SqlUpdateStatement
    Inherits UpdateStatementBase

    Private mFrom As FromClause

    Public Sub New()
      MyBase.New(SqlCommandBuilder.Value)
      mFrom = New FromClause(Me)
    End Sub

    Public ReadOnly Property From() As FromClause
      Get
        Return mFrom
      End Get
    End Property

    ''' <summary>
    ''' Inserting at index 1 puts FROM right after the update clause and before SET, and only when
    ''' tables were added.
    ''' </summary>
    Protected Overrides Function GetList() As TokenList
      Dim list As TokenList = MyBase.GetList()
      If Not Me.From.IsEmpty() Then
        list.Insert(1, Me.From)
      End If
      Return list
    End Function
  End Class

End Namespace

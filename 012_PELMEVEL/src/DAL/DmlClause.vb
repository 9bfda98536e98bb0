Namespace DAL
  ''' <summary>
  ''' Generate syntax of <c>INTO</c> clause of <c>INSERT INTO</c> statement,
  ''' <c>FROM</c> clause for <c>DELETE FROM</c> statement and <c>UPDATE</c> clause in 
  ''' <c>UPDATE</c> statement.
  ''' </summary>
  Public Class DmlClause
    Inherits ClauseBase

    ''' <summary>
    ''' Gets or sets the name of target table or view
    ''' </summary>
    ''' <value>The name of target table or view</value>
    Public Property TableName() As String
      Get
        ' Index 0 holds the prefix keyword and index 1 the table name, so this relies on the
        ' placeholder added by the constructor.
        Return List(1).ToString()
      End Get
      Set(ByVal Value As String)
        List(1) = New Identifier(Value)
      End Set
    End Property

    ''' <summary>
    ''' Reading TableName before it is set returns the empty placeholder. Empty stays True for this
    ''' clause.
    ''' </summary>
    Friend Sub New(ByVal prefix As IToken, ByVal statement As StatementBase)
      MyBase.New(prefix, statement)

      ' Create an empty keyword to store TableName property
      List.Add(New Keyword(String.Empty))
    End Sub
  End Class
End Namespace

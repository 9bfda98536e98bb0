Namespace DAL


  ''' <summary>
  ''' Base class for the clauses of a SQL statement.
  ''' </summary>
  Public MustInherit Class ClauseBase
    Implements IToken

    Private mStatement As StatementBase
    Private mList As New TokenList
    ''' <summary>
    ''' True until something is added after the prefix. Subclasses use it to decide whether to emit
    ''' a separator first.
    ''' </summary>
    Private mEmpty As Boolean = True

    ''' <summary>
    ''' Creates a new clause
    ''' </summary>
    ''' <param name="prefix">Specefies the prefix in raw SQL query statement following the 
    ''' instruction like <c>select, update, delete, where, set, group by, order by</c></param>
    ''' <param name="statement">The statement that owns the clause</param>
    Public Sub New(ByVal prefix As IToken, ByVal statement As StatementBase)
      MyBase.New()
      ' The prefix is always at index 0 of List. DmlClause and ConditionClause.And depend on that
      ' position.
      List.Add(prefix)
      mStatement = statement
      Empty = True
    End Sub

    ''' <summary>
    ''' Indicates if the clause is still empty
    ''' </summary>
    ''' <value><see langword="false" /> if clause is initialized by <see cref="IToken" /> definition already</value>
    Protected Property Empty() As Boolean
      Get
        Return mEmpty
      End Get
      Set(ByVal Value As Boolean)
        mEmpty = Value
      End Set
    End Property

    Protected ReadOnly Property Statement() As StatementBase
      Get
        Return mStatement
      End Get
    End Property

    Public Function IsEmpty() As Boolean
      Return Empty
    End Function


    Protected Overridable ReadOnly Property List() As TokenList
      Get
        Return mList
      End Get
    End Property

    ''' <summary>
    ''' The command builder reads clauses through this, so overriding List changes what gets
    ''' rendered.
    ''' </summary>
    Private Function System_DAL_IToken_GetList() As TokenList Implements IToken.GetList
      Return List
    End Function

  End Class

  ''' <summary>
  ''' The command builder writes a Keyword as its raw text, never bracketed or turned into a
  ''' parameter.
  ''' </summary>
  Public Class Keyword
    Inherits Literal

    Public Sub New(ByVal text As String)
      MyBase.New(text)
    End Sub
  End Class
End Namespace

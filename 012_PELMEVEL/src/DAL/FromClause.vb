' Builds the FROM part: sources go into the clause's list with a separator after the first and an
' optional alias, while joins wait in their own list. GetList returns both lists, so joins always
' follow every source.
Namespace DAL
  ''' <summary>
  ''' Generates syntax for the FROM clause with its tables, views, subselects and joins.
  ''' </summary>
  Public Class FromClause
    Inherits ClauseBase
    Implements IToken

    Protected LastFromToken As IToken
    Private mJoins As New TokenList

    Friend Sub New(ByVal statement As StatementBase)
      MyBase.New(New Keyword(vbCrLf & "from "), statement)
    End Sub

    Public Overridable Function Add(ByVal join As Join) As FromClause
      ' A join needs a source to attach to, so it is refused until a table or subselect has been
      ' added.
      If Empty Then
        Throw New ArgumentException("Join is not allowed on empty From")
      End If
      mJoins.Add(join)
      Return Me
    End Function

    Public Overridable Function Add(ByVal tableNameOrViewName As String) As FromClause
      Return Add(tableNameOrViewName, String.Empty)
    End Function

    Public Overridable Function Add(ByVal tableNameOrViewName As String, ByVal tableAlias As String) As FromClause
      Return Add(CType(New Identifier(tableNameOrViewName), IToken), tableAlias)
    End Function

    Public Overridable Function Add(ByVal subselect As SelectStatementBase, ByVal tableAlias As String) As FromClause
      Return Add(CType(subselect, IToken), tableAlias)
    End Function

    Protected Overridable Function Add(ByVal tableOrViewOrSubSelect As IToken, ByVal tableAlias As String) As FromClause
      LastFromToken = tableOrViewOrSubSelect
      If Not Empty Then
        List.Add(New Keyword(SqlText.FromSeparator))
      End If
      List.Add(tableOrViewOrSubSelect)
      If Not tableAlias Is Nothing AndAlso tableAlias <> String.Empty Then
        ' TokenList.Add returns the list, so keyword and alias chain; a Nothing or empty alias
        ' adds neither. E.g. Add("a") then Add("b","x") gives [from, a, separator, b, alias
        ' keyword, x].
        List.Add(New Keyword(SqlText.AliasKeyword)).Add(New Identifier(tableAlias))
      End If
      Empty = False
      Return Me
    End Function

    ''' <summary>
    ''' Re-implementing IToken.GetList replaces the base clause's mapping, so the command builder
    ''' walks this combined list.
    ''' </summary>
    Private Function GetListWithJoins() As TokenList Implements IToken.GetList
      Dim tokens As New TokenList
      tokens.Add(List)
      tokens.Add(mJoins)
      Return tokens
    End Function
  End Class
End Namespace

' Builds an SQL in test of one operand against either a subselect or an expression list; string
' overloads wrap the column name in an Identifier.
Option Explicit On

Namespace DAL
    Public Class ConditionIn
        Inherits ConditionBase

        Public Sub New(ByVal columnName As String, ByVal subselect As SelectStatementBase)
            Me.New(New Identifier(columnName), subselect)
        End Sub

        ''' <summary>
        ''' The subselect statement itself is added as a token and adds no brackets of its own here,
        ''' unlike the list overload.
        ''' </summary>
        Public Sub New(ByVal expression As IToken, ByVal subselect As SelectStatementBase)
            List.Add(expression)
            List.Add(New Keyword(" in "))
            List.Add(subselect)
        End Sub

        Public Sub New(ByVal columnName As String, ByVal list As ExpressionList)
            Me.New(New Identifier(columnName), list)
        End Sub

        ''' <summary>
        ''' The opening bracket rides on the keyword and the closing one is a Literal, so the list's
        ''' tokens sit between them.
        ''' </summary>
        Public Sub New(ByVal expression As IToken, ByVal list As ExpressionList)
            Me.List.Add(expression)
            Me.List.Add(New Keyword(" in ("))
            Me.List.Add(list)
            Me.List.Add(New Literal(")"))
        End Sub
    End Class
End Namespace

' Builds an equality join condition whose two operands are each followed by a marker token taken
' from the Join object; string overloads wrap column names in Identifiers.
Option Explicit On

Namespace DAL
    Public Class ConditionJoin
        Inherits ConditionBase

        Public Sub New(ByVal join As Join, ByVal columnNameA As String, ByVal columnNameB As String)
            Me.New(join, New Identifier(columnNameA), New Identifier(columnNameB))
        End Sub
        Public Sub New(ByVal join As Join, ByVal columnNameA As String, ByVal expressionB As IToken)
            Me.New(join, New Identifier(columnNameA), expressionB)
        End Sub
        Public Sub New(ByVal join As Join, ByVal expressionA As IToken, ByVal columnNameB As String)
            Me.New(join, expressionA, New Identifier(columnNameB))
        End Sub
        ''' <summary>
        ''' The order is A, left marker, " = ", B, right marker; the marker text comes from the Join
        ''' passed in.
        ''' </summary>
        Public Sub New(ByVal join As Join, ByVal expressionA As IToken, ByVal expressionB As IToken)
            List.Add(expressionA)
            List.Add(join.LeftOuterJoinLiteral)
            List.Add(New Keyword(" = "))
            List.Add(expressionB)
            List.Add(join.RightOuterJoinLiteral)
        End Sub
    End Class
End Namespace

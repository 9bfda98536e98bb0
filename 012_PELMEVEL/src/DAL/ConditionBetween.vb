' Builds the token sequence for an SQL between test in the list inherited from ConditionBase; the
' string overloads wrap column names in Identifier tokens.
Option Explicit On

Namespace DAL
    Public Class ConditionBetween
        Inherits ConditionBase

        Public Sub New(ByVal columnNameA As String, ByVal columnNameB As String, ByVal columnNameC As String)
            Me.New(New Identifier(columnNameA), New Identifier(columnNameB), New Identifier(columnNameC))
        End Sub

        Public Sub New(ByVal columnNameA As String, ByVal expressionB As IToken, ByVal expressionC As IToken)
            Me.New(New Identifier(columnNameA), expressionB, expressionC)
        End Sub

        ''' <summary>
        ''' Tokens are appended in fixed order, and the keywords carry their own spaces, so operands
        ''' Price, Low and High give Price between Low and High.
        ''' </summary>
        Public Sub New(ByVal expressionA As IToken, ByVal expressionB As IToken, ByVal expressionC As IToken)
            List.Add(expressionA)
            List.Add(New Keyword(" between "))
            List.Add(expressionB)
            List.Add(New Keyword(" and "))
            List.Add(expressionC)
        End Sub
    End Class
End Namespace

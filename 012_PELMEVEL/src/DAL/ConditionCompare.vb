' Builds a binary comparison condition from two operands and an operator string. The string-taking
' overloads wrap column names in Identifier tokens before delegating to the token version.
Option Explicit On

Namespace DAL
    Public Class ConditionCompare
        Inherits ConditionBase

        Public Sub New(ByVal columnNameA As String, ByVal comparisonOperator As String, ByVal columnNameB As String)
            Me.New(New Identifier(columnNameA), comparisonOperator, New Identifier(columnNameB))
        End Sub
        Public Sub New(ByVal columnNameA As String, ByVal comparisonOperator As String, ByVal expressionB As IToken)
            Me.New(New Identifier(columnNameA), comparisonOperator, expressionB)
        End Sub
        Public Sub New(ByVal expressionA As IToken, ByVal comparisonOperator As String, ByVal columnNameB As String)
            Me.New(expressionA, comparisonOperator, New Identifier(columnNameB))
        End Sub
        ''' <summary>
        ''' The operator string goes to Keyword as given, while other conditions here put
        ''' surrounding spaces in their keyword text, such as " = " in ConditionJoin.
        ''' </summary>
        Public Sub New(ByVal expressionA As IToken, ByVal comparisonOperator As String, ByVal expressionB As IToken)
            List.Add(expressionA)
            List.Add(New Keyword(comparisonOperator))
            List.Add(expressionB)
        End Sub
    End Class
End Namespace

' Builds an SQL like match between two operands.
Option Explicit On

Namespace DAL
    Public Class ConditionLike
        Inherits ConditionBase

        Public Sub New(ByVal columnNameA As String, ByVal columnNameB As String)
            Me.New(New Identifier(columnNameA), New Identifier(columnNameB))
        End Sub
        Public Sub New(ByVal columnNameA As String, ByVal expressionB As IToken)
            Me.New(New Identifier(columnNameA), expressionB)
        End Sub
        Public Sub New(ByVal expressionA As IToken, ByVal columnNameB As String)
            Me.New(expressionA, New Identifier(columnNameB))
        End Sub
        ''' <summary>
        ''' Every string argument becomes an Identifier, so a literal pattern has to be passed as a
        ''' token such as a Constant.
        ''' </summary>
        Public Sub New(ByVal expressionA As IToken, ByVal expressionB As IToken)
            List.Add(expressionA)
            List.Add(New Keyword(" like "))
            List.Add(expressionB)
        End Sub
    End Class
End Namespace

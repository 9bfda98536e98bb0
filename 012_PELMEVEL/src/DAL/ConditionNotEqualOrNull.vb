' Builds a SQL condition that holds when A differs from B or when A is null. For example, columns
' Code and X render as (Code <> X or Code is null ).
Namespace DAL
Public Class ConditionNotEqualOrNull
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
    ''' expressionA is added to the token list twice, so it is rendered in both halves of the
    ''' condition.
    ''' </summary>
    Public Sub New(ByVal expressionA As IToken, ByVal expressionB As IToken)
        List.Add(New Literal("("))
        List.Add(expressionA)
        List.Add(New Keyword(" <> "))
        List.Add(expressionB)
        List.Add(New Keyword(" or "))
        List.Add(expressionA)
        List.Add(New Keyword(" is null "))
        List.Add(New Literal(")"))
    End Sub
End Class
End Namespace

' Condition rendered as A not like B, with strings taken as column names. To compare against a
' pattern value, pass a token such as a Constant as the second argument. Every overload ends in
' the two-token constructor.
Namespace DAL

Public Class ConditionNotLike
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

    Public Sub New(ByVal expressionA As IToken, ByVal expressionB As IToken)
        List.Add(expressionA)
        List.Add(New Keyword(" not like "))
        List.Add(expressionB)
    End Sub
End Class

End Namespace

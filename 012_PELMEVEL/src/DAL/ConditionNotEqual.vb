' Condition rendered as A <> B. String arguments become Identifier tokens, so the builder writes
' them as column names, not values. Every overload ends in the two-token constructor, which fills
' the list in order.
Namespace DAL

Public Class ConditionNotEqual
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
        List.Add(New Keyword(" <> "))
        List.Add(expressionB)
    End Sub
End Class

End Namespace

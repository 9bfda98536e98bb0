' Condition appending the keyword is null to an expression; a column name string becomes an
' Identifier first.
Namespace DAL

Public Class ConditionIsNull
    Inherits ConditionBase

    Public Sub New(ByVal columnName As String)
        Me.New(New Identifier(columnName))
    End Sub

    Public Sub New(ByVal expression As IToken)
        MyBase.List.Add(expression)
        MyBase.List.Add(New Keyword(" is null"))
    End Sub

End Class

End Namespace

' Builds an is not null test on a column name or expression by appending the keyword after the
' operand.
Option Explicit On

Namespace DAL
    Public Class ConditionIsNotNull
        Inherits ConditionBase

        Public Sub New(ByVal columnName As String)
            Me.New(New Identifier(columnName))
        End Sub
        Public Sub New(ByVal expression As IToken)
            List.Add(expression)
            List.Add(New Keyword(" is not null"))
        End Sub
    End Class
End Namespace

' Sort specification holding one expression; a column name string is wrapped as an Identifier
' first.
Namespace DAL

Public Class SortList
    Inherits SortBase

    Public Sub New(ByVal columnName As String)
        Me.New(New Identifier(columnName))
    End Sub

    Public Sub New(ByVal expression As IToken)
        MyBase.List.Add(expression)
    End Sub

End Class

End Namespace

' Group-by clause opening with a new line and "group by ". The Empty flag records whether a column
' has been added, so only later columns get a ", " before them. For example, Add("a").Add("b")
' renders a, b.
Namespace DAL

Public Class GroupByClause
    Inherits ClauseBase

    Friend Sub New(ByVal statement As StatementBase)
        MyBase.New(New Keyword(vbCrLf & "group by "), statement)
    End Sub

    Public Function Add(ByVal columnName As String) As GroupByClause
        Return Me.Add(New Identifier(columnName))
    End Function

    Public Function Add(ByVal columnName As Identifier) As GroupByClause
        If Me.Empty = False Then
            List.Add(New Keyword(", "))
        End If
        List.Add(columnName)
        Me.Empty = False
        Return Me
    End Function
End Class


End Namespace

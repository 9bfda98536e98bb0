' Builds an order by list through chained Add calls; the index, name and expression overloads all
' end in the expression overload, which handles separators and " desc".
Namespace DAL
	Public Class OrderByClause : Inherits ClauseBase

		Friend Sub New(ByVal statement As StatementBase)
			MyBase.New(New Keyword("" + vbCrLf + "order by "), statement)
		End Sub

		' without decending

		Public Function Add(ByVal index As Int32) As OrderByClause
			Return Add(index, False)
		End Function

		' index

		Public Function Add(ByVal index As Int32, ByVal decending As Boolean) As OrderByClause
			Return Add(New Keyword(index.ToString()), decending)
		End Function

		' columnName

		Public Function Add(ByVal columnName As String) As OrderByClause
			' Only this overload ignores a Nothing column name and returns the clause unchanged.
			If columnName Is Nothing Then Return Me

			Return Add(columnName, False)
		End Function

		Public Function Add(ByVal columnName As String, ByVal decending As Boolean) As OrderByClause
			Return Add(New Identifier(columnName), decending)
		End Function

		' expression

		Public Function Add(ByVal expression As IToken, ByVal decending As Boolean) As OrderByClause
			' A comma goes before every item except the first; for example, Add("a") and then
			' Add("b", True) append a, ", ", b, " desc".
			If Not Empty Then
				List.Add(New Keyword(", "))
			End If

			List.Add(expression)

			If decending Then
				List.Add(New Keyword(" desc"))
			End If

			Empty = False
			Return Me
		End Function

	End Class
End Namespace

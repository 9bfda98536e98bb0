' Renders the insert column and value lists as " (names) values (values)". Both ExpressionLists
' are placed into the token list when the clause is created, so later Add calls fill them in
' place.
Namespace DAL
    Public Class ValuesClause : Inherits ClauseBase

        Private _namesList As New ExpressionList
        Private _valuesList As New ExpressionList

        Friend Sub New(ByVal statement As StatementBase)
            MyBase.New(New Keyword(" ("), statement)

            ' The lists are added by reference; values added later still appear between the
            ' parentheses.
            List.Add(_namesList)
            List.Add(New Keyword(")" + vbCrLf + "values ("))
            List.Add(_valuesList)
            List.Add(New Literal(")"))
        End Sub

        ' without column name

        Public Function Add(ByVal value As String) As ValuesClause
            ' The column name is Nothing here and the raw string is wrapped as an Expression.
            Return Add(CType(Nothing, Identifier), New Expression(value))
        End Function

        ' with column name as string

        Public Function Add(ByVal columnName As String, ByVal value As IToken) As ValuesClause
            Return Add(New Identifier(columnName), value)
        End Function

        ' with column name as identifier

        Public Function Add(ByVal columnName As Identifier, ByVal value As IToken) As ValuesClause
            ' Each call adds one name and one value, which keeps both lists the same length and in
            ' the same order.
            _namesList.Add(columnName)
            _valuesList.Add(value)

            Return Me
        End Function

    End Class
End Namespace

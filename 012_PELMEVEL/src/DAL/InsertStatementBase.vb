' Builds an insert statement: GetList emits the "insert into" DML clause, then the ValuesClause
' with its column and value lists.
Namespace DAL
    Public MustInherit Class InsertStatementBase : Inherits DmlStatementBase

        Public Sub New(ByVal commandBuilder As CommandBuilderBase)
			MyBase.New(commandBuilder)
			' Dml is set here, after the base constructor has run with the command builder.
			Dml = New DmlClause(New Keyword("insert into "), Me)
			_values = New ValuesClause(Me)
        End Sub

        Private _values As ValuesClause
        Public ReadOnly Property Values() As ValuesClause
            Get
                Return _values
            End Get
        End Property

		Protected Overrides Function GetList() As TokenList
			Dim list As New TokenList
			list.Add(Dml)
			list.Add(Values)
			Return list
		End Function

	End Class
End Namespace

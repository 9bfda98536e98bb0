Namespace DAL

	''' <summary>
	''' A specialized INSERT statement for SQL Servers.
	''' </summary>
	Public Class SqlInsertStatement
		Inherits InsertStatementBase
		''' <summary>
		''' Constructor.
		''' </summary>
		Public Sub New()
			' Every SQL Server insert shares the single SqlCommandBuilder.Value instance.
			MyBase.New(SqlCommandBuilder.Value)
		End Sub		'New
	End Class


End Namespace

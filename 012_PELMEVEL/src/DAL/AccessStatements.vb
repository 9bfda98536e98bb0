Imports System.Data.OleDb

Namespace DAL

	''' <summary>
	''' A specialized SELECT statement for Access.
	''' </summary>
	Public Class AccessSelectStatement
		Inherits SelectStatementBase

		''' <summary>
		''' Constructor.
		''' </summary>
		Public Sub New()
			' All Access statements share AccessCommandBuilder.Value.
			MyBase.New(AccessCommandBuilder.Value)
		End Sub		'New

		''' <summary>
		''' Executes the query, returning a stream of data.
		''' </summary>
		''' <returns>The resulting data reader.</returns>
		Public Overrides Function ExecuteDataReader() As System.Data.IDataReader
			SyncLock GetType(ConnectionBase)
				' The command is built and run under the same process-wide lock as the stored proc
				' statements, and the returned reader is read after the lock is released.
				Dim c As System.Data.IDbCommand = Me.CreateCommand
				Return Me.Connection.ExecuteDataReader(c)
			End SyncLock
		End Function

	End Class

	''' <summary>
	''' A specialized INSERT statement for Access.
	''' </summary>
	Public Class AccessInsertStatement

		Inherits InsertStatementBase

		''' <summary>
		''' Constructor.
		''' </summary>
		Public Sub New()
			MyBase.New(AccessCommandBuilder.Value)
		End Sub		'New
	End Class

	''' <summary>
	''' A specialized UPDATE statement for Access.
	''' </summary>
	Public Class AccessUpdateStatement
		Inherits UpdateStatementBase
		''' <summary>
		''' Constructor.
		''' </summary>
		Public Sub New()
			MyBase.New(AccessCommandBuilder.Value)
		End Sub		'New
	End Class

	''' <summary>
	''' A specialized DELETE statement for Access.
	''' </summary>
	Public Class AccessDeleteStatement
		Inherits DeleteStatementBase
		''' <summary>
		''' Constructor.
		''' </summary>
		Public Sub New()
			MyBase.New(AccessCommandBuilder.Value)
		End Sub		'New
	End Class

End Namespace

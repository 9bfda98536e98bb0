Imports System.Data.OleDb

Namespace DAL

	''' <summary>
	''' Connection to a MicrosoftJet database.
	''' </summary>
	Public Class AccessConnection

		Inherits ConnectionBase

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="connectString">The connection string to your database.</param>
		Public Sub New(ByVal connectString As String)
			MyBase.New(New OleDbConnection(connectString))
		End Sub

		''' <summary>
		''' The objects you will need to retrieve data.
		''' </summary>
		Public Overrides Function CreateSelect() As SelectStatementBase
			' Each factory sets Connection so the statement runs on this connection.
			Dim s As New AccessSelectStatement
			s.Connection = Me
			Return s
		End Function

		''' <summary>
		''' An object which can insert a row into a table with one query.
		''' </summary>
		Public Overrides Function CreateInsert() As InsertStatementBase
			Dim s As New AccessInsertStatement
			s.Connection = Me
			Return s
		End Function

		''' <summary>
		''' An object which can update data in a table with one query.
		''' </summary>
		Public Overrides Function CreateUpdate() As UpdateStatementBase
			Dim s As New AccessUpdateStatement
			s.Connection = Me
			Return s
		End Function

		''' <summary>
		''' The object which can delete data with one query.
		''' </summary>
		Public Overrides Function CreateDelete() As DeleteStatementBase
			Dim s As New AccessDeleteStatement
			s.Connection = Me
			Return s
		End Function

		''' <summary>
		''' Creates a stored proc statement object.
		''' </summary>
		''' <param name="name">The name of the stored proc.</param>
		''' <returns>Nothing; stored procs are not supported here.</returns>
		Public Overrides Function CreateStoredProc(ByVal name As String) As StoredProcStatementBase
			' Access supplies no stored proc object, so callers must check for Nothing.
			Return Nothing
		End Function

		''' <summary>
		''' Returns the OleDb DataAdapter.
		''' </summary>
		''' <param name="cmd">The command used for the data adapter.</param>
		''' <returns>An OleDbDataAdapter object.</returns>
		Protected Overrides Function CreateDataAdapter(ByVal cmd As System.Data.IDbCommand) As System.Data.IDataAdapter
			Return New OleDbDataAdapter(CType(cmd, OleDbCommand))
		End Function

		''' <summary>
		''' Executes a command that returns a DataTable.
		''' </summary>
		''' <param name="cmd">The command to execute.</param>
		''' <returns>A table with the result.</returns>
		Public Overrides Function ExecuteDataTable(ByVal cmd As System.Data.IDbCommand) As System.Data.DataTable
			Dim dt As New DataTable
			' The command takes this connection, its timeout and any open transaction, replacing
			' whatever it held.
			cmd.Connection = Me.Connection
			cmd.CommandTimeout = Me.CommandTimeout
			If Not Me.Transaction Is Nothing Then
				cmd.Transaction = Me.Transaction
			End If
			Dim da As OleDbDataAdapter = CType(CreateDataAdapter(cmd), OleDbDataAdapter)
			Try
				Me.OpenConnection()
				' The last argument is True only when the trace switch is at Verbose.
				Trace("ExecuteDataTable: ", cmd, TraceLevel.Info, Switch.Level = TraceLevel.Verbose)
				da.Fill(dt)
			Catch e As Exception
				' The connection is closed before translating and then again in Finally, so
				' CloseConnection must tolerate a second call.
				Me.CloseConnection()
				Throw Translate(e, cmd)
			Finally
				Me.CloseConnection()
			End Try
			Return dt
		End Function

		''' <summary>
		''' Translates the native Microsoft Jet exception into more general DAL exceptions.
		''' </summary>
		''' <param name="e">The exception to translate.</param>
		''' <param name="cmd"></param>
		''' <returns>The new exception.</returns>
		Protected Overrides Function Translate(ByVal e As System.Exception, ByVal cmd As System.Data.IDbCommand) As DALException
			' The base translation's result is discarded; only this method's return value is
			' thrown.
			MyBase.Translate(e, cmd)
			Dim ex As System.Data.OleDb.OleDbException = TryCast(e, System.Data.OleDb.OleDbException)
			' Insert error.
			If (Not (ex) Is Nothing) AndAlso (ex.Errors(0).NativeError = -105121349) Then
				Return New UniqueConstraintException(e.Message, e)
			Else
				Return New DALException(e.Message, e)
			End If
		End Function


	End Class

End Namespace

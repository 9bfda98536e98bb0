Namespace DAL

	''' <summary>
	''' Base class for stored proc statements.
	''' </summary>
	Public MustInherit Class StoredProcStatementBase
		Implements IDisposable

#Region " Private Variables "

		''' <summary>
		''' Reference to the stored proc command.
		''' </summary>
		Private mCmd As System.Data.IDbCommand

#End Region

#Region " Internal Variables "

		''' <summary>
		''' Used to execute the query.
		''' </summary>
		Friend Connection As ConnectionBase

#End Region

#Region " Protected Methods "

		''' <summary>
		''' Returns a parameter object.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="value">The value of the parameter.</param>
		''' <returns>The new parameter.</returns>
		Protected MustOverride Function CreateParameter(ByVal name As String, ByVal value As Object) As System.Data.IDbDataParameter

#End Region

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="command">The query.</param>
		Public Sub New(ByVal command As System.Data.IDbCommand)
			' Fixing the command type here makes CommandText the procedure name rather than SQL
			' text. This statement creates the command and releases it in Dispose.
			mCmd = command
			mCmd.CommandType = CommandType.StoredProcedure
		End Sub

		''' <summary>
		''' Sets the command timeout.
		''' </summary>
		''' <value>The command timeout.</value>
		Public WriteOnly Property CommandTimeout() As Integer
			Set(ByVal Value As Integer)
				mCmd.CommandTimeout = Value
			End Set
		End Property

		''' <summary>
		''' Gets the name of the stored proc.
		''' </summary>
		''' <value>The name of the stored proc.</value>
		Public ReadOnly Property Name() As String
			Get
				Return mCmd.CommandText
			End Get
		End Property

		''' <summary>
		''' Executes a stored proc that returns exactly one value.
		''' </summary>
		''' <returns>The value returned from the stored proc.</returns>
		Public Function ExecuteScalar() As Object
			' All executions lock the ConnectionBase type object, the same object
			' AccessSelectStatement locks. Only one of them runs at a time in the process,
			' whichever connection it uses.
			SyncLock GetType(ConnectionBase)
				' Connection must be assigned before executing. The timeout is copied onto the
				' connection first because the Access connection sets each command's timeout from
				' its own, which would otherwise discard the value set through CommandTimeout. The
				' connection keeps the new timeout afterwards.
				Connection.CommandTimeout = mCmd.CommandTimeout
				Return Connection.ExecuteScalar(mCmd)
			End SyncLock
		End Function

		''' <summary>
		''' Executes a stored proc that returns exactly one value, but return an alternate
		'''     value for a null.  This is useful to avoid having to check for <c>DBNull</c>
		'''     values.
		''' </summary>
		''' <param name="valueForNull">The value to supply if a null is returned.</param>
		''' <returns>A valid object reference is always returned.</returns>
		Public Function ExecuteScalar(ByVal valueForNull As Object) As Object
			SyncLock GetType(ConnectionBase)
				Connection.CommandTimeout = mCmd.CommandTimeout
				Dim o As Object = Connection.ExecuteScalar(mCmd)
				' Both a Nothing result and a DBNull value are replaced.
				If o Is Nothing OrElse o Is DBNull.Value Then o = valueForNull
				Return o
			End SyncLock
		End Function


		''' <summary>
		''' Executes a stored proc, returning a single table.
		''' </summary>
		''' <returns>One table.</returns>
		Public Function ExecuteDataTable() As DataTable
			SyncLock GetType(ConnectionBase)
				Connection.CommandTimeout = mCmd.CommandTimeout
				Return Connection.ExecuteDataTable(mCmd)
			End SyncLock
		End Function

		''' <summary>
		''' Executes a query that returns a stream of data.
		''' </summary>
		''' <returns>A stream of data.</returns>
		Public Function ExecuteDataReader() As System.Data.IDataReader
			SyncLock GetType(ConnectionBase)
				Connection.CommandTimeout = mCmd.CommandTimeout
				' The lock covers only starting the reader; rows are read after the lock is
				' released.
				Return Connection.ExecuteDataReader(mCmd)
			End SyncLock
		End Function

		''' <summary>
		''' Executes a stored proc with more than one result set, returning a dataset.
		''' </summary>
		''' <returns>A dataset with the different result sets.</returns>
		''' <remarks>This is not an accurate method name, as in reality it is returning
		'''		multiple tables.  A dataset is just a collection of tables, usually
		'''     related to the same top level table.</remarks>
		Public Function ExecuteDataSet() As DataSet
			SyncLock GetType(ConnectionBase)
				Connection.CommandTimeout = mCmd.CommandTimeout
				' The dataset receives a table for each result set.
				Return Connection.ExecuteDataSet(mCmd)
			End SyncLock
		End Function

		''' <summary>
		''' Executes a command.
		''' </summary>
		''' <returns>The number of rows affected.</returns>
		Public Overridable Function ExecuteNonQuery() As Integer
			SyncLock GetType(ConnectionBase)
				Connection.CommandTimeout = mCmd.CommandTimeout
				Return Connection.ExecuteNonQuery(mCmd)
			End SyncLock
		End Function

		''' <summary>
		''' Gets or sets a parameter.
		''' </summary>
		''' <param name="index">Which parameter.</param>
		''' <value>The value of the parameter.</value>
		Default Public Property Parameter(ByVal index As Integer) As Object
			Get
				' The index must fall within the command's parameter collection. After execution,
				' output parameters read back the values the procedure set.
				Return CType(mCmd.Parameters(index), System.Data.IDbDataParameter).Value
			End Get
			Set(ByVal Value As Object)
				CType(mCmd.Parameters(index), System.Data.IDbDataParameter).Value = Value
			End Set
		End Property

		''' <summary>
		''' Gets or sets a parameter.
		''' </summary>
		''' <param name="parameterName">The name of the parameter.</param>
		''' <value>The value of the parameter.</value>
		Default Public Property Parameter(ByVal parameterName As String) As Object
			Get
				' The name must match a parameter already added to the command.
				Return CType(mCmd.Parameters(parameterName), System.Data.IDbDataParameter).Value
			End Get
			Set(ByVal Value As Object)
				CType(mCmd.Parameters(parameterName), System.Data.IDbDataParameter).Value = Value
			End Set
		End Property


		''' <summary>
		''' Adds an input parameter to the proc.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="value">The value of the parameter.</param>
		''' <returns>The parameter object after it is added to the proc.</returns>
		Public Overridable Function AddParameter(ByVal name As String, ByVal value As Object) As System.Data.IDbDataParameter
			Return AddParameter(name, ParameterDirection.Input, value)
		End Function

		''' <summary>
		''' Adds a parameter to the proc.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="direction">The direction of the parameter.</param>
		''' <param name="dbType">The type of the parameter.</param>
		''' <returns>The parameter object after it is added to the proc.</returns>
		Public Overridable Function AddParameter(ByVal name As String, _
			ByVal direction As System.Data.ParameterDirection, _
			ByVal dbType As System.Data.DbType) As System.Data.IDbDataParameter
			' Nothing binds to the Integer size overload, which is more specific than Object, so
			' this adds the parameter with size 0 and no value.
			Return AddParameter(name, direction, dbType, Nothing)
		End Function

		''' <summary>
		''' Adds a parameter to the proc.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="direction">The direction of the parameter.</param>
		''' <param name="dbType">The type of the parameter.</param>
		''' <param name="size">The maximum size of the parameter, in bytes.</param>
		''' <returns>The parameter object after it is added to the proc.</returns>
		Public Overridable Function AddParameter(ByVal name As String, _
			ByVal direction As System.Data.ParameterDirection, _
			ByVal dbType As System.Data.DbType, _
			ByVal size As Integer) As System.Data.IDbDataParameter
			' With an Integer size, this five-argument call binds to the size-and-value overload
			' rather than precision and scale, and the value is Nothing.
			Return AddParameter(name, direction, dbType, size, Nothing)
		End Function

		''' <summary>
		''' Adds a parameter to the proc.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="direction">The direction of the parameter.</param>
		''' <param name="dbType">The type of the parameter.</param>
		''' <param name="precision">The maximum number of digits that will be used 
		'''  	to represent the Value property.</param>
		''' <param name="scale">The number of decimal places to which the Value property is resolved. </param>
		''' <returns>The parameter object after it is added to the proc.</returns>
		Public Overridable Function AddParameter(ByVal name As String, _
			ByVal direction As System.Data.ParameterDirection, _
			ByVal dbType As System.Data.DbType, _
			ByVal precision As Byte, _
			ByVal scale As Byte) As System.Data.IDbDataParameter
			Return AddParameter(name, direction, dbType, precision, scale, Nothing)
		End Function

		''' <summary>
		''' Adds a parameter to the proc.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="direction">The direction of the parameter.</param>
		''' <param name="value">The value of the parameter.</param>
		''' <returns>The parameter object after it is added to the proc.</returns>
		Public Overridable Function AddParameter(ByVal name As String, _
			ByVal direction As System.Data.ParameterDirection, _
			ByVal value As Object) As System.Data.IDbDataParameter
			' CreateParameter sets the value, and the direction is applied before the parameter is
			' added to the command.
			Dim p As System.Data.IDbDataParameter = CreateParameter(name, value)
			p.Direction = direction
			mCmd.Parameters.Add(p)
			Return p
		End Function

		''' <summary>
		''' Adds a parameter to the proc.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="direction">The direction of the parameter.</param>
		''' <param name="dbType">The type of the parameter.</param>
		''' <param name="value">The value of the parameter.</param>
		''' <returns>The parameter object after it is added to the proc.</returns>
		Public Overridable Function AddParameter(ByVal name As String, _
			ByVal direction As System.Data.ParameterDirection, _
			ByVal dbType As System.Data.DbType, _
			ByVal value As Object) As System.Data.IDbDataParameter
			Dim p As System.Data.IDbDataParameter = CreateParameter(name, value)
			p.Direction = direction
			' DbType is set after the value, so the explicit type replaces any type inferred from
			' the value.
			p.DbType = dbType
			mCmd.Parameters.Add(p)
			Return p
		End Function

		''' <summary>
		''' Adds a parameter to the proc.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="direction">The direction of the parameter.</param>
		''' <param name="dbType">The type of the parameter.</param>
		''' <param name="size">The maximum size of the parameter, in bytes.</param>
		''' <param name="value">The value of the parameter.</param>
		''' <returns>The parameter object after it is added to the proc.</returns>
		Public Overridable Function AddParameter(ByVal name As String, _
			ByVal direction As System.Data.ParameterDirection, _
			ByVal dbType As System.Data.DbType, _
			ByVal size As Integer, _
			ByVal value As Object) As System.Data.IDbDataParameter
			Dim p As System.Data.IDbDataParameter = CreateParameter(name, value)
			p.Direction = direction
			p.DbType = dbType
			p.Size = size
			mCmd.Parameters.Add(p)
			Return p
		End Function

		''' <summary>
		''' Adds a parameter to the proc.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="direction">The direction of the parameter.</param>
		''' <param name="dbType">The type of the parameter.</param>
		''' <param name="precision">The maximum number of digits that will be used 
		'''  	to represent the Value property.</param>
		''' <param name="scale">The number of decimal places to which the Value property is resolved. </param>
		''' <param name="value">The value of the parameter.</param>
		''' <returns>The parameter object after it is added to the proc.</returns>
		Public Overridable Function AddParameter(ByVal name As String, _
			ByVal direction As System.Data.ParameterDirection, _
			ByVal dbType As System.Data.DbType, _
			ByVal precision As Byte, _
			ByVal scale As Byte, _
			ByVal value As Object) As System.Data.IDbDataParameter
			Dim p As System.Data.IDbDataParameter = CreateParameter(name, value)
			p.Direction = direction
			p.DbType = dbType
			p.Precision = precision
			p.Scale = scale
			mCmd.Parameters.Add(p)
			Return p
		End Function

		''' <summary>
		''' Releases the command.
		''' </summary>
		Public Sub Dispose() Implements IDisposable.Dispose
			' Only the command is released; the connection is neither closed nor disposed here.
			mCmd.Dispose()
		End Sub		'Dispose

		''' <summary>
		''' Prepares the statement for execution.
		''' </summary>
		Public Sub Prepare()
			mCmd.Prepare()
		End Sub		'Prepare

	End Class		'StoredProcStatementBase

	''' <summary>
	''' An executable statement.  A stored procedure.
	''' </summary>
	Public Class SqlStoredProcStatement
		Inherits StoredProcStatementBase

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="name">The name of the stored proc.</param>
		Public Sub New(ByVal name As String)
			' SqlCommand(name) stores the name as CommandText, which Name returns.
			MyBase.New(New System.Data.SqlClient.SqlCommand(name))
		End Sub

		''' <summary>
		''' Returns a parameter object.
		''' </summary>
		''' <param name="name">The name of the parameter.</param>
		''' <param name="value">The value of the parameter.</param>
		''' <returns>The new parameter.</returns>
		Protected Overrides Function CreateParameter(ByVal name As String, ByVal value As Object) As IDbDataParameter
			' The parameter type is inferred from the value unless an AddParameter overload sets
			' DbType afterwards.
			Return New System.Data.SqlClient.SqlParameter(name, value)
		End Function

	End Class

End Namespace

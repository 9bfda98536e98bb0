Namespace DAL

  ''' <summary>
  ''' Implements base functionality of the connection interface. Provides a way to create database
  ''' independent statement object, execute it on the underlying provider, configures connection to use 
  ''' transaction wrapping, etc.
  ''' </summary>
  Public MustInherit Class ConnectionBase
    Implements IDisposable
    ' Events of beginning and commit or rollback transaction
    Event TransactionStarted As EventHandler
    Event TransactionCommitted As EventHandler
    Event TransactionRollbacked As EventHandler


    ''' <summary>
    ''' The connection is owned from here on, since Dispose disposes it.
    ''' </summary>
    Public Sub New(ByVal connection As IDbConnection)
      mConnection = connection
    End Sub

    ''' <summary>
    ''' Performs the resource deallocation of underlying <see cref="IDbConnection" />
    ''' </summary>
    ''' <remarks>It does not reset the internal transaction level to <c>0</c></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
      ' Any transaction object and the nesting count are left in place.
      If Not mConnection Is Nothing Then
        mConnection.Dispose()
      End If
    End Sub

#Region "Factory methods that must be provided by specific assembly "

    ' SELECT
    Public MustOverride Function CreateSelect() As SelectStatementBase

    ' INSERT INTO
    Public MustOverride Function CreateInsert() As InsertStatementBase

    ' UPDATE
    Public MustOverride Function CreateUpdate() As UpdateStatementBase

    ' DELETE
    Public MustOverride Function CreateDelete() As DeleteStatementBase

    Public MustOverride Function CreateStoredProc(ByVal name As String) As StoredProcStatementBase

    ' CREATES a data adapter for passed command
    Protected MustOverride Function CreateDataAdapter(ByVal cmd As IDbCommand) As IDataAdapter

    ' EXECUTE CREATED command and return a DataTable
    Public MustOverride Function ExecuteDataTable(ByVal cmd As IDbCommand) As DataTable

#End Region

#Region " Timeout "
    ''' <summary>
    ''' The level comes from the "DALTraceLevel" switch in application configuration.
    ''' </summary>
    Private mSwitch As New TraceSwitch("DALTraceLevel", "DAL Trace Switch")

    ''' <summary>
    ''' Seconds, as with IDbCommand.CommandTimeout. It is copied onto each command when it runs, so
    ''' a change affects only later executions.
    ''' </summary>
    Dim mCommandTimeout As Integer = 60
    Public Property CommandTimeout() As Integer
      Get
        Return Me.mCommandTimeout
      End Get
      Set(ByVal Value As Integer)
        Me.mCommandTimeout = Value
      End Set
    End Property

#End Region

#Region " Events raising "

    Protected Overridable Sub OnTransactionStarted()
      RaiseEvent TransactionStarted(Me, New EventArgs())
    End Sub

    Protected Overridable Sub OnTransactionCommitted()
      RaiseEvent TransactionCommitted(Me, New EventArgs())
    End Sub

    Protected Overridable Sub OnTransactionRollbacked()
      RaiseEvent TransactionRollbacked(Me, New EventArgs())
    End Sub
#End Region

    ' Current db connection
    Private mConnection As IDbConnection
    Protected ReadOnly Property Connection() As IDbConnection
      Get
        Return mConnection
      End Get
    End Property

    ' Trace switch
    Protected ReadOnly Property Switch() As TraceSwitch
      Get
        Return mSwitch
      End Get
    End Property

    Private mTrasaction As IDbTransaction
    Protected ReadOnly Property Transaction() As IDbTransaction
      Get
        Return mTrasaction
      End Get
    End Property

#Region " Translate Exception to DALException and trucing "
    ''' <summary>
    ''' Convert provider specific exceptions to specific database independent DAL exception.
    ''' </summary>
    ''' <param name="e">The exception to translate</param>
    ''' <param name="cmd">The command that failed</param>
    Protected Overridable Function Translate(ByVal e As Exception, ByVal cmd As IDbCommand) As DALException

      ' At Error the command and its parameters are traced. At Warning and Info only the
      ' parameters are traced. At Verbose both were already traced when the command ran.
      If Switch.Level = TraceLevel.Error Then
        Trace(SqlText.StarMarked, cmd, TraceLevel.Error, True)
      ElseIf (Switch.Level > TraceLevel.Error) And (Switch.Level < TraceLevel.Verbose) AndAlso TraceEnabled Then
        Trace(cmd.Parameters)
      End If
      ' Trace exception
      Trace(SqlText.Exception_Ph & e.Message, TraceLevel.Error)

      ' The exception is returned, not thrown. Callers throw it, and the provider error is kept as
      ' the inner exception.
      Return New DALException(e.Message, e)
    End Function

#End Region

    Public Overridable Function ExecuteDataSet(ByVal cmd As IDbCommand) As DataSet
      Dim ds As New DataSet()
      Dim da As IDataAdapter

      ' Each execute method binds the command to this connection, and to the open transaction if
      ' there is one, so the command joins that transaction.
      cmd.Connection = Connection
      ' set the transaction in the command object
      cmd.CommandTimeout = mCommandTimeout
      If Not Transaction Is Nothing Then
        cmd.Transaction = Transaction
      End If

      da = CreateDataAdapter(cmd)

      ' Opened outside the Try, so a failure to open is not translated.
      OpenConnection()
      ' Execute and get an array of results
      ' pretty straightforward
      Try
        Trace("ExecuteDataTable: ", cmd, TraceLevel.Info, Me.Switch.Level = TraceLevel.Verbose)
        da.Fill(ds)
      Catch e As Exception
        ' Closing again in Finally does no harm. CloseConnection skips a closed connection, and it
        ' never closes while a transaction is open.
        CloseConnection()
        Throw Translate(e, cmd)
      Finally
        CloseConnection()
      End Try

      Return ds

    End Function

    ''' <summary>
    ''' On success the connection is left open because the reader needs it. Closing it is left to
    ''' the caller.
    ''' </summary>
    Public Overridable Function ExecuteDataReader(ByVal cmd As IDbCommand) As IDataReader
      Dim reader As IDataReader = Nothing
      cmd.Connection = Connection
      ' set the transaction in the command object
      cmd.CommandTimeout = mCommandTimeout
      If Not Transaction Is Nothing Then
        cmd.Transaction = Transaction
      End If

      ' This is a little tricky, depending on 
      ' how we implement this. We cannot open
      ' a connection here.
      ' it will depend on whether there are other
      ' connections executed on this command object
      ' if not, then it is hte responsibility of
      ' the OBJECT or of the command object

      Try
        OpenConnection()
        Trace("ExecuteDataReader: ", cmd, TraceLevel.Info, Me.Switch.Level = TraceLevel.Verbose)
        reader = cmd.ExecuteReader()
      Catch e As Exception
        ' need to handle error
        ' then close it off
        If Not reader Is Nothing Then
          reader.Close()
        End If
        CloseConnection()
        Throw Translate(e, cmd)
      End Try

      Return reader

    End Function

    ''' <summary>
    ''' With CommandBehavior.CloseConnection, closing the reader also closes the connection.
    ''' </summary>
    Public Overridable Function ExecuteDataReader(ByVal cmd As IDbCommand, ByVal cmdBehavior As System.Data.CommandBehavior) As IDataReader
      Dim reader As IDataReader = Nothing
      cmd.Connection = Connection
      ' set the transaction in the command object
      cmd.CommandTimeout = mCommandTimeout
      If Not Transaction Is Nothing Then
        cmd.Transaction = Transaction
      End If

      Try
        OpenConnection()
        Trace("ExecuteDataReader: ", cmd, TraceLevel.Info, Me.Switch.Level = TraceLevel.Verbose)
        reader = cmd.ExecuteReader(cmdBehavior)
      Catch e As Exception
        ' need to handle error
        ' then close it off
        If Not reader Is Nothing Then
          reader.Close()
        End If
        CloseConnection()
        Throw Translate(e, cmd)
      End Try

      Return reader

    End Function

    Public Overridable Function ExecuteNonQuery(ByVal cmd As IDbCommand) As Integer
      Dim rowsAffected As Integer = 0

      cmd.Connection = Connection
      cmd.CommandTimeout = mCommandTimeout
      ' set the transaction in the command object
      ' Meaning, executing will just "wrap" with the 
      ' given transaction object.
      ' Commit is called separately
      If Not Transaction Is Nothing Then
        cmd.Transaction = Transaction
      End If

      ' CAUTION: IF ANY DML STMT OCCURS WITHOUT A TRANSACTION, WE CANNOT ROLLBACK IT !
      Try
        ' Here a failure to open is inside the Try, so it comes back as a DALException, unlike in
        ' ExecuteDataSet and ExecuteScalar.
        OpenConnection()
        Trace("ExecuteNonQuery: ", cmd, TraceLevel.Info, mSwitch.Level = TraceLevel.Verbose)
        rowsAffected = cmd.ExecuteNonQuery()
      Catch e As Exception
        CloseConnection()
        Throw Translate(e, cmd)
      Finally
        CloseConnection()
      End Try

      Return rowsAffected

    End Function

    ' Execute the command, returning a single value
    Public Overridable Function ExecuteScalar(ByVal cmd As IDbCommand) As [Object]
      Dim returnValue As [Object] = Nothing

      cmd.Connection = Connection
      ' set the transaction in the command object
      cmd.CommandTimeout = mCommandTimeout
      If Not Transaction Is Nothing Then
        cmd.Transaction = Transaction
      End If

      OpenConnection()
      Try
        Trace("ExecuteScalar: ", cmd, TraceLevel.Info, mSwitch.Level = TraceLevel.Verbose)
        returnValue = cmd.ExecuteScalar
      Catch e As Exception
        CloseConnection()
        Throw Translate(e, cmd)
      Finally
        CloseConnection()
      End Try

      Return returnValue
    End Function

#Region " Transaction bases methods "
    ' Nested transaction index
    ' transactions opened try to reuse current open transaction
    Private mNestedTransactionIndex As Integer
    ''' <summary>
    ''' 0 means no transaction. Each Begin adds one and each Commit removes one.
    ''' </summary>
    Protected Property NestedTransactionIndex() As Integer
      Get
        Return mNestedTransactionIndex
      End Get
      Set(ByVal Value As Integer)
        mNestedTransactionIndex = Value
      End Set
    End Property

    ' Begin a new transaction
    Public Overridable Sub BeginTransaction()
      ' Should only start a transaciton if not already in a transaction
      If Not (IsTransactionOpen) Then


        ' Only the outermost Begin opens the connection and starts the provider transaction.
        ' Nested Begins only count.
        OpenConnection()
        Trace("BeginTransaction()", TraceLevel.Info)
        mTrasaction = Connection.BeginTransaction()
        OnTransactionStarted()


      Else
        Trace(String.Format("BeginNestedTransaction(Index = {0})", mNestedTransactionIndex + 1), TraceLevel.Info)
      End If
      ' Increase the nesting level
      mNestedTransactionIndex += 1
    End Sub

    ' Begin a new transaction with a certain isolation level
    Public Overridable Sub BeginTransaction(ByVal il As IsolationLevel)
      ' Should only start a transaciton if not already in a transaction
      If Not (IsTransactionOpen) Then

        ' The isolation level applies only when this call starts the transaction. Inside an open
        ' one it is ignored.
        OpenConnection()
        Trace(String.Format("BeginTransaction({0:g})", il), TraceLevel.Info)
        mTrasaction = Connection.BeginTransaction(il)
        OnTransactionStarted()

      Else
        Trace(String.Format("BeginNestedTransaction(Index = {0})", mNestedTransactionIndex + 1), TraceLevel.Info)
      End If
      ' Increase the nesting level
      mNestedTransactionIndex += 1
    End Sub

    ' Commit the whole lot and close the trans on this level 
    Public Overridable Sub CommitTransaction()
      ' Can't commit if no transaction is open
      If Not (IsTransactionOpen) Then Return
      ' Commit only on the outermost level
      ' otherwise just decrement 
      If Me.mNestedTransactionIndex = 1 Then
        ' Example: after Begin, Begin, Commit, Commit, the first Commit only lowers the count from
        ' 2 to 1, and the second commits and brings it to 0.
        Trace("CommitTransaction()", TraceLevel.Info)
        mTrasaction.Commit()

        ' Clean-up
        mTrasaction.Dispose()
        ' Must be cleared before CloseConnection, which keeps the connection open while a
        ' transaction exists.
        mTrasaction = Nothing
        ' Close itself automatically as there is no transaction started
        ' if you wish to open it, then have to call open explicitly
        Me.CloseConnection()

        Me.OnTransactionCommitted()
      Else
        Trace(String.Format("CommitNestedTransaction(Index = {0})", mNestedTransactionIndex - 1), TraceLevel.Info)
      End If
      ' Decrease the nesting level
      mNestedTransactionIndex -= 1
    End Sub

    ' Rollback the whole lot and close the trans on this level regardless of
    ' which transaction level we are on
    Public Overridable Sub RollbackTransaction()
      ' Can't rollback if no transaction is open
      If Not (IsTransactionOpen) Then Return
      ' Always rollback everything
      Trace("RollbackTransaction()", TraceLevel.Info)
      ' A rollback at any level undoes the whole transaction. Later outer Commit or Rollback calls
      ' return early because no transaction is open.
      mTrasaction.Rollback()

      ' Clean-up
      mTrasaction.Dispose()
      mTrasaction = Nothing
      ' Close/reset
      Me.CloseConnection()
      ' The count is reset, so the next Begin starts a new outermost transaction.
      mNestedTransactionIndex = 0

      OnTransactionRollbacked()
    End Sub

    Public Overridable ReadOnly Property IsTransactionOpen() As Boolean
      Get
        Return Not (mTrasaction Is Nothing)
      End Get
    End Property
#End Region

#Region " Server trace "

    ''' <summary>
    ''' When False, nothing is traced from this class, whatever the switch level.
    ''' </summary>
    Public TraceEnabled As Boolean = True

    Protected Sub Trace(ByVal text As String, ByVal level As TraceLevel)
      ' write a prefix followed by the text

      System.Diagnostics.Trace.WriteLineIf(Switch.Level >= level AndAlso TraceEnabled, text, SqlText.Logname)
    End Sub

    Protected Sub Trace(ByVal prefix As String, ByVal cmd As IDbCommand, ByVal level As TraceLevel, ByVal parameters As Boolean)
      System.Diagnostics.Trace.WriteLineIf(Switch.Level >= level AndAlso TraceEnabled, prefix & cmd.CommandText.Replace(SqlText.EndSQLline, " "), SqlText.Catgr)

      ' then follow it on the next line by the parameters

      ' Output the parameter names and values, but
      ' not on the same line, but seperated by a comma
      If parameters AndAlso Me.TraceEnabled Then
        Trace(cmd.Parameters)
      End If

    End Sub

    ' Trace out the params
    Protected Sub Trace(ByVal parameters As IDataParameterCollection)
      Dim first As Boolean = True ' flag

      ' combine the parameter names and values into a large string for output
      For Each p As IDataParameter In parameters
        If first Then
          ' Written with Write, not WriteLine, so all parameters stay on one line. Only the first
          ' carries the category.
          System.Diagnostics.Trace.Write(String.Format(SqlText.HashPmnt, p.ParameterName, p.Value), SqlText.ParamCategory)
          first = False
        Else
          System.Diagnostics.Trace.Write(String.Format(SqlText.Commpmnt, p.ParameterName, p.Value))
        End If
      Next
    End Sub

#End Region

#Region " Connection Handling "

    Public Overridable Sub OpenConnection()
      ' Only a Closed connection is opened. An open one is reused, so nested calls cost nothing.
      If mConnection.State = ConnectionState.Closed Then
        Trace("OpenConnection", TraceLevel.Verbose)
        mConnection.Open()
      End If

    End Sub

    Public Overridable Sub CloseConnection()
      ' Does nothing while a transaction is open, which keeps the connection the transaction
      ' depends on.
      If Not Me.IsTransactionOpen AndAlso mConnection.State <> ConnectionState.Closed Then
        Trace("CloseConnection", TraceLevel.Verbose)
        mConnection.Close()
      End If
    End Sub

#End Region

  End Class

End Namespace

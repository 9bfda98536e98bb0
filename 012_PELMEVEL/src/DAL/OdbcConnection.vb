' Connection over System.Data.Odbc. Selects use the ODBC builder, while inserts, updates and
' deletes use the MySQL statements. Every Create method attaches the new statement to this
' connection before returning it. ExecuteDataTable fills a DataTable through an OdbcDataAdapter.
' Translate turns driver errors into DAL exceptions, with native error 1062 becoming
' UniqueConstraintException. Stored procedures are unsupported: CreateStoredProc returns Nothing.
Namespace DAL

Public Class OdbcConnection
    Inherits ConnectionBase

    Public Sub New(ByVal connectString As String)
        MyBase.New(New System.Data.Odbc.OdbcConnection(connectString))
    End Sub

    Protected Sub New(ByVal connection As IDbConnection)
        MyBase.New(connection)
    End Sub

    ''' <summary>
    ''' The statement is bound to this connection so that running it later uses this connection's
    ''' transaction and settings.
    ''' </summary>
    Public Overrides Function CreateSelect() As SelectStatementBase
        Dim selectStatement As New OdbcSelectStatement
        selectStatement.Connection = Me
        Return selectStatement
    End Function

    Public Overrides Function CreateInsert() As InsertStatementBase
        Dim insert As New MySqlInsertStatement
        insert.Connection = Me
        Return insert
    End Function

    Public Overrides Function CreateUpdate() As UpdateStatementBase
        Dim update As New MySqlUpdateStatement
        update.Connection = Me
        Return update
    End Function

    Public Overrides Function CreateDelete() As DeleteStatementBase
        Dim delete As New MySqlDeleteStatement
        delete.Connection = Me
        Return delete
    End Function

    Public Overrides Function CreateStoredProc(ByVal name As String) As StoredProcStatementBase
        Return Nothing
    End Function

    Protected Overrides Function CreateDataAdapter(ByVal cmd As System.Data.IDbCommand) As System.Data.IDataAdapter
        Return New System.Data.Odbc.OdbcDataAdapter(CType(cmd, System.Data.Odbc.OdbcCommand))
    End Function

    ''' <summary>
    ''' The command gets this connection, its timeout and, if one is open, the current transaction,
    ''' so the query joins that transaction. The connection is opened just before Fill and closed
    ''' afterwards. On failure it is closed before the translated exception is thrown.
    ''' </summary>
    Public Overrides Function ExecuteDataTable(ByVal cmd As System.Data.IDbCommand) As System.Data.DataTable
        Dim dt As New DataTable
        cmd.Connection = Me.Connection
        cmd.CommandTimeout = Me.CommandTimeout
        If Me.Transaction Is Nothing = False Then
            cmd.Transaction = Me.Transaction
        End If
        Dim da As Odbc.OdbcDataAdapter = CType(Me.CreateDataAdapter(cmd), Odbc.OdbcDataAdapter)
        Try
            OpenConnection()
            Trace("ExecuteDataTable: ", cmd, TraceLevel.Info, Switch.Level = TraceLevel.Verbose)
            da.Fill(dt)
        Catch e As Exception
            CloseConnection()
            Throw Me.Translate(e, cmd)
        Finally
            CloseConnection()
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' The base Translate runs first, and its result is not used. Only the first entry in Errors is
    ''' checked. Native error 1062 gives UniqueConstraintException; anything else gives
    ''' DALException, both keeping the message and the original exception as the inner one.
    ''' </summary>
    Protected Overrides Function Translate(ByVal e As System.Exception, ByVal cmd As System.Data.IDbCommand) As DALException
        MyBase.Translate(e, cmd)
        Dim ex As Odbc.OdbcException = TryCast(e, Odbc.OdbcException)
        If (ex IsNot Nothing AndAlso ex.Errors(0).NativeError = 1062) Then
            Return New UniqueConstraintException(e.Message, e)
        Else
            Return New DALException(e.Message, e)
        End If
    End Function
End Class

End Namespace

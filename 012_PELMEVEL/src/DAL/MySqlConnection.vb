' Specialises the ODBC connection for MySQL: it wraps an ODBC connection built from the connect
' string and makes each statement factory return a MySQL statement bound back to this connection.
' ExecuteDataTable attaches the connection, timeout and any current transaction to the command,
' opens the connection, fills a DataTable through an ODBC adapter and closes the connection again.
' Errors are passed through Translate, which adds one MySQL-specific case. CreateStoredProc
' returns Nothing.
Option Explicit On
Imports PELMEVEL.DAL

Namespace DAL
    Public Class MySqlConnection
        Inherits OdbcConnection

        Public Sub New(ByVal connectString As String)
            MyBase.New(New System.Data.Odbc.OdbcConnection(connectString))
        End Sub

        ''' <summary>
        ''' Each factory sets Connection on the new statement so the statement is tied to this
        ''' connection object.
        ''' </summary>
        Public Overrides Function CreateSelect() As SelectStatementBase
            Dim selectStatement As SelectStatementBase = New MySqlSelectStatement
            selectStatement.Connection = Me
            CreateSelect = selectStatement
        End Function

        Public Overrides Function CreateInsert() As PELMEVEL.DAL.InsertStatementBase
            Dim insert As InsertStatementBase = New MySqlInsertStatement
            insert.Connection = Me
            CreateInsert = insert
        End Function

        Public Overrides Function CreateUpdate() As PELMEVEL.DAL.UpdateStatementBase
            Dim update As UpdateStatementBase = New MySqlUpdateStatement
            update.Connection = Me
            CreateUpdate = update
        End Function

        Public Overrides Function CreateDelete() As PELMEVEL.DAL.DeleteStatementBase
            Dim delete As DeleteStatementBase = New MySqlDeleteStatement
            delete.Connection = Me
            CreateDelete = delete
        End Function

        Public Overrides Function CreateStoredProc(ByVal name As String) As StoredProcStatementBase
            CreateStoredProc = Nothing
        End Function

        ''' <summary>
        ''' The cast assumes an OdbcCommand; any other IDbCommand throws InvalidCastException.
        ''' </summary>
        Protected Overrides Function CreateDataAdapter(ByVal cmd As System.Data.IDbCommand) As System.Data.IDataAdapter
            Return New System.Data.Odbc.OdbcDataAdapter(CType(cmd, System.Data.Odbc.OdbcCommand))
        End Function
        Public Overrides Function ExecuteDataTable(ByVal cmd As System.Data.IDbCommand) As System.Data.DataTable
            Dim table As New System.Data.DataTable
            Dim adapter As System.Data.Odbc.OdbcDataAdapter = CType(CreateDataAdapter(cmd), System.Data.Odbc.OdbcDataAdapter)

            ' The command is set up before the connection opens so it uses the shared connection
            ' and joins any open transaction.
            cmd.Connection = Connection
            cmd.CommandTimeout = CommandTimeout
            If Not Transaction Is Nothing Then cmd.Transaction = Transaction
            Try
                OpenConnection()
                ' The trace call's last argument is true only when the switch level is Verbose.
                Trace("ExecuteDataTable: ", cmd, TraceLevel.Info, Switch.Level = TraceLevel.Verbose)
                adapter.Fill(table)
            Catch ex As Exception
                CloseConnection()
                Throw Translate(ex, cmd)
            Finally
                CloseConnection()
            End Try
            Return table
        End Function

        ''' <summary>
        ''' Maps MySQL error 1062 to UniqueConstraintException. Every other error gets the ODBC
        ''' base translation, which maps native error 1062 the same way.
        ''' </summary>
        Protected Overrides Function Translate(ByVal e As Exception, ByVal cmd As System.Data.IDbCommand) As DALException
            ' The base translation is computed first and serves as the fallback when the error is
            ' not a MySqlException with number 1062.
            Dim translated As DALException = MyBase.Translate(e, cmd)
            Dim myex As MySql.Data.MySqlClient.MySqlException = TryCast(e, MySql.Data.MySqlClient.MySqlException)
            If Not myex Is Nothing Then
                Select Case myex.Number
                    Case 1062 'Duplicate entry.
                        Return New UniqueConstraintException(e.Message, e)
                End Select
            End If
            Return translated

        End Function

    End Class
End Namespace

' Connection over System.Data.OracleClient. Every Create method returns an Oracle statement
' already bound to this connection. ExecuteDataTable fills a DataTable through an
' OracleDataAdapter, joining any open transaction. Translate maps driver errors to DAL exceptions,
' with Oracle error code 1 becoming UniqueConstraintException. Stored procedures are unsupported:
' CreateStoredProc returns Nothing.
Namespace DAL

Public Class Oracle9Connection
    Inherits ConnectionBase

    Public Sub New(ByVal connectString As String)
        MyBase.New(New System.Data.OracleClient.OracleConnection(connectString))
    End Sub

    Public Overrides Function CreateSelect() As SelectStatementBase
        Dim selectStatement As New Oracle9SelectStatement
        selectStatement.Connection = Me
        Return selectStatement
    End Function

    Public Overrides Function CreateInsert() As InsertStatementBase
        Dim insert As New OracleInsertStatement
        insert.Connection = Me
        Return insert
    End Function

    Public Overrides Function CreateUpdate() As UpdateStatementBase
        Dim update As New OracleUpdateStatement
        update.Connection = Me
        Return update
    End Function

    Public Overrides Function CreateDelete() As DeleteStatementBase
        Dim delete As New OracleDeleteStatement
        delete.Connection = Me
        Return delete
    End Function

    Public Overrides Function CreateStoredProc(ByVal name As String) As StoredProcStatementBase
        Return Nothing
    End Function

    Protected Overrides Function CreateDataAdapter(ByVal cmd As System.Data.IDbCommand) As System.Data.IDataAdapter
        Return New System.Data.OracleClient.OracleDataAdapter(CType(cmd, System.Data.OracleClient.OracleCommand))
    End Function

    ''' <summary>
    ''' Connection, timeout and the current transaction, if any, are set on the command before Fill.
    ''' The connection is opened only around Fill. On failure it is closed, and the exception is
    ''' translated before being thrown.
    ''' </summary>
    Public Overrides Function ExecuteDataTable(ByVal cmd As System.Data.IDbCommand) As System.Data.DataTable
        Dim dt As New DataTable
        cmd.Connection = Me.Connection
        cmd.CommandTimeout = Me.CommandTimeout
        If Me.Transaction Is Nothing = False Then
            cmd.Transaction = Me.Transaction
        End If
        Dim da As OracleClient.OracleDataAdapter = CType(Me.CreateDataAdapter(cmd), OracleClient.OracleDataAdapter)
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
    ''' After the base Translate call, whose result is unused, an OracleException with Code 1
    ''' becomes UniqueConstraintException. Every other exception becomes DALException with the same
    ''' message and the original as the inner exception.
    ''' </summary>
    Protected Overrides Function Translate(ByVal e As System.Exception, ByVal cmd As System.Data.IDbCommand) As DALException
        MyBase.Translate(e, cmd)
        Dim ex As OracleClient.OracleException = TryCast(e, OracleClient.OracleException)
        If (ex IsNot Nothing AndAlso ex.Code = 1) Then
            Return New UniqueConstraintException(e.Message, e)
        Else
            Return New DALException(e.Message, e)
        End If
    End Function
End Class

End Namespace

Imports PELMEVEL.BLL

Namespace DAL
    Public Class SqlConnection
        Inherits ConnectionBase

        Public Sub New(ByVal connectString As String)
            ' The base constructor receives a SqlClient connection built from the given connection
            ' string; this class never opens it itself but relies on OpenConnection and
            ' CloseConnection.
            MyBase.New(New System.Data.SqlClient.SqlConnection(connectString))
        End Sub

        ''' <summary>
        ''' Each factory binds the new statement to this connection so it can run itself.
        ''' </summary>
        Public Overrides Function CreateSelect() As SelectStatementBase
            Dim o As New SqlSelectStatement
            o.Connection = Me
            Return o
        End Function

        Public Overrides Function CreateInsert() As InsertStatementBase
            Dim o As New SqlInsertStatement
            o.Connection = Me
            Return o
        End Function

        Public Overrides Function CreateUpdate() As UpdateStatementBase
            Dim o As New SqlUpdateStatement
            o.Connection = Me
            Return o
        End Function

        Public Overrides Function CreateDelete() As DeleteStatementBase
            Dim o As New SqlDeleteStatement
            o.Connection = Me
            Return o
        End Function

        Public Overrides Function CreateStoredProc(ByVal name As String) As StoredProcStatementBase
            ' Unlike the other factories, the stored procedure statement gets its name when it is
            ' constructed, before it is bound to this connection.
            Dim o As StoredProcStatementBase = New SqlStoredProcStatement(name)
            o.Connection = Me
            Return o
        End Function

        Protected Overrides Function CreateDataAdapter(ByVal cmd As System.Data.IDbCommand) As System.Data.IDataAdapter
            ' DirectCast throws InvalidCastException when cmd is not a SqlCommand, so only
            ' SqlClient commands can be filled here.
            Return New System.Data.SqlClient.SqlDataAdapter(DirectCast(cmd, System.Data.SqlClient.SqlCommand))
        End Function

        Public Overrides Function ExecuteDataTable(ByVal cmd As System.Data.IDbCommand) As System.Data.DataTable
            Dim dt As New DataTable
            ' The command is rebound to this object's connection and timeout on every call,
            ' replacing whatever it carried before.
            cmd.Connection = Connection
            cmd.CommandTimeout = CommandTimeout
            ' SqlClient rejects a command on a connection that has a pending local transaction
            ' unless the command carries that transaction.
            If Me.Transaction IsNot Nothing Then
                cmd.Transaction = Me.Transaction
            End If
            Dim da As System.Data.SqlClient.SqlDataAdapter = CType(CreateDataAdapter(cmd), System.Data.SqlClient.SqlDataAdapter)
            Try
                OpenConnection()
                Trace("ExecuteDataTable: ", cmd, TraceLevel.Info, Switch.Level = TraceLevel.Verbose)
                ' Fill loads the rows of the command's result into dt, which is returned only
                ' after the Finally block has closed the connection.
                da.Fill(dt)
            Catch ex As Exception
                CloseConnection()
                ' The caught exception becomes the inner exception of the translated one, so
                ' callers can catch by DAL exception type and still reach the SqlClient details.
                Throw Translate(ex, cmd)
            Finally
                CloseConnection()
            End Try
            Return dt
        End Function

        Protected Overrides Function Translate(ByVal e As System.Exception, ByVal cmd As System.Data.IDbCommand) As DALException
            ' The value returned by the base Translate is not used; the result comes only from the
            ' checks below.
            MyBase.Translate(e, cmd)
            Dim se As System.Data.SqlClient.SqlException = TryCast(e, System.Data.SqlClient.SqlException)
            If Not se Is Nothing Then
                ' SQL Server error 2627 is a unique constraint violation and 2601 is a duplicate
                ' key in a unique index. Both map to UniqueConstraintException.
                If se.Number = 2627 OrElse se.Number = 2601 Then
                    Return New UniqueConstraintException(e.Message, e)
                ElseIf se.Number = 547 Then
                    Return New ForeignKeyException(e.Message, e)
                End If
            End If
            ' Every other SqlException number, and any exception that is not a SqlException, falls
            ' through to a plain DALException with the same message; for example, error 515 ends
            ' here.
            Return New DALException(e.Message, e)

        End Function
    End Class
End Namespace

' Gives insert, update and delete statements a shared table-name property and an Execute that
' renders the token list into a command and runs it as a non-query on the statement's connection.
Imports System.Threading

Namespace DAL

  Public MustInherit Class DmlStatementBase
    Inherits StatementBase

    Public Sub New(ByVal commandBuilder As CommandBuilderBase)
      MyBase.New(commandBuilder)
    End Sub


    Private _Dml As DmlClause
    Protected Property Dml() As DmlClause
      Get
        Return _Dml
      End Get
      Set(ByVal Value As DmlClause)
        _Dml = Value
      End Set
    End Property

    ''' <summary>
    ''' Reads and writes through Dml, which a subclass must assign first.
    ''' </summary>
    Public Overridable Property TableName() As String
      Get
        Return Dml.TableName
      End Get
      Set(ByVal Value As String)
        Dml.TableName = Value
      End Set
    End Property


    Public Overridable Function Execute() As Integer

      ' Create the command
      Dim cmd As IDbCommand = Nothing
      Dim ret As Integer
      Dim lock As Type = GetType(ConnectionBase)

      ' Locking on the ConnectionBase type serializes all DML executions in the process, across
      ' connections.
      Monitor.Enter(lock)
      Try
        cmd = CreateCommand()

        Try
          ret = Connection.ExecuteNonQuery(cmd)

        Finally
          ' Disposed even when execution throws.
          If Not cmd Is Nothing Then
            cmd.Dispose()
          End If
        End Try
      Finally
        Monitor.Exit(lock)
      End Try

      Return ret
    End Function

  End Class
End Namespace

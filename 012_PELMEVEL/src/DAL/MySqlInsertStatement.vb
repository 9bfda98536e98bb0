' Insert statement rendered with the shared MySQL command builder.
Namespace DAL

Public Class MySqlInsertStatement
    Inherits InsertStatementBase

    Public Sub New()
        MyBase.New(MySqlCommandBuilder.Value)
    End Sub

End Class

End Namespace

' Delete statement rendered with the shared MySQL command builder.
Namespace DAL

Public Class MySqlDeleteStatement
    Inherits DeleteStatementBase

    Public Sub New()
        MyBase.New(MySqlCommandBuilder.Value)
    End Sub
End Class

End Namespace

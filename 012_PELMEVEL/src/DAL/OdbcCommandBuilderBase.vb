' Adapts the OLE DB command builder to ODBC: commands are OdbcCommand objects, and each constant
' becomes a positional ? placeholder with a matching OdbcParameter added in order.
Namespace DAL
    Public MustInherit Class OdbcCommandBuilderBase
        Inherits OleDbCommandBuilderBase

        Protected Overrides Function CreateCommand() As System.Data.IDbCommand
            Return New System.Data.Odbc.OdbcCommand
        End Function

        Protected Overrides Sub Append(ByVal command As System.Data.IDbCommand, ByVal sql As System.Text.StringBuilder, ByVal constant As Constant)
            sql.Append("?")
            command.Parameters.Add(New System.Data.Odbc.OdbcParameter(constant.Name, constant.Value))
        End Sub
    End Class
End Namespace

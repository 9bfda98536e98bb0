' Select statement using the shared ODBC builder, with its from clause replaced by
' OdbcAndOleDbFromClause.
Namespace DAL

Public Class OdbcSelectStatement
    Inherits SelectStatementBase

    Public Sub New()
        MyBase.New(OdbcCommandBuilder.Value)
        From = New OdbcAndOleDbFromClause(Me)
    End Sub
End Class

End Namespace

' Select statement rendered with the shared Oracle command builder.
Namespace DAL

Public Class Oracle9SelectStatement
    Inherits SelectStatementBase

    Public Sub New()
        MyBase.New(OracleCommandBuilder.Value)
    End Sub
End Class

End Namespace

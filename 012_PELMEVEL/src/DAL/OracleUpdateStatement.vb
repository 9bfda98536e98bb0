' Update statement rendered with the shared Oracle command builder.
Namespace DAL

Public Class OracleUpdateStatement
    Inherits UpdateStatementBase

    Public Sub New()
        MyBase.New(OracleCommandBuilder.Value)
    End Sub

End Class

End Namespace

' A select statement that only binds the shared SqlCommandBuilder instance.
Option Explicit On

Namespace DAL
    Public Class SqlSelectStatement
        Inherits SelectStatementBase

        Public Sub New()
            MyBase.New(SqlCommandBuilder.Value)
        End Sub

    End Class
End Namespace

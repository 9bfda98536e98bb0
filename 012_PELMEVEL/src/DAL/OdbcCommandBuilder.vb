' Exposes one shared builder instance through Value; the protected constructor blocks direct
' creation elsewhere.
Namespace DAL

    Public Class OdbcCommandBuilder
        Inherits OdbcCommandBuilderBase

        Protected Sub New()
        End Sub

        Public Shared ReadOnly Value As New OdbcCommandBuilder

    End Class

End Namespace

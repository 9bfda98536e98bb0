' Declares an empty class with only a parameterless constructor and no state.
Namespace Diagnostics
    Public Class ITraceLog

        Public Sub New()
        End Sub

    End Class

End Namespace

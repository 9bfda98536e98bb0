' Business-layer exception raised for a failed validation; it carries a message only.
Namespace BLL

Public Class BLLValidationException
    Inherits BLLException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

End Namespace

' Base exception for the business layer; it carries a message and, optionally, the exception that
' caused it.
Namespace BLL

Public Class BLLException
    Inherits ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

End Class

End Namespace

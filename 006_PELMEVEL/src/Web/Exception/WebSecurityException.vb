' Base exception for the web security code; both constructors hand their arguments to
' System.Exception, and the second keeps the cause as InnerException.
Imports System.Security.Cryptography.X509Certificates


Namespace Web.Exception
Public Class WebSecurityException
    Inherits System.Exception
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal innerException As System.Exception)
        MyBase.New(message, innerException)
    End Sub

End Class
End Namespace

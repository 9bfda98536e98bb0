' Exception for a failed security check, whose message optionally names the denied resource.
Namespace Web.Security
Public Class AccessDeniedException
    Inherits Exception.WebSecurityException

    Public Sub New()
        MyBase.New("Access denied")
    End Sub

    Public Sub New(ByVal resource As String)
        MyBase.New("Access denied to " & resource)
    End Sub

End Class
End Namespace

' Abstract per-user session built from a SecurityManager. The constructor copies the manager's
' simulate flag, splits or checks the user name according to the manager's switches, then calls
' the shared OnSessionCreate hook. Subclasses answer HasToken, and RequireToken turns a False
' answer into AccessDeniedException.
Namespace Web.Security
Public MustInherit Class SecuritySession
    Public Delegate Sub SessionEvent(ByVal session As SecuritySession)
    ''' <summary>
    ''' One hook serves all sessions; it runs from the base constructor, so a subclass's own field
    ''' initializers and constructor body have not yet run when it sees the session.
    ''' </summary>
    Public Shared OnSessionCreate As SessionEvent
    ' The user name a session gets when no client certificate came with the request, or a simulated one.
    Public Const NO_CERT_ISSUED As String = ""
    Public Const SIMULATED_CERT_ISSUED As String = "SIMULATED_CERT"
    Public ReadOnly IsSimulateClientCert As Boolean
    Public ReadOnly IsClientCertValid As Boolean

#Region " Member Variables " 
    Protected ReadOnly Manager As SecurityManager
#End Region

#Region " Member Functions " 
    Public MustOverride Function HasToken(ByVal tokenName As String) As Boolean
    Public MustOverride Function HasToken(ByVal sessionID As String, ByVal tokenName As String) As Boolean
#End Region ' " Member Functions " 

    Public ReadOnly UserName As String = ""
    Public ReadOnly UserDomain As String = ""
    Public Sub New(ByVal manager As SecurityManager, ByVal userName As String)
        Me.Manager = manager
        Me.IsSimulateClientCert = Me.Manager.SimulateClientCert
        If Me.Manager.UseNTLM Then
            Dim userTokens As String() = userName.Split("\".ToCharArray())
            Me.Manager = manager
            Me.UserName = ""
            Me.UserDomain = ""
            ' An empty name splits into one empty token and leaves both names empty; this Return
            ' also skips the OnSessionCreate call.
            If 1 = userTokens.Length AndAlso 0 = userTokens(0).Length Then
                Return
            ElseIf 2 <> userTokens.Length Then
                Throw New PELMEVEL.Web.Exception.WebSecurityException("Invalid username format for '" & userName & "' (must be domain\username)")
            End If
            Me.UserName = userTokens(1)
            Me.UserDomain = userTokens(0)
        ElseIf Me.Manager.UseClientCertificate Then
            ' Any non-empty name counts as a valid certificate, and an empty one leaves
            ' IsClientCertValid False.
            Me.IsClientCertValid = userName <> ""
            Me.UserName = userName
        End If
        If Not (SecuritySession.OnSessionCreate Is Nothing) Then
            SecuritySession.OnSessionCreate(Me)
        End If
    End Sub
    ''' <summary>
    ''' Leaves UserName and UserDomain empty and IsClientCertValid False, whatever the manager's
    ''' switches.
    ''' </summary>
    Public Sub New(ByVal manager As SecurityManager)
        Me.Manager = manager
        Me.IsSimulateClientCert = Me.Manager.SimulateClientCert
        If Not (SecuritySession.OnSessionCreate Is Nothing) Then
            SecuritySession.OnSessionCreate(Me)
        End If
    End Sub

    Public Overridable Sub ValidateSession()
    End Sub

#Region " Security Helper Functions " 
    Public Sub RequireToken(ByVal tokenName As String)
        If Not Me.HasToken(tokenName) Then
            Throw New AccessDeniedException()
        End If
    End Sub
    Public Sub RequireToken(ByVal sessionID As String, ByVal tokenName As String)
        If Not Me.HasToken(sessionID, tokenName) Then
            Throw New AccessDeniedException()
        End If
    End Sub
#End Region ' Security Helper Functions 
End Class
End Namespace

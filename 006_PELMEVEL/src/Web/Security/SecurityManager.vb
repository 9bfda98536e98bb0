' Abstract base that holds an application's identity and the authentication switches that a
' SecuritySession reads while it is constructed; concrete managers supply CreateSession to build
' sessions.
Imports PELMEVEL.Web.Security
Namespace Web.Security
Public MustInherit Class SecurityManager
#Region " Member Variables " 
    Public ReadOnly AppDomain As String
    Public ReadOnly Application As String
    ''' <summary>
    ''' All three switches start False, so a session built from an unconfigured manager parses no
    ''' user name; when both UseNTLM and UseClientCertificate are True, the session constructor
    ''' takes the NTLM branch.
    ''' </summary>
    Private m_bIsSimulateClientCert As Boolean = False
    Private m_bUseClientCertificate As Boolean = False
    Private m_bUseNTLM As Boolean = False
    Public MustOverride Function CreateSession(ByVal userName As String) As SecuritySession
#End Region  ' Member Variables 

    Public Sub New(ByVal appDomain As String, ByVal application As String)
        Me.AppDomain = appDomain
        Me.Application = application
    End Sub

    Public Property SimulateClientCert() As Boolean
        Get
            Return Me.m_bIsSimulateClientCert
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bIsSimulateClientCert = Value
        End Set
    End Property

    Public Property UseNTLM() As Boolean
        Get
            Return Me.m_bUseNTLM
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bUseNTLM = Value
        End Set
    End Property

    Public Property UseClientCertificate() As Boolean
        Get
            Return Me.m_bUseClientCertificate
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bUseClientCertificate = Value
        End Set
    End Property

End Class
End Namespace

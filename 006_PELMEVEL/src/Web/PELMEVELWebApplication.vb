' Serves as the ASP.NET application object that holds the loaded menu configuration, the renderer
' factories and the security manager. Init loads the default config file and hooks
' NewSessionHandler to run before each request handler. That handler restores the configuration
' path a session chose, reloading only when it differs from the cached one. For a new session it
' also creates a security session from the Windows user name or the client certificate cookie. The
' ResetMenu overloads pick a language- and firm-specific config file through LoadConfiguration,
' which records the path in session state so later requests keep it, then build a web session for
' the login.
Imports System.Threading
Imports System.Web
Imports System.Collections.Specialized
Imports PELMEVEL.Common
Imports PELMEVEL.Web.Security
Imports PELMEVEL.Web.Exception
Imports PELMEVEL.Web.Rendering

Namespace Web
    Public Class PELMEVELWebApplication
        Inherits System.Web.HttpApplication

        Private Shared _instance As PELMEVELWebApplication
        ' customised stylesheets 
        Public ReadOnly CustomStyleSheets As New System.Collections.Specialized.StringCollection()
        ''' <summary>
        ''' _configuration is the loaded menu configuration and _configurationPath is the mapped
        ''' file it came from; NewSessionHandler compares the session's path with this one to decide
        ''' whether to reload.
        ''' </summary>
        Private _configuration As PELMEVELConfiguration
        Private _configurationPath As String
        Private Const ConfigurationPathKey As String = "PELMEVELWeb.ConfigurationPath"
        ''' <summary>
        ''' These are the defaults until they are replaced through the properties below, whose
        ''' setters reject Nothing, so these fields never hold Nothing.
        ''' </summary>
        Private _htmlRendererFactory As IHtmlRendererFactory = New Html4RendererFactory()
        Private _templateRendererFactory As ITemplateRendererFactory = New BasicTemplateRendererFactory()
        Private _securityManager As SecurityManager = New BasicSecurityManager()

        Public Sub New()
            _instance = Me
        End Sub

        Public Overrides Sub Init()
            MyBase.Init()
            ' Runs NewSessionHandler before every page handler, after session state has been
            ' acquired, so the per-session configuration is restored on each request.
            AddHandler PreRequestHandlerExecute, AddressOf NewSessionHandler

            _configuration = New PELMEVELConfiguration(Server.MapPath("~/PELMEVELWeb.config"))
            ' Recording the default path here lets NewSessionHandler skip a reload when a session
            ' has chosen no other file.
            _configurationPath = Server.MapPath("~/PELMEVELWeb.config")
        End Sub
        Public Overrides Sub Dispose()
            MyBase.Dispose()
            _instance = Nothing
        End Sub

        Public Sub ResetMenu(ByVal sLanguage As String)
            ' Switches only on language: "fr" loads PELMEVELWeb-fr.config and any unlisted code
            ' loads the default file; a web session is then built for the current user with an
            ' empty session ID.
            Select Case sLanguage
                Case "nl"
                    _configuration = LoadConfiguration(Server.MapPath("~/PELMEVELWeb-nl.config"))
                Case "fr"
                    _configuration = LoadConfiguration(Server.MapPath("~/PELMEVELWeb-fr.config"))
                Case "de"
                    _configuration = LoadConfiguration(Server.MapPath("~/PELMEVELWeb-de.config"))
                Case Else
                    _configuration = LoadConfiguration(Server.MapPath("~/PELMEVELWeb.config"))
            End Select

            Dim webSession As New PELMEVELWebSession(Me._securityManager.CreateSession(Me.User.Identity.Name), "")
        End Sub

        ''' <summary>
        ''' Rebuilds the web session for the current user without changing the loaded configuration.
        ''' </summary>
        Public Sub ResetMenu()
            Dim webSession As New PELMEVELWebSession(Me._securityManager.CreateSession(Me.User.Identity.Name), "")
        End Sub

        Public Sub ResetMenu(ByVal sLoginID As String, ByVal sSessionID As String)
            Dim webSession As New PELMEVELWebSession(Me._securityManager.CreateSession(sLoginID), sSessionID)
        End Sub

        ''' <summary>
        ''' Passes an empty firm, so "de" resolves to ~/PELMEVELWeb-de.config.
        ''' </summary>
        Public Sub ResetMenu(ByVal sLoginID As String, ByVal sSessionID As String, ByVal sLanguage As String)
            ResetMenu("", sLoginID, sSessionID, sLanguage)
        End Sub

        ''' <summary>
        ''' The file name joins language, then firm: firm "X" with "nl" gives
        ''' "~/PELMEVELWeb-nlX.config". Any other language, including Nothing, gets the name without
        ''' a language part.
        ''' </summary>
        Public Sub ResetMenu(ByVal sFirm As String, ByVal sLoginID As String, ByVal sSessionID As String, ByVal sLanguage As String)

            Select Case sLanguage
                Case "nl"
                    _configuration = LoadConfiguration(Server.MapPath("~/PELMEVELWeb-nl" & sFirm & ".config"))
                Case "fr"
                    _configuration = LoadConfiguration(Server.MapPath("~/PELMEVELWeb-fr" & sFirm & ".config"))
                Case "de"
                    _configuration = LoadConfiguration(Server.MapPath("~/PELMEVELWeb-de" & sFirm & ".config"))
                Case Else
                    _configuration = LoadConfiguration(Server.MapPath("~/PELMEVELWeb" & sFirm & ".config"))
            End Select

            ' Built after the configuration switch, for the given login and session ID.
            Dim webSession As New PELMEVELWebSession(Me._securityManager.CreateSession(sLoginID), sSessionID)
        End Sub

        ''' <summary>
        ''' Stores the path both on this application object and in session state. NewSessionHandler
        ''' reads the session copy on later requests, which may be served by another pooled
        ''' application instance; without that copy, those requests would fall back to the default
        ''' file.
        ''' </summary>
        Private Function LoadConfiguration(ByVal sPath As String) As PELMEVELConfiguration
            _configurationPath = sPath
            If Not (Context.Session Is Nothing) Then
                Context.Session(ConfigurationPathKey) = sPath
            End If
            Return New PELMEVELConfiguration(sPath)
        End Function


        Public ReadOnly Property Security() As SecuritySession
            Get
                ' Locks on the current request context while reading the security session of the
                ' current web session.
                Monitor.Enter(HttpContext.Current)
                Try
                    Return PELMEVELWebSession.Current.Security
                Finally
                    Monitor.Exit(HttpContext.Current)
                End Try
            End Get
        End Property

        Public Shared ReadOnly Property Instance() As PELMEVELWebApplication
            Get
                Monitor.Enter(HttpContext.Current)
                Try
                    ' Returns Nothing when the running application object is of another type.
                    Return TryCast(HttpContext.Current.ApplicationInstance, PELMEVELWebApplication)
                Finally
                    Monitor.Exit(HttpContext.Current)
                End Try
            End Get
        End Property

        Public ReadOnly Property Configuration() As PELMEVELConfiguration
            Get
                Return _configuration
            End Get
        End Property

        Public Property HtmlRendererFactory() As IHtmlRendererFactory
            Get
                Return _htmlRendererFactory
            End Get

            Set(ByVal Value As IHtmlRendererFactory)
                ' Rejecting Nothing lets callers of the getter rely on a factory being present.
                If Value Is Nothing Then
                    Throw New WebSecurityException("Assigning null values not allowed")
                End If

                _htmlRendererFactory = Value
            End Set
        End Property

        Public Property TemplateRendererFactory() As ITemplateRendererFactory
            Get
                Return _templateRendererFactory
            End Get

            Set(ByVal Value As ITemplateRendererFactory)
                If Value Is Nothing Then
                    Throw New WebSecurityException("Assigning null values not allowed")
                End If

                _templateRendererFactory = Value
            End Set
        End Property

        Public Property SecurityManager() As SecurityManager
            Get
                Return _securityManager
            End Get

            Set(ByVal Value As SecurityManager)
                If Value Is Nothing Then
                    Throw New WebSecurityException("Assigning null values not allowed")
                End If

                _securityManager = Value
            End Set
        End Property

        Private Sub NewSessionHandler(ByVal sender As Object, ByVal e As EventArgs)
            ' The session's stored path wins; a missing session or key falls back to the default
            ' file.
            Dim sConfigurationPath As String = Nothing
            If Not (Context.Session Is Nothing) Then
                sConfigurationPath = TryCast(Context.Session(ConfigurationPathKey), String)
            End If
            If sConfigurationPath Is Nothing Then
                sConfigurationPath = Server.MapPath("~/PELMEVELWeb.config")
            End If
            ' Reloads only on a change. A session that chose ~/PELMEVELWeb-fr.config, arriving on
            ' an instance that last served the default file, gets a fresh configuration; repeat
            ' requests reuse the cached one.
            If sConfigurationPath <> _configurationPath Then
                _configuration = New PELMEVELConfiguration(sConfigurationPath)
                _configurationPath = sConfigurationPath
            End If

            ' Checked on every request, whether or not the configuration was reloaded.
            _configuration.VerifyConfiguration()

            Try
                If Session.IsNewSession Then
                    ' Starts as the no-certificate marker. It is replaced by the request's
                    ' certificate cookie when the manager uses client certificates, and by the
                    ' simulated marker when simulation is also on.
                    Dim certCookieString As String = Web.Security.SecuritySession.NO_CERT_ISSUED

                    If _securityManager.UseClientCertificate Then
                        If Not (HttpContext.Current Is Nothing) Then
                            certCookieString = (HttpContext.Current.Request.ClientCertificate.Cookie)
                        End If

                        If _securityManager.SimulateClientCert Then
                            certCookieString = Web.Security.SecuritySession.SIMULATED_CERT_ISSUED
                        End If
                    End If

                    ' With NTLM, the Windows user name identifies the session and the certificate
                    ' string is ignored.
                    If _securityManager.UseNTLM Then
                        Dim uname As String = (User.Identity.Name)

                        Dim webSession As New PELMEVELWebSession(Me._securityManager.CreateSession(uname))

                    Else
                        Dim webSession As New PELMEVELWebSession(Me._securityManager.CreateSession(certCookieString), "")
                    End If
                End If

                ' updates the session's timestamp
                PELMEVELWebSession.Current.Security.ValidateSession()
            Catch
                ' no current SeucirySession availabel -> redirection to the login page will force 
                ' GET-method authentication
            End Try
        End Sub
    End Class
End Namespace

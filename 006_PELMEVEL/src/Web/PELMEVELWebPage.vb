Namespace Web
    Public Class PELMEVELWebPage
        Inherits System.Web.UI.Page

        Private mPageTitle As String
        Private mPageId As String
        Private mFullScreen As Boolean
        Private mHtmlRenderer As PELMEVEL.Web.Rendering.IHtmlRenderer
        Private mTemplateRenderer As PELMEVEL.Web.Rendering.TemplateRenderer

        ''' <summary>
        ''' Pages built outside an HTTP request return before touching the application, leaving both
        ''' renderers Nothing. Inside a request the renderers come from the application's factories,
        ''' and the template renderer is handed this page.
        ''' </summary>
        Public Sub New()
            ' this is the only way to check if we're part of a web page.
            If System.Web.HttpContext.Current Is Nothing Then Exit Sub

            Dim instance As PELMEVELWebApplication = PELMEVELWebApplication.Instance
            ' A request-bound page cannot work without the application singleton, so its absence
            ' stops construction with a WebSecurityException.
            If instance Is Nothing Then Throw New PELMEVEL.Web.Exception.WebSecurityException("You cannot use PELMEVELWebPage class without an PELMEVELWebApplication")
            mHtmlRenderer = instance.HtmlRendererFactory.Create
            mTemplateRenderer = instance.TemplateRendererFactory.Create(Me)
        End Sub

        ''' <summary>
        ''' Checks the menu configuration for id with the current Security session and throws
        ''' PELMEVELConfigException when authorization fails, so no page output starts for a
        ''' rejected id. This overload always clears full-screen mode and calls the template's
        ''' parameterless BeginPage. The other overloads all funnel into the six-argument one
        ''' instead.
        ''' </summary>
        Public Overridable Overloads Sub BeginPage(ByVal _pageTitle As String, ByVal id As String)
            If Not PELMEVELWebApplication.Instance.Configuration.Menu.Authorize(id, Security) Then
                Throw New PELMEVEL.Web.PELMEVELConfigException("There is no menu item with identifier '" & id & "'")
            End If
            ' Title, id and full-screen flag are stored before the template renderer is called, so
            ' PageTitle, PageId and FullScreen already hold the new values during that call.
            mPageTitle = _pageTitle
            mPageId = id
            mFullScreen = False
            TemplateRenderer.BeginPage()
        End Sub

        Public Overridable Overloads Sub BeginPage(ByVal _pageTitle As String, ByVal id As String, ByVal sessionID As String)
            ' Defaults: "lib.js" as the script library, an empty body script and no full-screen
            ' mode.
            Call BeginPage("lib.js", _pageTitle, id, sessionID, "", False)
        End Sub


        Public Overridable Overloads Sub BeginPage(ByVal sLibJs As String, ByVal _pageTitle As String, ByVal id As String, ByVal sessionID As String)
            Call BeginPage(sLibJs, _pageTitle, id, sessionID, "", False)
        End Sub

        Public Overridable Overloads Sub BeginPage(ByVal _pageTitle As String, ByVal id As String, ByVal sessionID As String, ByVal bFullScreen As Boolean)
            Call BeginPage("lib.js", _pageTitle, id, sessionID, "", bFullScreen)
        End Sub

        Public Overridable Overloads Sub BeginPage(ByVal sLibJs As String, ByVal _pageTitle As String, ByVal id As String, ByVal sessionID As String, ByVal bFullScreen As Boolean)
            Call BeginPage(sLibJs, _pageTitle, id, sessionID, "", bFullScreen)
        End Sub
        ''' <summary>
        ''' Shares its first four parameter types with the overload above; the call picks between
        ''' them by whether the fifth argument is a String body script or a Boolean full-screen
        ''' flag.
        ''' </summary>
        Public Overridable Overloads Sub BeginPage(ByVal sLibJs As String, ByVal _pageTitle As String, ByVal id As String, ByVal sessionID As String, ByVal sBodyScript As String)
            Call BeginPage(sLibJs, _pageTitle, id, sessionID, sBodyScript, False)
        End Sub

        ''' <summary>
        ''' Every overload except the two-argument one ends here. Authorize also receives sessionID,
        ''' and the template's BeginPage receives the script library and the body script.
        ''' </summary>
        Public Overridable Overloads Sub BeginPage(ByVal sLibJs As String, ByVal _pageTitle As String, ByVal id As String, ByVal sessionID As String, ByVal sBodyScript As String, ByVal bFullScreen As Boolean)
            If Not PELMEVELWebApplication.Instance.Configuration.Menu.Authorize(id, Security, sessionID) Then
                Throw New PELMEVEL.Web.PELMEVELConfigException("There is no menu item with identifier '" & id & "'")
            End If
            mPageTitle = _pageTitle
            mPageId = id
            mFullScreen = bFullScreen
            TemplateRenderer.BeginPage(sLibJs, sBodyScript)
        End Sub


        ''' <summary>
        ''' All EndPage overloads pass through to the template renderer; the footer is shown by
        ''' default and the firm text is empty unless given.
        ''' </summary>
        Public Overridable Overloads Sub EndPage(ByVal bShowFooter As Boolean)
            TemplateRenderer.EndPage("", bShowFooter)
        End Sub

        Public Overridable Overloads Sub EndPage()
            TemplateRenderer.EndPage("", True)
        End Sub

        Public Overridable Overloads Sub EndPage(ByVal sFirm As String, ByVal bShowFooter As Boolean)
            TemplateRenderer.EndPage(sFirm, bShowFooter)
        End Sub

        Public Property HtmlRenderer() As PELMEVEL.Web.Rendering.IHtmlRenderer
            Get
                Return mHtmlRenderer
            End Get
            Set(ByVal Value As PELMEVEL.Web.Rendering.IHtmlRenderer)
                ' Both renderer setters throw on Nothing, so a renderer assigned through these
                ' properties is never replaced by Nothing.
                If Value Is Nothing Then Throw New PELMEVEL.Web.Exception.WebSecurityException("Assigning null values not allowed")
                mHtmlRenderer = Value
            End Set
        End Property

        Public Property TemplateRenderer() As PELMEVEL.Web.Rendering.TemplateRenderer
            Get
                Return mTemplateRenderer
            End Get
            Set(ByVal Value As PELMEVEL.Web.Rendering.TemplateRenderer)
                If Value Is Nothing Then Throw New PELMEVEL.Web.Exception.WebSecurityException("Assigning null values not allowed")
                mTemplateRenderer = Value
            End Set
        End Property

        Public ReadOnly Property LastModified() As DateTime
            Get
                ' Takes the later of the write time of the requested file and, when it exists, of
                ' a file with ".cs" appended to the same physical path.
                Dim dt As DateTime = System.IO.File.GetLastWriteTime(MyBase.Request.PhysicalPath)
                If System.IO.File.Exists(MyBase.Request.PhysicalPath & ".cs") AndAlso System.IO.File.GetLastWriteTime(MyBase.Request.PhysicalPath & ".cs") > dt Then
                    dt = System.IO.File.GetLastWriteTime(MyBase.Request.PhysicalPath & ".cs")
                End If
                Return dt
            End Get
        End Property

        'what a hack.. but it works. Page.Session defaults to inproc sessions unless you override it with a property
        Public ReadOnly Property AtlasSession() As PELMEVEL.Web.PELMEVELWebSession
            Get
                Return (PELMEVELWebSession.Current)
            End Get
        End Property

        Public ReadOnly Property AtlasApplication() As PELMEVEL.Web.PELMEVELWebApplication
            Get
                Return (PELMEVELWebApplication.Instance)
            End Get
        End Property

        ''' <summary>
        ''' Reads through AtlasSession, so it requires PELMEVELWebSession.Current to be set; every
        ''' BeginPage overload depends on it for authorization.
        ''' </summary>
        Public ReadOnly Property Security() As PELMEVEL.Web.Security.SecuritySession
            Get
                Return AtlasSession.Security
            End Get
        End Property

        Public ReadOnly Property PageTitle() As String
            Get
                Return mPageTitle
            End Get
        End Property

        Public ReadOnly Property PageId() As String
            Get
                Return mPageId
            End Get
        End Property

        Public ReadOnly Property FullScreen() As Boolean
            Get
                Return mFullScreen
            End Get
        End Property

        ''' <summary>
        ''' Replaces the default error output with a page showing the HTML-encoded exception
        ''' message. The template header is opened only when a session exists, and bFailed records a
        ''' failed attempt so EndPage is not called for a template that never began. Type, source,
        ''' target site, help link and stack trace are added only when custom errors are off.
        ''' </summary>
        Protected Overrides Sub OnError(ByVal e As System.EventArgs)
            Dim ex As System.Exception = Server.GetLastError
            Dim bFailed As Boolean = False
            Response.Clear()
            Try
                If PELMEVELWebSession.Current IsNot Nothing Then TemplateRenderer.BeginPage()
            Catch
                bFailed = True
            End Try

            Response.Write("<h2>" & Server.HtmlEncode(ex.Message) & "</h2>")
            If Not Context.IsCustomErrorEnabled Then
                Response.Write("<tr><td valign=top bgcolor=#883333><font color=white>Type:</font></td><td valign=top>" & Server.HtmlEncode(ex.GetType.ToString) & "</td></tr>")
                Response.Write("<tr><td valign=top bgcolor=#883333><font color=white>Source:</font></td><td valign=top>" & Server.HtmlEncode(ex.Source) & "</td></tr>")
                If ex.TargetSite IsNot Nothing Then Response.Write("<tr><td valign=top bgcolor=#883333><font color=white>TargetSite:</font></td><td valign=top>" & Server.HtmlEncode(ex.TargetSite.ToString) & "</td></tr>")
                If ex.HelpLink IsNot Nothing Then Response.Write("<tr><td valign=top bgcolor=#883333><font color=white>HelpLink:</font></td><td valign=top>" & Server.HtmlEncode(ex.HelpLink.ToString) & "</td></tr>")
                ' Encoding happens before line breaks are turned into br tags, so the inserted
                ' tags survive while anything in the trace text stays escaped.
                If ex.StackTrace IsNot Nothing Then Response.Write("<tr><td valign=top bgcolor=#883333><font color=white>StackTrace:</font></td><td valign=top>" & Server.HtmlEncode(ex.StackTrace).Replace(vbCrLf, "<br>") & "</td></tr>")
            End If
            If PELMEVELWebSession.Current IsNot Nothing AndAlso Not bFailed Then TemplateRenderer.EndPage()
            ' Clearing the error stops the framework's own error page. The base OnError still runs
            ' afterward so Error event handlers fire, though GetLastError no longer returns the
            ' exception for them.
            Server.ClearError()
            MyBase.OnError(e)
        End Sub
    End Class
End Namespace

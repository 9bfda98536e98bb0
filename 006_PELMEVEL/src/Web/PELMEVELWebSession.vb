' Per-user session object holding the security session and the menu built from application
' configuration for it; each constructor stores the new instance in ASP.NET session state, where
' Current reads it back.
Imports System.Web
Imports System.Web.SessionState

Namespace Web
  Public Class PELMEVELWebSession
    Private Const sessionVariableName As String = "atlas_SessionObject"
    Public ReadOnly Security As PELMEVEL.Web.Security.SecuritySession
    Public ReadOnly Menu As Menu

    Friend Sub New(ByVal securitySession As PELMEVEL.Web.Security.SecuritySession)
      Dim app As PELMEVELWebApplication = PELMEVELWebApplication.Instance
      Me.Security = securitySession
      ' Stored before Menu is built, so a Current read during Menu construction already finds this
      ' object with Menu still Nothing.
      app.Session(sessionVariableName) = Me
      Me.Menu = New Menu(app.Configuration.Menu, Me.Security)
    End Sub

    Friend Sub New(ByVal securitySession As PELMEVEL.Web.Security.SecuritySession, ByVal sessionID As String)
      Dim app As PELMEVELWebApplication = PELMEVELWebApplication.Instance
      Me.Security = securitySession
      app.Session(sessionVariableName) = Me
      Me.Menu = New Menu(app.Configuration.Menu, Me.Security, sessionID)
    End Sub

    Public Shared ReadOnly Property Current() As PELMEVELWebSession
      Get
        Dim o As PELMEVELWebSession
        ' Returns Nothing when no session object has been stored yet.
        SyncLock HttpContext.Current
          o = CType(HttpContext.Current.Session(sessionVariableName), PELMEVELWebSession)
        End SyncLock
        Return o
      End Get
    End Property

  End Class
End Namespace

' Base for page renderers: subclasses implement the BeginPage and EndPage overloads and write
' through the bound page's response output, using the page's HTML renderer unless one is assigned.
Option Strict On
Imports System.Web
Imports System.Web.UI

Namespace Web.Rendering
  Public MustInherit Class TemplateRenderer

    Public ReadOnly Page As PELMEVELWebPage
    Private renderer As IHtmlRenderer

    Protected Property HtmlRenderer() As IHtmlRenderer
      Get
        ' Falls back to the page's renderer until a non-Nothing one is set; the setter rejects
        ' Nothing.
        If Not renderer Is Nothing Then Return renderer
        Return Page.HtmlRenderer
      End Get
      Set(ByVal Value As IHtmlRenderer)
        If (Value Is Nothing) Then Throw New Exception.WebSecurityException("Renderer cannot be null")
        renderer = Value
      End Set
    End Property

    Public ReadOnly Property Writer() As System.IO.TextWriter
      Get
        ' Read on each use, so output always goes to the page's current response writer.
        Return Page.Response.Output
      End Get
    End Property

    Public MustOverride Sub BeginPage(ByVal sLibJs As String, ByVal sBodyScript As String)
    Public MustOverride Sub BeginPage(ByVal sLibJs As String)
    Public MustOverride Sub BeginPage()

    Public MustOverride Sub EndPage(ByVal sFirm As String, ByVal bShowFooter As Boolean)
    Public MustOverride Sub EndPage(ByVal bShowFooter As Boolean)
    Public MustOverride Sub EndPage()

    Public Sub New(ByVal page As PELMEVELWebPage)
      Me.Page = page
    End Sub

  End Class
End Namespace

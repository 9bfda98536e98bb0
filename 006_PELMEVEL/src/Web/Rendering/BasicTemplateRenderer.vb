' Renders a plain HTML page frame around page content. BeginPage writes the html and head sections
' with inline styles, opens the body, writes a navigation tree built from the current session's
' menu, opens the nav-main div and writes the page title. EndPage closes that div, then the body
' and the html. The two calls must pair, with BeginPage before the page content and EndPage after
' it, because EndPage closes the div that BeginPage opened.
Imports System
Imports System.Data.SqlClient

Imports System.Drawing

Imports BTConnect

Namespace Web.Rendering

Public Class BasicTemplateRenderer
  Inherits PELMEVEL.Web.Rendering.TemplateRenderer

  Public Sub New(ByVal page As PELMEVELWebPage)
    MyBase.New(page)
  End Sub

  ''' <summary>
  ''' The shorter overloads forward to the three-argument BeginPage with an empty body script. The
  ''' parameterless one also passes "lib.js".
  ''' </summary>
  Public Overrides Sub BeginPage(ByVal sLibJs As String)
    Me.BeginPage(sLibJs, "")
  End Sub

  Public Overrides Sub BeginPage()
    Me.BeginPage("lib.js", "")
  End Sub

  Public Overrides Sub BeginPage(ByVal sLibJs As String, ByVal sBodyScript As String)
    Me.Writer.Write(Me.HtmlRenderer.OpenHtmlSection())

    Me.Writer.Write(Me.HtmlRenderer.OpenHeadSection())
    Me.Writer.WriteLine("  <title>" & Me.Page.PageTitle & "</title>")

    Me.Writer.WriteLine("  <style>")
    Me.Writer.WriteLine("  body { padding:0; margin:0; font-family:arial helvetica sans-serf; }")
    Me.Writer.WriteLine("  a { text-decoration:none; }")
    Me.Writer.WriteLine("  div#nav-tree { font-size:11px; float:right; width:auto; background-color:#eeece8; padding:10px; height:100%; border-left:1px solid #000; border-bottom:1px solid #000;}")
    Me.Writer.WriteLine("  div#nav-main { float:left; padding:10px; height:100%; }")
    Me.Writer.WriteLine("  </style>")
    Me.Writer.Write(Me.HtmlRenderer.CloseHeadSection())

    Me.Writer.Write(Me.HtmlRenderer.OpenBodySection(sBodyScript))
    Me.Writer.WriteLine("<div id=""nav-tree""><ul>")
    ' The menu comes from the current session, so BeginPage needs a current PELMEVELWebSession.
    Me.WriteMenuRecursive(PELMEVELWebSession.Current.Menu)
    Me.Writer.WriteLine("</ul></div><div id=""nav-main"">")
    Me.Writer.Write(Me.HtmlRenderer.WritePageTitle(Me.Page.PageTitle))

  End Sub

  ''' <summary>
  ''' Each EndPage overload ends in the same call and writes the same closing markup.
  ''' </summary>
  Public Overrides Sub EndPage()
    Me.EndPage("", True)
  End Sub

  Public Overrides Sub EndPage(ByVal bShowFooter As Boolean)
    Me.EndPage("", bShowFooter)
  End Sub

  Public Overrides Sub EndPage(ByVal sFirm As String, ByVal bShowFooter As Boolean)
    Me.Writer.WriteLine("</div>")
    Me.Writer.Write(Me.HtmlRenderer.CloseBodySection())
    Me.Writer.Write(Me.HtmlRenderer.CloseHtmlSection())
  End Sub
  ''' <summary>
  ''' Writes each menu entry as a link. The entry whose Id equals the page's PageId is bolded and
  ''' followed by "Here". Entries that have children get a nested ul and a recursive call, so the
  ''' list nesting follows the menu depth. A two-level menu yields one inner ul per parent.
  ''' </summary>
  Protected Overridable Sub WriteMenuRecursive(ByVal menu As MenuItem)
    For Each mi As MenuItem In menu
      If mi.Id <> Page.PageId Then
        Writer.WriteLine(">> <a href=""" & mi.Url & """>" & mi.Title & "</a><br>")
      Else
        Writer.WriteLine(">> <a href=""" & mi.Url & """><b>" & mi.Title & "</b></a> ~~~~ Here<br>")
      End If
      If (mi.Count > 0) Then
        Writer.WriteLine("<ul>")
        WriteMenuRecursive(mi)
        Writer.WriteLine("</ul>")
      End If
    Next
  End Sub
End Class

End Namespace

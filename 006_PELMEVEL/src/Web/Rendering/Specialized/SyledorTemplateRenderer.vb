' Writes the page shell for this template: a head with no-cache meta tags and a stylesheet, a
' navigation column holding the session's menu, then a main pane with the title, leaving the
' content div open. EndPage closes the divs and the document, so each BeginPage must be paired
' with one EndPage call.
Option Strict On
Imports System.Web
Imports System.Web.UI


Namespace Web.Rendering.Specialized

  Public Class SyledorTemplateRenderer
    Inherits TemplateRenderer

    Public Sub New(ByVal page As PELMEVELWebPage)
      MyBase.New(page)
    End Sub

    Public Overloads Overrides Sub BeginPage(ByVal sLibJs As String)
      BeginPage(sLibJs, "")
    End Sub

    Public Overloads Overrides Sub BeginPage()
      ' Default overload: lib.js selects the plain style.css and no body script.
      BeginPage("lib.js", "")
    End Sub

    Public Overloads Overrides Sub BeginPage(ByVal sLibJs As String, ByVal sBodyScript As String)
      Writer.Write(HtmlRenderer.OpenHtmlSection())
      Writer.Write(HtmlRenderer.OpenHeadSection())
      Writer.Write(HtmlRenderer.WriteMetaTag("cache-control", "no-cache"))
      Writer.Write(HtmlRenderer.WriteMetaTag("pragma", "no-cache"))
      Writer.Write(HtmlRenderer.WriteMetaTag("expires", "-1"))
      ' Any other script name picks a stylesheet from its first three characters: "aKit1.js" gives
      ' "aKi_style.css", while a shorter name such as "ab.js" is kept whole as "ab_style.css".
      If sLibJs <> "lib.js" Then
        Dim sFilePrefix As String = System.IO.Path.GetFileNameWithoutExtension(sLibJs)
        If sFilePrefix.Length > 2 Then        'gKit/aKit1_style.css
          sFilePrefix = sFilePrefix.Substring(0, 3)
        End If
        Writer.Write(HtmlRenderer.WriteCSSLink(sFilePrefix + "_style.css"))
      Else
        Writer.Write(HtmlRenderer.WriteCSSLink("style.css"))
      End If
      Writer.Write(HtmlRenderer.CloseHeadSection())
      Writer.Write(HtmlRenderer.OpenBodySection(sBodyScript))
      Writer.WriteLine("<div id=""fullpage""><div id=""navcolumn""><div id=""knetlogo""></div>")
      Writer.WriteLine("<div class=""menudivider""></div>")
      ' Needs a stored PELMEVELWebSession; without one, Current is Nothing and this line throws.
      WriteMenuRecursive(PELMEVELWebSession.Current.Menu, 0)
      Writer.WriteLine("</div><div id=""mainpane"">")
      Writer.WriteLine("<div id=""mainheader"">")
      Writer.Write(HtmlRenderer.WritePageTitle(Page.PageTitle))
      Writer.WriteLine("</div><div id=""maincontent"">")
    End Sub

    Public Overloads Overrides Sub EndPage()
      EndPage("", True)
    End Sub

    Public Overloads Overrides Sub EndPage(ByVal bShowFooter As Boolean)
      EndPage("", bShowFooter)
    End Sub

    Public Overloads Overrides Sub EndPage(ByVal sFirm As String, ByVal bShowFooter As Boolean)
      ' The three divs opened in BeginPage are always closed here.
      Writer.WriteLine("</div></div></div>")
      Writer.Write(HtmlRenderer.CloseBodySection())
      Writer.Write(HtmlRenderer.CloseHtmlSection())
    End Sub

    ''' <summary>
    ''' Writes one div per item, depth-first, so each child follows its parent; top-level items get
    ''' class menuitem and deeper ones submenuitem, and recursion stops at items with no children.
    ''' </summary>
    Protected Overridable Sub WriteMenuRecursive(ByVal menu As MenuItem, ByVal nesting As Integer)
      Dim divClass As String = If(nesting = 0, "menuitem", "submenuitem")
      For Each item As MenuItem In menu
        Writer.WriteLine("<div class=""" + divClass + """><a href=""" + item.Url + """ title=""" + item.Title + """>" + item.Title + "</a></div>")
        WriteMenuRecursive(item, nesting + 1)
      Next
    End Sub

  End Class

End Namespace

' The PELMEVEL page template: style sheet from the template base URL, the session's menu in a side column, the page
' title and the content pane.
Namespace Web.Rendering.Specialized

    Public Class PELMEVELTemplateRenderer
        Inherits TemplateRenderer

        ''' <summary>
        ''' Base URL put in front of style.css and the script file. It is empty by default, so those
        ''' two paths then stay relative to the page.
        ''' </summary>
        Private mBaseUrl As String = ""

        Public Sub New(ByVal page As PELMEVELWebPage)
            MyBase.New(page)
        End Sub

        Public Sub New(ByVal page As PELMEVELWebPage, ByVal baseUrl As String)
            MyBase.New(page)
            ' Makes the base URL end in exactly one slash so that file names can be appended
            ' directly: "/skins" becomes "/skins/", "/skins/" stays as it is, and Nothing or ""
            ' are kept as given.
            mBaseUrl = If(baseUrl Is Nothing OrElse baseUrl.Length = 0 OrElse baseUrl.EndsWith("/"), baseUrl, baseUrl & "/")
        End Sub

        Public Overloads Overrides Sub BeginPage(ByVal sLibJs As String)
            BeginPage(sLibJs, "")
        End Sub

        Public Overloads Overrides Sub BeginPage()
            BeginPage("lib.js", "")
        End Sub

        ''' <summary>
        ''' Leaves the output open inside the p-main div. The EndPage overloads close that div, the
        ''' body and the html, so each BeginPage needs a matching EndPage, with the page content
        ''' written between them.
        ''' </summary>
        Public Overloads Overrides Sub BeginPage(ByVal sLibJs As String, ByVal sBodyScript As String)
            Writer.Write(HtmlRenderer.OpenHtmlSection())
            Writer.Write(HtmlRenderer.OpenHeadSection())
            Writer.WriteLine("  <title>" & Page.PageTitle & "</title>")
            ' The template's own style.css is linked before the application's custom sheets, so
            ' rules in those later sheets take precedence where they match equally.
            Writer.Write(HtmlRenderer.WriteCSSLink(mBaseUrl & "style.css"))
            For Each sheet As String In PELMEVELWebApplication.Instance.CustomStyleSheets
                Writer.Write(HtmlRenderer.WriteCSSLink(sheet))
            Next
            Writer.WriteLine("  <script type=""text/javascript"" src=""" & mBaseUrl & sLibJs & """></script>")
            Writer.Write(HtmlRenderer.CloseHeadSection())
            Writer.Write(HtmlRenderer.OpenBodySection(sBodyScript))
            Writer.WriteLine("<div class=""p-menu"">")
            WriteMenuRecursive(PELMEVELWebSession.Current.Menu)
            Writer.WriteLine("</div><div class=""p-main"">")
            Writer.Write(HtmlRenderer.WritePageTitle(Page.PageTitle))
        End Sub

        Public Overloads Overrides Sub EndPage()
            EndPage("", True)
        End Sub

        Public Overloads Overrides Sub EndPage(ByVal bShowFooter As Boolean)
            EndPage("", bShowFooter)
        End Sub

        Public Overloads Overrides Sub EndPage(ByVal sFirm As String, ByVal bShowFooter As Boolean)
            ' Closes the p-main div that BeginPage opened last.
            Writer.WriteLine("</div>")
            If bShowFooter Then Writer.WriteLine("<div class=""p-footer"">" & sFirm & "</div>")
            Writer.Write(HtmlRenderer.CloseBodySection())
            Writer.Write(HtmlRenderer.CloseHtmlSection())
        End Sub

        ''' <summary>
        ''' Writes one nested ul per menu level by recursing only into items that have children. An
        ''' item whose Id equals the current PageId is wrapped in b, so with PageId 7 only the item
        ''' with Id 7 is bold, at whatever depth it sits.
        ''' </summary>
        Protected Overridable Sub WriteMenuRecursive(ByVal menu As MenuItem)
            Writer.WriteLine("<ul>")
            For Each item As MenuItem In menu
                Dim title As String = If(item.Id = Page.PageId, "<b>" & item.Title & "</b>", item.Title)
                Writer.WriteLine("<li class=""p-menuitem""><a href=""" & item.Url & """>" & title & "</a>")
                If item.Count > 0 Then WriteMenuRecursive(item)
                Writer.WriteLine("</li>")
            Next
            Writer.WriteLine("</ul>")
        End Sub

    End Class

End Namespace

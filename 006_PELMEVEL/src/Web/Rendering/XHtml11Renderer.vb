Namespace Web.Rendering

    ''' <summary>
    ''' Keeps Html4Renderer's output but emits the XHTML 1.1 doctype and namespace and closes empty
    ''' elements, so meta, link and br become well-formed XML.
    ''' </summary>
    Public Class XHtml11Renderer
        Inherits Html4Renderer

        Public Overrides Function OpenHtmlSection() As String
            Return "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN"" " & _
            """http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">" & vbLf & _
            "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbLf
        End Function

        Public Overrides Function WriteMetaTag(ByVal httpEquivalent As String, ByVal value As String) As String
            Return "  <meta http-equiv=""" & httpEquivalent & """ content=""" & value & """ />" & vbLf
        End Function

        Public Overrides Function WriteCSSLink(ByVal url As String) As String
            Return "  <link href=""" & url & """ type=""text/css"" rel=""stylesheet""></link>" & vbLf
        End Function


        ''' <summary>
        ''' Same loop as the base, writing "&lt;br /&gt;" per count; a count of 0 gives only the
        ''' indentation and a line feed.
        ''' </summary>
        Public Overrides Function WriteLineBreak(ByVal count As Integer) As String
            Dim sRet As String = "  "
            While (count > 0)
                sRet &= "<br />"
                count -= 1
            End While
            Return sRet & ControlChars.Lf
        End Function

    End Class

    Public Class XHtml11RendererFactory
        Implements IHtmlRendererFactory

        ''' <summary>
        ''' Returns a new renderer on every call, so each page that gets its renderer from this
        ''' factory has its own instance.
        ''' </summary>
        Public Function Create() As IHtmlRenderer Implements PELMEVEL.Web.Rendering.IHtmlRendererFactory.Create
            Return New XHtml11Renderer
        End Function

    End Class

End Namespace

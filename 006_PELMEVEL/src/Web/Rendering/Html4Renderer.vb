Namespace Web.Rendering

    ''' <summary>
    ''' Produces HTML 4 markup as strings for callers to append. No method encodes its arguments, so
    ''' titles, cells, URLs and scripts are inserted exactly as given and callers must encode them
    ''' first. Every member is Overridable so a derived renderer can change single tags.
    ''' </summary>
    Public Class Html4Renderer
        Implements PELMEVEL.Web.Rendering.IHtmlRenderer

#Region " IHtmlRenderer Members "

        Public Overridable Function OpenHtmlSection() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.OpenHtmlSection
            Return "<html>" & vbLf
        End Function

        Public Overridable Function OpenHeadSection() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.OpenHeadSection
            Return "<head>" & vbLf
        End Function

        Public Overridable Function CloseHeadSection() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.CloseHeadSection
            Return "</head>" & vbLf
        End Function

        ''' <summary>
        ''' sScript is placed inside the opening tag after a space, so it must hold attribute text
        ''' such as an event handler; an empty string yields "&lt;body &gt;".
        ''' </summary>
        Public Overridable Function OpenBodySection(ByVal sScript As String) As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.OpenBodySection
            Return "<body " & sScript & ">" & vbLf
        End Function

        Public Overridable Function OpenBodySection() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.OpenBodySection
            Return "<body>" & vbLf
        End Function

        Public Overridable Function CloseBodySection() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.CloseBodySection
            Return "</body>" & vbLf
        End Function

        Public Overridable Function CloseHtmlSection() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.CloseHtmlSection
            Return "</html>" & vbLf
        End Function

        Public Overridable Function WriteMetaTag(ByVal httpEquivalent As String, ByVal value As String) As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.WriteMetaTag
            Return "  <meta http-equiv=""" & httpEquivalent & """ content=""" & value & """>" & vbLf
        End Function

        Public Overridable Function WriteCSSLink(ByVal url As String) As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.WriteCSSLink
            Return "  <link href=""" & url & """ type=""text/css"" rel=""stylesheet"">" & vbLf
        End Function

        Public Overridable Function WritePageTitle(ByVal title As String) As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.WritePageTitle
            Return "  <h2>" & title & "</h2>" & vbLf
        End Function

        Public Overridable Function WriteRemark(ByVal remark As String) As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.WriteRemark
            ' The remark is a format argument, not the format itself, so braces inside it appear
            ' unchanged.
            Return String.Format("  <p><i>{0}</i></p>" & vbLf, remark)
        End Function

        Public Overridable Function BeginTable() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.BeginTable
            Return "  <table style=""border:1px solid black;margin:3px"" frameborder=""1"">" & vbLf
        End Function

        ''' <summary>
        ''' Header and body rows open without a newline so their cells follow on the same line;
        ''' EndTableHeader and EndTableRow add the newline.
        ''' </summary>
        Public Overridable Function BeginTableHeader() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.BeginTableHeader
            Return "    <tr style=""background-color:#777;color:white"">"
        End Function

        ''' <summary>
        ''' Header cells are plain td elements styled only through the row, identical to
        ''' WriteTableCell's output.
        ''' </summary>
        Public Overridable Function WriteTableHeader(ByVal contents As String) As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.WriteTableHeader
            Return String.Format("<td>{0}</td>", contents)
        End Function

        Public Overridable Function EndTableHeader() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.EndTableHeader
            Return "</tr>" & vbLf
        End Function

        Public Overridable Function BeginTableRow() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.BeginTableRow
            Return "    <tr>"
        End Function

        Public Overridable Function WriteTableCell(ByVal contents As String) As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.WriteTableCell
            Return String.Format("<td>{0}</td>", contents)
        End Function

        Public Overridable Function EndTableRow() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.EndTableRow
            Return "</tr>" & vbLf
        End Function

        Public Overridable Function EndTable() As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.EndTable
            Return "  </table>" & vbLf
        End Function

        ''' <summary>
        ''' Appends one br per count and ends with a line feed. For example, count 2 gives two
        ''' spaces, "&lt;br&gt;&lt;br&gt;" and a line feed, while zero or a negative count gives
        ''' only the indentation and the line feed. count is ByVal, so decrementing it does not
        ''' affect the caller.
        ''' </summary>
        Public Overridable Function WriteLineBreak(ByVal count As Integer) As String Implements PELMEVEL.Web.Rendering.IHtmlRenderer.WriteLineBreak
            Dim sRet As String = "  "
            While (count > 0)
                sRet &= "<br>"
                count -= 1
            End While
            Return sRet & ControlChars.Lf
        End Function

#End Region
    End Class

End Namespace

' Supplies an HTML 4 renderer with fixed CSS classes and inline colors for titles, remarks and
' tables, plus a factory that hands out a new renderer on each call. Table rows alternate two
' background colors through the oddRow flag, which BeginTable resets.
Namespace Web.Rendering.Specialized
    Public Class PELMEVELHtmlRenderer
        Inherits Html4Renderer

        Private oddRow As Boolean = False

        Public Overrides Function WritePageTitle(ByVal title As String) As String
            Return "  <div class=""p-pagetitle"">" & title & "</div>" & vbLf
        End Function

        Public Overrides Function WriteRemark(ByVal remark As String) As String
            Return String.Format("  <div style=""padding:2px;background-color:#f1f1ff;color:darkblue;font-style:italic;min-height:0"">{0}</div><br />" & vbLf, remark)
        End Function

        Public Overrides Function BeginTable() As String
            oddRow = False
            Return "  <table class=""p-tablestyle1"" cellspacing=""1"">" & vbLf

        End Function
        Public Overrides Function BeginTableHeader() As String
            Return "    <tr style=""font-weight:bold;vertical-align:middle;background-color:#6B9FFF;color:white"">"
        End Function
        Public Overrides Function WriteTableHeader(ByVal contents As String) As String
            Return String.Format("<td class=""p-header11"">{0}</td>", contents)
        End Function
        Public Overrides Function BeginTableRow() As String
            ' Flipped before use, so the first row after BeginTable gets E8F0FF and the second
            ' gets FFFFFF.
            oddRow = Not oddRow
            Return String.Format("    <tr style=""vertical-align:top;background-color:#{0}"">", If(oddRow, "E8F0FF", "FFFFFF"))
        End Function
    End Class
    Public Class PELMEVELHtmlRendererFactory
        Implements IHtmlRendererFactory

        ''' <summary>
        ''' A fresh instance per call keeps the row-shading state of one output separate from
        ''' another.
        ''' </summary>
        Public Function Create() As IHtmlRenderer Implements IHtmlRendererFactory.Create
            Return New PELMEVELHtmlRenderer
        End Function


    End Class
End Namespace

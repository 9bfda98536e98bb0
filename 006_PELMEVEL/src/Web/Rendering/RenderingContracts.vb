' The contracts of the page renderers: HTML element writer, its factory, the template renderer factory, and the
' delegates TableRenderer reads cell values through.
Namespace Web.Rendering

    ''' <summary>Writes the HTML elements of a page as strings, in one HTML dialect.</summary>
    Public Interface IHtmlRenderer
        Function OpenHtmlSection() As String
        Function OpenHeadSection() As String
        Function CloseHeadSection() As String
        Function OpenBodySection(ByVal sScript As String) As String
        Function OpenBodySection() As String
        Function CloseBodySection() As String
        Function CloseHtmlSection() As String
        Function WriteMetaTag(ByVal httpEquivalent As String, ByVal value As String) As String
        Function WriteCSSLink(ByVal url As String) As String
        Function WritePageTitle(ByVal title As String) As String
        Function WriteRemark(ByVal remark As String) As String
        Function BeginTable() As String
        Function BeginTableHeader() As String
        Function WriteTableHeader(ByVal contents As String) As String
        Function EndTableHeader() As String
        Function BeginTableRow() As String
        Function WriteTableCell(ByVal contents As String) As String
        Function EndTableRow() As String
        Function EndTable() As String
        Function WriteLineBreak(ByVal count As Integer) As String
    End Interface

    Public Interface IHtmlRendererFactory
        Function Create() As IHtmlRenderer
    End Interface

    Public Interface ITemplateRendererFactory
        Function Create(ByVal page As PELMEVELWebPage) As TemplateRenderer
    End Interface

    ''' <summary>Reads the value of a named field from a row (DataRow or IDataReader).</summary>
    Public Delegate Function GetValueFromObject(ByVal row As Object, ByVal name As String) As Object

    ''' <summary>Makes a cell's text (or link) from a row, reading its fields through getValue.</summary>
    Public Delegate Function TransformText(ByVal row As Object, ByVal getValue As GetValueFromObject) As String

End Namespace

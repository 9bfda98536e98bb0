' Chart constants, image format mapping, the XML data schema names and the handler that serves cached chart images.
Imports System.Drawing.Imaging
Imports System.Web

Namespace Reporting.Charts

    ''' <summary>Texts and font families the chart classes use by their bare names.</summary>
    Friend Module ChartConstants
        Friend Const g_strFontFamily As String = "Arial"
        Friend Const g_strDataFontFamily As String = "Arial"
        Friend Const LegendFontFamily As String = "Arial"
        Friend Const IslandLegendFontFamily As String = "Arial"
        Friend Const TickerDescFontFamily As String = "Arial"
        Friend ReadOnly DIRECTORY_DELIMITER_STRING As String = IO.Path.DirectorySeparatorChar
        Friend Const OUT_OF_MEM_ITP_STRING As String = "Out of memory while creating the chart image."
        Friend Const INVALID_WATERMARK_DOTYPE_STRING As String = "Invalid watermark type."
        Friend Const BG_IMAGE_CANNOT_SET_BLANK_URL_STRING As String = "The background image URL cannot be blank."
        Friend Const ARGUMENT_EXCEPTION_21000_STRING As String = "Invalid argument."
        Friend Const SYSTEM_GRAPHIC_FAILED_STRING As String = "Creating the graphics failed: "
        Friend Const SYSTEM_GDIPLUS_EXCEPTION_STRING As String = "GDI+"
        Friend Const INVALID_TEXTPOSITION_STRING As String = "Invalid watermark text position."
        Friend Const INVALID_IMAGEPOSITION_STRING As String = "Invalid watermark image position."
        Friend Const INVALID_LOGFOLDER_VALUE_STRING As String = "The log folder is not set."
        Friend Const CHART_PROPERTY_LOGFOLDER_STRING As String = "LogFolder"
        Friend Const CHART_TITLE_DRAW_FAILED_STRING As String = "Drawing the chart title failed."
    End Module

    Friend NotInheritable Class GlobalStrings
        Friend Const DEFAULT_FILE_STRING As String = "chart.png"
    End Class

    ''' <summary>Element and attribute names of the chart's XML data: dataseries holding data items.</summary>
    Friend NotInheritable Class XmlSchemaConstants
        Friend Const XmlContent As String = "<chartdata></chartdata>"
        Friend Const IslandTag As String = "dataseries"
        Friend Const DataTag As String = "data"
        Friend Const IslandNameAttr As String = "legend"
        Friend Const IslandlegendAttr As String = "legend"
    End Class

    Public NotInheritable Class ImageUtil
        Private Sub New()
        End Sub

        Public Shared Function ChartImageFormatToImageFormat(ByVal format As ChartImageFormat) As ImageFormat
            Select Case format
                Case Else
                    Return ImageFormat.Png
            End Select
        End Function
    End Class

    ''' <summary>Serves the chart image ChartWebControl wrote to the file mapped from WebUrl; the part after
    ''' URL_SEPARATOR only makes each image URL new. Registered in web.config for the path WebUrl.</summary>
    Public Class ChartCacheHandler
        Implements IHttpHandler

        Public Const WebUrl As String = "ChartCache.axd"
        Public Const URL_SEPARATOR As String = "?"

        Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property

        Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
            context.Response.ContentType = "image/png"
            context.Response.Cache.SetCacheability(HttpCacheability.NoCache)
            context.Response.WriteFile(context.Request.PhysicalPath)
        End Sub
    End Class

End Namespace

Namespace Reporting.Charts.Licensing

    ''' <summary>The chart control's licence: it holds the key it was given (the charts receive it as evidence).</summary>
    Public Class ChartWebControlLicense
        Inherits System.ComponentModel.License

        Private m_Type As Type
        Private m_strKey As String

        Public Sub New(ByVal type As Type, ByVal key As String)
            m_Type = type
            m_strKey = key
        End Sub

        Public Overrides ReadOnly Property LicenseKey() As String
            Get
                Return m_strKey
            End Get
        End Property

        Public Overrides Sub Dispose()
            m_strKey = Nothing
        End Sub
    End Class

End Namespace

Namespace Reporting.Charts.Design

    ''' <summary>Design-time editor window of ChartWebControl: the control's properties in a grid.</summary>
    Public Class ChartWebControlEditorForm
        Inherits Form

        Public Sub New(ByVal control As Object)
            Text = "Chart"
            ClientSize = New Size(400, 500)
            Dim grid As New PropertyGrid() With {.Dock = DockStyle.Fill, .SelectedObject = control}
            Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
            Dim cancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim ok As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK}
            buttons.Controls.AddRange(New Control() {cancel, ok})
            Controls.Add(grid)
            Controls.Add(buttons)
            AcceptButton = ok
            CancelButton = cancel
        End Sub
    End Class

End Namespace

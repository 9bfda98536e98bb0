' Runs one render pass for a ChartWebControl. RenderControl attaches the control's shared settings
' objects to its Chart, picks a data source and works out where the image goes, then dispatches on
' ChartType to a per-type method. In design mode, sample data from DesignerChartData replaces the
' control's data, and the image path comes from WebUtility. At run time the control's DataSource
' is used, and the path is mapped on the server from a virtual URL. Each per-type method casts
' Chart to its concrete class, assigns the axis and attribute objects that type needs, then calls
' RenderChart with the converted image format and m_strImagePath.
Imports System
Imports System.IO

Imports System.Web
Imports System.Web.UI

Imports PELMEVEL.Reporting.Charts
Imports PELMEVEL.Reporting.Charts.Util
Imports PELMEVEL.Reporting.Charts.Utilities
Imports PELMEVEL.Reporting.Charts.Diagnostics

Namespace Reporting.Charts.Design
    ''' <summary>
    ''' Keeps the control and request context for one render; the three URL and path fields are
    ''' filled by SetImageUrl during RenderControl.
    ''' </summary>
    Friend Class ChartRenderer

        Friend m_obCtl As ChartWebControl
        Friend m_obCtx As HttpContext
        ''' <summary>
        ''' Optional virtual URL for the image. At run time, when it is Nothing or empty,
        ''' ChartCacheHandler.WebUrl is used instead; in design mode it is overwritten with the
        ''' absolute path.
        ''' </summary>
        Friend m_strImageUrl As String
        ''' <summary>
        ''' Destination passed to RenderChart: the physical path from MapPath at run time, or the
        ''' same string as m_strImageUrl in design mode.
        ''' </summary>
        Friend m_strImagePath As String
        ''' <summary>
        ''' Set only at run time: the chosen URL, the cache separator and a fresh GUID in "N" format
        ''' (32 hex digits, no hyphens), so each render yields a different URL.
        ''' </summary>
        Friend m_strMappedUrl As String

        ''' <summary>
        ''' Neither argument is checked here; a Nothing control is rejected only when RenderControl
        ''' runs.
        ''' </summary>
        Friend Sub New(ByVal obCtl As ChartWebControl, ByVal obCtx As HttpContext)
            m_obCtl = obCtl
            m_obCtx = obCtx
        End Sub

        ' Rendering
        Friend Sub RenderControl()
            If m_obCtl Is Nothing Then Throw New ChartEngineException("Invalid control object")

            ' Order matters: settings are attached first, the data source is chosen next, and the
            ' image path must exist before any Render method hands it to RenderChart.
            SetCommonAttributes()
            SetDataSource()
            SetImageUrl()

            ' LineChart2D and XYLineChart2D both route to RenderLineChart2D.
            Select Case m_obCtl.ChartType
                Case ChartType.BarChart2D
                    RenderBarChart2D()

                Case ChartType.BarChart3D
                    RenderBarChart3D()

                Case ChartType.ColumnChart2D
                    RenderColumnChart2D()

                Case ChartType.ColumnChart3D
                    RenderColumnChart3D()

                Case ChartType.XYLineChart2D
                    RenderLineChart2D()

                Case ChartType.XYLineChart3D
                    RenderLineChart3D()

                Case ChartType.LineChart2D
                    RenderLineChart2D()

                Case ChartType.PieChart2D
                    RenderPieChart2D()

                Case ChartType.PieChart3D
                    RenderPieChart3D()

                ' Any type not listed raises ChartEngineException, after the three setup steps
                ' have already run.
                Case Else
                    Throw New ChartEngineException("Chart type not implemented yet")
            End Select
        End Sub

        ''' <summary>
        ''' Assigns the control's objects to the chart's fields, so the chart draws with the
        ''' control's dimensions, colours, areas, legends, titles, data source and watermarks.
        ''' </summary>
        Private Sub SetCommonAttributes()
            ' Set common attributes 
            m_obCtl.Chart.m_obChartDimensions = m_obCtl.ChartDimensions
            m_obCtl.Chart.m_obChartColors = m_obCtl.ChartColors
            m_obCtl.Chart.m_obChartArea = m_obCtl.ChartArea
            m_obCtl.Chart.m_obPlotArea = m_obCtl.PlotArea
            m_obCtl.Chart.m_obSeriesLegends = m_obCtl.SeriesLegends
            m_obCtl.Chart.m_obDataLegends = m_obCtl.DataLegends
            m_obCtl.Chart.m_obMainTitle = m_obCtl.ChartMainTitle
            m_obCtl.Chart.m_obSubTitle = m_obCtl.ChartSubTitle
            m_obCtl.Chart.m_obChartDataSource = m_obCtl.ChartDataSource
            m_obCtl.Chart.m_obWatermarkCollection = m_obCtl.ChartWatermarks

        End Sub

        Private Sub SetImageUrl()
            ' Design mode has no request path to map, so WebUtility supplies an absolute path that
            ' serves as both URL and file path.
            If (WebUtility.IsDesignMode(m_obCtx)) Then
                m_strImageUrl = WebUtility.GetImageAbsolutePath(m_obCtx, m_obCtl)
                m_strImagePath = m_strImageUrl
            Else
                Dim strTemp As String = m_strImageUrl
                If strTemp Is Nothing OrElse String.Empty = strTemp Then
                    strTemp = ChartCacheHandler.WebUrl
                End If
                m_strImagePath = m_obCtx.Server.MapPath(strTemp)
                m_strMappedUrl = strTemp & ChartCacheHandler.URL_SEPARATOR & System.Guid.NewGuid().ToString("N")
            End If
        End Sub

        Private Sub SetDataSource()
            ' Design mode ignores any bound data and loads sample data for the chart family. Any
            ' other type, including LineChart2D, throws NotImplementedException here, before any
            ' rendering.
            If (WebUtility.IsDesignMode(m_obCtx)) Then
                Select Case m_obCtl.ChartType
                    Case ChartType.BarChart2D, ChartType.BarChart3D, ChartType.ColumnChart2D, ChartType.ColumnChart3D
                        m_obCtl.Chart.ChartDataSource.Source = DesignerChartData.GetBarChartData()

                    Case ChartType.XYLineChart2D, ChartType.XYLineChart3D
                        m_obCtl.Chart.ChartDataSource.Source = DesignerChartData.GetLineChartData()

                    Case ChartType.PieChart2D, ChartType.PieChart3D
                        m_obCtl.Chart.ChartDataSource.Source = DesignerChartData.GetPieChartData()
                    Case Else
                        Throw New NotImplementedException("Not implemented")
                End Select
            Else
                ' At run time a Nothing DataSource leaves the existing Source as it is rather than
                ' clearing it.
                If Not (m_obCtl.DataSource Is Nothing) Then
                    m_obCtl.ChartDataSource.Source = m_obCtl.DataSource
                End If
            End If
        End Sub

        Private Sub RenderBarChart2D()
            ' Each Render method casts Chart to its own class with CType; a Chart object of
            ' another class raises InvalidCastException.
            Dim chart As BarChart2D = CType(Me.m_obCtl.Chart, BarChart2D)
            chart.m_obCategoryAxis = m_obCtl.CategoryAxis
            chart.m_obValueAxis = m_obCtl.ValueAxis
            chart.m_obChartAutoScale = m_obCtl.ChartAutoScale

            ' Bar charts take BarColumnAttributes as their bar attributes, while the column
            ' methods assign the same object as column attributes.
            chart.m_BarAttributes = m_obCtl.BarColumnAttributes
            ' ImageUtil converts the control's format setting into the image format RenderChart
            ' takes; the output goes to m_strImagePath.
            m_obCtl.Chart.RenderChart(ImageUtil.ChartImageFormatToImageFormat(m_obCtl.ChartImageFormat), m_strImagePath)
        End Sub

        Private Sub RenderBarChart3D()
            Dim chart As BarChart3D = CType(Me.m_obCtl.Chart, BarChart3D)
            chart.m_obCategoryAxis = m_obCtl.CategoryAxis
            chart.m_obValueAxis = m_obCtl.ValueAxis
            chart.m_obChartAutoScale = m_obCtl.ChartAutoScale

            chart.m_BarAttributes = m_obCtl.BarColumnAttributes
            m_obCtl.Chart.RenderChart(ImageUtil.ChartImageFormatToImageFormat(m_obCtl.ChartImageFormat), m_strImagePath)

        End Sub

        Private Sub RenderColumnChart2D()
            Dim chart As ColumnChart2D = CType(Me.m_obCtl.Chart, ColumnChart2D)
            chart.m_obCategoryAxis = m_obCtl.CategoryAxis
            chart.m_obValueAxis = m_obCtl.ValueAxis
            chart.m_obChartAutoScale = m_obCtl.ChartAutoScale

            chart.m_ColumnAttributes = m_obCtl.BarColumnAttributes
            m_obCtl.Chart.RenderChart(ImageUtil.ChartImageFormatToImageFormat(m_obCtl.ChartImageFormat), m_strImagePath)
        End Sub

        Private Sub RenderColumnChart3D()
            Dim chart As ColumnChart3D = CType(Me.m_obCtl.Chart, ColumnChart3D)
            chart.m_obCategoryAxis = m_obCtl.CategoryAxis
            chart.m_obValueAxis = m_obCtl.ValueAxis
            chart.m_obChartAutoScale = m_obCtl.ChartAutoScale

            chart.m_ColumnAttributes = m_obCtl.BarColumnAttributes
            m_obCtl.Chart.RenderChart(ImageUtil.ChartImageFormatToImageFormat(m_obCtl.ChartImageFormat), m_strImagePath)
        End Sub

        Private Sub RenderLineChart2D()
            Dim chart As XYLineChart2D = CType(Me.m_obCtl.Chart, XYLineChart2D)
            ' Line charts take X and Y axes instead of category and value axes, and they get no
            ' bar or column attributes.
            chart.m_XAxis = m_obCtl.XAxis
            chart.m_YAxis = m_obCtl.YAxis
            chart.m_obChartAutoScale = m_obCtl.ChartAutoScale

            m_obCtl.Chart.RenderChart(ImageUtil.ChartImageFormatToImageFormat(m_obCtl.ChartImageFormat), m_strImagePath)
        End Sub

        Private Sub RenderLineChart3D()
            'render to file
            Dim chart As XYLineChart3D = CType(Me.m_obCtl.Chart, XYLineChart3D)
            chart.m_XAxis = m_obCtl.XAxis
            chart.m_YAxis = m_obCtl.YAxis
            chart.m_obChartAutoScale = m_obCtl.ChartAutoScale

            m_obCtl.Chart.RenderChart(ImageUtil.ChartImageFormatToImageFormat(m_obCtl.ChartImageFormat), m_strImagePath)
        End Sub

        Private Sub RenderPieChart2D()
        End Sub

        Private Sub RenderPieChart3D()
        End Sub

    End Class

End Namespace

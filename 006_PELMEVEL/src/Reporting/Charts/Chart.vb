Imports System
Imports System.IO
Imports System.Xml
Imports System.Globalization
Imports PELMEVEL.GraphicsEngine
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Collections
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports PELMEVEL.Diagnostics
Imports System.Web.UI
Imports PELMEVEL.Reporting.Charts.Collections
Imports PELMEVEL.Reporting.Charts.Drawing

Namespace Reporting.Charts
  ''Chart class.Defines all the functionality 
  <Serializable()> _
  <LicenseProviderAttribute(GetType(LicFileLicenseProvider))> _
  <TypeConverter(GetType(ExpandableObjectConverter))> _
  <ToolboxItem(False)> _
  Public MustInherit Class Chart
    Inherits ChartElement
    Implements IComponent, IDisposable


#Region "Member Variabeles"
    'member variable declaration
    Friend m_Culture As CultureInfo
    ''' <summary>
    ''' Set once Dispose(True) has released the fonts, so later calls do nothing.
    ''' </summary>
    Private m_bDisposed As Boolean

    'Chart Diagnostics
    Friend m_obComponentDiagnostics As ComponentDiagnostics
    ''' <summary>
    ''' Created by InitializeDiagnostics and released by Close; Nothing means no listener is
    ''' attached.
    ''' </summary>
    Friend m_obTraceListener As PELMEVELTraceListener

    'Chart Dimensions object
    Friend m_obChartDimensions As ChartDimensions

    'Chart Colors object
    Friend m_obChartColors As ChartColors

    'The chart title class
    Friend m_obMainTitle As ChartMainTitle
    Friend m_obSubTitle As ChartSubTitle


    'The chart BackgroundAttributes class
    Friend m_obBackground As ChartBackground

    'Chart Watermark Collection
    Friend m_obWatermarkCollection As Collections.ChartWatermarkCollection

    'The chart data source
    Friend m_obChartDataSource As ChartDataSource

    'Horizontal Region Shading object
    Friend m_obRegionShading As RegionShading

    'The chart specific chart area
    Friend m_obChartArea As ChartArea

    'the plot area Object 
    Friend m_obPlotArea As PlotArea

    ' Data values in the text color object.
    Friend m_obDataValueText As DataValueText

    'Chart Lelgend Objects holding data legend, series legend and the custom legend
    Friend m_obSeriesLegends As ChartLegends
    Friend m_obDataLegends As ChartLegends
    Friend m_obCustomLegends As ChartLegends

    'Chart Grid object
    Friend m_obGrid As ChartGrid

    Friend m_GraphType As ChartType                             'Declare Graphing Type enumerator

    Friend m_Smoothing As SmoothingType    'declare graph request


    'Legend specific variables
    Friend m_LegendAlignment As LegendAlignmentType       'Set the type of olegend alignment
    Friend m_LegendPosition As PositionType               ' Defines the legend position :Left/Right
    Friend m_TickerTextDirection As TextDirectionType 'Defines ticker text way.
    Friend m_IslandLegendTextDirection As TextDirectionType 'Works only with pie chart as of now.
    'Flag to indicate whether Data Island values  are more than 1 series with N data values belonging to each series.
    Friend m_bMutliIslandData As Boolean
    Friend m_sLegendCount As Short

    Private m_iDataPointCount As Integer 'Total number of data while preforming TS & CS Graphs
    Private m_iSeriesCount As Integer
    Friend m_fMaxDataLegendTextWidth As Single
    Friend m_fMaxDataLegendTextHeight As Single                   'Maximum ticker height calculate 
    Friend m_fAvgDataLegendTextWidth As Single                    'the average width (legend text + its width)	
    Friend m_fTotalDataLegendTextWidth As Single
    Friend m_sVertcalLegendSpacing As Short
    Friend m_sLegendTextSpacing As Short
    Friend m_sLegendWidth As Short
    Friend m_sLegendHeight As Short
    Friend m_fSeriesSpacing As Single

    ''Legend related fonts
    Friend m_LegendFont As Font
    Friend m_IslandLegendFont As Font
    Friend m_TickerDescFont As Font

    ''Legend Rectangle
    Friend m_LegendRectangle As RectangleF

    Friend m_LegendColor As Color
    Friend m_obGraphData As XmlDocument
    Friend m_Axis As Axis
    Friend m_strFile As String  ''The path of the file which contain x, y data
    Friend m_QuadrantToShow As QuadrantType ' Defines which quadrant of the co-ordinate axis system
    Friend m_Origin As PointF

    'Span of the Axis
    Friend m_iXAxisSpan As Integer  'X-axis 
    Friend m_iYAxisSpan As Integer  'Y-axis
    Friend m_fMinXDataValue As Single 'Stores the minimum data value in the data set. Co-responds to um_fLX
    Friend m_fMinYDataValue As Single   'Stores the minimum data value in the data set. Co-responds to um_fLY
    Friend m_fMaxXDataValue As Single 'Stores the maximum data value in the data set. Co-responds to um_fHX
    Friend m_fMaxYDataValue As Single 'Stores the maximum data value in the data set. Co-responds to um_fHY
    Friend m_fMinZDataValue As Single 'Stores the minimum data value in the data set. Co-responds to um_fLZ
    Friend m_fMaxZDataValue As Single 'Stores the maximum data value in the data set. Co-responds to um_fHZ
    Friend m_obDataSeriesNodes As XmlNodeList
    Friend m_obSeriesList As ArrayList

    ''' <summary>
    ''' The row count starts at 1 and the buffer at 2 pixels; DrawHorizontalLegends uses both for
    ''' its row and cell offsets.
    ''' </summary>
    Friend m_sLegendRowCount As Short
    Friend m_iMaxLegendsInRow As Integer
    Friend m_sLegendsBuffer As Short
    Friend m_fSeriesWidth As Single
    Friend m_fSeriesDrawWidth As Single
    Friend m_fActualDistanceBetweenSeries As Single
#End Region

#Region "Chart Constructor & Initializer "

    ''' <summary>
    ''' Public Constructor
    ''' </summary>
    Public Sub New(ByVal strEvidence As String)
      InitializeComponent()
    End Sub

    ''' <summary>
    ''' Initializes class variables and properties
    ''' </summary>
    Private Sub InitializeComponent()
      m_Culture = Threading.Thread.CurrentThread.CurrentCulture 'Get current culture
      m_obComponentDiagnostics = New ComponentDiagnostics
      m_Axis = New Axis
      m_obChartDimensions = New ChartDimensions
      m_obChartColors = New ChartColors
      m_obMainTitle = New ChartMainTitle
      m_obSubTitle = New ChartSubTitle
      m_obBackground = New ChartBackground
      m_obWatermarkCollection = New Collections.ChartWatermarkCollection
      m_obChartDataSource = New ChartDataSource
      m_obSeriesLegends = New ChartLegends
      m_obDataLegends = New ChartLegends
      m_obCustomLegends = New ChartLegends
      m_obRegionShading = New RegionShading
      m_obChartArea = New ChartArea
      m_obPlotArea = New PlotArea
      m_obDataValueText = New DataValueText
      m_Smoothing = SmoothingType.High
      m_TickerTextDirection = TextDirectionType.Horizontal
      m_IslandLegendTextDirection = TextDirectionType.Horizontal
      m_bMutliIslandData = False
      m_sLegendCount = 0
      m_fMaxDataLegendTextWidth = 0.0F
      m_fMaxDataLegendTextHeight = 0.0F
      m_fAvgDataLegendTextWidth = 0.0F
      m_fTotalDataLegendTextWidth = 0.0F
      m_fSeriesSpacing = 10.0F
      m_sVertcalLegendSpacing = 5
      m_sLegendTextSpacing = 5
      m_sLegendWidth = 7
      m_sLegendHeight = 7
      m_iDataPointCount = 0
      m_LegendColor = Color.Black
      m_LegendFont = New Font(LegendFontFamily, 10.0F, FontStyle.Bold, GraphicsUnit.Pixel)
      m_IslandLegendFont = New Font(IslandLegendFontFamily, 14.0F, FontStyle.Bold, GraphicsUnit.Pixel)
      m_TickerDescFont = New Font(TickerDescFontFamily, 10.0F, FontStyle.Regular, GraphicsUnit.Pixel)
      m_fMinXDataValue = 0
      m_fMinXDataValue = 0
      m_fMaxXDataValue = 0
      m_fMaxYDataValue = 0
      m_sLegendsBuffer = 2
      m_sLegendRowCount = 1
      m_iMaxLegendsInRow = 0
      m_strFile = GlobalStrings.DEFAULT_FILE_STRING
    End Sub
#End Region

#Region "Chart Properties and Methods"
    Public Sub Close()
      ' Disposes whatever g_obGraphics refers to. Within this class Close is called only by the
      ' overloads that save an image, where CreateGraphics made the bitmap and its graphics.
      ' Calling it after RenderChart(Graphics) would dispose the caller's surface.
      If Not g_obGraphics Is Nothing Then
        g_obGraphics.Dispose()
      End If
      If Not g_obBitmap Is Nothing Then
        g_obBitmap.Dispose()
      End If
      If Not m_obTraceListener Is Nothing Then
        m_obTraceListener.Close()
        ' The listener is closed and also removed from the process-wide Trace.Listeners list.
        ' Otherwise later trace calls anywhere in the process would still be routed to it.
        System.Diagnostics.Trace.Listeners.Remove(m_obTraceListener)
      End If
      ' Clearing the fields makes a second Close do nothing. It also lets InitializeDiagnostics
      ' attach a fresh listener on the next render, since it only does so when m_obTraceListener
      ' is Nothing.
      g_obGraphics = Nothing
      g_obBitmap = Nothing
      m_obTraceListener = Nothing
    End Sub

#Region "Chart Properties"

    ''' <summary>
    ''' Culture information e.g US English
    ''' </summary>
    ''' <value>CultureInfo type object</value>
    Public Property Culture() As CultureInfo
      Get
        Return m_Culture
      End Get
      Set(ByVal Value As CultureInfo)
        ' The value is applied when a render starts, through SetFormatProvider.
        m_Culture = Value
      End Set
    End Property

    ''' <summary>
    ''' ComponentDiagnostics object
    ''' </summary>
    Public ReadOnly Property ComponentDiagnostics() As ComponentDiagnostics
      Get
        Return m_obComponentDiagnostics
      End Get
    End Property

    ''' <summary>
    ''' ChartDimension object
    ''' </summary>
    Public ReadOnly Property ChartDimensions() As ChartDimensions
      Get
        Return m_obChartDimensions
      End Get
    End Property

    ''' <summary>
    ''' Chart colors object
    ''' </summary>
    Public ReadOnly Property ChartColors() As ChartColors
      Get
        Return m_obChartColors
      End Get
    End Property

    ''' <summary>
    ''' ChartTitle object
    '''  </summary>
    ''' <value>ChartTitle type object</value>
    <NotifyParentProperty(True)> _
    <PersistenceMode(PersistenceMode.InnerProperty), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
    Category("ChartLabel"), Description("Chart Main Title")> _
    Public ReadOnly Property ChartMainTitle() As ChartMainTitle
      Get
        Return m_obMainTitle
      End Get
    End Property

    ''' <summary>
    ''' ChartTitle object
    '''  </summary>
    ''' <value>ChartTitle type object</value>
    Public ReadOnly Property ChartSubTitle() As ChartSubTitle
      Get
        Return m_obSubTitle
      End Get
    End Property

    ''' <summary>
    ''' BackgroundAttribute object
    ''' </summary>
    ''' <value>BackgroundAttributes types object </value>
    Public ReadOnly Property ChartBackground() As ChartBackground
      Get
        Return m_obBackground
      End Get
    End Property

    ''' <summary>
    ''' Chart watermark collection
    ''' </summary>
    Public ReadOnly Property ChartWatermarks() As ChartWatermarkCollection
      Get
        Return m_obWatermarkCollection
      End Get
    End Property

    ''' <summary>
    ''' Chart Data source object
    ''' </summary>
    Public ReadOnly Property ChartDataSource() As ChartDataSource
      Get
        Return m_obChartDataSource
      End Get
    End Property

    ''' <summary>
    ''' Chart grid object
    ''' </summary>
    Public ReadOnly Property ChartGrid() As ChartGrid
      Get
        Return m_obGrid
      End Get
    End Property

    ''' <summary>
    ''' Chart Series Legends Object
    ''' </summary>
    Public ReadOnly Property SeriesLegends() As ChartLegends
      Get
        Return m_obSeriesLegends
      End Get
    End Property

    ''' <summary>
    ''' Chart Data Legends Object
    ''' </summary>
    Public ReadOnly Property DataLegends() As ChartLegends
      Get
        Return m_obDataLegends
      End Get
    End Property

    ''' <summary>
    ''' Chart Custom Legends Object
    ''' </summary>
    Public ReadOnly Property CustomLegends() As ChartLegends
      Get
        Return m_obCustomLegends
      End Get
    End Property

    ''' <summary>
    ''' Data Shaded
    ''' </summary>
    Public ReadOnly Property RegionShading() As RegionShading
      Get
        Return m_obRegionShading
      End Get
    End Property

    ''' <summary>
    ''' The area of the chart as a whole
    ''' </summary>
    Public ReadOnly Property ChartArea() As ChartArea
      Get
        Return m_obChartArea
      End Get
    End Property

    ''' <summary>
    ''' Returns the Plot area reference
    ''' </summary>
    Public ReadOnly Property PlotArea() As PlotArea
      Get
        Return Me.m_obPlotArea
      End Get
    End Property

    ''' <summary>
    ''' Gets or sets the smoothing quality.
    ''' </summary>
    ''' <value>The quality. This can have one of the three properties
    ''' Low, high and none.</value>
    ''' <remarks>Call this before the drawing functions otherwise you
    ''' will leave yourself open to object being smoothed.
    ''' <example>g.Smoothing = SmoothingType.Low</example>
    ''' </remarks>
    Public Property Smoothing() As SmoothingType
      Get
        Return m_Smoothing
      End Get
      Set(ByVal Value As SmoothingType)
        m_Smoothing = Value
      End Set
    End Property

    ''' <summary>
    ''' Returns the Data Value Text color class object
    ''' </summary>
    Public ReadOnly Property DataValueText() As DataValueText
      Get
        Return m_obDataValueText
      End Get
    End Property

    ''' <summary>
    ''' The space between different series in the chart.
    ''' </summary>
    Public Property SeriesSpacing() As Single
      Get
        Return m_fSeriesSpacing
      End Get
      Set(ByVal fValue As Single)
        m_fSeriesSpacing = fValue
      End Set
    End Property

    ''' <summary>
    ''' Getter  and setter for aligning graphic Series Legend vertical or horizontal
    ''' </summary>
    Public Property LegendAlignment() As LegendAlignmentType
      Get
        Return m_LegendAlignment
      End Get
      Set(ByVal Value As LegendAlignmentType)
        ' CalculateLegendsRectangle_H can also change this value to Vertical when the legend does
        ' not fit.
        m_LegendAlignment = Value
      End Set
    End Property

    ''' <summary>
    ''' Setter and getter for setting legned position
    ''' </summary>
    Public Property LegendPosition() As PositionType
      Get
        Return m_LegendPosition
      End Get
      Set(ByVal Value As PositionType)
        m_LegendPosition = Value
      End Set
    End Property

    ''' <summary>
    ''' Setter for series legend font
    ''' </summary>
    ''' <remarks> sets font type for both series and data legends.
    ''' if u set both data and series legend to be drawn then both 
    ''' will take the same font.
    ''' </remarks>
    Public Property LegendFont() As Font
      Get
        Return m_LegendFont
      End Get
      Set(ByVal Value As Font)
        ' The font is cloned so the chart owns its own copy and disposes it in Dispose, while the
        ' caller keeps the font it passed in. Passing Nothing throws a NullReferenceException.
        m_LegendFont = CType(Value.Clone(), Font)
      End Set
    End Property

    ''' <summary>
    ''' Setter for Island legends. Font created and set in case of Pie charts.
    ''' </summary>
    Public Property IslandLegendFont() As Font
      Get
        Return m_IslandLegendFont
      End Get
      Set(ByVal Value As Font)
        ' Cloned for the same reason as LegendFont; the chart disposes its copy.
        m_IslandLegendFont = CType(Value.Clone(), Font)
      End Set
    End Property

    ''' <summary>
    ''' Pie chart may contain 1 series with n number of data points
    ''' OR it may contain n number of series with 1 or more data 
    ''' points, belongng to each series,
    ''' </summary>
    Friend Property MultiSeriesData() As Boolean
      Get
        Return m_bMutliIslandData
      End Get
      Set(ByVal Value As Boolean)
        m_bMutliIslandData = Value
      End Set
    End Property

    ''' <summary>
    ''' Gets and sets the number of data points supplied. This property
    ''' is used for Single Dimension Array Data request. The type of data
    ''' request would be like passing 10 values to be plotted as
    ''' for a bar graph.
    ''' This is to check if he user has passed the correct amount of 
    ''' data and if no exception in thrown.
    ''' </summary>
    Friend Property DataPointCount() As Integer
      Get
        Return m_iDataPointCount
      End Get
      Set(ByVal Value As Integer)
        ' Drives data legend layout: row width, row count and the number of cells drawn.
        m_iDataPointCount = Value
      End Set
    End Property

    ''' <summary>
    ''' Gets and sets the number of series in the chart data.
    ''' </summary>
    Friend Property SeriesCount() As Integer
      Get
        Return m_iSeriesCount
      End Get
      Set(ByVal Value As Integer)
        ' Drives the series legend width and height.
        m_iSeriesCount = Value
      End Set
    End Property

    ''' <summary>
    ''' Getter and Setter for chart type property
    ''' </summary>
    Friend Property ChartType() As ChartType
      Get
        Return m_GraphType
      End Get
      Set(ByVal Value As ChartType)
        m_GraphType = Value
      End Set
    End Property

    ''' <summary>
    ''' Stores the min and max values of X and Y respectively.
    ''' </summary>
    Friend Property MinXDataValue() As Single
      Get
        Return m_fMinXDataValue
      End Get
      Set(ByVal Value As Single)
        m_fMinXDataValue = Value
      End Set
    End Property

    Friend Property MaxXDataValue() As Single
      Get
        Return m_fMaxXDataValue
      End Get
      Set(ByVal Value As Single)
        m_fMaxXDataValue = Value
      End Set
    End Property

    Friend Property MinYDataValue() As Single
      Get
        Return m_fMinYDataValue
      End Get
      Set(ByVal Value As Single)
        m_fMinYDataValue = Value
      End Set
    End Property

    Friend Property MaxYDataValue() As Single
      Get
        Return m_fMaxYDataValue
      End Get
      Set(ByVal Value As Single)
        m_fMaxYDataValue = Value
      End Set
    End Property
#End Region
#End Region

#Region "Render Functions"
    ''' <summary>
    ''' Sets the data to be graphed as an xmlelement
    ''' </summary>
    Public Function SetGraphData(ByVal obXmlData As XmlDocument) As Boolean
      Try

        '''' write/copy the new xmlData  to local xmlData
        Dim newNode As XmlNode = obXmlData.CloneNode(True)
        ' CloneNode(True) on an XmlDocument returns a deep copy as a new XmlDocument. The chart
        ' therefore keeps its own data, and later edits to the caller's document do not reach it.
        ' A Nothing argument fails on the clone and is traced and rethrown.
        If TypeOf (newNode) Is XmlDocument Then
          m_obChartDataSource.Source = CType(newNode, XmlDocument)
        End If
      Catch e As Exception
        Trace.WriteLine(e.Message)
        Throw e
      End Try
      ' The result is True whenever no exception is thrown; failure is reported only by exception.
      Return True
    End Function

    ''' <summary>
    ''' Creates the graphic object
    ''' </summary>
    Protected Function CreateGraphics() As Boolean
      Try
        ' Width and Height are truncated toward zero, so 400.9 gives a 400 pixel bitmap. A size
        ' below 1 makes the Bitmap constructor throw, which is traced and rethrown below.
        g_obBitmap = New Bitmap(CInt(Fix(Me.ChartDimensions.Width)), CInt(Fix(Me.ChartDimensions.Height)))
        ' SetResolution only changes the DPI stored in the bitmap and used to convert point or
        ' inch units. The legend fonts made in InitializeComponent use pixel units, so their size
        ' does not change.
        g_obBitmap.SetResolution(600, 600)
        g_obGraphics = Graphics.FromImage(g_obBitmap)
        g_obGraphics.SmoothingMode = SmoothingMode.HighQuality
        ' SourceOver blends source pixels, alpha included, over what is already there. Nothing in
        ' this class sets the mode back, so it holds for the whole
        ' render into this bitmap.
        g_obGraphics.CompositingMode = CompositingMode.SourceOver

        ' A new Bitmap starts fully transparent. The white fill gives the saved image an opaque
        ' base wherever later steps paint nothing.
        Using brush As SolidBrush = New SolidBrush(Color.White)
          'Clear the area
          g_obGraphics.FillRectangle(brush, 0.0F, 0.0F, Me.ChartDimensions.Width, Me.ChartDimensions.Height)
        End Using

      Catch e As Exception
        Trace.WriteLine(SYSTEM_GRAPHIC_FAILED_STRING + e.Message, SYSTEM_GDIPLUS_EXCEPTION_STRING)
        Throw e
      End Try

      Return True
    End Function

    Friend Overridable Sub ProcessChartData()
    End Sub

    Friend Overridable Sub CalculateQudarantToShow()
      ' This function helps us decide which Graph to invoke 

      Dim MinX As Single = MinXDataValue ' Min value of X co-ordinate
      Dim MaxX As Single = MaxXDataValue ' Max value of X co-ordinate
      Dim MinY As Single = MinYDataValue ' Min value of Y co-ordinate
      Dim MaxY As Single = MaxYDataValue ' Max value of Y co-ordinate

      ' Process through all possible case of different quadrant to be shown
      If MinX < 0 AndAlso MaxX > 0 AndAlso MinY < 0 AndAlso MaxY > 0 Then
        m_QuadrantToShow = QuadrantType.Quad1234
      ElseIf MinX >= 0 AndAlso MinY >= 0 Then
        m_QuadrantToShow = QuadrantType.Quad1
      ElseIf MaxX <= 0 AndAlso MinY >= 0 Then
        m_QuadrantToShow = QuadrantType.Quad2
      ElseIf MaxX <= 0 AndAlso MaxY <= 0 Then
        m_QuadrantToShow = QuadrantType.Quad3
      ElseIf MinX >= 0 AndAlso MaxY <= 0 Then
        m_QuadrantToShow = QuadrantType.Quad4
      ElseIf MinY >= 0 AndAlso MinX < 0 AndAlso MaxX > 0 Then
        m_QuadrantToShow = QuadrantType.Quad12
      ElseIf MaxX <= 0 AndAlso MinY < 0 AndAlso MaxY > 0 Then
        m_QuadrantToShow = QuadrantType.Quad23
      ElseIf MinY <= 0 AndAlso MinX < 0 AndAlso MaxX > 0 Then
        m_QuadrantToShow = QuadrantType.Quad34
      ElseIf MinX >= 0 AndAlso MinY < 0 AndAlso MaxY > 0 Then
        m_QuadrantToShow = QuadrantType.Quad14
      End If
    End Sub

    ''' <summary>
    ''' Renders the chart Title
    ''' </summary>
    Protected Sub RenderChartTitle()
      'No chart title to render so return back
      If Me.ChartMainTitle.Draw = False Then
        Exit Sub
      End If

      ' m_fWidth, m_fHeight and the title rectangles are measured by CalculateTitleDimensions
      ' during CalculateChartDimensions. This method only positions and paints them, so it must
      ' run after that step.
      Try

        ' The main title must be drawn for the subtitle to show. Since the method has already
        ' returned when it is not, a subtitle is never drawn alone.
        Dim bShowSubtitle As Boolean = (Me.ChartMainTitle.Draw AndAlso Me.ChartSubTitle.Text.Length <> 0) And Me.ChartSubTitle.Draw 'Flag to indicate whether sub-title needs to be rendered or not
        Dim ptMainTitle As New PointF 'Variable to getting Point Location of main title 
        Dim ptSubtitle As New PointF 'Variable to getting Point Location of sub title 

        ptMainTitle.Y = Me.ChartMainTitle.TitlePaddingFromTop
        Select Case Me.ChartMainTitle.TitleAlignment
          Case TextAlignmentType.Left
            ptMainTitle.X = Me.ChartMainTitle.TextPadding

            'set up the subtitle if it needs to be drawn
            If bShowSubtitle Then
              ptSubtitle.X = Me.ChartMainTitle.TextPadding
              ' The subtitle text sits below the main title by half of TitleSubtitleDistance; the
              ' other half was added to the subtitle rectangle height. Top padding 5, title height
              ' 20 and a distance of 10 put the subtitle text at Y 30.
              ptSubtitle.Y = ptMainTitle.Y + Me.ChartMainTitle.m_fHeight + Me.ChartSubTitle.TitleSubtitleDistance / 2
            End If
          Case TextAlignmentType.Right
            ' Right alignment keeps TextPadding between the text and the right edge. A 400 pixel
            ' chart with a 120 pixel title and padding 10 puts the title at X 270.
            ptMainTitle.X = Me.ChartDimensions.Width - (Me.ChartMainTitle.m_fWidth + Me.ChartMainTitle.TextPadding)

            'set up the subtitle if needs to be shown
            If bShowSubtitle Then
              ptSubtitle.X = Me.ChartDimensions.Width - (Me.ChartSubTitle.m_fWidth + Me.ChartMainTitle.TextPadding)
              ptSubtitle.Y = ptMainTitle.Y + Me.ChartMainTitle.m_fHeight + Me.ChartSubTitle.TitleSubtitleDistance / 2
            End If
          Case TextAlignmentType.Centre
            ' Centred titles ignore TextPadding: 400 / 2 - 120 / 2 gives X 140. An alignment
            ' outside these three cases leaves X at 0.
            ptMainTitle.X = Me.ChartDimensions.Width / 2 - Me.ChartMainTitle.m_fWidth / 2

            'set up the subtitle if needs to be shown
            If bShowSubtitle Then
              ptSubtitle.X = Me.ChartDimensions.Width / 2 - Me.ChartSubTitle.m_fWidth / 2
              ptSubtitle.Y = ptMainTitle.Y + Me.ChartMainTitle.m_fHeight + Me.ChartSubTitle.TitleSubtitleDistance / 2
            End If
        End Select

        'First render the chart maintitle background
        RenderTitleBackground(If(Me.ChartMainTitle.ChartWidthAsTitleRectangleWidth, New PointF(0, ptMainTitle.Y), ptMainTitle))

        ' Text is drawn after its background so it lies on top of it.
        Using brushmaintitle As New SolidBrush(Me.ChartMainTitle.Color)
          g_obGraphics.DrawString(Me.ChartMainTitle.Text, Me.ChartMainTitle.Font, brushmaintitle, ptMainTitle)
        End Using

        'render the subtitle if needs to be shown
        If bShowSubtitle Then
          ' The subtitle background starts at the bottom of the main title rectangle, whose height
          ' includes any border and shadow. The subtitle text itself is drawn at ptSubtitle.
          Dim ptNewSubtitle As New PointF(ptSubtitle.X, Me.ChartMainTitle.m_Rectangle.Bottom)

          'now render the sub-title background
          RenderSubTitleBackground(If(Me.ChartMainTitle.ChartWidthAsTitleRectangleWidth, New PointF(0, ptNewSubtitle.Y), ptNewSubtitle))

          Using brushSubtitle As New SolidBrush(Me.ChartSubTitle.Color)
            g_obGraphics.DrawString(Me.ChartSubTitle.Text, Me.ChartSubTitle.Font, brushSubtitle, ptSubtitle)
          End Using
        End If
      Catch ex As Exception
        System.Diagnostics.Trace.WriteLine(ex.Message)
        ' Any failure is rethrown wrapped in an ApplicationException, with the original as the
        ' inner exception.
        Throw New ApplicationException(CHART_TITLE_DRAW_FAILED_STRING, ex)
      End Try
    End Sub


    ''' <summary>
    ''' This method renders the main title background.
    ''' </summary>
    ''' <param name="loc">location of the title Background</param>
    Private Sub RenderTitleBackground(ByVal loc As PointF)
      ' Only the location is set here; width and height come from CalculateTitleDimensions. With
      ' ChartWidthAsTitleRectangleWidth the caller passes X 0, so the band starts at the left edge
      ' of the chart.
      Me.ChartMainTitle.m_Rectangle.X = loc.X
      Me.ChartMainTitle.m_Rectangle.Y = loc.Y

      ' Render both background and boarders for the rectangle box
      ChartElement.RenderBackground(Me.ChartMainTitle)
    End Sub

    ''' <summary>
    ''' This method renders the sub-title background.
    ''' </summary>
    ''' <param name="loc">location of the sub-title Background</param>
    Private Sub RenderSubTitleBackground(ByVal loc As PointF)
      ' As for the main title, only the position is set. The size, including half the title gap,
      ' was set earlier.
      Me.ChartSubTitle.m_Rectangle.X = loc.X
      Me.ChartSubTitle.m_Rectangle.Y = loc.Y

      ' Render both background and boarders for the rectangle box
      ChartElement.RenderBackground(Me.ChartSubTitle)
    End Sub

    Protected Overridable Sub RenderAxisLabels()
    End Sub

    Protected Overridable Sub RenderAxisWalls()
    End Sub

#Region "Calculate Dimension Regarding Labels"
    ''' <summary>
    ''' Calculates the margins for the axis which in turn
    ''' is used to calculate various element dimensions
    ''' </summary>
    Friend MustOverride Sub CalculateAxisLabelDimensions()

    ''' <summary>
    ''' Scales the axis automatically
    ''' </summary>
    Friend MustOverride Sub DoAutoScale()

    ''' <summary>
    ''' Calculates the margins to be left around the bitmap
    ''' </summary>
    Friend MustOverride Sub CalculateMargins()

    ''' <summary>
    ''' Fixes the quadrant to be shown
    ''' </summary>
    Friend MustOverride Sub FixQuadrant()

    ''' <summary>
    ''' Renders a data label at the given point
    ''' </summary>
    Friend MustOverride Sub RenderDataLabel(ByVal Label As String, ByVal pt As PointF, ByVal clr As Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As PointF)

    ''' <summary>
    ''' Used to calculate the various chart dimensions
    ''' </summary>
    Friend Overridable Sub CalculateChartDimensions()

      ' Determine the size so that the text labels fit on the axis
      CalculateAxisLabelDimensions()

      ' Axis label sizes are measured first because automatic margins are derived from them. With
      ' AutoCalculateMargins off, the margins set by the user are used as they stand. Common
      ' dimensions come before the specific ones, so overrides can build on the chart and legend
      ' rectangles.
      If ChartDimensions.AutoCalculateMargins Then
        ' Calculate the margins only if auto calculate is true,
        ' or Margins are not set by the user
        CalculateMargins()
      End If

      ' Calculate commom dimensions
      CalculateCommonDimensions()

      ' Calculate type specific dimensions, this function is overridden
      CalculateSpecificDimensions()
    End Sub

    ''' <summary>
    ''' Calculates the chart dimension that is common to all the charts
    ''' eg. Chart rectangle, Title rectangles, Franck Line rectangle, etc.
    ''' </summary>
    Friend Sub CalculateCommonDimensions()

      ' Initialize all the chart rectangle to empty 
      Me.ChartDimensions.m_ChartRectangle = New RectangleF()
      ' Each rectangle is rebuilt from zero on every layout pass so nothing from a previous render
      ' carries over.
      Me.ChartDimensions.m_TopLeftRectangle = New RectangleF()
      Me.ChartDimensions.m_TopRightRectangle = New RectangleF()
      Me.ChartDimensions.m_BottomLeftRectangle = New RectangleF()
      Me.ChartDimensions.m_BottomRightRectangle = New RectangleF()
      Me.ChartDimensions.m_TopMiddleRectangle = New RectangleF()
      Me.ChartDimensions.m_BottomMiddleRectangle = New RectangleF()
      Me.ChartDimensions.m_RightMiddleRectangle = New RectangleF()
      Me.ChartDimensions.m_LeftMiddleRectangle = New RectangleF()
      Me.ChartDimensions.m_ChartCenter = New PointF()
      ' The main chart rectangle, where the axis intersect
      Me.ChartDimensions.m_ChartRectangle.X = Me.ChartDimensions.LeftMargin
      Me.ChartDimensions.m_ChartRectangle.Y = Me.ChartDimensions.TopMargin
      ' The chart rectangle is the surface minus the margins. A 600 by 400 chart with margins left
      ' 60, right 40, top 50 and bottom 30 gives X 60, Y 50, width 500 and height 320. Margins
      ' larger than the chart give a negative size.
      Me.ChartDimensions.m_ChartRectangle.Width = Me.ChartDimensions.Width - (Me.ChartDimensions.LeftMargin + Me.ChartDimensions.RightMargin)
      Me.ChartDimensions.m_ChartRectangle.Height = Me.ChartDimensions.Height - (Me.ChartDimensions.TopMargin + Me.ChartDimensions.BottomMargin)

      ' Top Left Corner area rectangle
      Me.ChartDimensions.m_TopLeftRectangle.X = 0.0F
      ' The eight margin rectangles tile the area around the chart rectangle. The four corners are
      ' sized by their two adjacent margins, and the four middle bands are as long as the matching
      ' side of the chart rectangle.
      Me.ChartDimensions.m_TopLeftRectangle.Y = 0.0F
      Me.ChartDimensions.m_TopLeftRectangle.Width = Me.ChartDimensions.LeftMargin
      Me.ChartDimensions.m_TopLeftRectangle.Height = Me.ChartDimensions.TopMargin

      ' Top Right Corner area rectangle
      Me.ChartDimensions.m_TopRightRectangle.X = Me.ChartDimensions.Width - Me.ChartDimensions.RightMargin
      Me.ChartDimensions.m_TopRightRectangle.Y = 0.0F
      Me.ChartDimensions.m_TopRightRectangle.Width = Me.ChartDimensions.RightMargin
      Me.ChartDimensions.m_TopRightRectangle.Height = Me.ChartDimensions.TopMargin

      ' Bottom Left Corner area rectangle
      Me.ChartDimensions.m_BottomLeftRectangle.X = 0.0F
      Me.ChartDimensions.m_BottomLeftRectangle.Y = Me.ChartDimensions.Height - Me.ChartDimensions.BottomMargin
      Me.ChartDimensions.m_BottomLeftRectangle.Width = Me.ChartDimensions.LeftMargin
      Me.ChartDimensions.m_BottomLeftRectangle.Height = Me.ChartDimensions.BottomMargin

      ' Bottom Right Corner area rectangle
      Me.ChartDimensions.m_BottomRightRectangle.X = Me.ChartDimensions.Width - Me.ChartDimensions.RightMargin
      Me.ChartDimensions.m_BottomRightRectangle.Y = Me.ChartDimensions.Height - Me.ChartDimensions.BottomMargin
      Me.ChartDimensions.m_BottomRightRectangle.Width = Me.ChartDimensions.RightMargin
      Me.ChartDimensions.m_BottomRightRectangle.Height = Me.ChartDimensions.BottomMargin

      ' Top Middle area rectangle
      Me.ChartDimensions.m_TopMiddleRectangle.X = Me.ChartDimensions.m_ChartRectangle.X
      Me.ChartDimensions.m_TopMiddleRectangle.Y = 0.0F
      Me.ChartDimensions.m_TopMiddleRectangle.Width = Me.ChartDimensions.m_ChartRectangle.Width
      Me.ChartDimensions.m_TopMiddleRectangle.Height = Me.ChartDimensions.TopMargin

      ' Bottom Middle area rectangle
      Me.ChartDimensions.m_BottomMiddleRectangle.X = Me.ChartDimensions.m_TopMiddleRectangle.X
      Me.ChartDimensions.m_BottomMiddleRectangle.Y = Me.ChartDimensions.m_BottomLeftRectangle.Y
      Me.ChartDimensions.m_BottomMiddleRectangle.Width = Me.ChartDimensions.m_TopMiddleRectangle.Width
      Me.ChartDimensions.m_BottomMiddleRectangle.Height = Me.ChartDimensions.BottomMargin

      ' Left Middle area rectangle
      Me.ChartDimensions.m_LeftMiddleRectangle.X = 0.0F
      Me.ChartDimensions.m_LeftMiddleRectangle.Y = Me.ChartDimensions.TopMargin
      Me.ChartDimensions.m_LeftMiddleRectangle.Width = Me.ChartDimensions.LeftMargin
      Me.ChartDimensions.m_LeftMiddleRectangle.Height = Me.ChartDimensions.m_ChartRectangle.Height

      ' Right Middle area rectangle
      Me.ChartDimensions.m_RightMiddleRectangle.X = Me.ChartDimensions.m_TopRightRectangle.X
      Me.ChartDimensions.m_RightMiddleRectangle.Y = Me.ChartDimensions.TopMargin
      Me.ChartDimensions.m_RightMiddleRectangle.Width = Me.ChartDimensions.RightMargin
      Me.ChartDimensions.m_RightMiddleRectangle.Height = Me.ChartDimensions.m_ChartRectangle.Height

      ' Set the coordinates for the center of the chart.
      Me.ChartDimensions.m_ChartCenter.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width / 2.0F
      Me.ChartDimensions.m_ChartCenter.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height / 2.0F

      ' The plot area covers the chart rectangle
      Me.PlotArea.m_Rectangle.X = Me.ChartDimensions.m_ChartRectangle.X
      ' The plot area starts out equal to the chart rectangle, and CalculateSpecificDimensions
      ' runs later and can change it. The title and legend calculations that follow read these
      ' rectangles, so they must stay after this block.
      Me.PlotArea.m_Rectangle.Y = Me.ChartDimensions.m_ChartRectangle.Y
      Me.PlotArea.m_Rectangle.Width = Me.ChartDimensions.m_ChartRectangle.Width
      Me.PlotArea.m_Rectangle.Height = Me.ChartDimensions.m_ChartRectangle.Height


      ' Title rectangle calculations
      CalculateTitleDimensions()

      ' all data legends' rectangle calculations
      CalculateDataLegendDimensions()

      ' Legend rectangle calculations
      CalculateSeriesLegendDimensions()

      ' Legend rectangle calculations
      CalculateCustomLegendDimensions()
    End Sub

    ''' <summary>
    ''' Function, if needs to be overridden by child classes for their 
    ''' specific charts. This function will be used to calculte all the
    ''' dimensions.
    ''' </summary>
    Friend Overridable Sub CalculateSpecificDimensions()
    End Sub

    ''' <summary>
    ''' Calculates the main and sub title rectangle dimensions
    ''' </summary>
    Private Sub CalculateTitleDimensions()
      ' Sizes are zeroed first so a hidden main title leaves zero width and height for
      ' RenderChartTitle and later layout.
      Me.ChartMainTitle.m_fHeight = 0.0F
      Me.ChartMainTitle.m_fWidth = 0.0F

      If Me.ChartMainTitle.Draw = False Then
        Exit Sub
      End If

      ' Measuring needs g_obGraphics, so layout only works once CreateGraphics has run or a
      ' caller's surface has been set.
      Dim textSize As SizeF = g_obGraphics.MeasureString(Me.ChartMainTitle.Text, Me.ChartMainTitle.Font)
      Me.ChartMainTitle.m_fHeight = textSize.Height
      Me.ChartMainTitle.m_fWidth = textSize.Width


      '' sets the chart rectangle
      Me.ChartMainTitle.m_Rectangle = New RectangleF()

      If Me.ChartMainTitle.ChartWidthAsTitleRectangleWidth Then
        Me.ChartMainTitle.m_Rectangle.Width = Me.ChartDimensions.Width
      Else
        Me.ChartMainTitle.m_Rectangle.Width = textSize.Width
      End If

      Me.ChartMainTitle.m_Rectangle.Height = textSize.Height

      'add height and width of border if it needs to be drawn
      If Me.ChartMainTitle.BorderAttributes.Draw Then
        ' Border width is added on both sides and the 3D shadow once. A 120 by 20 title with a 2
        ' pixel border and a 3 pixel shadow gives a 127 by 27 rectangle.
        Me.ChartMainTitle.m_Rectangle.Height += 2 * Me.ChartMainTitle.BorderAttributes.Width
        Me.ChartMainTitle.m_Rectangle.Width += 2 * Me.ChartMainTitle.BorderAttributes.Width
        If Me.ChartMainTitle.BorderAttributes.Has3DEffect Then
          Me.ChartMainTitle.m_Rectangle.Height += Me.ChartMainTitle.BorderAttributes.ShadowThickness
          Me.ChartMainTitle.m_Rectangle.Width += Me.ChartMainTitle.BorderAttributes.ShadowThickness
        End If
      End If

      ' The subtitle is measured only when it is drawn and has text, the same test
      ' RenderChartTitle uses apart from the main title check.
      If Me.ChartSubTitle.Draw = True AndAlso Me.ChartSubTitle.Text.Length <> 0 Then
        textSize = g_obGraphics.MeasureString(Me.ChartSubTitle.Text, Me.ChartSubTitle.Font)
        Me.ChartSubTitle.m_fHeight = textSize.Height
        Me.ChartSubTitle.m_fWidth = textSize.Width

        'sets the chart rectangle
        If Not Me.ChartSubTitle.ChartWidthAsTitleRectangleWidth Then
          Me.ChartSubTitle.m_Rectangle.Width = Me.ChartSubTitle.m_fWidth
        Else
          Me.ChartSubTitle.m_Rectangle.Width = Me.ChartDimensions.Width
        End If
        Me.ChartSubTitle.m_Rectangle.Height = textSize.Height

        ' Adjust the gap between the main Title and the sub title as the final 
        ' step before rendering.
        Me.ChartSubTitle.m_Rectangle.Height += Me.ChartSubTitle.TitleSubtitleDistance / 2

        'add height and width of border if it needs to be drawn
        If Me.ChartSubTitle.BorderAttributes.Draw Then
          Me.ChartSubTitle.m_Rectangle.Height += 2 * Me.ChartSubTitle.BorderAttributes.Width
          Me.ChartSubTitle.m_Rectangle.Width += 2 * Me.ChartSubTitle.BorderAttributes.Width
          If Me.ChartSubTitle.BorderAttributes.Has3DEffect Then
            Me.ChartSubTitle.m_Rectangle.Height += Me.ChartSubTitle.BorderAttributes.ShadowThickness
            Me.ChartSubTitle.m_Rectangle.Width += Me.ChartSubTitle.BorderAttributes.ShadowThickness
          End If
        End If
      End If
    End Sub

    ''' <summary>
    ''' Calculates the custom legend rectangle dimensions and sets the 
    ''' bounding rectangle.
    ''' </summary>
    Friend Overridable Sub CalculateCustomLegendDimensions()
      Dim customdataCount As Integer = CustomLegends.m_CustomData.Count

      ' With Draw off or no entries, nothing is sized and the legend rectangle keeps its earlier
      ' values.
      If Not CustomLegends.Draw OrElse customdataCount = 0 Then
        Exit Sub
      End If
      Dim customdata As CustomLegendDataCollection = CustomLegends.m_CustomData.CustomData

      For index As Integer = 0 To customdataCount - 1
        Dim temp As LegendValuePair = customdata(index)

        'measure qualifier
        Dim QualifierMeasurement As SizeF = g_obGraphics.MeasureString(temp.ValueQualifier, CustomLegends.Font)

        'Measure Current getDescription
        Dim DescriptionMeasurement As SizeF = g_obGraphics.MeasureString(temp.ValueDescription, CustomLegends.Font)
        ' An entry needs room for the qualifier and the description side by side, so the two
        ' widths are added.
        Dim entiretextMeasurement As Single = QualifierMeasurement.Width + DescriptionMeasurement.Width

        ' Maximum widths and heights only grow through Math.Max and are not reset in this method.
        ' The widest qualifier and the widest description set the two column widths used when
        ' rendering.
        CustomLegends.m_CustomData.m_fMaxDescriptionWidth = Math.Max(DescriptionMeasurement.Width, CustomLegends.m_CustomData.m_fMaxDescriptionWidth)

        CustomLegends.m_CustomData.m_fMaxQualifierWidth = Math.Max(QualifierMeasurement.Width, CustomLegends.m_CustomData.m_fMaxQualifierWidth)
        'update max with new values
        CustomLegends.m_fMaxLegendTextHeight = Math.Max(QualifierMeasurement.Height, CustomLegends.m_fMaxLegendTextHeight)
        CustomLegends.m_fMaxLegendTextWidth = Math.Max(entiretextMeasurement, CustomLegends.m_fMaxLegendTextWidth)
      Next

      'See if we need to go and update the chart margins accordingly
      Select Case CustomLegends.LegendAlignment
        Case LegendAlignmentType.Horizontal
          CalculateCustomLegendsRectangleH()
        Case LegendAlignmentType.Vertical
          CalculateCustomLegendsRectangleV()
      End Select

      ' The legend is placed within the chart rectangle unless it is set to sit in a margin.
      Dim bounds As RectangleF = Me.ChartDimensions.m_ChartRectangle

      'Now based on the Legend area we want its postion to be relative to that area.
      If CustomLegends.LegendLocationArea = LegendLocationAreaType.Margin Then
        ' Left and right positions, with their top and bottom variants, all use the matching side
        ' band. Any other position throws, but only when the legend sits in the margin.
        Select Case CustomLegends.LegendPosition
          Case PositionType.Left, PositionType.LeftBottom, PositionType.LeftTop
            bounds = Me.ChartDimensions.m_LeftMiddleRectangle
          Case PositionType.Right, PositionType.RightBottom, PositionType.RightTop
            bounds = Me.ChartDimensions.m_RightMiddleRectangle
          Case PositionType.Top
            bounds = Me.ChartDimensions.m_TopMiddleRectangle
          Case PositionType.Bottom
            bounds = Me.ChartDimensions.m_BottomMiddleRectangle
          Case Else
            Throw New System.ArgumentException("Invalid legend position type specified", "LegendPosition")
        End Select
      End If

      CustomLegends.CreateRectangle(bounds)
    End Sub

    ''' <summary>
    ''' Calculates the dimensions of the Custom Legends if the type of Legend Alignment
    ''' is Horizontal
    ''' </summary>
    Protected Overridable Sub CalculateCustomLegendsRectangleH()
      CustomLegends.m_sLegendRowCount = 1
      CustomLegends.m_iMaxLegendsInRow = CustomLegends.m_CustomData.Count

      ' The marker size is the tallest text height truncated, so 14.8 gives 14.
      CustomLegends.MarkerSize = CShort(Fix(CustomLegends.m_fMaxLegendTextHeight))
      CustomLegends.m_fLegendRectWidth = CustomLegends.m_fMaxLegendTextWidth

      CustomLegends.m_fLegendRectWidth += DataLegends.TextPadding
      CustomLegends.m_fLegendRectWidth += 2 * DataLegends.LegendPadding

      ' Single-row width is one entry width times the entry count. Widest text 80, TextPadding 5
      ' and LegendPadding 4 give 93 per entry, so 6 entries need 558.
      CustomLegends.m_fLegendRectWidth *= CustomLegends.m_CustomData.Count

      ' When the single row is wider than the chart rectangle, the legend wraps. With a 400 pixel
      ' chart, 558 / 400 = 1.395 rounds up to 2 rows, and 6 / 2 gives 3 entries per row. The width
      ' then shrinks to 3 × 93 = 279.
      If CustomLegends.m_fLegendRectWidth > Me.ChartDimensions.m_ChartRectangle.Width Then
        CustomLegends.m_bMultiRowHorizontalLegends = True
        Dim fTemp As Single
        fTemp = CustomLegends.m_fLegendRectWidth / Me.ChartDimensions.m_ChartRectangle.Width
        ' Fix followed by the compare-and-add gives the ceiling, so an exact fit such as 800 / 400
        ' stays at 2 rows.
        CustomLegends.m_sLegendRowCount = CShort(Fix(fTemp))
        If fTemp > CustomLegends.m_sLegendRowCount Then
          CustomLegends.m_sLegendRowCount += 1
        End If

        ' Up the number of legends in a row by 1
        fTemp = CustomLegends.m_CustomData.Count / CustomLegends.m_sLegendRowCount
        Dim iTemp As Integer = CInt(Fix(fTemp))
        If fTemp > iTemp Then
          iTemp += 1
        End If
        CustomLegends.m_iMaxLegendsInRow = iTemp

        CustomLegends.m_fLegendRectWidth = CustomLegends.m_fMaxLegendTextWidth
        CustomLegends.m_fLegendRectWidth += DataLegends.TextPadding
        CustomLegends.m_fLegendRectWidth += 2 * DataLegends.LegendPadding
        CustomLegends.m_fLegendRectWidth *= iTemp
      End If
      CustomLegends.m_fLegendRectHeight = 0.0F
      ' Height is one padded text row per legend row plus a closing padding. 2 rows of 14 pixel
      ' text with padding 4 give 2 × 18 + 4 = 40.
      CustomLegends.m_fLegendRectHeight += CustomLegends.m_sLegendRowCount * (CustomLegends.m_fMaxLegendTextHeight + CustomLegends.LegendPadding)
      CustomLegends.m_fLegendRectHeight += CustomLegends.LegendPadding
    End Sub

    ''' <summary>
    ''' Calculates the dimensions of the Custom Legends if the type of Legend Alignment
    ''' is Vertical
    ''' </summary>
    Protected Overridable Sub CalculateCustomLegendsRectangleV()
      CustomLegends.MarkerSize = CShort(Fix(CustomLegends.m_fMaxLegendTextHeight))
      ' Each entry gets its own row of text height plus padding, with peripheral padding at top
      ' and bottom. 3 entries of 14 pixels with padding 4 and peripheral padding 6 add 66.
      CustomLegends.m_fLegendRectHeight = CustomLegends.m_CustomData.Count * CustomLegends.m_fMaxLegendTextHeight
      CustomLegends.m_fLegendRectHeight += CustomLegends.m_CustomData.Count * CustomLegends.LegendPadding
      CustomLegends.m_fLegendRectHeight += (2 * CustomLegends.PeripheralPadding)
      ' Width is the widest qualifier-plus-description, the gap between the columns and peripheral
      ' padding on both sides.
      CustomLegends.m_fLegendRectWidth = CustomLegends.m_fMaxLegendTextWidth
      CustomLegends.m_fLegendRectWidth += DataLegends.TextPadding
      CustomLegends.m_fLegendRectWidth += 2 * CustomLegends.PeripheralPadding
    End Sub

    ''' <summary>
    ''' Calculates the data legend rectangle dimensions and sets the 
    ''' bounding rectangle.
    ''' </summary>
    Friend Overridable Sub CalculateDataLegendDimensions()
      ' With Draw off nothing is sized and the legend rectangle keeps its earlier values.
      If Not m_obDataLegends.Draw Then
        Exit Sub
      End If

      Select Case m_obDataLegends.LegendAlignment
        Case LegendAlignmentType.Horizontal
          CalculateDataLegendsRectangleH()
        Case LegendAlignmentType.Vertical
          CalculateDataLegendsRectangleV()
      End Select

      Dim bounds As RectangleF = Me.ChartDimensions.m_ChartRectangle

      'Now based on the Legend area we want its postion to be relative to that area.
      If DataLegends.LegendLocationArea = LegendLocationAreaType.Margin Then
        Select Case DataLegends.LegendPosition
          Case PositionType.Left, PositionType.LeftBottom, PositionType.LeftTop
            bounds = Me.ChartDimensions.m_LeftMiddleRectangle
          Case PositionType.Right, PositionType.RightBottom, PositionType.RightTop
            bounds = Me.ChartDimensions.m_RightMiddleRectangle
          Case PositionType.Top
            bounds = Me.ChartDimensions.m_TopMiddleRectangle
          Case PositionType.Bottom
            bounds = Me.ChartDimensions.m_BottomMiddleRectangle
          Case Else
            Throw New System.ArgumentException("Invalid legend position type specified", "LegendPosition")
        End Select
      End If

      DataLegends.CreateRectangle(bounds)
    End Sub

    ''' <summary>
    ''' Createds the Data Legend rectangle if the Legend Alignment type is set to 
    ''' Horizontal
    ''' </summary>
    Protected Overridable Sub CalculateDataLegendsRectangleH()
      DataLegends.m_sLegendRowCount = 1
      ' Layout starts as one row holding every data point and is split into rows only when it does
      ' not fit.
      DataLegends.m_iMaxLegendsInRow = Me.DataPointCount

      ' The marker grows to the text height so marker and text line up, and it never shrinks here.
      ' A 12.6 pixel text height turns a 10 pixel marker into 12.
      If DataLegends.m_fMaxLegendTextHeight > DataLegends.MarkerSize Then
        'recalculate sizes if needed
        DataLegends.MarkerSize = CShort(Fix(DataLegends.m_fMaxLegendTextHeight))
      End If

      DataLegends.m_fLegendRectWidth = DataLegends.MarkerSize
      DataLegends.m_fLegendRectWidth += DataLegends.TextPadding
      DataLegends.m_fLegendRectWidth += DataLegends.m_fMaxLegendTextWidth
      DataLegends.m_fLegendRectWidth += 2 * DataLegends.LegendPadding
      ' With DataPointCount at 0 the width is 0 and the legend stays one row.
      DataLegends.m_fLegendRectWidth *= Me.DataPointCount

      If DataLegends.m_fLegendRectWidth > Me.ChartDimensions.m_ChartRectangle.Width Then
        DataLegends.m_bMultiRowHorizontalLegends = True
        Dim fTemp As Single

        ' Rows are the ceiling of the needed width over the available width.
        fTemp = DataLegends.m_fLegendRectWidth / Me.ChartDimensions.m_ChartRectangle.Width
        DataLegends.m_sLegendRowCount = CShort(Fix(fTemp))
        If fTemp > DataLegends.m_sLegendRowCount Then
          DataLegends.m_sLegendRowCount += 1
        End If

        ' In Visual Basic the / operator divides as floating point even for whole numbers. 7
        ' points over 2 rows give 3.5, and the check below rounds it up to 4 per row.
        fTemp = Me.DataPointCount / DataLegends.m_sLegendRowCount
        Dim iTemp As Integer = CInt(Fix(fTemp))
        If fTemp > iTemp Then
          iTemp += 1
        End If
        DataLegends.m_iMaxLegendsInRow = iTemp

        DataLegends.m_fLegendRectWidth = DataLegends.MarkerSize
        DataLegends.m_fLegendRectWidth += DataLegends.TextPadding
        DataLegends.m_fLegendRectWidth += DataLegends.m_fMaxLegendTextWidth
        DataLegends.m_fLegendRectWidth += 2 * DataLegends.LegendPadding
        DataLegends.m_fLegendRectWidth *= iTemp
      End If

      DataLegends.m_fLegendRectHeight = 0.0F
      ' Rows are as tall as the marker, which the check above makes at least the truncated text
      ' height.
      DataLegends.m_fLegendRectHeight += DataLegends.m_sLegendRowCount * (DataLegends.MarkerSize + DataLegends.LegendPadding)
      DataLegends.m_fLegendRectHeight += DataLegends.LegendPadding
    End Sub

    ''' <summary>
    '''  Createds the Data Legend rectangle if the Legend Alignment type is set to 
    ''' Vertical
    ''' </summary>
    Protected Overridable Sub CalculateDataLegendsRectangleV()
      If DataLegends.m_fMaxLegendTextHeight > DataLegends.MarkerSize Then
        'recalculate sizes if needed
        DataLegends.MarkerSize = CShort(Fix(DataLegends.m_fMaxLegendTextHeight))
      End If

      ' Height counts one marker and one padding per data point, plus peripheral padding at top
      ' and bottom. 5 points with 12 pixel markers, padding 4 and peripheral padding 6 give 92.
      DataLegends.m_fLegendRectHeight = Me.DataPointCount * DataLegends.MarkerSize
      DataLegends.m_fLegendRectHeight += Me.DataPointCount * DataLegends.LegendPadding
      DataLegends.m_fLegendRectHeight += (2 * DataLegends.PeripheralPadding)

      DataLegends.m_fLegendRectWidth = DataLegends.MarkerSize
      DataLegends.m_fLegendRectWidth += DataLegends.TextPadding
      DataLegends.m_fLegendRectWidth += DataLegends.m_fMaxLegendTextWidth
      DataLegends.m_fLegendRectWidth += 2 * DataLegends.PeripheralPadding
    End Sub

    ''' <summary>
    ''' Calculates the series legend rectangle dimensions and sets the 
    ''' bounding rectangle.
    ''' </summary>
    Friend Overridable Sub CalculateSeriesLegendDimensions()
      If Not SeriesLegends.Draw Then
        Exit Sub
      End If

      Select Case SeriesLegends.LegendAlignment
        Case LegendAlignmentType.Horizontal
          CalculateSeriesLegendsRectangleH()
        Case LegendAlignmentType.Vertical
          CalculateSeriesLegendsRectangleV()
      End Select

      Dim bounds As RectangleF = Me.ChartDimensions.m_ChartRectangle

      'Now based on the Legend area we want its postion to be relative to that area.
      If SeriesLegends.LegendLocationArea = LegendLocationAreaType.Margin Then
        Select Case SeriesLegends.LegendPosition
          Case PositionType.Left, PositionType.LeftBottom, PositionType.LeftTop
            bounds = Me.ChartDimensions.m_LeftMiddleRectangle
          Case PositionType.Right, PositionType.RightBottom, PositionType.RightTop
            bounds = Me.ChartDimensions.m_RightMiddleRectangle
          Case PositionType.Top
            bounds = Me.ChartDimensions.m_TopMiddleRectangle
          Case PositionType.Bottom
            bounds = Me.ChartDimensions.m_BottomMiddleRectangle
          Case Else
            Throw New System.ArgumentException("Invalid legend position type specified", "LegendPosition")
        End Select
      End If

      SeriesLegends.CreateRectangle(bounds)
    End Sub

    ''' <summary>
    ''' Createds the Series Legend rectangle if the Legend Alignment type is set to 
    ''' Vertical
    ''' </summary>
    Protected Overridable Sub CalculateSeriesLegendsRectangleV()
      If SeriesLegends.m_fMaxLegendTextHeight > SeriesLegends.MarkerSize Then
        'recalculate sizes if needed
        SeriesLegends.MarkerSize = CShort(Fix(SeriesLegends.m_fMaxLegendTextHeight))
      End If

      ' Height counts one marker and one padding per series, plus peripheral padding at top and
      ' bottom.
      SeriesLegends.m_fLegendRectHeight = Me.SeriesCount * SeriesLegends.MarkerSize
      SeriesLegends.m_fLegendRectHeight += Me.SeriesCount * SeriesLegends.LegendPadding
      SeriesLegends.m_fLegendRectHeight += (2 * SeriesLegends.PeripheralPadding)

      SeriesLegends.m_fLegendRectWidth = SeriesLegends.MarkerSize
      SeriesLegends.m_fLegendRectWidth += SeriesLegends.TextPadding
      SeriesLegends.m_fLegendRectWidth += SeriesLegends.m_fMaxLegendTextWidth
      SeriesLegends.m_fLegendRectWidth += 2 * SeriesLegends.PeripheralPadding
    End Sub

    ''' <summary>
    ''' Createds the Series Legend rectangle if the Legend Alignment type is set to 
    ''' Horizontal
    ''' </summary>
    Protected Overridable Sub CalculateSeriesLegendsRectangleH()
      If SeriesLegends.m_fMaxLegendTextHeight > SeriesLegends.MarkerSize Then
        'recalculate sizes if needed
        SeriesLegends.MarkerSize = CShort(Fix(SeriesLegends.m_fMaxLegendTextHeight))
      End If

      SeriesLegends.m_fLegendRectWidth = SeriesLegends.MarkerSize
      SeriesLegends.m_fLegendRectWidth += SeriesLegends.TextPadding
      SeriesLegends.m_fLegendRectWidth += SeriesLegends.m_fMaxLegendTextWidth
      SeriesLegends.m_fLegendRectWidth += 2 * SeriesLegends.LegendPadding
      ' Series legends are sized per series, using SeriesCount where data legends use
      ' DataPointCount. The wrapping rules are the same.
      SeriesLegends.m_fLegendRectWidth *= Me.SeriesCount
      SeriesLegends.m_iMaxLegendsInRow = Me.SeriesCount

      If SeriesLegends.m_fLegendRectWidth > Me.ChartDimensions.m_ChartRectangle.Width Then
        SeriesLegends.m_bMultiRowHorizontalLegends = True 'this is the condition required
        Dim fTemp As Single
        fTemp = SeriesLegends.m_fLegendRectWidth / Me.ChartDimensions.m_ChartRectangle.Width
        SeriesLegends.m_sLegendRowCount = CShort(Fix(fTemp))
        If fTemp > SeriesLegends.m_sLegendRowCount Then
          SeriesLegends.m_sLegendRowCount += 1
        End If

        ' Up the number of legends in a row by 1
        fTemp = Me.SeriesCount / SeriesLegends.m_sLegendRowCount
        Dim iTemp As Integer = CInt(Fix(fTemp))
        If fTemp > iTemp Then
          iTemp += 1
        End If
        SeriesLegends.m_iMaxLegendsInRow = iTemp

        SeriesLegends.m_fLegendRectWidth = SeriesLegends.MarkerSize
        SeriesLegends.m_fLegendRectWidth += SeriesLegends.TextPadding
        SeriesLegends.m_fLegendRectWidth += SeriesLegends.m_fMaxLegendTextWidth
        SeriesLegends.m_fLegendRectWidth += 2 * SeriesLegends.LegendPadding
        SeriesLegends.m_fLegendRectWidth *= iTemp
      End If

      SeriesLegends.m_fLegendRectHeight = 0.0F
      SeriesLegends.m_fLegendRectHeight += SeriesLegends.m_sLegendRowCount * (SeriesLegends.MarkerSize + SeriesLegends.LegendPadding)
      SeriesLegends.m_fLegendRectHeight += SeriesLegends.LegendPadding


    End Sub
#End Region


    ''' <summary>
    ''' Render the Chart and place the data in the specified graphic object.
    ''' This function call all the other render function which render the particular
    ''' part of the chart.
    ''' </summary>
    Private Sub RenderChart()
      ' Create the graphic object the size of the chart.
      InitializeDiagnostics()
      ' The log listener is attached before anything else so every trace written during the render
      ' reaches the log file. The culture is copied before the chart type and data are processed,
      ' so later steps that read g_obCultureInfo see this chart's Culture.
      SetFormatProvider()

      ' Initialise the Type of Chart and process the incoming
      ' chart data from the XmlDocument
      InitializeChartType()
      ' Every step after this call reads DataPointCount, SeriesCount and the minimum and maximum
      ' data values, so they must be set by the time this step returns.
      ProcessChartData()

      ' Check if auto scale has to be done
      DoAutoScale()
      PreProcessChartDimensions()

      ' Calculate the chart dimensions
      CalculateChartDimensions()

      ' Process chart dimensions specific to charts
      PostProcessChartDimensions()

      ' The quadrant is chosen only after all dimension steps have run, so any earlier step that
      ' changes the minimum or maximum data values also changes the quadrant.
      CalculateQudarantToShow()

      ' First start by drawing the axis
      CalculateAxisLocation()

      ' Determine the tick marks for the axis and place the labels
      CalculateAxisLabelLocations()

      ' These high-quality modes are set for every render after all text measuring is done and
      ' before the first drawing call. They replace the smoothing set in CreateGraphics.
      SetGraphicsObjectCharacteristics()
      ' Painting order decides what covers what. The chart area and plot area go first, then
      ' shaded regions, watermarks that are not always on top, titles, grid and walls, data and
      ' legends. Axis lines and the border follow, and the always-on-top watermarks come last. A
      ' step moved later paints over everything drawn before it.
      SetBackground()

      ' Draw shaded regions
      RenderShadedRegions()

      ' Render all Watermarks
      RenderWatermarks(WaterMarkRenderPhase.WaterMarkRenderPrePhase)


      'render chart title and chart subtitle
      RenderChartTitle()

      ' Added for Rendering the background for Walls
      RenderChartAxis(True)
      ' Walls come after the first axis pass, which is given True for the grid, and before the
      ' data, so the data is painted over both.
      RenderAxisWalls()

      'render the plot itself
      RenderData()

      'render the legends
      'first the data legends
      RenderDataLegends()

      'then the Series legends

      RenderSeriesLegends()

      RenderCustomLegends()

      ' Draw Axis lines
      RenderChartAxis(False)

      ' Draw Chart Border
      RenderBorder()

      ' Render all Watermarks
      RenderWatermarks(WaterMarkRenderPhase.WaterMarkRenderPostPhase)

    End Sub

    ''' <summary>
    '''  Saves chart as a graphic image at specified location. Format can be any one of the ImageFormat type.
    ''' </summary>
    Public Overridable Sub RenderChart(ByVal imgFormat As ImageFormat, ByVal strImageFilePath As String)
      Try
      ' Create the bitmap, graphic and other objects used for creating the  graph
      CreateGraphics()

      ' The surface created above must exist before this call, because every layout step measures
      ' text on g_obGraphics and every render step draws into it.
      RenderChart()    ' Insert the graph in the Graphic object

      ' Save the image at the specified path in the specified format

        ' Drawing the rendered bitmap on the screen. This might not
        ' be required but the current system works in that fashion, thats
        ' why we will be giving this work around so that the current system
        ' can still work
        g_obGraphics.DrawImage(g_obBitmap, 0, 0)

        ' Any failure while saving is traced and rethrown. The Finally block then runs Close, so
        ' the bitmap, its graphics and the log listener are released whether or not saving worked.
        g_obBitmap.Save(strImageFilePath, imgFormat)
      Catch ex As Exception
        Trace.WriteLine(ex.Message)
        Throw ex
      Finally
        Close()
      End Try
    End Sub

    ''' <summary>
    ''' Saves chart as a graphic image to the given stream. Format can be any one of the ImageFormat type.
    ''' </summary>
    Public Overridable Sub RenderChart(ByVal imgFormat As ImageFormat, ByRef obOutputStream As Stream)
      Try
      ' Create the bitmap, graphic and other objects used for creating the  graph
      CreateGraphics()

      RenderChart()    ' Insert the graph in the Graphic object

      ' Save the image to the stream in the specified format

        ' Drawing the rendered bitmap on the screen. This might not
        ' be required but the current system works in that fashion, thats
        ' why we will be giving this work around so that the current system
        ' can still work
        g_obGraphics.DrawImage(g_obBitmap, 0, 0)


        ' The image is written at the stream's current position and the stream is left open. The
        ' caller owns it and must rewind it before reading the image back.
        g_obBitmap.Save(obOutputStream, imgFormat)

      Catch ex As Exception
        Trace.WriteLine(ex.Message)
        Throw ex
      Finally
        Close()
      End Try

    End Sub

    ''' <summary>
    ''' Renders the Chart on the user provided Graphics object
    ''' </summary>
    ''' <param name="obGraphics"> Graphic object on which the chart will be drawn </param>
    Public Overridable Sub RenderChart(ByVal obGraphics As Graphics)
      ' A Nothing surface throws a plain Exception before any state is changed.
      If obGraphics Is Nothing Then
        ' Throw an exception
        Throw New Exception("Ref Graphics input object can not be null")
      End If

      ' The caller's surface is used directly and this overload never calls Close, so the surface
      ' is not disposed here. The quality settings applied during the render stay on it
      ' afterwards.
      g_obGraphics = obGraphics

      ' This function call will also set the width and height
      ' of the Chart Dimension field which will be useful if the 
      ' client does not want to be concerned about what is the width
      ' and height of the object that they want us to draw

      Dim r As RectangleF = g_obGraphics.VisibleClipBounds
      ' The chart is sized to the visible clip bounds in the surface's own units, truncated, so
      ' 300.9 gives 300. This overload does no white fill, so areas that SetBackground leaves
      ' unpainted keep the surface's existing content.
      Me.ChartDimensions.Width = CInt(Fix(r.Width))
      Me.ChartDimensions.Height = CInt(Fix(r.Height))

      RenderChart()

    End Sub

    ''' <summary>
    ''' Sets some of the graphics characteristics for better display 
    ''' of the chart
    ''' </summary>
    Private Sub SetGraphicsObjectCharacteristics()
      g_obGraphics.SmoothingMode = SmoothingMode.HighQuality
      g_obGraphics.CompositingQuality = CompositingQuality.HighQuality
      g_obGraphics.InterpolationMode = InterpolationMode.HighQualityBicubic
    End Sub

#Region "Watermark Functions"

#Region "Watermark Calculation Functions"

    ''' <summary>
    ''' Returns the rectangle of a given text watermark
    ''' </summary>
    Private Function _CalculateTextWatermarkRectangle(ByVal obWaterMark As ChartWatermark) As RectangleF
      ' Text size comes from MeasureString on the current surface, so the position depends on that
      ' surface's text measuring.
      Dim obSize As SizeF = g_obGraphics.MeasureString(obWaterMark.Text, obWaterMark.Font)
      Dim rect As New RectangleF(0, 0, obSize.Width, obSize.Height)

      ' Each position puts the watermark against its edge of the chart, then moves it inward by
      ' the padding on the touching sides only. On a 600 by 400 chart, 100 by 20 text at
      ' BottomRight with right and bottom padding 5 lands at (495, 375). Center ignores padding.
      Select Case obWaterMark.WatermarkPositionType
        Case WatermarkPositionType.TopMiddle
          rect.X = (Me.ChartDimensions.Width - obSize.Width) / 2
          rect.Y = 0
          rect.Y += obWaterMark.ElementPadding.Top
          Exit Select
        Case WatermarkPositionType.BottomMiddle
          rect.X = (Me.ChartDimensions.Width - obSize.Width) / 2
          rect.Y = Me.ChartDimensions.Height - obSize.Height
          rect.Y -= obWaterMark.ElementPadding.Bottom
          Exit Select
        Case WatermarkPositionType.TopLeft
          rect.X = 0
          rect.Y = 0
          rect.X += obWaterMark.ElementPadding.Left
          rect.Y += obWaterMark.ElementPadding.Top
          Exit Select
        Case WatermarkPositionType.TopRight
          rect.X = Me.ChartDimensions.Width - obSize.Width
          rect.Y = 0
          rect.X -= obWaterMark.ElementPadding.Right
          rect.Y += obWaterMark.ElementPadding.Top
          Exit Select
        Case WatermarkPositionType.BottomLeft
          rect.X = 0
          rect.Y = Me.ChartDimensions.Height - obSize.Height
          rect.X += obWaterMark.ElementPadding.Left
          rect.Y -= obWaterMark.ElementPadding.Bottom
          Exit Select
        Case WatermarkPositionType.BottomRight
          rect.X = Me.ChartDimensions.Width - obSize.Width
          rect.Y = Me.ChartDimensions.Height - obSize.Height
          rect.X -= obWaterMark.ElementPadding.Right
          rect.Y -= obWaterMark.ElementPadding.Bottom
          Exit Select
        Case WatermarkPositionType.LeftMiddle
          rect.X = 0
          rect.Y = (Me.ChartDimensions.Height - obSize.Height) / 2
          rect.X += obWaterMark.ElementPadding.Left
          Exit Select
        Case WatermarkPositionType.RightMiddle
          rect.X = Me.ChartDimensions.Width - obSize.Width
          rect.Y = (Me.ChartDimensions.Height - obSize.Height) / 2
          rect.X -= obWaterMark.ElementPadding.Right
          Exit Select
        Case WatermarkPositionType.Center
          rect.X = (Me.ChartDimensions.Width - obSize.Width) / 2
          rect.Y = (Me.ChartDimensions.Height - obSize.Height) / 2
          Exit Select
        ' Custom puts the top-left corner at CustomPoint and ignores padding.
        Case WatermarkPositionType.Custom
          Dim pointloc As PointF = obWaterMark.CustomPoint
          rect.X = pointloc.X
          rect.Y = obWaterMark.CustomPoint.Y
          Exit Select
        Case Else
          ' An unknown position throws instead of drawing at (0, 0).
          Throw New ApplicationException(INVALID_TEXTPOSITION_STRING)
      End Select

      Return rect
    End Function

    ''' <summary>
    ''' Returns the rectangle of a given image watermark
    ''' </summary>
    Private Function _CalculateImageWatermarkRectangle(ByVal obWaterMark As ChartWatermark) As RectangleF

      '''' Load the watermark image to get its size
      Dim obImage As System.Drawing.Image = System.Drawing.Image.FromFile(obWaterMark.ImageFile)
      Dim obSize As New SizeF(obImage.Width, obImage.Height)
      ' The rectangle uses the image's native pixel size, and positions follow the same rules as
      ' for text watermarks.
      Dim rect As New RectangleF(0, 0, obImage.Width, obImage.Height)
      obImage.Dispose()
      Select Case obWaterMark.WatermarkPositionType
        Case WatermarkPositionType.TopMiddle
          rect.X = (Me.ChartDimensions.Width - obSize.Width) / 2
          rect.Y = 0
          rect.Y += obWaterMark.ElementPadding.Top
          Exit Select
        Case WatermarkPositionType.BottomMiddle
          rect.X = (Me.ChartDimensions.Width - obSize.Width) / 2
          rect.Y = Me.ChartDimensions.Height - obSize.Height
          rect.Y -= obWaterMark.ElementPadding.Bottom
          Exit Select
        Case WatermarkPositionType.TopLeft
          rect.X = 0
          rect.Y = 0
          rect.X += obWaterMark.ElementPadding.Left
          rect.Y += obWaterMark.ElementPadding.Top
          Exit Select
        Case WatermarkPositionType.TopRight
          rect.X = Me.ChartDimensions.Width - obSize.Width
          rect.Y = 0
          rect.X -= obWaterMark.ElementPadding.Right
          rect.Y += obWaterMark.ElementPadding.Top
          Exit Select
        Case WatermarkPositionType.BottomLeft
          rect.X = 0
          rect.Y = Me.ChartDimensions.Height - obSize.Height
          rect.X += obWaterMark.ElementPadding.Left
          rect.Y -= obWaterMark.ElementPadding.Bottom
          Exit Select
        Case WatermarkPositionType.BottomRight
          rect.X = Me.ChartDimensions.Width - obSize.Width
          rect.Y = Me.ChartDimensions.Height - obSize.Height
          rect.X -= obWaterMark.ElementPadding.Right
          rect.Y -= obWaterMark.ElementPadding.Bottom
          Exit Select
        Case WatermarkPositionType.LeftMiddle
          rect.X = 0
          rect.Y = (Me.ChartDimensions.Height - obSize.Height) / 2
          rect.X += obWaterMark.ElementPadding.Left
          Exit Select
        Case WatermarkPositionType.RightMiddle
          rect.X = Me.ChartDimensions.Width - obSize.Width
          rect.Y = (Me.ChartDimensions.Height - obSize.Height) / 2
          rect.X -= obWaterMark.ElementPadding.Right
          Exit Select
        Case WatermarkPositionType.Center
          rect.X = (Me.ChartDimensions.Width - obSize.Width) / 2
          rect.Y = (Me.ChartDimensions.Height - obSize.Height) / 2
          Exit Select
        Case WatermarkPositionType.Custom
          Dim pointloc As PointF = obWaterMark.CustomPoint
          rect.X = pointloc.X
          rect.Y = obWaterMark.CustomPoint.Y
          Exit Select
        Case Else
          Throw New ApplicationException(INVALID_IMAGEPOSITION_STRING)
      End Select

      Return rect
    End Function

    ''' <summary>
    ''' Return Watermark Rectangle based on the type of watermark
    ''' </summary>
    Private Function _CalculateWatermarkRectangle(ByVal obWaterMark As ChartWatermark) As RectangleF
      Select Case obWaterMark.WatermarkType
        Case WatermarkType.Textmark
          Return _CalculateTextWatermarkRectangle(obWaterMark)
        Case WatermarkType.Imagemark
          Return _CalculateImageWatermarkRectangle(obWaterMark)
        Case Else
          Throw New ApplicationException(INVALID_WATERMARK_DOTYPE_STRING)
      End Select
    End Function
#End Region

#Region "Watermark Render Functions"
    ''' <summary>
    ''' Render one chart watermark. Nothing is drawn if the watermark is not valid.
    ''' </summary>
    Private Sub RenderWatermark(ByVal obWaterMark As ChartWatermark)
      ' A hidden or invalid watermark is skipped silently instead of throwing.
      If Not (obWaterMark.Draw) Then Return


      '''' Check that the ChartWatermarkObject contains valid data
      If Not (obWaterMark.IsValid()) Then
        Return
      End If

      ' An unknown WatermarkType throws while this rectangle is computed, before anything is
      ' drawn.
      Dim rect As RectangleF = _CalculateWatermarkRectangle(obWaterMark)

      Select Case obWaterMark.WatermarkType
        Case WatermarkType.Textmark
          DrawingUtil.DrawWatermarkText(g_obGraphics, obWaterMark.Text, obWaterMark.Font, obWaterMark.Color, rect)
          Exit Select

        Case WatermarkType.Imagemark
          '''' Load the watermark image and draw it
          Dim obImage As System.Drawing.Image = System.Drawing.Image.FromFile(obWaterMark.ImageFile)
          ' Using disposes the image after drawing, even when drawing throws.
          Using obImage
            DrawingUtil.DrawWatermarkImage(g_obGraphics, obImage, Me.BackgroundAttributes.BackgroundColor, rect)
          End Using
          Exit Select
        Case Else
          Throw New ApplicationException(INVALID_WATERMARK_DOTYPE_STRING)
      End Select
    End Sub

    ''' <summary>
    ''' Renders the watermarks of the given phase
    ''' </summary>
    Private Sub RenderWatermarks(ByVal phase As WaterMarkRenderPhase)
      ' Each watermark is drawn in exactly one phase. AlwaysOnTop ones are drawn after the border,
      ' and all others right after the background, before titles and data.
      If (Me.ChartWatermarks.Count = 0) Then Return

      For Each obWatermark As ChartWatermark In ChartWatermarks
        Select Case phase
          '''' 
          '''' Render all watermarks that are meant to be rendered
          '''' after underlying chart is rendered.
          Case WaterMarkRenderPhase.WaterMarkRenderPostPhase
            If (obWatermark.AlwaysOnTop) Then Me.RenderWatermark(obWatermark)


            '''' 
            '''' Render all watermarks that are not meant to be rendered
            '''' after underlying chart is rendered.
          Case WaterMarkRenderPhase.WaterMarkRenderPrePhase
            If Not (obWatermark.AlwaysOnTop) Then Me.RenderWatermark(obWatermark)
        End Select
      Next
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Draws the max and min line on the Axis.
    ''' </summary>
    Friend Overridable Sub RenderChartAxis(ByVal bDrawGrid As Boolean)

    End Sub

    ''' <summary>
    ''' Calculates the location of various Axis
    ''' </summary>
    Friend Overridable Sub CalculateAxisLocation()

    End Sub

    ''' <summary>
    ''' Draws the Grid lines in the appropriate graoh.
    ''' </summary>
    Friend Overridable Sub DrawGridLines()

    End Sub

    ''' <summary>
    ''' Determines what Axis lines need to be drawn and calculates
    ''' the tick locations
    ''' </summary>
    Friend Overridable Sub DrawAxisLines(ByVal bDrawGrid As Boolean)

    End Sub

    ''' <summary>
    ''' This method draws the ticker value on the Axis.
    ''' </summary>
    Friend Overridable Function DrawTickers() As Boolean
      Return True
    End Function

    ''' <summary>
    ''' This method draws the legend information in a graph
    ''' </summary>
    Friend Overridable Sub DrawLegends()
      ' Uses the chart-level LegendAlignment, which CalculateLegendsRectangle_H may have switched
      ' to Vertical. Any other value draws nothing.
      Select Case LegendAlignment
        Case LegendAlignmentType.Horizontal
          DrawHorizontalLegends()
        Case LegendAlignmentType.Vertical
          DrawVerticalLegends()
        Case Else
          Exit Select
      End Select
    End Sub

    ''' <summary>
    ''' This function renders the Data Legends
    ''' </summary>
    Friend Overridable Sub RenderDataLegends()
      'We can also render Data Legend in the case where only one value is passed to the Data Count (for now it is mainly the Pie Chart)
      'First lets make sure that we have things to be drawn on the Legend
      If Not Me.DataLegends.Draw Then
        Exit Sub
      End If

      'Check for the Legend Alignment 
      Select Case Me.DataLegends.LegendAlignment
        ' Alignment comes from DataLegends itself, not from the chart-level LegendAlignment.
        Case LegendAlignmentType.Horizontal
          RenderHorizontalDataLegends()
        Case LegendAlignmentType.Vertical
          RenderVerticalDataLegends()
        Case Else
          Exit Select
      End Select
    End Sub

    ''' <summary>
    ''' This function renders the Custom Legends 
    ''' </summary>
    Friend Overridable Sub RenderCustomLegends()
      'First lets make sure that we have things to be drawn on the Legend
      If Not CustomLegends.Draw Then
        Exit Sub
      End If

      'Check for the Legend Alignment 
      Select Case CustomLegends.LegendAlignment
        Case LegendAlignmentType.Horizontal
          RenderHorizontalCustomLegends()
        Case LegendAlignmentType.Vertical
          RenderVerticalCustomLegends()
        Case Else
          Exit Select
      End Select
    End Sub

    ''' <summary>
    ''' This function renders the Horizontally aligned Data Legends
    ''' </summary>
    Friend Overridable Sub RenderHorizontalDataLegends()
    End Sub

    ''' <summary>
    ''' This function renders the Vertically aligned Data Legends
    ''' </summary>
    Friend Overridable Sub RenderVerticalDataLegends()
    End Sub

    ''' <summary>
    ''' Renders Horizontol Custom Legends
    ''' </summary>
    Friend Overridable Sub RenderHorizontalCustomLegends()
      Dim Line As Pen = Nothing
      Dim LineBrush As Pen = Nothing
      Dim BarBrush As SolidBrush = Nothing
      Dim TextBrush As SolidBrush = Nothing
      Dim fOffsetX As Single = 0.0F

      Try
        BarBrush = New SolidBrush(Me.ChartBackground.BackgroundAttributes.BackgroundColor)
        TextBrush = New SolidBrush(CustomLegends.TextColor)


        ' The legend background is painted before any text so the text lies over it.
        RenderBackground(CustomLegends)

        Dim pointLoc As New PointF
        Dim legendLocationY As Single


        pointLoc.X = fOffsetX + CustomLegends.LegendRectangle.X
        ' All entries share one line, centred vertically in the legend rectangle. Y 350, height 40
        ' and 14 pixel text give Y 363.
        legendLocationY = CustomLegends.LegendRectangle.Y + CustomLegends.LegendRectangle.Height / 2 - CustomLegends.m_fMaxLegendTextHeight / 2
        pointLoc.Y = legendLocationY

        Dim customCollection As CustomLegendDataCollection = CustomLegends.m_CustomData.CustomData
        Dim nCount As Integer = customCollection.Count


        LineBrush = New Pen(CustomLegends.TextColor)
        ' nCount - 1 is converted to Short, so more than 32768 entries raise an OverflowException.
        ' With no entries the loop does not run.
        For nIndex As Short = 0 To CShort(nCount - 1)

          Dim temp As LegendValuePair = customCollection(nIndex)
          ' Columns are aligned by the widest qualifier and the widest description. Start at X 100
          ' with both TextPadding values 5, widest qualifier 30 and widest description 60. The
          ' first entry puts its qualifier at 105 and its description at 140, and the second puts
          ' them at 205 and 240.
          pointLoc.X += CustomLegends.TextPadding

          If nIndex > 0 Then
            pointLoc.X += CustomLegends.m_CustomData.m_fMaxDescriptionWidth
          End If
          g_obGraphics.DrawString(temp.ValueQualifier, CustomLegends.Font, TextBrush, pointLoc)

          'Now add one new columnwidth to the offsetX
          pointLoc.X += DataLegends.TextPadding + CustomLegends.m_CustomData.m_fMaxQualifierWidth

          g_obGraphics.DrawString(temp.ValueDescription, CustomLegends.Font, TextBrush, pointLoc)
        Next
      Finally
        'Clean up
        If Not Line Is Nothing Then
          Line.Dispose()
        End If

        If Not BarBrush Is Nothing Then
          BarBrush.Dispose()
        End If
        If Not TextBrush Is Nothing Then
          TextBrush.Dispose()
        End If

        If Not LineBrush Is Nothing Then
          LineBrush.Dispose()
        End If
      End Try
    End Sub

    ''' <summary>
    ''' Renders Vertical Custom Legends
    ''' </summary>
    Protected Overridable Sub RenderVerticalCustomLegends()
      Dim Line As Pen = Nothing
      Dim LineBrush As Pen = Nothing
      Dim BarBrush As SolidBrush = Nothing
      Dim TextBrush As SolidBrush = Nothing
      Dim fOffsetX As Single = 0.0F

      Try
        BarBrush = New SolidBrush(Me.ChartBackground.BackgroundAttributes.BackgroundColor)
        TextBrush = New SolidBrush(CustomLegends.TextColor)


        RenderBackground(CustomLegends)

        Dim pointQualifierLoc As New PointF
        Dim pointDescriptionLoc As New PointF

        ' Qualifiers start inside the peripheral padding and descriptions start one column later.
        ' Rectangle X 500, peripheral padding 6, widest qualifier 30 and TextPadding 5 give X 506
        ' and 541.
        Dim columnOneX As Single = fOffsetX + CustomLegends.LegendRectangle.X + CustomLegends.PeripheralPadding

        pointQualifierLoc.X = columnOneX
        pointDescriptionLoc.X = columnOneX + CustomLegends.m_CustomData.m_fMaxQualifierWidth + CustomLegends.TextPadding

        Dim nRowOneY As Single = fOffsetX + CustomLegends.LegendRectangle.Y + CustomLegends.LegendPadding

        'For each row we will reset nRowOneY taking into account one new row drawn.
        Dim nRowXVary As Single = 0.0F

        Dim customCollection As CustomLegendDataCollection = CustomLegends.m_CustomData.CustomData

        Dim nCount As Integer = customCollection.Count
        LineBrush = New Pen(CustomLegends.TextColor)


        For nIndex As Short = 0 To CShort(nCount - 1)
          'calculate the y loc
          Dim temp As LegendValuePair = customCollection(nIndex)
          ' Rows step by padding plus the tallest text height. With the first row at 304, padding
          ' 4 and text height 14, the third row (index 2) is at 340.
          nRowXVary = nRowOneY + nIndex * (CustomLegends.LegendPadding + CustomLegends.m_fMaxLegendTextHeight)
          pointQualifierLoc.Y = nRowXVary
          g_obGraphics.DrawString(temp.ValueQualifier, CustomLegends.Font, TextBrush, pointQualifierLoc)

          pointDescriptionLoc.Y = pointQualifierLoc.Y
          g_obGraphics.DrawString(temp.ValueDescription, CustomLegends.Font, TextBrush, pointDescriptionLoc)
        Next
      Finally
        'Clean up
        If Not Line Is Nothing Then
          Line.Dispose()
        End If

        If Not BarBrush Is Nothing Then
          BarBrush.Dispose()
        End If
        If Not TextBrush Is Nothing Then
          TextBrush.Dispose()
        End If

        If Not LineBrush Is Nothing Then
          LineBrush.Dispose()
        End If
      End Try

    End Sub

    ''' <summary>
    ''' Renders the border around the whole chart
    ''' </summary>
    Protected Overridable Sub RenderBorder()
      If Not Me.BorderAttributes.Draw Then Exit Sub

      Dim obPen As Pen = Nothing
      Try
        Try
          obPen = New Pen(Me.BorderAttributes.Color, Me.BorderAttributes.Width)
          obPen.DashStyle = Me.BorderAttributes.Style
          ' The rectangle is inset by half the pen width, so the pen lies inside the image on
          ' all four edges.
          Dim fHalf As Single = obPen.Width / 2.0F
          g_obGraphics.DrawRectangle(obPen, fHalf, fHalf, Me.ChartDimensions.Width - obPen.Width, Me.ChartDimensions.Height - obPen.Width)
        Catch oom As OutOfMemoryException
          Trace.WriteLine(oom.Message)
          ' GDI+ also reports invalid pen or drawing parameters as OutOfMemoryException. It is
          ' traced and rethrown, and the pen is still disposed.
          Throw oom
        End Try
      Finally
        'Clean up
        If Not obPen Is Nothing Then
          obPen.Dispose()
        End If
      End Try
    End Sub
#End Region

#Region "Private Functions"
    ''' <summary>
    '''  The data is rendered in this function
    ''' </summary>
    Friend Overridable Sub RenderData()
    End Sub

    ''' <summary>
    ''' Calculates the Origin, Minimum and Maximum values of the Axis
    ''' </summary>
    Protected Overridable Sub CalculateAxis()
    End Sub

    ''' <summary>
    ''' Determines the total span of X and Y Axis
    ''' </summary>
    Protected Overridable Function CalculateAxisSpan() As Boolean

      ' Spans are the chart size minus the margins, truncated, so 600 wide with margins 60 and 40
      ' gives 500. CalculateLegendsRectangle_H compares legend width against m_iXAxisSpan, so this
      ' must run before it.
      m_iXAxisSpan = CInt(Fix(Me.ChartDimensions.Width - Me.ChartDimensions.LeftMargin - Me.ChartDimensions.RightMargin))
      m_iYAxisSpan = CInt(Fix(Me.ChartDimensions.Height - Me.ChartDimensions.BottomMargin - Me.ChartDimensions.TopMargin))

      Return True
    End Function


    ''' <summary>
    ''' Calculates the distance to be shifted for each tick location on the Axis 
    ''' If it is same for both X & Y Axis then it can be answered only if user gives
    ''' a set pixel value for each tick which he/she wants to draw.
    ''' </summary>
    Protected Overridable Sub CalculateAxisLabelLocations()

    End Sub

    ''' <summary>
    ''' Sets the smoothing property
    ''' </summary>
    Friend Sub SetSmoothingMode(ByVal ob As Graphics, ByVal type As PELMEVEL.GraphicsEngine.SmoothingType)
      Try
        ' Values other than the three listed leave the surface's current mode unchanged.
        ' Exceptions are only traced, never rethrown.
        Select Case type
          Case SmoothingType.AntiAlias
            ob.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Exit Select
          Case SmoothingType.High
            ob.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Exit Select
          Case SmoothingType.HighSpeed
            ob.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            Exit Select
          Case Else
            Exit Select
        End Select
      Catch ex As Exception
        Trace.Write(ex.Message)
      End Try
    End Sub

    ''' <summary>
    ''' Sets the background color / drawing depending on the 
    ''' mode selected
    ''' </summary>
    Protected Sub SetBackground()
      ' First create a rectangle with with the total width 
      ' and height of the graphic area
      Dim rect As New RectangleF(0, 0, Me.ChartDimensions.Width, Me.ChartDimensions.Height)
      ' The chart area always covers the whole surface and is painted before the plot area. The
      ' plot area uses the rectangle set during layout and so lies over it.
      Me.ChartArea.m_Rectangle = rect
      RenderChartArea()

      RenderPlotArea()
    End Sub

    ''' <summary>
    ''' Renders the background
    ''' </summary>
    Private Sub RenderBackgroundImage()
      ' First create a rectangle with with the total width 
      ' and height of the graphic area
      Dim rect As New RectangleF(0, 0, Me.ChartDimensions.Width, Me.ChartDimensions.Height)
      Me.ChartBackground.m_Rectangle = rect
      ChartElement.RenderBackgroundImage(Me.ChartBackground)

    End Sub

    ''' <summary>
    ''' Renders the Plot area in the Graphics object given the 
    ''' background type and the rectangle points
    ''' </summary>
    Protected Sub RenderPlotArea()
      Me.PlotArea.Render()
    End Sub

    ''' <summary>
    ''' Renders the Chart area in the Graphics object given the 
    ''' background type and the rectangle points
    ''' </summary>
    Protected Sub RenderChartArea()
      Me.ChartArea.Render()
    End Sub

    ''' <summary>
    ''' Sets the background color for the rectangle
    ''' </summary>
    ''' <param name="ob">The graphics object</param>
    ''' <param name="rect"> new rectangleF(0,0,width, height)</param>
    ''' <returns>private bool type , true in case no exception was thrown </returns>
    Private Function SetSolidColorBackground(ByVal ob As Graphics, ByVal color As Color, ByVal rect As RectangleF) As Boolean
      Dim bRetVal As Boolean = True
      Dim bgBrush As SolidBrush = Nothing
      Try
        Try
          bgBrush = New SolidBrush(color)
          ob.FillRectangle(bgBrush, rect)
        Catch oom As OutOfMemoryException
          Trace.WriteLine(oom.Message)
          Throw oom
        End Try
      Finally
        'Clean up
        If Not bgBrush Is Nothing Then
          bgBrush.Dispose()
        End If
        bgBrush = Nothing
      End Try

      Return bRetVal
    End Function

    ''' <summary>
    ''' Sets the gradient background
    ''' </summary>
    Private Function SetGradientBackground(ByVal ob As Graphics, ByVal rect As RectangleF, ByVal obBrush As Brush) As Boolean
      ob.FillRectangle(obBrush, rect)
      Return True
    End Function

    ''' <summary>
    ''' Sets the hatch background
    ''' </summary>
    Private Function SetHatchedBackground(ByVal ob As Graphics, ByVal rect As RectangleF, ByVal obBrush As HatchBrush) As Boolean
      ob.FillRectangle(obBrush, rect)
      Return True
    End Function

    ''' <summary>
    ''' Sets the image background
    ''' </summary>
    Private Function SetImageBackground(ByVal ob As Graphics, ByVal rect As RectangleF, ByVal strImagePath As String) As Boolean

      Dim bRetVal As Boolean = True
      ' An empty path throws an ArgumentException before any file is opened.
      If strImagePath.Length = 0 Then
        Trace.WriteLine(BG_IMAGE_CANNOT_SET_BLANK_URL_STRING)
        Throw New ArgumentException(ARGUMENT_EXCEPTION_21000_STRING, BG_IMAGE_CANNOT_SET_BLANK_URL_STRING)
      End If

      Dim bMap As Bitmap = Nothing
      Try
        bMap = New Bitmap(strImagePath)
        Dim nHeight As Integer = bMap.Height
        Dim nWidth As Integer = bMap.Width
        Dim bgRect As New RectangleF

        ' The image is centred in rect, with its sizes halved by integer division. A 200 by 101
        ' image in a 600 by 400 rectangle at the origin lands at (200, 150).
        bgRect.X = rect.X + (rect.Width / 2 - nWidth \ 2)
        bgRect.Y = rect.Y + (rect.Height / 2 - nHeight \ 2)

        ' Only a negative coordinate is pulled back to the rectangle's edge.
        If bgRect.X < 0 Then
          bgRect.X = rect.X
        End If

        If bgRect.Y < 0 Then
          bgRect.Y = rect.Y
        End If

        ' Width and height are capped at the rectangle's, and DrawImage stretches the image into
        ' bgRect, so an oversized image is scaled rather than cropped. An 800 by 300 image in 600
        ' by 400 starts at X -100, is pulled to 0 and is drawn 600 by 300.
        bgRect.Width = If(nWidth <= rect.Width, nWidth, rect.Width)
        bgRect.Height = If(nHeight <= rect.Height, nHeight, rect.Height)

        'Set the BG color first then draw the image
        SetSolidColorBackground(ob, Me.ChartBackground.BackgroundAttributes.BackgroundColor, rect)

        ob.DrawImage(bMap, bgRect)
      Finally
        'Clean up
        If Not bMap Is Nothing Then
          ' The bitmap is disposed even when drawing fails, which releases the image file.
          bMap.Dispose()
        End If
      End Try
      Return bRetVal
    End Function

    ''' <summary>
    ''' To determine the min and max value from the list
    ''' </summary>
    Protected Sub GetMinMax(ByVal list As ArrayList, ByRef obMin As Single, ByRef obMax As Single)
      ' Sorting a clone leaves the caller's list order untouched. Every element must be a boxed
      ' Single, because other types make the DirectCast below fail and mixed types can make Sort
      ' throw. An empty list throws when index 0 is read.
      Dim newList As ArrayList = CType(list.Clone(), ArrayList)
      newList.Sort()

      obMin = DirectCast(newList(0), Single)
      obMax = DirectCast(newList(newList.Count - 1), Single)
    End Sub

    ''' <summary>
    ''' Adds the legends to the array list
    ''' </summary>
    Protected Sub AddLegendTextToCollection(ByVal strSetLegend As String, ByVal obLegends As ChartLegends)
      'Populate the collection with the legend string for calculation purpose  
      obLegends.m_collLegends.Add(strSetLegend)

      'Evaluate the string for the width and calculate the 
      'legend's box length and width
      Dim LegendSize As SizeF = ChartElement.g_obGraphics.MeasureString(strSetLegend, obLegends.Font)
      ' m_arrWidth is kept in step with m_collLegends, one width per legend text in the same
      ' order.
      obLegends.m_arrWidth.Add(LegendSize.Width)

      If LegendSize.Width > obLegends.m_fMaxLegendTextWidth Then
        obLegends.m_fMaxLegendTextWidth = LegendSize.Width
      End If

      If LegendSize.Height > obLegends.m_fMaxLegendTextHeight Then
        obLegends.m_fMaxLegendTextHeight = LegendSize.Height
      End If

      obLegends.m_fTotalLegendTextWidth += LegendSize.Width
      ' The average divides by m_iCount, which this method does not change. When it is 0, the
      ' Single division gives Infinity or NaN rather than an exception.
      obLegends.m_fAvgLegendTextWidth = obLegends.m_fTotalLegendTextWidth / CSng(obLegends.m_iCount)
    End Sub

    ''' <summary>
    ''' Calculates the size of the legends 
    ''' </summary>
    Protected Sub CalculateLegendsRectangle(ByVal nLegendCount As Short)
      'get the Legend's bounding rectangle
      m_LegendRectangle = New RectangleF()

      Select Case Me.m_LegendAlignment
        Case LegendAlignmentType.Horizontal
          CalculateLegendsRectangle_H(nLegendCount)
          Exit Select
        Case LegendAlignmentType.Vertical
          CalculateLegendsRectangle_V(nLegendCount)
          Exit Select
        Case Else
          Exit Select
      End Select
    End Sub

    ''' <summary>
    ''' Calculates the horizontal legend's rectangle 
    ''' </summary>
    Protected Overridable Sub CalculateLegendsRectangle_H(ByVal nLegendCount As Short)

      Dim fHeight As Single = 0.0F
      Dim fWidth As Single

      'check for max Legend's height and set it for legend rectangle
      If m_fMaxDataLegendTextHeight > m_sLegendHeight Then
        m_sLegendHeight = CShort(Fix(Me.m_fMaxDataLegendTextHeight))
        m_sLegendWidth = m_sLegendHeight
      End If


      'check for max Legend's Width and set it for legend rectangle
      fWidth = m_sLegendWidth
      fWidth += m_sLegendTextSpacing
      fWidth += m_fAvgDataLegendTextWidth
      fWidth += (1 * 2)
      fWidth += (1 * 2)
      fWidth *= nLegendCount
      'if Legend's combined width > parent width: then  to keep in the limits  
      'of the chart parameters
      If fWidth > m_iXAxisSpan Then
        LegendAlignment = LegendAlignmentType.Vertical
        CalculateLegendsRectangle_V(nLegendCount)
        Exit Sub
      End If

      fHeight += m_sLegendHeight
      fHeight += (1 * 2)
      fHeight += (1 * 2)
      'set legend's location & size and them render it 
      m_LegendRectangle.X = CInt(Fix(m_Axis.X2.X - fWidth))
      m_LegendRectangle.Y = m_Axis.Y1.Y
      m_LegendRectangle.Width = CInt(Fix(fWidth))
      m_LegendRectangle.Height = CInt(Fix(fHeight))
    End Sub

    ''' <summary>
    ''' Calculates the vertical legend's rectangle 
    ''' </summary>
    Protected Overridable Sub CalculateLegendsRectangle_V(ByVal nLegendCount As Short)
      Dim fHeight As Single = 0.0F
      Dim fWidth As Single

      'check for max Legend's height and set it for legend rectangle
      If m_fMaxDataLegendTextHeight > m_sLegendHeight Then
        m_sLegendHeight = CShort(Fix(Me.m_fMaxDataLegendTextHeight))
        m_sLegendWidth = m_sLegendHeight
      End If

      ' in case of vertical legends 
      fHeight += nLegendCount * m_sLegendHeight
      fHeight += nLegendCount * m_sVertcalLegendSpacing
      fHeight += 1 * 2

      'check for max Legend's Width and set it for legend rectangle
      fWidth = m_sLegendWidth
      fWidth += m_sLegendTextSpacing
      fWidth += m_fMaxDataLegendTextWidth
      fWidth += (1 * 2)
      fWidth += (1 * 2)
      'set legend's location & size and then render it.!        
      m_LegendRectangle.X = CInt(Fix(m_Axis.X2.X - fWidth))
      m_LegendRectangle.Y = m_Axis.Y1.Y
      m_LegendRectangle.Width = CInt(Fix(fWidth))
      m_LegendRectangle.Height = CInt(Fix(fHeight))
    End Sub

    ''' <summary>
    ''' Abstract function, to be overridden and implemeted by child class
    ''' </summary>
    Friend Overridable Sub CalculateTickerTextDirection()

    End Sub

    ''' <summary>
    ''' Abstract function, to be overridden and implemeted by child class
    ''' </summary>
    Friend Overridable Sub CalculateIslandLegendTextDirection()

    End Sub

    ''' <summary>
    ''' Draws the vertical Legend
    ''' </summary>
    Friend Overridable Function DrawVerticalLegends() As Boolean
      ' Draw both legend bullets and text here with the current color.
      Dim bdrPen As Pen = Nothing
      Dim bgBrush As SolidBrush = Nothing
      Dim posBrush As SolidBrush = Nothing

      Try
        bgBrush = New SolidBrush(Me.ChartBackground.BackgroundAttributes.BackgroundColor)
        bdrPen = New Pen(Color.Black)

        posBrush = New SolidBrush(m_LegendColor)

        'Draw legend background
        g_obGraphics.FillRectangle(bgBrush, m_LegendRectangle)
        'draw legend border
        DrawingUtil.DrawRectangle(g_obGraphics, bdrPen, m_LegendRectangle)
        'draw legend rectangle, text and background
        Dim textloc As New PointF

        'get x loc for legend's bullets & ticker text 
        Dim lgdX As Integer = CInt(Fix(m_LegendRectangle.X)) + 2

        'start of x for ticker text's padding 
        textloc.X = lgdX + m_sLegendWidth + m_sLegendTextSpacing

        'get y loc for legend's bullets & ticker text 
        Dim lgdY As Integer = CInt(Fix(m_LegendRectangle.Y)) + 2
        ' Bullets and text start 2 pixels inside the rectangle, matching the 2 pixel allowances in
        ' its size. Each row steps by the legend height plus spacing, so from Y 50 with height 10
        ' and spacing 5 the fourth row is at 52 + 45 = 97.
        Dim nYOffset As Integer = 0
        'draw bullet and doundary line
        For nCount As Short = 0 To m_sLegendCount - 1
          'set next bullet & boundary line y offset 
          nYOffset = lgdY + nCount * (m_sLegendHeight + m_sVertcalLegendSpacing)
          'set next ticker text y offset 
          textloc.Y = lgdY + nCount * (m_sLegendHeight + m_sVertcalLegendSpacing)
          ' Colours and texts are looked up by legend number, so ChartColors.ColorValues and
          ' DataLegends.m_collLegends need at least m_sLegendCount entries.
          DrawBar(ChartElement.g_obGraphics, lgdX, nYOffset, m_sLegendWidth, m_sLegendHeight, 0, Me.ChartColors.ColorValues(nCount).Color)
          ChartElement.g_obGraphics.DrawString(Me.DataLegends.m_collLegends(nCount), m_LegendFont, posBrush, textloc)

        Next
      Finally
        'Clean up
        If bdrPen IsNot Nothing Then
          bdrPen.Dispose()
        End If
        If bgBrush IsNot Nothing Then
          bgBrush.Dispose()
        End If
        If posBrush IsNot Nothing Then
          posBrush.Dispose()
        End If
      End Try
      Return True
    End Function

    ''' <summary>
    ''' Draws the horizontal legend
    ''' </summary>
    Friend Overridable Sub DrawHorizontalLegends()

      ' Draw both legend bullets and its text here with the current font and color.
      Dim bdrPen As Pen = Nothing
      Dim bgBrush As SolidBrush = Nothing
      Dim posBrush As SolidBrush = Nothing

      Try
        bgBrush = New SolidBrush(Me.ChartBackground.BackgroundAttributes.BackgroundColor)

        bdrPen = New Pen(Color.Black)

        posBrush = New SolidBrush(m_LegendColor)
        'Draw legend background
        g_obGraphics.FillRectangle(bgBrush, m_LegendRectangle)
        'draw legend border
        DrawingUtil.DrawRectangle(g_obGraphics, bdrPen, m_LegendRectangle)
        'draw legend rectangle, text and background
        Dim textloc As New PointF

        Dim nBoundLineX As Integer
        'start of loc for legend's bullets 
        nBoundLineX = CInt(Fix(m_LegendRectangle.X))
        textloc.X = m_LegendRectangle.X
        'get y loc for legend's bullets & ticker text 
        Dim lgdY As Integer = CInt(Fix(m_LegendRectangle.Y)) + m_sLegendsBuffer
        Dim textoffset As Integer = 0
        Dim nLegendIndex As Integer = 0


        ' This constant represent the average number of legends that can be drawn in one row
        Dim average As Integer = DataPointCount \ CInt(m_sLegendRowCount)
        For nRowCount As Integer = 0 To m_sLegendRowCount - 1
          ' The text offset restarts on each row so every row begins at the left edge of the
          ' rectangle.
          textoffset = 0
          ' Each row after the first moves down by the legend height plus the buffer.
          If nRowCount > 0 Then
            'set next bullet & boundary line y offset 
            lgdY += m_sLegendHeight + m_sLegendsBuffer
          End If
          ' Each row holds up to m_iMaxLegendsInRow cells. Once DataPointCount legends are drawn,
          ' the remaining cells are skipped, so the last row may be short.
          For nCount As Integer = 0 To m_iMaxLegendsInRow - 1
            nBoundLineX = CInt(Fix(m_LegendRectangle.X)) + m_sLegendsBuffer
            'set next bullet & boundary line x offset 
            If nLegendIndex < DataPointCount Then
              ' Cells are spaced by the widest text plus spacing and by the marker plus spacing.
              ' From X 100 with buffer 2, widest text 40, spacing 5 and marker 7, the third cell
              ' starts at 102 + 90 + 24 = 216.
              If nLegendIndex > 0 AndAlso nCount > 0 Then
                textoffset += CInt(Fix(m_fMaxDataLegendTextWidth)) + m_sLegendTextSpacing
              End If

              nBoundLineX += textoffset
              nBoundLineX += nCount * (m_sLegendWidth + m_sLegendTextSpacing)

              textloc.Y = lgdY
              textloc.X = nBoundLineX

              DrawBar(ChartElement.g_obGraphics, nBoundLineX, lgdY, m_sLegendWidth, m_sLegendHeight, 0, Me.ChartColors.ColorValues(nLegendIndex).Color)

              'push the title for the next cell through an offset
              textloc.X = textloc.X + m_sLegendTextSpacing + m_sLegendWidth
              ChartElement.g_obGraphics.DrawString(Me.DataLegends.m_collLegends(nLegendIndex), m_LegendFont, posBrush, textloc)
              nLegendIndex += 1
            End If
            Trace.WriteLine(nLegendIndex.ToString())
          Next
        Next
      Finally
        'Clean up
        If bdrPen IsNot Nothing Then
          bdrPen.Dispose()
        End If
        If bgBrush IsNot Nothing Then
          bgBrush.Dispose()
        End If
        If posBrush IsNot Nothing Then
          posBrush.Dispose()
        End If
      End Try
    End Sub

    ''' <summary>
    ''' Draws the colored bars
    ''' </summary>
    ''' <param name="obGraphics"> Graphics object </param>
    ''' <param name="iLeftX">X co-ordinate of top left corner of the bar </param>
    ''' <param name="iLeftY">Y co-ordinate of top left corner of the bar</param>
    ''' <param name="iWidth">Width of the bar</param>
    ''' <param name="iHeight">Height of the bar</param>
    ''' <param name="dThickness">Thickness of the sides of the 3d bar</param>
    ''' <param name="faceColor">Color of the bar</param>
    ''' <returns> True in case of success</returns>
    Friend Overridable Function DrawBar(ByVal obGraphics As Graphics, ByVal iLeftX As Single, ByVal iLeftY As Single, _
     ByVal iWidth As Single, ByVal iHeight As Single, ByVal dThickness As Double, ByVal faceColor As Color) As Boolean
      Dim lgradLegend As Brush = Nothing
      Dim obPointsFront As PointF() = Nothing
      Try
        ' If gradient is applied get the pen to paint the
        ' legend color with gradient
        If (Me.ChartColors.UseGradientColors) Then
          ' The gradient rectangle uses the bar size truncated to whole pixels, while the filled
          ' polygon uses the exact size.
          lgradLegend = DrawingUtil.GetLinearGradientBrush(New RectangleF(iLeftX, iLeftY, CInt(Fix(iWidth)), CInt(Fix(iHeight))), faceColor, Me.ChartColors.GradientFactor, LinearGradientMode.Horizontal)
        Else
          ' Get the pen to paint the legend color without gradient. Just
          ' the plain solid color
          lgradLegend = New SolidBrush(faceColor)
        End If

        ' Just worry about the rectangle that is the front rectangle and
        ' use the thickness to show the 3d effect. If the points are not
        ' clockwise, graphics context throws an IllegalArgumentException
        obPointsFront = New PointF(3) {}
        ' For a bar at (10, 20) sized 7 by 7 the corners are (10, 20), (17, 20), (17, 27) and (10,
        ' 27), top-left first.
        obPointsFront(0).X = iLeftX
        obPointsFront(0).Y = iLeftY
        obPointsFront(1).X = obPointsFront(0).X + iWidth
        obPointsFront(1).Y = obPointsFront(0).Y
        obPointsFront(2).X = obPointsFront(1).X
        obPointsFront(2).Y = obPointsFront(1).Y + iHeight
        obPointsFront(3).X = obPointsFront(2).X - iWidth
        obPointsFront(3).Y = obPointsFront(2).Y

        System.Diagnostics.Trace.WriteLine(String.Concat(obPointsFront(0), ",", obPointsFront(1), ",", obPointsFront(2), ",", obPointsFront(3)))
        obGraphics.FillPolygon(lgradLegend, obPointsFront)
      Finally
        ' The brush is disposed even when FillPolygon throws.
        If Not lgradLegend Is Nothing Then
          lgradLegend.Dispose()
        End If

        lgradLegend = Nothing
      End Try

      Return True
    End Function

    ''' <summary>
    ''' Calls the appropriate function to render series legends
    ''' </summary>
    Friend Overridable Sub RenderSeriesLegends()
    End Sub

    ''' <summary>
    ''' Renders the Horizontally aligned ticker legends
    ''' </summary>
    Friend Overridable Sub RenderHorizontalSeriesLegends()
    End Sub

    ''' <summary>
    ''' Renders the Vertically aligned ticker legends
    ''' </summary>
    Friend Overridable Sub RenderVerticalSeriesLegends()
    End Sub

    ''' <summary>
    ''' Draws shaded regions
    ''' </summary>
    Friend Overridable Sub RenderShadedRegions()
    End Sub

    ''' <summary>
    ''' Function which is used to return a demo version of the chart image
    ''' </summary>
    Private Sub ProcessForDEMOVersion(ByRef obChartImg As System.Drawing.Image)
      If (obChartImg Is Nothing) Then
        Throw New ApplicationException(OUT_OF_MEM_ITP_STRING)
      End If

      '''' Apply the post processor
      Dim obPostProcessor As PostProc = New PostProc()
      obPostProcessor.GetDemoImage(obChartImg)
    End Sub

    ''' <summary>
    ''' Function which is used to return a demo version of the graphic version of the chart 
    ''' </summary>
    Private Sub ProcessForDEMOVersion(ByRef g As Graphics)
      If g Is Nothing Then
        Throw New ApplicationException(OUT_OF_MEM_ITP_STRING)
      End If

      '''' Apply the post processor
      Dim obPostProcessor As PostProc = New PostProc()
      obPostProcessor.GetDemoImage(g, Me.ChartDimensions.Width, Me.ChartDimensions.Height)
    End Sub

    ''' <summary>
    ''' Sets the culture used for formatting
    ''' </summary>
    Private Sub SetFormatProvider()
      ' Copies this chart's Culture into g_obCultureInfo at the start of every render, so a
      ' changed Culture takes effect on the next render.
      g_obCultureInfo = m_Culture
    End Sub

    ''' <summary>
    ''' Initializes the diagnostic component 
    ''' </summary>
    Private Sub InitializeDiagnostics()
      ' A listener is created only while logging is on and none is attached yet, so a chart has at
      ' most one listener until Close.
      If ComponentDiagnostics.EnableLoging AndAlso m_obTraceListener Is Nothing Then
        ' In Visual Basic a Nothing string compares equal to String.Empty, so a Nothing LogFolder
        ' also gets this ArgumentException rather than a NullReferenceException.
        If ComponentDiagnostics.LogFolder = String.Empty OrElse ComponentDiagnostics.LogFolder.Length = 0 Then
          Throw New ArgumentException(INVALID_LOGFOLDER_VALUE_STRING, CHART_PROPERTY_LOGFOLDER_STRING)
        Else
          Dim strFolder As String = ComponentDiagnostics.LogFolder
          Dim lastChar As Char = ComponentDiagnostics.LogFolder(ComponentDiagnostics.LogFolder.Length - 1)
          ' A separator is added only when the folder does not already end in a backslash or
          ' slash.
          If Not (lastChar = "\"c OrElse lastChar = "/"c) Then
            strFolder += DIRECTORY_DELIMITER_STRING
          End If
          strFolder += ChartElement.LogFileName
          m_obTraceListener = New PELMEVELTraceListener(strFolder, True, ComponentDiagnostics.UseTimeStamp)
          ' Trace.Listeners is process-wide, so while attached this listener records trace output
          ' from all code in the process, not just this chart.
          Trace.Listeners.Add(m_obTraceListener)
        End If
      End If
    End Sub

    ''' <summary>
    ''' Initializes chart type
    ''' </summary>
    Friend Overridable Sub InitializeChartType()
    End Sub

    ''' <summary>
    ''' Preprocess chart dimensions
    ''' </summary>
    Friend Overridable Sub PreProcessChartDimensions()
    End Sub

    ''' <summary>
    ''' Post process charrt dimensions
    ''' </summary>
    Friend Overridable Sub PostProcessChartDimensions()
    End Sub
    ''' <summary>
    ''' Process value list
    ''' </summary>
    Friend Overridable Sub ProcessValueLists(ByVal catValues As ArrayList, ByVal valueValues As ArrayList, ByVal depthValues As ArrayList)

    End Sub

#End Region
    Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
      ' Only the three legend fonts are released here; Close releases the bitmap, graphics and
      ' trace listener. Once m_bDisposed is set, repeated calls do nothing.
      If Not Me.m_bDisposed Then
        If bDisposing Then
          ' Release all the font variable
          Me.m_LegendFont.Dispose()
          Me.m_IslandLegendFont.Dispose()
          Me.m_TickerDescFont.Dispose()
          Me.m_bDisposed = True
        End If

      End If
    End Sub
#Region "Dispose Interface Implementaion"
    ''' <summary>
    ''' Dispose function.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub

    Public Property Site() As System.ComponentModel.ISite Implements IComponent.Site
      Get
        Return Nothing
      End Get
      Set(ByVal Value As System.ComponentModel.ISite)

      End Set
    End Property

    Public Event Disposed As EventHandler Implements IComponent.Disposed
#End Region


  End Class
End Namespace

' Serves as the base for charts drawn on x and y axes. It turns the chart's data XML into one list
' of points per series, and it keeps chart-wide minimum and maximum values for x, y and depth.
' ProcessChartData gets the XML from ChartDataSource and turns each dataseries element into an
' ArrayList of ChartDataObject in m_obSeriesList. It also fills SeriesLegends and DataLegends and
' folds each series' bounds into the inherited min/max fields. It must run before anything reads
' those fields, because it creates the series list anew. CartesianAxis holds the axis drawing
' settings, owns five fonts that Dispose releases, and its AutoScaleAxis uses NumericAutoScale to
' turn data bounds into axis limits and tick spacing.
#Region " Imports " 

Imports System.Drawing.Drawing2D
Imports System.Xml
Imports System.Collections.Specialized

#End Region

Namespace Reporting.Charts
''' <summary>
''' The AxialChart class acts as the base class for all the charts that have xy axes.
''' Area, Bar, and Line derive from this class.
''' </summary>
Public MustInherit Class AxialChart
    Inherits Chart

    ''' <summary>
    ''' Created once in the constructor and never replaced. The read-only Axis property hands out
    ''' this same instance, so callers configure the axis in place.
    ''' </summary>
    Private m_obAxis As CartesianAxis

    Friend m_fMultiSeriesFactor As Single = 0.75F
    ''' <summary>
    ''' Chart-level flag that defaults to True. It is a separate field from
    ''' CartesianAxis.AxisOriginAtZero, so setting one leaves the other unchanged.
    ''' </summary>
    Private m_bAxisOriginAtZero As Boolean = True
    ''' <summary>
    ''' The chart's own autoscale settings. The axis creates its own ChartAutoScale, and
    ''' AutoScaleAxis reads that one, not this object.
    ''' </summary>
    Friend m_obChartAutoScale As ChartAutoScale
    ''' <summary>
    ''' Created empty in the constructor. Nothing in this class adds labels to it.
    ''' </summary>
    Friend m_ValueAxisTickerLabels As StringCollection

#Region " Constructors "

    ''' <summary>
    ''' The evidence string is passed straight to the base Chart. The grid, axis, autoscale settings
    ''' and label collection are then each built once, so every chart starts with its own default
    ''' objects instead of shared ones.
    ''' </summary>
    Public Sub New(ByVal strEvidence As String)
        MyBase.New(strEvidence)
        ' m_obGrid is declared in the base class. Axial charts put an AxialGrid there in place of
        ' whatever the base would otherwise hold.
        m_obGrid = New AxialGrid
        m_obAxis = New CartesianAxis
        m_obChartAutoScale = New ChartAutoScale
        m_ValueAxisTickerLabels = New StringCollection
    End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Gets autoscaling properties.
    ''' </summary>
    Public ReadOnly Property ChartAutoScale() As ChartAutoScale
        Get
            Return m_obChartAutoScale
        End Get
    End Property

    ''' <summary>
    ''' Gets the xy axis for the graph.
    ''' </summary>
    Public ReadOnly Property Axis() As CartesianAxis
        Get
            ' Returns the live axis object rather than a copy, so property changes made through it
            ' affect how this chart is drawn.
            Return m_obAxis
        End Get
    End Property

#End Region

#Region " Friend Properties "

    ''' <summary>
    ''' Friend access keeps this switch inside the assembly, while the axis exposes its own public
    ''' flag of the same name.
    ''' </summary>
    Friend Property AxisOriginAtZero() As Boolean
        Get
            Return m_bAxisOriginAtZero
        End Get
        Set(ByVal Value As Boolean)
            m_bAxisOriginAtZero = Value
        End Set
    End Property

#End Region

#Region " Methods "

    Friend Overrides Sub CalculateAxisLocation()
    End Sub

    ''' <summary>
    ''' Reads the data XML and builds m_obSeriesList, with one ArrayList of ChartDataObject per
    ''' series that has data. Along the way it records legends, DataPointCount and the chart-wide
    ''' bounds. A missing document and a document with no dataseries elements both throw
    ''' ArgumentException before any series is processed.
    ''' </summary>
    Friend Overrides Sub ProcessChartData()
        Dim elemRoot As XmlElement
        Dim category As String = ""
        Dim strSeriesLegend As String = ""

        ' The data source is asked for a new document on each call, and the result replaces any
        ' graph data held from an earlier run.
        m_obGraphData = ChartDataSource.GenerateXmlData()
        If m_obGraphData Is Nothing Then
            Throw New ArgumentException("Null XML document provided")
        End If

        elemRoot = m_obGraphData.DocumentElement
        ' The "//" prefix matches dataseries elements at any depth under the root. They come back
        ' in document order, and that order sets each series' index.
        m_obDataSeriesNodes = elemRoot.SelectNodes("//dataseries")
        SeriesCount = m_obDataSeriesNodes.Count
        If SeriesCount = 0 Then
            Throw New ArgumentException("There is no data in the xml document.")
        End If
        ' True only for two or more series. A single series leaves it False.
        MultiSeriesData = SeriesCount > 1

        'AxialCharts accept two sets of numbers, one for the xaxis and one for
        'the yaxis.
        '
        'Every series has a legend associated with it. If a legend is 
        'defined for a series, then use that text. Otherwise make a string
        'indicating series index.
        '
        m_obSeriesList = New ArrayList(SeriesCount)

        'Now iterate through each series node and fetch the data present
        For nSeries As Integer = 0 To SeriesCount - 1
            Dim nodeSeries As XmlNode = m_obDataSeriesNodes(nSeries)
            If Not nodeSeries Is Nothing Then
                strSeriesLegend = ""
                Try
                    ' When the element has no legend attribute, Attributes("legend") yields
                    ' Nothing, so reading Value raises. The empty Catch swallows that and leaves
                    ' the legend as the empty string set just above.
                    strSeriesLegend = nodeSeries.Attributes("legend").Value
                Catch
                End Try
                ' Missing and empty legends are handled alike, using a zero-based index. For
                ' example, the third series without a legend is named "Series 2".
                If strSeriesLegend.Length = 0 Then
                    strSeriesLegend = "Series " + nSeries.ToString
                End If
                ' Runs before the empty-series check below, so a series with no data points still
                ' passes its legend text to SeriesLegends.
                AddLegendTextToCollection(strSeriesLegend, Me.SeriesLegends)
                ' The relative path "data" selects only direct child elements of this dataseries
                ' node, not data elements nested deeper.
                Dim nDataElementList As XmlNodeList = nodeSeries.SelectNodes("data")
                If Not nDataElementList Is Nothing Then
                    'Count of data points for single series.
                    'OR 
                    'Count of series for a specific data point.
                    '
                    Dim nCount As Integer = nDataElementList.Count
                    ' Overwritten for every series, so after the loop it holds the data count of
                    ' the last series reached.
                    m_sLegendCount = CType(nCount, Short)
                    ' Keeps the largest count across series. For example, series of 3, 5 and 4
                    ' points leave DataPointCount at 5.
                    DataPointCount = System.Math.Max(nCount, DataPointCount)
                    ' A series with no data elements is skipped entirely and adds no entry to
                    ' m_obSeriesList. From then on, positions in m_obSeriesList no longer match
                    ' positions in m_obDataSeriesNodes.
                    If nCount <= 0 Then
                        GoTo NextIteration
                    End If
                    'Stores the data values
                    'for this series.
                    Dim arrX_ValueList As ArrayList = New ArrayList(nCount)
                    ' The three value lists and the object list grow together, one entry per
                    ' readable point, so index n refers to the same point in all four.
                    Dim arrY_ValueList As ArrayList = New ArrayList(nCount)
                    Dim arrZ_ValueList As ArrayList = New ArrayList(nCount)
                    Dim arrObjList As ArrayList = New ArrayList(nCount)

                    Dim X_min As Single, X_max As Single
                    Dim Y_min As Single, Y_max As Single
                    Dim Z_min As Single, Z_max As Single

                    For nPoint As Integer = 0 To nCount - 1
                        Dim nodeData As XmlNode = nDataElementList(nPoint)
                        If Not nodeData Is Nothing Then
                            Dim cdo As New ChartDataObject
                            ' The category element's text doubles as the X value. If the element
                            ' is absent, the indexer returns Nothing and the
                            ' NullReferenceException ends the whole method, because this line is
                            ' outside any Try. Text that Convert.ToSingle cannot parse in the
                            ' current culture raises FormatException the same way.
                            cdo.X = Convert.ToSingle(nodeData("category").InnerText)
                            cdo.Y = Convert.ToSingle(nodeData("value").InnerText)
                            'Now fetch the respective legend
                            Try
                                ' The legend comes from the category element's attribute. When
                                ' that attribute or the element is missing, the point is named
                                ' "Item" plus its zero-based index, such as "Item 0" for the first
                                ' point.
                                category = nodeData("category").Attributes("legend").Value
                            Catch
                                category = "Item " + nPoint.ToString
                            End Try
                            Try
                                ' Depth is optional. A missing depth element or unparsable text
                                ' gives Z = 0 instead of an error.
                                cdo.Z = Convert.ToSingle(nodeData("depth").InnerText)
                            Catch
                                cdo.Z = 0.0F
                            End Try
                            ' Called once for every point of every series, so DataLegends receives
                            ' input from all series, not just the first.
                            AddLegendTextToCollection(category, Me.DataLegends)

                            'Add the values in array list for sorting
                            arrObjList.Add(cdo)
                            arrX_ValueList.Add(cdo.X)
                            arrY_ValueList.Add(cdo.Y)
                            arrZ_ValueList.Add(cdo.Z)
                        End If
                    Next

                    'Now calculate min max for x, y and z
                    Z_min = 0.0F
                    Y_min = 0.0F
                    X_min = 0.0F
                    Z_max = 0.0F
                    Y_max = 0.0F
                    X_max = 0.0F
                    ' Each list is passed with its own pair of locals, which were reset to zero
                    ' just before. The results are then merged into the chart-wide bounds below.
                    GetMinMax(arrX_ValueList, X_min, X_max)
                    GetMinMax(arrY_ValueList, Y_min, Y_max)
                    GetMinMax(arrZ_ValueList, Z_min, Z_max)
                    'Now populate these values globally
                    m_fMinXDataValue = System.Math.Min(X_min, Me.m_fMinXDataValue)
                    m_fMinYDataValue = System.Math.Min(Y_min, Me.m_fMinYDataValue)
                    m_fMinZDataValue = System.Math.Min(Z_min, Me.m_fMinZDataValue)
                    m_fMaxXDataValue = System.Math.Max(X_max, Me.m_fMaxXDataValue)
                    m_fMaxYDataValue = System.Math.Max(Y_max, Me.m_fMaxYDataValue)
                    m_fMaxZDataValue = System.Math.Max(Z_max, Me.m_fMaxZDataValue)

                    ' Receives this series' three value lists after the chart-wide bounds already
                    ' include the series, and before its point objects are stored.
                    ProcessValueLists(arrX_ValueList, arrY_ValueList, arrZ_ValueList)
                    ' The stored list holds ChartDataObject items in the order the data elements
                    ' appear in the document.
                    m_obSeriesList.Add(arrObjList)
                End If
            End If
' Jump target for skipped series. Reaching it simply moves the loop on to the next series index.
NextIteration:
        Next
    End Sub

    Friend Overrides Sub CalculateMargins()
        If ChartDimensions.AutoCalculateMargins Then
        End If
    End Sub

    Friend Overrides Sub FixQuadrant()
    End Sub

    ''' <summary>
    ''' Overridable formatting hook. The base version returns the text unchanged, and derived charts
    ''' can override it to reformat axis values.
    ''' </summary>
    Protected Overridable Function GetAxisValueString(ByVal strVal As String) As String
        Return strVal
    End Function
#End Region

End Class

''' <summary>
''' Encapsulates attributes of a cartesian coordinate axis.
''' </summary>
Public Class CartesianAxis
    Implements IDisposable

    ''' <summary>
    ''' Guards Dispose so the fonts are released only once.
    ''' </summary>
    Private m_bDisposed As Boolean
#Region " Axis Properties "

    ''' <summary>
    ''' Axis-level flag that defaults to True and is separate from the chart's flag of the same
    ''' name.
    ''' </summary>
    Friend m_bAxisOriginAtZero As Boolean = True
    ''' <summary>
    ''' The settings AutoScaleAxis reads. The instance is created in the constructor and exposed
    ''' through the read-only ChartAutoScale property.
    ''' </summary>
    Friend m_obChartAutoScale As ChartAutoScale

#Region " Axis Label "

    Private m_XAxisLabelDirection As Alignment = Alignment.Horizontal
    Private m_YAxisLabelDirection As Alignment = Alignment.Vertical

    Private m_bDrawXAxisLegends As Boolean = True
    Private m_bDrawYAxisLegends As Boolean = True

    Private m_XAxisLegendColor As Color = Color.Black
    Private m_YAxisLegendColor As Color = Color.Black

    Private m_XAxisLegendFont As Font
    Private m_YAxisLegendFont As Font

    ''' <summary>
    ''' Friend measurement fields that start at zero. Nothing in this class writes them.
    ''' </summary>
    Friend m_fMaxAxisTickerLabelHeight As Single
    Friend m_fMaxAxisTickerLabelWidth As Single

    Friend m_XAxisLabelRectangle As RectangleF
    Friend m_YAxisLabelRectangle As RectangleF

    Friend m_fXAxisLegendHeight As Single = 0
    Friend m_fXAxisLegendWidth As Single = 0

    Friend m_LabelRectangle As RectangleF
    Friend m_LabelLocation As PointF

    ''' <summary>
    ''' Format Traits for the axis Label
    ''' </summary>
    Friend m_obLabel As AxisLabel

    ''' <summary>
    ''' Minimum value for this axis
    ''' </summary>
    Private m_fMinValue As Single = 0.0F

    ''' <summary>
    ''' Maximum value for this axis
    ''' </summary>
    Private m_fMaxValue As Single = 0.0F

#End Region

#Region " Axis and Label "

    ''' <summary>
    ''' Flag denoting if the Axis line has to be drawn
    ''' </summary>
    Private m_bDrawAxis As Boolean = True

    ''' <summary>
    ''' Color of the Axis
    ''' </summary>
    Private m_AxisColor As Color = Color.Black

    ''' <summary>
    ''' Style of the drawing of the Axis
    ''' </summary>
    Private m_AxisLineStyle As DashStyle = DashStyle.Solid

    Private m_bDrawArrowsAtEnds As Boolean = False

    Private m_bDrawLabel As Boolean = True

    ''' <summary>
    ''' Default gap of 2 between the axis and its label, readable and settable through LabelBuffer.
    ''' </summary>
    Private m_fLabelBuffer As Single = 2.0F

#End Region

#Region " Axis Ticker "

    ''' <summary>
    ''' Flag denoting if the tickers have to be drawn
    ''' </summary>
    Private m_bDrawTickers As Boolean = True

    ''' <summary>
    ''' Flag denoting if the Subtickers have to be drawn
    ''' </summary>
    Private m_bDrawSubTickers As Boolean = False

    ''' <summary>
    ''' Flag denoting if the labels have to be drawn
    ''' </summary>
    Private m_bDrawTickerLabels As Boolean

    ''' <summary>
    ''' Spacing between ticks 
    ''' </summary>
    Private m_fTickerSpacing As Single = 1.0F

    ''' <summary>
    ''' Color of the Axis ticker
    ''' </summary>
    Private m_TickerColor As Color = Color.Black

    ''' <summary>
    ''' Color of the Subticker
    ''' </summary>
    Private m_SubtickerColor As Color = Color.Black

    ''' <summary>
    ''' Buffer between the axis and the ticks 
    ''' </summary>
    Private m_fTickerBuffer As Single = 2.0F

    ''' <summary>
    ''' Buffer between the labels and the ticks
    ''' </summary>
    Private m_fTickerLabelBuffer As Single = 2.0F

    ''' <summary>
    ''' Tick Size 
    ''' </summary>
    Private m_fTickerSize As Single = 2.0F

    ''' <summary>
    ''' SubTick Size 
    ''' </summary>
    Private m_fSubtickerSize As Single = 1.0F

#End Region

#Region " Ticker Labels "

    Private m_TickerLabelColor As Color = Color.Black

    ''' <summary>
    ''' Kept apart from m_TickerFont, so ticker labels and tickers can use different fonts. Both
    ''' start as 10-pixel regular Arial.
    ''' </summary>
    Private m_TickerLabelFont As Font

    Private m_TickerFont As Font

#End Region

#End Region

#Region " Constructors "
    ''' <summary>
    ''' Friend access means only code in this assembly can create an axis. Outside callers reach one
    ''' through AxialChart.Axis.
    ''' </summary>
    Friend Sub New()
        MyBase.New()
        ' The five Arial fonts made here are owned by the axis and released in Dispose.
        m_TickerFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
        m_AxisColor = Color.Black

        m_obLabel = New AxisLabel
        m_obLabel.Color = Color.Black
        ' This bold 12-pixel font belongs to the label object. Dispose still releases it through
        ' m_obLabel.Font.
        m_obLabel.Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
        m_YAxisLegendFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
        m_XAxisLegendFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
        m_TickerLabelFont = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
        m_XAxisLabelRectangle = New RectangleF
        m_YAxisLabelRectangle = New RectangleF
        m_LabelRectangle = New RectangleF
        m_LabelLocation = New PointF
        ' A separate ChartAutoScale with default settings, independent of the one the chart
        ' creates.
        m_obChartAutoScale = New ChartAutoScale
    End Sub
#End Region

#Region " Public Properties "

    Public ReadOnly Property ChartAutoScale() As ChartAutoScale
        Get
            Return m_obChartAutoScale
        End Get
    End Property

    Public Property AxisOriginAtZero() As Boolean
        Get
            Return m_bAxisOriginAtZero
        End Get
        Set(ByVal Value As Boolean)
            m_bAxisOriginAtZero = Value
        End Set
    End Property

    Public Property DrawAxis() As Boolean
        Get
            Return m_bDrawAxis
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawAxis = Value
        End Set
    End Property

    Public Property DrawArrowsAtEnds() As Boolean
        Get
            Return m_bDrawArrowsAtEnds
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawArrowsAtEnds = Value
        End Set
    End Property

    ''' <summary>
    ''' InnerProperty makes ASP.NET persist the label as a nested element.
    ''' DesignerSerializationVisibility.Content makes designers serialize the label's own properties
    ''' instead of replacing the object.
    ''' </summary>
    <System.Web.UI.PersistenceModeAttribute(System.Web.UI.PersistenceMode.InnerProperty), _
     System.ComponentModel.NotifyParentProperty(True), _
     System.ComponentModel.Description("Axis label"), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Label() As AxisLabel
        Get
            Return m_obLabel
        End Get
    End Property

    Public Property AxisColor() As Color
        Get
            Return m_AxisColor
        End Get
        Set(ByVal Value As Color)
            m_AxisColor = Value
        End Set
    End Property

    Public Property AxisStyle() As DashStyle
        Get
            Return m_AxisLineStyle
        End Get
        Set(ByVal Value As DashStyle)
            m_AxisLineStyle = Value
        End Set
    End Property

    Public Property DrawLabel() As Boolean
        Get
            Return m_bDrawLabel
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawLabel = Value
        End Set
    End Property

    Public Property XAxisLabelDirection() As Alignment
        Get
            Return m_XAxisLabelDirection
        End Get
        Set(ByVal nVal As Alignment)
            m_XAxisLabelDirection = nVal
        End Set
    End Property

    Public Property YAxisLabelDirection() As Alignment
        Get
            Return m_YAxisLabelDirection
        End Get
        Set(ByVal nVal As Alignment)
            m_YAxisLabelDirection = nVal
        End Set
    End Property

    Public Property LabelBuffer() As Single
        Get
            Return m_fLabelBuffer
        End Get
        Set(ByVal dVal As Single)
            m_fLabelBuffer = dVal
        End Set
    End Property

    Public Property DrawXAxisLegends() As Boolean
        Get
            Return m_bDrawXAxisLegends
        End Get
        Set(ByVal nVal As Boolean)
            m_bDrawXAxisLegends = nVal
        End Set
    End Property

    Public Property DrawYAxisLegends() As Boolean
        Get
            Return m_bDrawYAxisLegends
        End Get
        Set(ByVal nVal As Boolean)
            m_bDrawYAxisLegends = nVal
        End Set
    End Property

    Public Property XAxisLegendColor() As Color
        Get
            Return m_XAxisLegendColor
        End Get
        Set(ByVal nVal As Color)
            m_XAxisLegendColor = nVal
        End Set
    End Property

    Public Property YAxisLegendColor() As Color
        Get
            Return m_YAxisLegendColor
        End Get
        Set(ByVal nVal As Color)
            m_YAxisLegendColor = nVal
        End Set
    End Property

    Public Property XAxisLegendFont() As Font
        Get
            Return m_XAxisLegendFont
        End Get
        Set(ByVal Value As Font)
            ' Dispose releases whatever font this field holds at that time. A font assigned here
            ' is therefore disposed with the axis, while the font it replaces is not released by
            ' this class. The same holds for the other font setters.
            m_XAxisLegendFont = Value
        End Set
    End Property

    Public Property YAxisLegendFont() As Font
        Get
            Return m_YAxisLegendFont
        End Get
        Set(ByVal Value As Font)
            m_YAxisLegendFont = value
        End Set
    End Property

    Public Property TickerLabelColor() As Color
        Get
            Return m_TickerLabelColor
        End Get
        Set(ByVal Value As Color)
            m_TickerLabelColor = Value
        End Set
    End Property

    Public Property TickerLabelFont() As Font
        Get
            Return m_TickerLabelFont
        End Get
        Set(ByVal Value As Font)
            m_TickerLabelFont = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0. AutoScaleAxis overwrites it only when autoscaling is on and the low-value
    ''' scaling bit is set.
    ''' </summary>
    Public Property MinValue() As Single
        Get
            Return m_fMinValue
        End Get
        Set(ByVal Value As Single)
            m_fMinValue = Value
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return m_fMaxValue
        End Get
        Set(ByVal Value As Single)
            m_fMaxValue = Value
        End Set
    End Property

    Public Property DrawTickers() As Boolean
        Get
            Return m_bDrawTickers
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawTickers = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False because its field has no initializer, unlike DrawTickers and
    ''' DrawSubtickers.
    ''' </summary>
    Public Property DrawTickerLabels() As Boolean
        Get
            Return m_bDrawTickerLabels
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawTickerLabels = Value
        End Set
    End Property

    Public Property TickerColor() As Color
        Get
            Return m_TickerColor
        End Get
        Set(ByVal Value As Color)
            m_TickerColor = Value
        End Set
    End Property

    Public Property TickerSize() As Single
        Get
            Return m_fTickerSize
        End Get
        Set(ByVal Value As Single)
            m_fTickerSize = Value
        End Set
    End Property

    Public Property DrawSubtickers() As Boolean
        Get
            Return m_bDrawSubTickers
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawSubTickers = Value
        End Set
    End Property

    Public Property SubtickerSize() As Single
        Get
            Return m_fSubtickerSize
        End Get
        Set(ByVal Value As Single)
            m_fSubtickerSize = Value
        End Set
    End Property

    Public Property TickerBuffer() As Single
        Get
            Return m_fTickerBuffer
        End Get
        Set(ByVal Value As Single)
            m_fTickerBuffer = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 1. Whenever autoscaling is on, AutoScaleAxis replaces it regardless of the scaling
    ''' bits.
    ''' </summary>
    Public Property TickSpacing() As Single
        Get
            Return m_fTickerSpacing
        End Get
        Set(ByVal Value As Single)
            m_fTickerSpacing = Value
        End Set
    End Property

    Public Property TickerFont() As Font
        Get
            Return m_TickerFont
        End Get
        Set(ByVal Value As Font)
            m_TickerFont = Value
        End Set
    End Property

    Public Property TickerLabelBuffer() As Single
        Get
            Return m_fTickerLabelBuffer
        End Get
        Set(ByVal Value As Single)
            m_fTickerLabelBuffer = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Copies the axis's autoscale settings and the given data bounds into a NumericAutoScale and
    ''' runs it. It then writes back only the limits that the scaling bits allow, plus the tick
    ''' spacing.
    ''' </summary>
    Friend Sub AutoScaleAxis(ByVal fMinDataValue As Single, ByVal fMaxDataValue As Single)
        ' With autoscaling off, MinValue, MaxValue and TickSpacing keep whatever values were set
        ' before.
        If ChartAutoScale.UseAutoScaling = False Then Exit Sub

        Dim nas As New NumericAutoScale
        nas.AllowNegativeValue = ChartAutoScale.AllowNegativeValue
        nas.BaseValue = ChartAutoScale.BaseValue
        nas.MinMargin = ChartAutoScale.MinMargin
        nas.MaxMargin = ChartAutoScale.MaxMargin
        nas.MinValue = fMinDataValue
        nas.MaxValue = fMaxDataValue
        ' Must run after every input above is assigned, because its scaled outputs are read right
        ' after it returns.
        nas.ProcessData()

        ' Each bit is tested with And. For example, if ScalingAttributes holds only
        ' ScaleHighValue, MinValue keeps its earlier value while MaxValue and TickSpacing are
        ' replaced.
        If (ChartAutoScale.ScalingAttributes() And ScalingAttributes.ScaleLowValue) = ScalingAttributes.ScaleLowValue Then
            MinValue = CType(nas.ScaledMinValue, Single)
        End If
        If (ChartAutoScale.ScalingAttributes() And ScalingAttributes.ScaleHighValue) = ScalingAttributes.ScaleHighValue Then
            MaxValue = CType(nas.ScaledMaxValue, Single)
        End If
        ' Applied unconditionally once autoscaling is on, even when neither limit was rescaled.
        TickSpacing = CType(nas.TickSpacing1, Single)
    End Sub

#End Region

#Region " IDisposable Interface "

    ''' <summary>
    ''' Releases the owned fonts. SuppressFinalize then tells the runtime that no finalization is
    ''' needed for this object.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub Dispose(ByVal bDisposing As Boolean)
        ' A second call finds the flag set and does nothing.
        If m_bDisposed = False Then
            If bDisposing = True Then
                m_XAxisLegendFont.Dispose()
                m_YAxisLegendFont.Dispose()
                m_TickerLabelFont.Dispose()
                m_TickerFont.Dispose()
                m_obLabel.Font.Dispose()
                ' Set only after all five fonts are disposed, and only on the bDisposing path.
                m_bDisposed = True
            End If
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Encapsulates chart autoscaling properties.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter)), _
 System.Serializable()> _
Public Class ChartAutoScale

    ''' <summary>
    ''' Flag denoting if the Axis has to be auto scaled
    ''' </summary>
    Private m_bUseAutoScaling As Boolean = True

    ''' <summary>
    ''' Allow the auto scaled values to be negative ?
    ''' </summary>
    Private m_bAllowNegative As Boolean = False

    ''' <summary>
    ''' Allow the value zero during auto scaling ?
    ''' </summary>
    Private m_bIncludeZero As Boolean = False

    ''' <summary>
    ''' Number base of the auto scaled values
    ''' </summary>
    Private m_fBase As Single = 10

    ''' <summary>
    ''' Lower margin that the Axis has to be autoscaled with repect to the data values
    ''' </summary>
    Private m_dMinMargin As Double = 10.0

    ''' <summary>
    ''' Upper margin that the Axis has to be autoscaled with repect to the data values
    ''' </summary>
    Private m_dMaxMargin As Double = 10.0

    ''' <summary>
    ''' Scaling attributes that determine how the 
    ''' chart axes and others have to be auto scaled
    ''' </summary>
    Private m_Attrib As ScalingAttributes = ScalingAttributes.ScaleAll

#Region " Axis Autoscaling Attributes "

    Private m_fMinValue As Single = 0.0F
    Private m_fMaxValue As Single = 0.0F

    ''' <summary>
    ''' Starts as Nothing until DataValueQualifier is assigned.
    ''' </summary>
    Private m_strDataValueQualifier As String
    Private m_bDrawDataValueQualifier As Boolean = False
    Private m_DataValueQualifierPosition As StringAlignment = StringAlignment.Far
    Private m_fExponent As Single = 0.0F

#End Region

    Public Sub New()
    End Sub

#Region " Public Properties "

    ''' <summary>
    ''' When False, AutoScaleAxis returns immediately and leaves the axis limits as set.
    ''' </summary>
    Public Property UseAutoScaling() As Boolean
        Get
            Return m_bUseAutoScaling
        End Get
        Set(ByVal Value As Boolean)
            m_bUseAutoScaling = Value
        End Set
    End Property

    ''' <summary>
    ''' Treated as bit flags. AutoScaleAxis checks ScaleLowValue and ScaleHighValue separately, and
    ''' the default is ScaleAll.
    ''' </summary>
    Public Property ScalingAttributes() As ScalingAttributes
        Get
            Return m_Attrib
        End Get
        Set(ByVal Value As ScalingAttributes)
            m_Attrib = Value
        End Set
    End Property

    Public Property MinValue() As Single
        Get
            Return m_fMinValue
        End Get
        Set(ByVal Value As Single)
            m_fMinValue = Value
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return m_fMaxValue
        End Get
        Set(ByVal Value As Single)
            m_fMaxValue = Value
        End Set
    End Property

    Public Property AllowNegativeValue() As Boolean
        Get
            Return m_bAllowNegative
        End Get
        Set(ByVal Value As Boolean)
            m_bAllowNegative = Value
        End Set
    End Property

    Public Property IncludesZero() As Boolean
        Get
            Return m_bIncludeZero
        End Get
        Set(ByVal Value As Boolean)
            m_bIncludeZero = Value
        End Set
    End Property

    Public Property MinMargin() As Double
        Get
            Return m_dMinMargin
        End Get
        Set(ByVal Value As Double)
            ' The range 0 to 100 is inclusive. For example, 100 is accepted, while 100.5 or -1
            ' throws ArgumentException and leaves the stored margin unchanged.
            If Value < 0.0 OrElse Value > 100.0 Then
                Throw New ArgumentException("Min margin value should be between 0 and 100", "MinMargin")
            End If
            m_dMinMargin = Value
        End Set
    End Property

    Public Property MaxMargin() As Double
        Get
            Return m_DMaxMargin
        End Get
        Set(ByVal Value As Double)
            ' Same inclusive 0 to 100 rule as MinMargin. A rejected value leaves the current
            ' margin in place.
            If Value < 0.0 OrElse Value > 100.0 Then
                Throw New ArgumentException("Max margin value should be between 0 and 100", "MaxMargin")
            End If
            m_dMaxMargin = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed unchanged to NumericAutoScale.BaseValue by AutoScaleAxis. The default is 10.
    ''' </summary>
    Public Property BaseValue() As Single
        Get
            Return m_fBase
        End Get
        Set(ByVal Value As Single)
            m_fBase = Value
        End Set
    End Property

#End Region

    Friend Property DataValueQualifier() As String
        Get
            Return m_strDataValueQualifier
        End Get
        Set(ByVal strValue As String)
            m_strDataValueQualifier = strValue
        End Set
    End Property

    Friend Property DrawDataValueQualifier() As Boolean
        Get
            Return m_bDrawDataValueQualifier
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawDataValueQualifier = Value
        End Set
    End Property

    Friend Property DataValueQualifierPosition() As StringAlignment
        Get
            Return m_DataValueQualifierPosition
        End Get
        Set(ByVal Value As StringAlignment)
            m_DataValueQualifierPosition = Value
        End Set
    End Property

    Friend Property Exponent() As Single
        Get
            Return m_fExponent
        End Get
        Set(ByVal Value As Single)
            m_fExponent = Value
        End Set
    End Property
End Class

''' <summary>
''' AxialGrid provides all the customizations for the grids that appear in Axial charts.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter)), _
 System.Serializable()> _
Public Class AxialGrid
    Inherits ChartGrid

    ''' <summary>
    ''' Adds nothing to ChartGrid, but gives AxialChart a distinct grid type to put in its grid
    ''' field.
    ''' </summary>
    Public Sub New()
    End Sub
End Class

End Namespace

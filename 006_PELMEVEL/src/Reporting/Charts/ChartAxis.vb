' Holds the drawing settings and value range shared by both axis kinds, plus Friend layout
' rectangles and data bounds that other types in the assembly read and write directly. The
' constructor builds the label and ticker once, and both are exposed read-only, so callers change
' them in place rather than replacing them; the designer attributes persist them as nested
' content. ValueAxis reads MinValue and MaxValue to size its ticks and may raise MaxValue while
' doing so. One ownership flag, consulted by both the SeriesLegendFont setter and Dispose, decides
' whether the current legend font gets disposed.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Web.UI
Namespace Reporting.Charts
''' <summary>
''' Shared base of the category and value axes. Each axis owns its label, ticker and the series legend
''' font it creates, and Dispose releases only that font.
''' </summary>
Public MustInherit Class ChartAxis
    Implements IDisposable

    ''' <summary>
    ''' Set only by Dispose(True); once it is set, further Dispose calls do nothing.
    ''' </summary>
    Private m_bDisposed As Boolean

    Dim m_bDraw As Boolean = True
    Dim m_Color As Color = Color.Black
    Dim m_sThickness As Short = 1
    Dim m_LineType As DashStyle = DashStyle.Solid

    Friend m_bAxisLabelVertical As Boolean

    ' /// <summary>
    ' /// Determines if series legend should fit vertical.
    ' /// </summary>
    Friend m_bSeriesLegendVertical As Boolean

    Dim m_bDrawLabel As Boolean = True

    Dim m_obLabel As AxisLabel

    Dim m_obAxisTicker As ChartAxisTicker

    Dim m_bDrawSeriesLegend As Boolean = False
    Dim m_SeriesLegendColor As Color = Color.Black
    ''' <summary>
    ''' Each axis builds its own font here and owns it until SeriesLegendFont is given a different
    ''' font, at which point this one is disposed.
    ''' </summary>
    Dim m_SeriesLegendFont As New Font("Vardana", 12, GraphicsUnit.Pixel)
    ''' <summary>
    ''' True only while m_SeriesLegendFont is the font built above; once any other font is assigned
    ''' it stays False, so the axis never disposes a caller-supplied font.
    ''' </summary>
    Dim m_bOwnsSeriesLegendFont As Boolean = True
    Dim m_sSeriesLegendBuffer As Short = 2
    Dim m_fLabelBuffer As Single = 2

    ''' <summary>
    ''' ValueAxis computes its tick spacing from MaxValue minus MinValue and can raise MaxValue to
    ''' fit a rounder spacing.
    ''' </summary>
    Dim m_fMinValue As Single
    Dim m_fMaxValue As Single

    Dim m_bIsPrimary As Boolean = True

    Dim m_bDraw2D As Boolean

    Friend m_TickerLabelRectangle As RectangleF = New RectangleF
    Friend m_AxisLabelRectangle As RectangleF
    Friend m_SeriesLegendRectangle As RectangleF

    ''' <summary>
    ''' These are kept apart from MinValue/MaxValue, so the data bounds and the displayed range can
    ''' differ.
    ''' </summary>
    Friend m_fMinDataValue As Single
    Friend m_fMaxDataValue As Single
    Friend m_DataLegendRectangle As New RectangleF


    Public Sub New()
        MyBase.New()

        Me.m_obLabel = New AxisLabel
        ' The label starts empty; CategoryAxis and ValueAxis set their own default text after this
        ' constructor runs.
        Me.m_obLabel.Text = ""
        Me.m_obAxisTicker = New ChartAxisTicker

        ' Label background drawing starts switched off; callers turn it on through
        ' Label.BackgroundAttributes.
        Me.Label.BackgroundAttributes.Draw = False

    End Sub

    ''' <summary>
    ''' Only code in this assembly can mark an axis as secondary; new axes start as primary.
    ''' </summary>
    Friend Property IsPrimary() As Boolean
        Get
            IsPrimary = Me.m_bIsPrimary
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bIsPrimary = Value
        End Set
    End Property

    Public Property Draw() As Boolean
        Get
            Return Me.m_bDraw
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bDraw = Value
        End Set
    End Property

    Public Property DrawLabel() As Boolean
        Get
            Return Me.m_bDrawLabel
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bDrawLabel = Value
        End Set
    End Property


    Public Property Color() As Color
        Get
            Return Me.m_Color
        End Get
        Set(ByVal Value As Color)
            Me.m_Color = Value
        End Set
    End Property

    Public Property Thickness() As Short
        Get
            Return Me.m_sThickness
        End Get
        Set(ByVal Value As Short)
            Me.m_sThickness = Value
        End Set
    End Property

    Public Property LineType() As DashStyle
        Get
            Return Me.m_LineType
        End Get
        Set(ByVal Value As DashStyle)
            Me.m_LineType = Value
        End Set
    End Property


    <System.ComponentModel.Browsable(True), NotifyParentProperty(True), _
    PersistenceMode(PersistenceMode.InnerProperty), Description("Axis label"), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Label() As AxisLabel
        Get
            Return Me.m_obLabel
        End Get
    End Property

    <System.ComponentModel.Browsable(True), NotifyParentProperty(True), _
    PersistenceMode(PersistenceMode.InnerProperty), Description("Axis Ticker"), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property AxisTicker() As ChartAxisTicker
        Get
            Return Me.m_obAxisTicker
        End Get
    End Property

    Public Property LabelBuffer() As Single
        Get
            Return Me.m_fLabelBuffer
        End Get
        Set(ByVal Value As Single)
            Me.m_fLabelBuffer = Value
        End Set
    End Property

    Public Property DrawSeriesLegend() As Boolean
        Get
            Return Me.m_bDrawSeriesLegend
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bDrawSeriesLegend = Value
        End Set
    End Property

    ' /// <summary>
    ' /// Property: LegendColor.
    ' /// </summary>
    Public Property SeriesLegendColor() As Color
        Get
            Return Me.m_SeriesLegendColor
        End Get
        Set(ByVal Value As Color)
            Me.m_SeriesLegendColor = Value
        End Set
    End Property

    ' /// <summary>
    ' /// Property: LegendFont.
    ' /// </summary>
    Public Property SeriesLegendFont() As Font
        Get
            Return Me.m_SeriesLegendFont
        End Get
        Set(ByVal Value As Font)
            ' Reassigning the current font leaves ownership unchanged; otherwise an owned old font
            ' is disposed before being dropped. Assigning Nothing also disposes an owned font and
            ' leaves ownership False, so Dispose later skips it.
            If Not Value Is Me.m_SeriesLegendFont Then
                If Me.m_bOwnsSeriesLegendFont Then Me.m_SeriesLegendFont.Dispose()
                Me.m_bOwnsSeriesLegendFont = False
            End If
            Me.m_SeriesLegendFont = Value
        End Set
    End Property


    ' /// <summary>
    ' /// Property: LegendDistance.
    ' /// </summary>
    Public Property SeriesLegendBuffer() As Short
        Get
            Return Me.m_sSeriesLegendBuffer
        End Get
        Set(ByVal Value As Short)
            Me.m_sSeriesLegendBuffer = Value
        End Set
    End Property

    Public Property MinValue() As Single
        Get
            Return Me.m_fMinValue
        End Get
        Set(ByVal Value As Single)
            Me.m_fMinValue = Value
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return Me.m_fMaxValue
        End Get
        Set(ByVal Value As Single)
            Me.m_fMaxValue = Value
        End Set
    End Property

    Public Property Draw2D() As Boolean
        Get
            Return Me.m_bDraw2D
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bDraw2D = Value
        End Set
    End Property

    Friend Property MinDataValue() As Single
        Get
            Return Me.m_fMinDataValue
        End Get
        Set(ByVal Value As Single)
            Me.m_fMinDataValue = Value
        End Set
    End Property

    Friend Property MaxDataValue() As Single
        Get
            Return Me.m_fMaxDataValue
        End Get
        Set(ByVal Value As Single)
            Me.m_fMaxDataValue = Value
        End Set
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        ' Once managed cleanup has run, the runtime is told the object needs no finalization.
        GC.SuppressFinalize(Me)
    End Sub

    Friend Sub Dispose(ByVal bDisposing As Boolean)
        If Not m_bDisposed Then
            ' With bDisposing False nothing is released and the flag stays unset, so a later
            ' Dispose(True) still frees the font.
            If bDisposing Then
                'Get rid of managed resources
                If Me.m_bOwnsSeriesLegendFont Then Me.m_SeriesLegendFont.Dispose()
                m_bDisposed = True
            End If
        End If
    End Sub

End Class
End Namespace

Imports System.Drawing

Namespace Reporting.Charts

#Region " XYPointChart Class "

  ''' <summary>
  ''' Base for point charts. RenderData prepares the scales, the per-series colours and the marker
  ''' types, then hands the drawing to _RenderData, which derived classes override.
  ''' </summary>
  Public MustInherit Class XYPointChart
    Inherits XYChart

#Region " Private members "

    '----------------------------------------------------------
    'Keeps the attributes for the data points for this chart
    '----------------------------------------------------------
    Private m_obPointAttributes As PointAttributes
    '------------------------------------------------------------
    'Stores the type of point for each series collected in 
    'the data series nodes collection. As many different point
    'types as the number of series nodes are initialized in this
    'collection.
    '------------------------------------------------------------
    Private m_obPointTypes As PointTypeCollection = Nothing
    Friend m_bAllPointsSameColor As Boolean
    '------------------------------------------------------------
    'Specifies whether random point types will be used. If random
    'point types are not used then the class has to use different
    'point types for different series.
    '------------------------------------------------------------
    Private m_bUseRandomPointTypes As Boolean = True
    Friend m_bSamePointTypeForSeries As Boolean = False
#End Region


    Public Sub New(ByVal strEvidence As String)
      MyBase.New(strEvidence)
      m_obPointAttributes = New PointAttributes()
    End Sub

    Public ReadOnly Property PointAttributes() As PointAttributes
      Get
        Return Me.m_obPointAttributes
      End Get
    End Property

    Public Property AllPointsSameColor() As Boolean
      Get
        Return Me.m_bAllPointsSameColor
      End Get
      Set(ByVal Value As Boolean)
        Me.m_bAllPointsSameColor = Value
      End Set
    End Property

    Public Property UseSamePointTypeForAllSeries() As Boolean
      Get
        Return m_bSamePointTypeForSeries
      End Get
      Set(ByVal Value As Boolean)
        m_bSamePointTypeForSeries = Value
      End Set
    End Property

    Public Property PointTypes() As PointTypeCollection
      Get
        Return Me.m_obPointTypes
      End Get
      Set(ByVal Value As PointTypeCollection)
        Me.m_obPointTypes = Value
      End Set
    End Property

    Public Property UseRandomPointTypes() As Boolean
      Get
        Return Me.m_bUseRandomPointTypes
      End Get
      Set(ByVal Value As Boolean)
        Me.m_bUseRandomPointTypes = Value
      End Set
    End Property

#Region " Public Methods "

#End Region

#Region " Internal Methods "

    Friend Overrides Sub RenderData()
      'Do any common rendering and then call the derived class implementation

      If Me.m_obDataSeriesNodes Is Nothing OrElse Me.m_obDataSeriesNodes.Count = 0 Then
        ' An empty or missing series list stops rendering here, before any scale, colour or point
        ' type is worked out.
        Throw New Exception("There is no data list present in the array.")
      End If

      Dim nCount As Integer
      nCount = Me.m_obDataSeriesNodes.Count
      'Calculate the scales
      CalculateXScale()
      CalculateYScale()

      'Set the point colors 
      Me.SetPointColors(nCount)
      Me.SetPointTypes(nCount)

      _RenderData()
    End Sub

    ''' <summary>
    ''' Colours go into PointAttributes.m_arrColors, and the legend reads them by series index.
    ''' SingleColor adds one entry per series.
    ''' </summary>
    Friend Sub SetPointColors(ByVal nCount As Integer)
      Dim nIndex As Integer
      Select Case Me.PointAttributes.ColorType
        Case ColorType.RandomColors
          ColorUtil.GenerateRandomColors(nCount, Me.PointAttributes.m_arrColors)
        Case ColorType.DalmerenColors
          Me.PointAttributes.m_arrColors = Me.ChartColors.m_arrPreferredColors
        Case ColorType.CustomColors
          ColorUtil.GenerateColorValues(Me.ChartColors.ColorNames, Me.PointAttributes.m_arrColors)
        Case ColorType.SingleColor
          Me.PointAttributes.m_arrColors = New ColorCollection()
          For nIndex = 0 To nCount - 1
            Me.PointAttributes.m_arrColors.Add(New DalmerenColor(Me.PointAttributes.SingleColor))
          Next
      End Select
    End Sub

    ''' <summary>
    ''' Modes are checked in order: cycled types first, then one type for all series, then the
    ''' caller's PointTypes.
    ''' </summary>
    Friend Sub SetPointTypes(ByVal nCount As Integer)
      'Count the total number of point types
      Dim i, nTotal, nIndex, nIndexPoint As Integer
      Dim arrstrPointTypes As Array
      arrstrPointTypes = System.Enum.GetNames(GetType(PointType))
      ' Values, not names, are needed because each entry is cast to PointType.
      arrstrPointTypes = System.Enum.GetValues(GetType(PointType))

      nTotal = arrstrPointTypes.Length
      nIndex = 0

      ' Despite the name, nothing is random. Enum values are taken in ascending value order and
      ' wrap around. With 3 types and 5 series the result is types 0, 1, 2, 0, 1. Any collection
      ' set through PointTypes is replaced.
      If Me.m_bUseRandomPointTypes = True Then

        Me.m_obPointTypes = New PointTypeCollection

        For i = 0 To nCount - 1
          'Add a point type to the collection
          Me.m_obPointTypes.Add(CType(arrstrPointTypes.GetValue(nIndex), PointType))
          nIndex += 1
          If nIndex >= nTotal Then nIndex = 0
        Next
      ElseIf UseSamePointTypeForAllSeries Then
        ' Replaces any existing collection with nCount copies of PointAttributes.PointType.
        Me.PointTypes = New PointTypeCollection


        For nIndexPoint = 0 To nCount - 1
          Me.PointTypes.Add(Me.PointAttributes.PointType)
        Next
      Else
        ' The caller's collection is used as given. Its length is not checked here against the
        ' series count.
        If Me.PointTypes Is Nothing Then
          Throw New ApplicationException("No point types have been specified")
        End If

      End If
    End Sub

    ''' <summary>
    ''' Centres the text on ptX and puts it above the marker. With ptY 100, Size 6 and
    ''' TextPadding 2, the bottom is at 92. The Finally block disposes the brush even if measuring or
    ''' drawing throws.
    ''' </summary>
    Protected Sub RenderDataValue(ByVal ptX As Single, ByVal ptY As Single, ByVal strVal As String, ByVal color As Color)
      Dim pt As PointF
      pt = New PointF
      Dim sz As SizeF
      Dim brush As SolidBrush
      brush = New SolidBrush(color)
      Try
        sz = ChartElement.g_obGraphics.MeasureString(strVal, Me.YAxis.TickerFont)

        pt.X = ptX - (sz.Width / 2)
        pt.Y = ptY - Me.PointAttributes.Size - sz.Height
        pt.Y -= Me.DataValueText.TextPadding
        ChartElement.g_obGraphics.DrawString(strVal, Me.YAxis.TickerFont, brush, pt)
      Finally
        If Not brush Is Nothing Then
          brush.Dispose()
        End If
      End Try

    End Sub

    ''' <summary>
    ''' Scales are recalculated here, so the axes can be drawn without RenderData having run first.
    ''' </summary>
    Friend Overrides Sub RenderChartAxis(ByVal bDrawGrid As Boolean)
      CalculateXScale()
      CalculateYScale()
      RenderXAxis(bDrawGrid)
      RenderYAxis(bDrawGrid)
      RenderAxisLabels()
    End Sub

    Protected Overrides Sub CalculateAxisLabelLocations()
      Dim sizeXAxis, sizeYAxis As System.Drawing.SizeF
      Dim x, y As Single

      If Me.XAxis.DrawLabel Then
        sizeXAxis = ChartElement.g_obGraphics.MeasureString(Me.XAxis.Label.Text, Me.XAxis.Label.Font)

        x = (Me.ChartDimensions.m_ChartRectangle.Width / 2) - (sizeXAxis.Width / 2) + Me.ChartDimensions.LeftMargin

        Me.XAxis.m_LabelLocation.X = x
        Me.XAxis.m_LabelLocation.Y = Me.ChartDimensions.Height - (Me.XAxis.LabelBuffer + sizeXAxis.Height)
      End If

      If Me.YAxis.DrawLabel Then
        sizeYAxis = ChartElement.g_obGraphics.MeasureString(Me.YAxis.Label.Text, Me.YAxis.Label.Font)

        ' The label width is used for the vertical position. With rectangle Y 20, height 200 and
        ' label width 60, y = 20 + 130 = 150.
        y = Me.ChartDimensions.m_ChartRectangle.Y + ((Me.ChartDimensions.m_ChartRectangle.Height + sizeYAxis.Width) / 2)

        Me.YAxis.m_LabelLocation.X = sizeYAxis.Height + Me.YAxis.LabelBuffer
        Me.YAxis.m_LabelLocation.Y = y
      End If
    End Sub

    Protected Overrides Sub CalculateSeriesLegendsRectangleV()
      '------------------------------------------------
      'First calculate kind of a bounding rectangle
      '------------------------------------------------
      If Me.SeriesLegends.m_fMaxLegendTextHeight > Me.SeriesLegends.MarkerSize Then
        ' The marker grows to at least the tallest legend text, with the fraction dropped. With a
        ' text height of 13.7 and a marker of 10, the marker becomes 13.
        Me.SeriesLegends.MarkerSize = CShort(Fix(Me.SeriesLegends.m_fMaxLegendTextHeight))
      End If

      '-----------------------------------------------------------
      'First the height ---
      'The legends rectangle height is computed as follows:
      'Total marker height + 
      '        total label padding +
      '        series node count * legend padding +
      '        2 * peripheral padding(top and bottom)
      '
      'Where total marker height is the total number of markers
      'times the marker size, likewise label height is the total
      'number of labels times the font size
      '-----------------------------------------------------------
      Me.SeriesLegends.m_fLegendRectHeight += Me.SeriesCount * Me.SeriesLegends.MarkerSize
      ' With 3 series, marker 12, legend padding 4 and peripheral padding 5, this adds 36 + 12 +
      ' 10 = 58.
      Me.SeriesLegends.m_fLegendRectHeight += Me.SeriesCount * Me.SeriesLegends.LegendPadding
      'Add peripheral padding
      Me.SeriesLegends.m_fLegendRectHeight += 2 * Me.SeriesLegends.PeripheralPadding

      '--------------------------------------------
      'Now the width
      '--------------------------------------------
      'The width of the legends rectangle is computed as:
      'marker size + text padding + max legend text width +
      '   2 * peripheral padding(left and right)
      '---------------------------------------------------
      'First marker size (height )
      Me.SeriesLegends.m_fLegendRectWidth = Me.SeriesLegends.MarkerSize

      'Text padding
      Me.SeriesLegends.m_fLegendRectWidth += Me.SeriesLegends.TextPadding
      ' With marker 12, text padding 3, widest text 80 and peripheral padding 5, the width is 12 +
      ' 3 + 80 + 10 = 105.
      Me.SeriesLegends.m_fLegendRectWidth += Me.SeriesLegends.m_fMaxLegendTextWidth
      'Add peripheral padding
      Me.SeriesLegends.m_fLegendRectWidth += 2 * Me.SeriesLegends.PeripheralPadding
    End Sub

    Friend Overrides Sub RenderVerticalSeriesLegends()
      Dim seriesLegendsRectangle As RectangleF
      Dim fX, fXText As Single
      Dim fY, fYText As Single
      Dim fPrevSize As Single

      Dim fPrevHeight As Single
      Dim nLegendIndex As Int16
      Dim strLegendText As String
      Dim textBrush As SolidBrush = Nothing
      Dim clrLegend As Color
      Dim brush As SolidBrush
      Dim ptStart, ptText As New PointF
      Dim rectMarker As New RectangleF
      Dim marker As ChartMarker2D
      Dim bounds As System.Drawing.RectangleF
      ' With no colours the legend is skipped with a trace message rather than an exception.
      If Me.PointAttributes.m_arrColors Is Nothing OrElse Me.PointAttributes.m_arrColors.Count = 0 Then
        System.Diagnostics.Trace.WriteLine("Can't draw the data legends because there are no marker colors")
        Exit Sub
      End If

      Try
        textBrush = New SolidBrush(SeriesLegends.TextColor)

        RenderBackground(SeriesLegends)

        rectMarker.Width = Me.SeriesLegends.MarkerSize
        rectMarker.Height = Me.SeriesLegends.MarkerSize

        seriesLegendsRectangle = SeriesLegends.LegendRectangle

        '---------------------------------------------------------------
        'Initialize to the top left of the chart rectangle + padding
        '---------------------------------------------------------------
        fX = seriesLegendsRectangle.X + Me.SeriesLegends.LegendPadding
        ' fY holds the marker size, so the text starts one marker width plus padding right of the
        ' marker.
        fY = Me.SeriesLegends.MarkerSize

        ptStart.X = fX
        ptText.X = fX + fY + Me.SeriesLegends.LegendPadding
        fYText = seriesLegendsRectangle.Y + Me.SeriesLegends.LegendPadding

        fPrevSize = 0

        Dim clrDalmeren As Color
        rectMarker.X = fX
        ' Colours, PointTypes and m_collLegends are all read by series index, so each must hold an
        ' entry for every series.
        For nLegendIndex = 0 To m_obDataSeriesNodes.Count - 1

          clrDalmeren = Me.PointAttributes.m_arrColors.Item(nLegendIndex).Color
          brush = New SolidBrush(clrDalmeren)

          ' Row n starts at fYText + n * (MarkerSize + LegendPadding). With legend Y 50, padding 4
          ' and marker 12, the rows start at 54, 70 and 86.
          fPrevSize = fYText + nLegendIndex * (Me.SeriesLegends.MarkerSize + Me.SeriesLegends.LegendPadding)
          ptStart.Y = fPrevSize + ((Me.SeriesLegends.MarkerSize) / 2)
          rectMarker.Y = fPrevSize
          rectMarker.X = fX
          marker = New ChartMarker2D()
          marker.MarkerType = Me.PointTypes.Item(nLegendIndex)
          marker.Color = clrDalmeren
          marker.m_PointAttributes.Size = rectMarker.Width
          ' Centres the marker in its square cell, so Width serves for both offsets.
          marker.m_Point = New PointF(rectMarker.X + (rectMarker.Width / 2), rectMarker.Y + (rectMarker.Width / 2))
          marker.Render()

          ptText.Y = fYText + (nLegendIndex * (Me.SeriesLegends.MarkerSize + Me.SeriesLegends.LegendPadding))
          ' A positive MaxRectangleWidth clips the text to a box one marker high that ends at the
          ' legend's right edge, trimmed with an ellipsis. Otherwise the text is drawn unbounded
          ' from ptText.
          If Me.SeriesLegends.MaxRectangleWidth > 0 Then
            bounds = New System.Drawing.RectangleF()
            bounds.X = ptText.X
            bounds.Y = ptText.Y
            'The height of the text rectangle
            bounds.Height = Me.SeriesLegends.MarkerSize
            'The calculated width of the text rectangle
            bounds.Width = Me.SeriesLegends.LegendRectangle.Right - bounds.X - fPrevHeight
            Dim fmt As New System.Drawing.StringFormat()
            fmt.Trimming = System.Drawing.StringTrimming.EllipsisCharacter
            g_obGraphics.DrawString(Me.SeriesLegends.m_collLegends.Item(CType(nLegendIndex, Integer)), Me.SeriesLegends.Font, textBrush, bounds, fmt)
          Else
            g_obGraphics.DrawString(Me.SeriesLegends.m_collLegends.Item(CType(nLegendIndex, Integer)), Me.SeriesLegends.Font, textBrush, ptText)
          End If
          brush.Dispose()
        Next
      Finally
        If Not textBrush Is Nothing Then textBrush.Dispose()
      End Try
    End Sub

    Friend Overrides Sub RenderSeriesLegends()
      ' Without Draw no legend rectangle was laid out, so there is nothing to draw into.
      If Not SeriesLegends.Draw Then
        Trace.Write("SeriesLegend Draw Options not set.")
        Exit Sub
      End If
      'Call the corresponding base class method depending upon the orientation 
      'of the legends
      Select Case Me.SeriesLegends.LegendAlignment
        ' Any other alignment value draws no legend.
        Case LegendAlignmentType.Horizontal
          RenderHorizontalSeriesLegends()
        Case LegendAlignmentType.Vertical
          RenderVerticalSeriesLegends()
      End Select
    End Sub

    ''' <summary>
    ''' Empty here, so a subclass that does not override it draws no data, even though RenderData
    ''' still sets up scales, colours and types.
    ''' </summary>
    Friend Overridable Sub _RenderData()
      'Derived classes must implement this method
    End Sub

    Friend Overridable Sub _RenderPoint(ByVal pt As PointF, ByVal ptType As PointType, ByVal clr As Color)
      'Derived classes must implement this method
    End Sub

    Friend Overrides Sub RenderDataLabel(ByVal Label As String, ByVal pt As System.Drawing.PointF, ByVal clr As System.Drawing.Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As System.Drawing.PointF)
      'Derived class will override this method to implement specific functionality
    End Sub

    Friend Overrides Sub CalculateAxisLabelDimensions()
      'Derived classes will override this method
    End Sub

    Friend Overridable Sub RenderXAxis(ByVal bDrawGrid As Boolean)
      'Derived classes will override this method
    End Sub

    Friend Overridable Sub RenderYAxis(ByVal bDrawGrid As Boolean)
      'Derived classes will override this method
    End Sub

#End Region


  End Class
#End Region ' XYPointChart
End Namespace

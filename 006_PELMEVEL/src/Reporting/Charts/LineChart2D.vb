' Draws a two-dimensional line chart in the first quadrant, with each data series drawn as
' segments between consecutive points. _RenderData maps each ChartDataObject to pixels using the
' axis origin, m_fXScale, m_fYScale and ValueAxis.MinValue. It lets OnPreLineRender adjust each
' segment's pen, then calls RenderDataValue, RenderCategoryAxisTicker and
' RenderCategoryAxisDataLegend at both ends of the segment. RenderValueAxis steps from the value
' at the origin by TickSpacing up to MaxValue, drawing grid and sub-grid lines, tick marks and
' labels, then the axis line. All drawing goes through the shared ChartElement.g_obGraphics, which
' must be set before these methods run.
Option Strict On
Option Explicit On 
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports PELMEVEL.Reporting.Charts.Util
Imports PELMEVEL.Reporting.Charts.Events
Imports PELMEVEL.Reporting.Charts.Collections
Imports PELMEVEL.GraphicsEngine
Imports System.Windows.Forms

Namespace Reporting.Charts
    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid expand this chart's properties in place.
    ''' </summary>
    <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class LineChart2D
        Inherits LineChart

#Region " Declarations "
        ''' <summary>
        ''' Default for LineColor; per-series line colours in _RenderData come from
        ''' LineAttributes.m_arrLineColors.
        ''' </summary>
        Friend m_LineColor As Color = Color.Blue
#End Region

#Region " Constructors "
        Public Sub New(ByVal strEvidence As String)
            MyBase.New(strEvidence)
            ' Fixes the chart type and shows only the first quadrant, where values grow right and
            ' upward from the origin.
            m_GraphType = ChartType.LineChart2D
            m_QuadrantToShow = QuadrantType.Quad1
        End Sub
#End Region

#Region " Public Properties "
        Public Property LineColor() As Color
            Get
                Return Me.m_LineColor
            End Get
            Set(ByVal Value As Color)
                Me.m_LineColor = Value
            End Set
        End Property
#End Region

#Region " Internal Functions "
        Friend Overrides Sub _RenderData()
            Dim PrevXPosition As Single = m_Axis.Origin.Y
            Dim CurrYPosition As Single = m_Axis.Origin.X
            Dim PrevPosition As PointF = New PointF(0, 0)
            Dim CurrPosition As PointF = New PointF(0, 0)
            Dim MarkerRect As RectangleF = New RectangleF
            Dim PointValue As Single
            Dim clr As Color
            Dim clrOrig As Color
            Dim Pen As Pen

            MarkerRect.Height = MyBase.LineAttributes.MarkerAttributes.Size
            MarkerRect.Width = MyBase.LineAttributes.MarkerAttributes.Size

            ' Despite its name, this holds the x pixel where point X = 0 sits: the origin plus a
            ' percentage of the chart width. For example, a width of 400 and a buffer of 5 put it
            ' 20 px right of the origin.
            CurrYPosition = m_Axis.Origin.X + (Me.ChartDimensions.m_ChartRectangle.Width * m_fPointBufferFromAxis / 100)

            ' Series are indexed in parallel across m_obDataSeriesNodes, m_obSeriesList,
            ' m_arrLineColors and MarkerTypes, so the other three need at least as many entries as
            ' there are nodes.
            For idx As Integer = 0 To m_obDataSeriesNodes.Count - 1
                clr = Me.LineAttributes.m_arrLineColors(idx).Color
                ' The series colour is kept apart because the event handler may change the line
                ' colour, while markers still use the original.
                clrOrig = clr
                Pen = New Pen(clr)
                Pen.Width = Me.LineAttributes.Thickness
                Pen.DashStyle = Me.LineAttributes.LineStyle

                Dim dataValues As ArrayList = DirectCast(m_obSeriesList(idx), ArrayList)
                Dim count As Integer = dataValues.Count
                ' Each pass draws the segment from point i to point i+1, so a series with zero or
                ' one point draws nothing.
                For i As Integer = 0 To count - 2
                    Dim pt1 As ChartDataObject = DirectCast(dataValues(i), ChartDataObject)
                    Dim pt2 As ChartDataObject = DirectCast(dataValues(i + 1), ChartDataObject)
                    ' A Nothing point leaves a gap: both segments touching it are skipped.
                    If Not (pt1 Is Nothing) AndAlso Not (pt2 Is Nothing) Then
                        ' Calculate points
                        PrevPosition.X = CurrYPosition + (pt1.X * m_fXScale)
                        ' Screen y grows downward, so the scaled distance above MinValue is
                        ' subtracted from the origin. With origin y 300, MinValue 0, y scale 2 and
                        ' a value of 50, the point lands at y 200.
                        PrevPosition.Y = m_Axis.Origin.Y - ((pt1.Y - Me.ValueAxis.MinValue) * m_fYScale)
                        CurrPosition.X = CurrYPosition + (pt2.X * m_fXScale)
                        CurrPosition.Y = m_Axis.Origin.Y - ((pt2.Y - Me.ValueAxis.MinValue) * m_fYScale)

                        ' Fire PreRenderPoint Event
                        Dim e As PreLineRenderingEventArgs = New PreLineRenderingEventArgs(pt1.Y, pt2.Y, Me.LineAttributes.Thickness, clr, Me.LineAttributes.LineStyle)
                        ' Handlers receive both end values with the default thickness, colour and
                        ' style, and may change them for this segment only, because the pen is
                        ' reloaded from e just below.
                        Me.OnPreLineRender(e)

                        ' Set SmoothingMode
                        ChartElement.g_obGraphics.SmoothingMode = SmoothingMode.AntiAlias

                        ' draw line
                        Pen.Color = e.LineColor
                        Pen.Width = e.Size
                        Pen.DashStyle = e.LineStyle
                        ChartElement.g_obGraphics.DrawLine(Pen, PrevPosition, CurrPosition)

                        ' Reset SmoothingMode
                        Me.SetSmoothingMode(ChartElement.g_obGraphics, Me.Smoothing)

                        ' Draw Both ends if asked
                        If Me.LineAttributes.DrawEndpointMarkers Then
                            ' Interior points get a marker twice, once as the end of one segment
                            ' and again as the start of the next.
                            Dim Marker As ChartMarker2D = New ChartMarker2D()
                            Marker.MarkerType = CType(Me.MarkerTypes(idx), MarkerType)
                            Marker.Color = clrOrig
                            Marker.m_PointAttributes.Size = Me.LineAttributes.MarkerAttributes.Size
                            Marker.m_Point = New PointF(PrevPosition.X, PrevPosition.Y)
                            Marker.Render()
                            Marker.m_Point = New PointF(CurrPosition.X, CurrPosition.Y)
                            Marker.Render()
                        End If

                        'Draw Data values
                        If Me.DataValueText.Draw Then
                            Me.RenderDataValue(PrevPosition.X, PrevPosition.Y, pt1.Y)
                            Me.RenderDataValue(CurrPosition.X, CurrPosition.Y, pt2.Y)
                        End If
                        ' Only y is reset, so tickers and category labels sit on the axis line
                        ' directly below each point's x position.
                        PrevPosition.Y = m_Axis.Origin.Y ' reset
                        CurrPosition.Y = m_Axis.Origin.Y ' reset
                        If CategoryAxis.AxisTicker.Draw Then
                            RenderCategoryAxisTicker(New PointF(PrevPosition.X, PrevPosition.Y))
                            RenderCategoryAxisTicker(New PointF(CurrPosition.X, CurrPosition.Y))
                        End If
                        If CategoryAxis.AxisTicker.DrawTickerLabels Then
                            ' Category labels are indexed by point position, so
                            ' DataLegends.m_collLegends needs an entry for each point index
                            ' reached.
                            RenderCategoryAxisDataLegend(DataLegends.m_collLegends(i), New PointF(PrevPosition.X, PrevPosition.Y), i)
                            RenderCategoryAxisDataLegend(DataLegends.m_collLegends(i + 1), New PointF(CurrPosition.X, CurrPosition.Y), i + 1)
                        End If
                    End If
                Next i
                ' One pen serves the whole series and is disposed once all its segments are drawn.
                Pen.Dispose()
            Next idx
        End Sub

        ''' <summary>
        ''' A primary axis gets a tick running down from the axis by TickerSize. A secondary axis
        ''' moves both ends up by the chart height to the top edge, and its tick runs upward.
        ''' </summary>
        Friend Sub RenderCategoryAxisTicker(ByVal pt As PointF)
            Dim pt1 As PointF = New PointF(pt.X, pt.Y)
            Dim pt2 As PointF = New PointF(pt.X, pt.Y)
            If Me.CategoryAxis.IsPrimary Then
                pt2.Y += Me.CategoryAxis.AxisTicker.TickerSize
            Else
                pt1.Y = pt1.Y - Me.ChartDimensions.m_ChartRectangle.Height
                pt2.Y = pt2.Y - Me.ChartDimensions.m_ChartRectangle.Height
                pt2.Y -= Me.CategoryAxis.AxisTicker.TickerSize
            End If
            Using clrPen As Pen = New Pen(Me.CategoryAxis.AxisTicker.TickerColor)
                ChartElement.g_obGraphics.DrawLine(clrPen, pt1, pt2)
            End Using

        End Sub

        ''' <summary>
        ''' Labels a point with its value, centred horizontally and placed just above it in the
        ''' value axis's ticker label font.
        ''' </summary>
        Friend Sub RenderDataValue(ByVal ptX As Single, ByVal ptY As Single, ByVal fVal As Single)
            Dim ptOrig As PointF = New PointF(0, 0)
            Dim sz As SizeF
            Dim str As String = fVal.ToString

            If Me.ValueAxis.AxisTicker.FormatLabels Then
                ' With FormatLabels set, the culture-aware form replaces the plain ToString text.
                str = FormatUtil.FormatNumber(fVal, Me.Culture)
            End If

            Dim FontBrush As SolidBrush = New SolidBrush(Me.DataValueText.Color)

            Try
                sz = PELMEVEL.Reporting.Charts.ChartElement.g_obGraphics.MeasureString(str, Me.ValueAxis.AxisTicker.TickerLabelFont)
                ptOrig.X = ptX - (sz.Width / 2)
                ptOrig.Y = ptY - sz.Height
                ' When endpoint markers are drawn, the text moves up by the marker size so it
                ' clears the marker.
                If Me.LineAttributes.DrawEndpointMarkers Then
                    ptOrig.Y -= Me.LineAttributes.MarkerAttributes.Size
                End If
                PELMEVEL.Reporting.Charts.ChartElement.g_obGraphics.DrawString(str, Me.ValueAxis.AxisTicker.TickerLabelFont, FontBrush, ptOrig)

            Finally
                If FontBrush IsNot Nothing Then FontBrush.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Draws one category label under the point's x position. The label's top edge comes from
        ''' CategoryAxis.m_TickerLabelRectangle.Y, not from the point.
        ''' </summary>
        Friend Sub RenderCategoryAxisDataLegend(ByVal strText As String, ByVal pt As PointF, ByVal idx As Integer)
            ' Empty text returns before any measuring or drawing.
            If strText.Length = 0 Then Exit Sub ' BugBug:11-22-02 Exit Early
            Dim sz As SizeF = PELMEVEL.Reporting.Charts.ChartElement.g_obGraphics.MeasureString(strText, Me.CategoryAxis.AxisTicker.TickerLabelFont)
            Dim rectLabel As RectangleF = New RectangleF()
            rectLabel.X = pt.X - (sz.Width / 2)
            rectLabel.Height = sz.Height
            rectLabel.Width = sz.Width
            rectLabel.Y = Me.CategoryAxis.m_TickerLabelRectangle.Y
            ' Diagonal labels are drawn from the point, nudged 3 px down, and do not use the
            ' rectangle built above.
            If Me.CategoryAxis.AxisTicker._TickerTextDirection = TextDirectionType.Diagonal Then
                pt.Y += 3
                DrawingUtil.DrawDiagonalTickerText(PELMEVEL.Reporting.Charts.ChartElement.g_obGraphics, strText, pt, Me.CategoryAxis.AxisTicker.TickerLabelFont, Me.CategoryAxis.AxisTicker.TickerLabelColor, True)
            Else
                If m_bTickerLabelsInTwoRows Then
                    ' In two-row mode, odd indices (1, 3, 5, …) drop a row by the text height plus
                    ' TickerLabelBuffer, so neighbouring labels alternate rows.
                    If idx Mod 2 <> 0 Then
                        rectLabel.Y += Me.CategoryAxis.AxisTicker.TickerLabelBuffer + sz.Height
                    End If
                End If

                Using drawFormat As StringFormat = New StringFormat()
                    drawFormat.Alignment = StringAlignment.Center
                    Using SBr As SolidBrush = New SolidBrush(Me.CategoryAxis.AxisTicker.TickerLabelColor)
                        ChartElement.g_obGraphics.DrawString(strText, Me.CategoryAxis.AxisTicker.TickerLabelFont, SBr, rectLabel, drawFormat)
                    End Using
                End Using
            End If
        End Sub

        ''' <summary>
        ''' One legend entry per series. The legend rectangle is computed before drawing, and an
        ''' alignment other than Horizontal or Vertical draws nothing.
        ''' </summary>
        Friend Overrides Sub RenderDataLegends()
            m_sLegendCount = CShort(Me.SeriesCount)
            Me.CalculateLegendsRectangle(m_sLegendCount)
            Select Case Me.DataLegends.LegendAlignment
                Case LegendAlignmentType.Horizontal
                    Me.RenderHorizontalDataLegends()

                Case LegendAlignmentType.Vertical
                    Me.RenderVerticalDataLegends()

            End Select
        End Sub

        ''' <summary>
        ''' Same flow as RenderDataLegends, but it reads the chart's own LegendAlignment rather than
        ''' DataLegends'.
        ''' </summary>
        Friend Overrides Sub DrawLegends()
            m_sLegendCount = CShort(Me.SeriesCount)
            Me.CalculateLegendsRectangle(m_sLegendCount)
            Select Case Me.LegendAlignment
                Case LegendAlignmentType.Horizontal
                    Me.DrawHorizontalLegends()

                Case LegendAlignmentType.Vertical
                    Me.DrawVerticalLegends()

            End Select
        End Sub

        ''' <summary>
        ''' A primary category axis runs between m_Axis.X1 and X2. A secondary one keeps the same x
        ''' span but is drawn along the top of the chart rectangle.
        ''' </summary>
        Friend Overrides Sub RenderCategoryAxis(ByVal bDrawGrid As Boolean)
            If Not Me.CategoryAxis.Draw Then
                Trace.Write("CategoryAxis.Draw - False")
                Exit Sub
            End If

            Using axisPen As Pen = New Pen(Me.CategoryAxis.Color, CType(Me.CategoryAxis.Thickness, Single))
                If Me.CategoryAxis.IsPrimary Then
                    ChartElement.g_obGraphics.DrawLine(axisPen, m_Axis.X1, m_Axis.X2)
                Else
                    Dim pt1 As PointF = New PointF(m_Axis.X1.X, m_Axis.X1.Y)
                    Dim pt2 As PointF = New PointF(m_Axis.X2.X, m_Axis.X2.Y)
                    pt2.Y = Me.ChartDimensions.m_ChartRectangle.Top
                    pt1.Y = pt2.Y
                    ChartElement.g_obGraphics.DrawLine(axisPen, pt1, pt2)
                End If
            End Using

        End Sub

        Friend Overrides Sub RenderValueAxis(ByVal bDrawGrid As Boolean)
            If Not Me.ValueAxis.Draw Then
                Trace.WriteLine("Value Axis Draw Option Not Set")
                Exit Sub
            End If

            Dim Pen As Pen = Nothing
            Dim GridPen As Pen = Nothing
            Dim SubGridPen As Pen = Nothing
            Dim ValueAtOrigin As Single = 0
            Dim str As String = ""


            'Draw each grid line and tickmark, Right Hand Side (Secondary Y Axis), Left Side (Primary Y Axis).
            If Me.ValueAxis.AxisTicker.TickSpacing > 0 Then
                Try
                    Dim pt1 As PointF = New PointF()
                    Dim pt2 As PointF = New PointF()
                    Dim pt3 As PointF = New PointF()
                    Dim pt4 As PointF = New PointF()
                    Dim ptGridEnd As PointF = New PointF()

                    GridPen = New Pen(Me.ChartGrid.GridColor)
                    GridPen.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)
                    If Me.ChartGrid.DrawSubGrid Then
                        SubGridPen = New Pen(Me.ChartGrid.SubGridColor)
                        SubGridPen.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
                    End If

                    ValueAtOrigin = Me.GetValueAtOrigin
                    Dim min As Double = Me.ValueAxis.MinValue
                    Dim max As Double = Me.ValueAxis.MaxValue - ValueAtOrigin

                    Dim TickCount As Integer = CInt(Fix(max / Me.ValueAxis.AxisTicker.TickSpacing))
                    If (TickCount * max) < max Then
                        TickCount += 1
                    End If

                    Dim YAxisValue As Single = ValueAtOrigin + Me.ValueAxis.AxisTicker.TickSpacing

                    Dim YaxisPixel As Single
                    ' Pixels per value unit over the full value range. A height of 300 with a
                    ' range of 0 to 100 gives 3 px per unit.
                    YaxisPixel = (Me.ChartDimensions.m_ChartRectangle.Height / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue))

                    Dim idx As Integer = 0

                    Dim done As Boolean = True
                    ' Pass 0 draws at the origin value, and pass n at the origin value plus n tick
                    ' spacings. A value past MaxValue is clamped to it and ends the loop. For
                    ' example, with an origin of 0, spacing 30 and a maximum of 100, labels read
                    ' 0, 30, 60, 90, 100.
                    While done
                        Dim val As Single = ValueAtOrigin

                        If idx > 0 Then
                            val = ((idx - 1) * Me.ValueAxis.AxisTicker.TickSpacing) + YAxisValue
                        End If

                        If val > Me.ValueAxis.MaxValue Then
                            val = Me.ValueAxis.MaxValue
                            done = False
                        End If

                        pt1.X = m_Axis.Origin.X
                        ptGridEnd.X = pt1.X + Me.ChartDimensions.m_ChartRectangle.Width
                        pt1.Y = m_Axis.Origin.Y

                        If idx > 0 Then
                            ' Pixel height is the distance above the origin value times
                            ' YaxisPixel. With 3 px per unit, 60 sits 180 px above the origin.
                            pt1.Y -= ((val - ValueAtOrigin) * YaxisPixel)
                        End If
                        ptGridEnd.Y = pt1.Y

                        ' The main grid line needs both the chart setting and the caller's
                        ' bDrawGrid flag.
                        If Me.ChartGrid.DrawGrid And bDrawGrid Then
                            ChartElement.g_obGraphics.DrawLine(GridPen, pt1, ptGridEnd)
                        End If

                        ' discrete sub grid lines
                        If Me.ChartGrid.DrawGrid AndAlso Me.ChartGrid.DrawSubGrid Then
                            If bDrawGrid AndAlso idx > 0 Then
                                pt2.X = pt1.X
                                ' pt2 is the previous grid line, one spacing lower. ptDiff is
                                ' negative, so each sub-line steps up from it. With 4 sub-lines
                                ' and a 75 px gap, they fall 15, 30, 45 and 60 px above it.
                                pt2.Y = pt1.Y + (Me.ValueAxis.AxisTicker.TickSpacing * YaxisPixel)
                                pt3.X = pt1.X
                                pt4.X = ptGridEnd.X

                                Dim ptDiff As Single = pt1.Y - pt2.Y
                                For i As Integer = 1 To Me.ChartGrid.SubGridLines
                                    pt3.Y = pt2.Y + ((ptDiff * i) / (Me.ChartGrid.SubGridLines + 1))
                                    pt4.Y = pt3.Y
                                    ChartElement.g_obGraphics.DrawLine(SubGridPen, pt3, pt4)
                                Next i
                            End If
                        End If

                        ' render ticker
                        If Me.ValueAxis.AxisTicker.Draw Then
                            ' Ticks run outward from the axis: left for a primary axis, and right
                            ' from the chart's right edge for a secondary one. pt1.X keeps this
                            ' shift for the label placement below.
                            ptGridEnd.X = pt1.X - Me.ValueAxis.AxisTicker.TickerSize
                            If Not Me.ValueAxis.IsPrimary Then
                                pt1.X += Me.ChartDimensions.m_ChartRectangle.Width
                                ptGridEnd.X = pt1.X + Me.ValueAxis.AxisTicker.TickerSize
                            End If
                            ChartElement.g_obGraphics.DrawLine(GridPen, pt1, ptGridEnd)
                        End If

                        ' Ends the loop once the maximum itself has been labelled, including when
                        ' a step lands exactly on MaxValue.
                        If val >= Me.ValueAxis.MaxValue Then
                            done = False
                        End If

                        If Me.ValueAxis.AxisTicker.FormatLabels Then
                            str = FormatUtil.FormatNumber(CType(val, Double), Culture)
                        Else
                            str = val.ToString
                        End If
                        Dim sz As SizeF = ChartElement.g_obGraphics.MeasureString(str, Me.ValueAxis.AxisTicker.TickerLabelFont)


                        'adjust pt1.X to draw left justified
                        Me.ValueAxis.m_TickerLabelRectangle.Height = System.Math.Max(sz.Height, Me.ValueAxis.m_TickerLabelRectangle.Height)
                        Me.ValueAxis.m_TickerLabelRectangle.Width = System.Math.Max(sz.Width, Me.ValueAxis.m_TickerLabelRectangle.Width)
                        If Me.ValueAxis.IsPrimary Then
                            ' Primary labels are right-aligned against the axis, a buffer's width
                            ' away from it.
                            pt1.X = pt1.X - (sz.Width + Me.ValueAxis.AxisTicker.TickerLabelBuffer)
                        Else
                            ' Without a tick, pt1 was never moved to the right edge, so it is
                            ' moved here.
                            If Not Me.ValueAxis.AxisTicker.Draw Then
                                pt1.X += Me.ChartDimensions.m_ChartRectangle.Width
                            End If
                            pt1.X = pt1.X + Me.ValueAxis.AxisTicker.TickerLabelBuffer
                        End If
                        ' When ticks are drawn, labels move one tick length further out so they
                        ' clear them.
                        If Me.ValueAxis.AxisTicker.Draw Then
                            If Me.ValueAxis.IsPrimary Then
                                pt1.X -= Me.ValueAxis.AxisTicker.TickerSize
                            Else
                                pt1.X += Me.ValueAxis.AxisTicker.TickerSize
                            End If
                        End If
                        ' Centres the text vertically on the grid line.
                        pt1.Y = pt1.Y - (sz.Height / 2)

                        str = Me.GetAxisValueString(str)

                        Using FontBrush As SolidBrush = New SolidBrush(Me.ValueAxis.AxisTicker.TickerLabelColor)
                            ChartElement.g_obGraphics.DrawString(str, Me.ValueAxis.AxisTicker.TickerLabelFont, FontBrush, pt1)
                        End Using
                        idx += 1
                    End While
                Catch ex As Exception
                    Trace.WriteLine(ex.Message)
                    Throw New ApplicationException("Failed to draw chart grids", ex)
                Finally
                    If Pen IsNot Nothing Then
                        Pen.Dispose()
                    End If
                    If GridPen IsNot Nothing Then
                        GridPen.Dispose()
                    End If
                    If SubGridPen IsNot Nothing Then
                        SubGridPen.Dispose()
                    End If
                    Pen = Nothing
                    GridPen = Nothing
                    SubGridPen = Nothing
                End Try
            End If

            Using ValueAxisPen As Pen = New Pen(Me.ValueAxis.Color, CType(Me.ValueAxis.Thickness, Single))
                ' The secondary value axis is the primary line moved right by the chart width.
                If Me.ValueAxis.IsPrimary Then 'primary value axis is the left vertical axis
                    ChartElement.g_obGraphics.DrawLine(ValueAxisPen, m_Axis.Y2, m_Axis.Y1)
                Else
                    Dim pt1 As PointF = New PointF(m_Axis.Y2.X + Me.ChartDimensions.m_ChartRectangle.Width, m_Axis.Y2.Y)
                    Dim pt2 As PointF = New PointF(m_Axis.Y1.X + Me.ChartDimensions.m_ChartRectangle.Width, m_Axis.Y1.Y)
                    ChartElement.g_obGraphics.DrawLine(ValueAxisPen, pt1, pt2)
                End If
            End Using

            'render value axis label
            If Me.ValueAxis.DrawLabel Then
                RenderValueAxisLabel()
            End If
        End Sub

        ''' <summary>
        ''' This override draws nothing, so data label requests through the base type have no effect
        ''' on this chart.
        ''' </summary>
        Friend Overrides Sub RenderDataLabel(ByVal Label As String, ByVal pt As PointF, ByVal clr As Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As PointF)
        End Sub
#End Region

#Region " Internal Calculation Functions "
        Friend Overrides Sub CalculateAxisLabelDimensions()

        End Sub
#End Region

    End Class
End Namespace

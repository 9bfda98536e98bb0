' Draws a bar chart whose bars run horizontally and gets a 3D look by copying each bar face, axis
' wall and grid line up and to the right by a depth offset. That offset is a fraction of the chart
' rectangle. RenderData checks the data, sets up widths, scale and colours, then calls DrawData,
' which walks every series and item and places each bar upward from the axis origin. DrawData
' raises a pre-render event, hands the bar to the rectangular or cylindrical painter, then adds
' labels, tickers and legends. All drawing goes through the shared ChartElement.g_obGraphics,
' which must hold a Graphics before any of these methods run. m_fBarThickness is shared state:
' DrawData sets it from the chart height, the two axis renderers set it from the width, and
' RenderDataLabel reads whichever value was written last.
Option Strict On
Option Explicit On 
Imports System.Collections
Imports PELMEVEL.GraphicsEngine

Imports System.Drawing.Drawing2D
Imports PELMEVEL.Reporting.Charts.Events
Imports PELMEVEL.Reporting.Charts.Util

Namespace Reporting.Charts
Public Class BarChart3D
    Inherits BarChart2D

    ''' <summary>
    ''' Depth offset in pixels for the current drawing pass. DrawData sets it to chart height times
    ''' m_fDepthFactor, and RenderCategoryAxis and RenderValueAxis set it to chart width times
    ''' m_fDepthFactor. RenderDataLabel reads it to shift labels and markers by half the depth.
    ''' </summary>
    Private m_fBarThickness As Single
    ''' <summary>
    ''' Fraction of the chart rectangle used as the 3D depth; the constructor sets 0.02, so a
    ''' 300-pixel-high chart gives a 6-pixel offset in DrawData.
    ''' </summary>
    Protected m_fDepthFactor As Single
    ''' <summary>
    ''' Created in the constructor and exposed through the ChartAxisWalls property; none of the
    ''' drawing code in this class reads it.
    ''' </summary>
    Friend m_AxisWalls As ChartAxisWalls


    ''' <summary>
    ''' Starts from the 2D bar chart setup, then switches the chart type, shows only the first
    ''' quadrant, sets the default depth factor and turns the flat grid and subgrid off. The axis
    ''' renderers check those grid flags before drawing any grid walls.
    ''' </summary>
    Public Sub New(ByVal strEvidence As String)
        MyBase.New(strEvidence)
        m_GraphType = ChartType.BarChart3D
        m_QuadrantToShow = QuadrantType.Quad1
        m_fDepthFactor = 0.02F

        Me.ChartGrid.DrawGrid = False
        Me.ChartGrid.DrawSubGrid = False

        m_AxisWalls = New ChartAxisWalls
    End Sub

    Public ReadOnly Property ChartAxisWalls() As ChartAxisWalls
        Get
            Return Me.m_AxisWalls
        End Get
    End Property


    ''' <summary>
    ''' Overrides the base grid drawing with a body that draws nothing; the depth-offset grid lines
    ''' are drawn by DrawAxis and RenderValueAxis.
    ''' </summary>
    Friend Overrides Sub DrawGridLines()
        Dim bDrawGrid As Boolean = Me.ChartGrid.DrawGrid
    End Sub

    ''' <summary>
    ''' Reports success without drawing anything; tickers for this chart are drawn per bar in
    ''' DrawData and per tick in the axis renderers.
    ''' </summary>
    Friend Overrides Function DrawTickers() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Chooses the painter from BarAttributes.BarColumnType; any value other than Rectangular or
    ''' Cylinderical throws ArgumentException before anything is drawn.
    ''' </summary>
    Friend Sub RenderBar(ByVal pt As PointF, ByVal fWidth As Single, ByVal fHeight As Single, ByVal fThickness As Single, ByVal faceColor As Color)
        Select Case Me.BarAttributes.BarColumnType
            Case BarColumnType.Rectangular : RenderRectangularBar(pt, fWidth, fHeight, fThickness, faceColor)
            Case BarColumnType.Cylinderical : RenderCylindericalBar(pt, fWidth, fHeight, fThickness, faceColor)
            Case Else : Throw New ArgumentException("Invalid BarType")
        End Select
    End Sub

    ''' <summary>
    ''' Paints one bar as six four-point polygons. Each polygon is built from the front rectangle at
    ''' pt, which runs fWidth to the right and fHeight up, plus the same corners moved by
    ''' (fThickness, -fThickness). fWidth is the value length and may be negative, in which case the
    ''' bar extends left of pt.
    ''' </summary>
    Private Sub RenderRectangularBar(ByVal pt As PointF, ByVal fWidth As Single, ByVal fHeight As Single, ByVal fThickness As Single, ByVal faceColor As Color)
        Dim b As Brush = Nothing
        Dim sideBrush As Brush = Nothing
        Dim topBrush As Brush = Nothing
        Dim darkTopBrush As Brush = Nothing
        Dim darkSideBrush As Brush = Nothing
        Dim lightTopBrush As Brush = Nothing

        Dim pts As PointF() = Nothing
        Dim toppts As PointF() = Nothing
        Dim darkSidePts As PointF() = Nothing
        Dim sidepts As PointF() = Nothing
        Dim darkTopPts As PointF() = Nothing
        Dim lightToppts As PointF() = Nothing

        Try
            ' Five shades are derived from faceColor through ColorUtil.GetDarkColor with different
            ' factors, one per non-front face.
            sideBrush = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -2))
            topBrush = New SolidBrush(ColorUtil.GetDarkColor(faceColor, 30))
            darkTopBrush = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -5))
            darkSideBrush = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -10))
            lightTopBrush = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -20))
            pts = New PointF(3) {}
            toppts = New PointF(3) {}
            darkSidePts = New PointF(3) {}
            sidepts = New PointF(3) {}
            darkTopPts = New PointF(3) {}
            lightToppts = New PointF(3) {}

            ' Front face, with corners listed counter-clockwise on screen from the bottom-left
            ' point pt: bottom-left, bottom-right, top-right, top-left (Y decreases upward).
            pts(0).X = pt.X
            pts(0).Y = pt.Y
            pts(1).X = pts(0).X + fWidth
            pts(1).Y = pts(0).Y
            pts(2).X = pts(1).X
            pts(2).Y = pts(1).Y - fHeight
            pts(3).X = pts(2).X - fWidth
            pts(3).Y = pts(2).Y

            ' End face at the value end of the bar: the front's right edge joined to that edge
            ' moved back by the depth offset.
            lightToppts(0).X = pts(1).X
            lightToppts(0).Y = pts(1).Y
            lightToppts(1).X = lightToppts(0).X + fThickness
            lightToppts(1).Y = lightToppts(0).Y - fThickness
            lightToppts(2).X = lightToppts(1).X
            lightToppts(2).Y = lightToppts(1).Y - fHeight
            lightToppts(3).X = lightToppts(0).X
            lightToppts(3).Y = lightToppts(0).Y - fHeight

            ' End face at the origin end: the front's left edge and its depth-shifted copy.
            toppts(0).X = pts(0).X
            toppts(0).Y = pts(0).Y
            toppts(1).X = toppts(0).X + fThickness
            toppts(1).Y = toppts(0).Y - fThickness
            toppts(2).X = toppts(1).X
            toppts(2).Y = toppts(1).Y - fHeight
            toppts(3).X = toppts(0).X
            toppts(3).Y = toppts(0).Y - fHeight

            ' Back face: the two depth-shifted vertical edges from the end faces, parallel to the
            ' front.
            darkTopPts(0).X = toppts(1).X
            darkTopPts(0).Y = toppts(1).Y
            darkTopPts(1).X = lightToppts(1).X
            darkTopPts(1).Y = lightToppts(1).Y
            darkTopPts(2).X = lightToppts(2).X
            darkTopPts(2).Y = lightToppts(2).Y
            darkTopPts(3).X = toppts(2).X
            darkTopPts(3).Y = toppts(2).Y

            ' Bottom face, joining the front's bottom edge to the back's bottom edge.
            sidepts(0).X = pts(0).X
            sidepts(0).Y = pts(0).Y
            sidepts(1).X = pts(1).X
            sidepts(1).Y = pts(1).Y
            sidepts(2).X = lightToppts(1).X
            sidepts(2).Y = lightToppts(1).Y
            sidepts(3).X = toppts(1).X
            sidepts(3).Y = toppts(1).Y

            ' Top face, joining the front's top edge to the back's top edge. Example:
            ' pt=(100,200), fWidth=50, fHeight=20, fThickness=4 gives a top of
            ' (100,180),(150,180),(154,176),(104,176).
            darkSidePts(0).X = pts(3).X
            darkSidePts(0).Y = pts(3).Y
            darkSidePts(1).X = pts(2).X
            darkSidePts(1).Y = pts(2).Y
            darkSidePts(2).X = darkTopPts(2).X
            darkSidePts(2).Y = darkTopPts(2).Y
            darkSidePts(3).X = darkTopPts(3).X
            darkSidePts(3).Y = darkTopPts(3).Y

            ' A gradient rectangle needs a non-zero width, so zero-length bars fall back to a
            ' solid brush; Math.Abs keeps the width positive for bars that run left of the origin.
            If Me.BarAttributes.UseGradientColors AndAlso fWidth <> 0 Then
                b = DrawingUtil.GetLinearGradientBrush(New RectangleF(pts(0).X, pts(0).Y, Math.Abs(CType(pts(0).X - pts(1).X, Single)), fHeight), faceColor, Me.BarAttributes.GradientFactor, LinearGradientMode.Horizontal)
            Else
                b = New SolidBrush(faceColor)
            End If


            ' Fill order matters: bottom, origin end and back faces go first so that the front,
            ' value end and top faces painted afterwards cover the hidden parts.
            ChartElement.g_obGraphics.FillPolygon(darkTopBrush, sidepts)
            ChartElement.g_obGraphics.FillPolygon(sideBrush, toppts)
            ChartElement.g_obGraphics.FillPolygon(darkSideBrush, darkTopPts)
            ChartElement.g_obGraphics.FillPolygon(b, pts)
            ChartElement.g_obGraphics.FillPolygon(lightTopBrush, lightToppts)
            ChartElement.g_obGraphics.FillPolygon(topBrush, darkSidePts)
        Catch e As System.Exception
            Trace.WriteLine(e.Message)
            Throw e
        Finally
            ' The Finally block disposes each brush created before a failure, so no GDI brush is
            ' left undisposed when a fill throws.
            If Not (b Is Nothing) Then
                b.Dispose()
            End If
            If Not (topBrush Is Nothing) Then
                topBrush.Dispose()
            End If
            If Not (darkTopBrush Is Nothing) Then
                darkTopBrush.Dispose()
            End If
            If Not (sideBrush Is Nothing) Then
                sideBrush.Dispose()
            End If
            If Not (darkSideBrush Is Nothing) Then
                darkSideBrush.Dispose()
            End If
            If Not (lightTopBrush Is Nothing) Then
                lightTopBrush.Dispose()
            End If

            b = Nothing
            sideBrush = Nothing
            topBrush = Nothing
            darkTopBrush = Nothing
            darkSideBrush = Nothing
            lightTopBrush = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Paints one bar as a horizontal cylinder. Each end is an ellipse fThickness wide and fHeight
    ''' tall: one at pt.X and one at pt.X + fWidth. The body is the closed outline between the left
    ''' halves of the two ellipses.
    ''' </summary>
    Private Sub RenderCylindericalBar(ByVal pt As PointF, ByVal fWidth As Single, ByVal fHeight As Single, ByVal fThickness As Single, ByVal faceColor As Color)
        ' Top-left corner of the bar, since screen Y grows downward and the bar rises fHeight
        ' above pt.
        Dim startPt As PointF = New PointF(pt.X, pt.Y - fHeight)
        Dim path As GraphicsPath = New GraphicsPath
        Dim lightTopRect As RectangleF = New RectangleF(pt.X, startPt.Y, fThickness, fHeight)
        Dim darkTopRect As RectangleF = New RectangleF(pt.X + fWidth, startPt.Y, fThickness, fHeight)
        Dim lineattr As System.Drawing.Pen = Nothing

        ' The outline pen exists only when outlines are enabled, and every DrawPath below is
        ' guarded by the same flag, so the pen is never used while Nothing.
        If Me.BarAttributes.OutlineAttributes.Draw Then
            lineattr = New System.Drawing.Pen(Me.BarAttributes.OutlineAttributes.Color, Me.BarAttributes.OutlineAttributes.Thickness)
            lineattr.DashStyle = Me.BarAttributes.OutlineAttributes.Style
        End If

        ' In GDI+ angles run clockwise from the positive X axis. The first arc goes from the
        ' bottom of the far ellipse through its left side to the top, and the second goes from the
        ' top of the near ellipse back round its left side to the bottom. CloseFigure joins the
        ' two arcs into the body.
        path.AddArc(darkTopRect, 90, 180)
        path.AddArc(lightTopRect, 270, -180)
        path.CloseFigure()

        ' This gradient switch comes from ChartColors, while the rectangular painter uses
        ' BarAttributes; the Min/Abs pair keeps the brush rectangle valid when fWidth is negative.
        If Me.ChartColors.UseGradientColors AndAlso fWidth <> 0 Then
            Dim topColor As Color = ColorUtil.GetDarkColor(faceColor, -Me.ChartColors.GradientFactor)
            Using br As LinearGradientBrush = New LinearGradientBrush(New RectangleF(Math.Min(startPt.X, startPt.X + fWidth), startPt.Y, Math.Abs(fWidth), fHeight), topColor, faceColor, 90)
                ' Bell-shaped blend whose peak of the second colour sits at 70% of the way across
                ' the vertical gradient, giving a rounded highlight.
                br.SetSigmaBellShape(0.7F)
                ChartElement.g_obGraphics.FillPath(br, path)
            End Using
        Else
            Using br As SolidBrush = New SolidBrush(faceColor)
                ChartElement.g_obGraphics.FillPath(br, path)
            End Using
        End If
        If Me.BarAttributes.OutlineAttributes.Draw Then ChartElement.g_obGraphics.DrawPath(lineattr, path)
        ' The same path object is cleared and reused for each ellipse instead of creating a new
        ' one.
        path.Reset()

        ' Near end cap, painted over the body in a darker shade.
        path.AddEllipse(lightTopRect)

        Using br As SolidBrush = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -5))
            ChartElement.g_obGraphics.FillPath(br, path)
        End Using

        If Me.BarAttributes.OutlineAttributes.Draw Then ChartElement.g_obGraphics.DrawPath(lineattr, path)
        path.Reset()

        ' Far end cap, drawn last so it stays visible as the face at the value end of the bar.
        path.AddEllipse(darkTopRect)

        Using br As SolidBrush = New SolidBrush(ColorUtil.GetDarkColor(faceColor, -20))
            ChartElement.g_obGraphics.FillPath(br, path)
        End Using

        If Me.BarAttributes.OutlineAttributes.Draw Then ChartElement.g_obGraphics.DrawPath(lineattr, path)
        If (Not lineattr Is Nothing) Then
            lineattr.Dispose()
        End If
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Axis drawing for this chart is done entirely by the 3D DrawAxis.
    ''' </summary>
    Friend Overrides Sub DrawAxisLines(ByVal bDrawGrid As Boolean)
        DrawAxis(bDrawGrid)
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: widths and text directions first, then the data check, then the
    ''' height scale and colours, because DrawData uses all of them.
    ''' </summary>
    Friend Overrides Sub RenderData()
        CalculateBarWidth()
        CalculateTickerTextDirection()
        CalculateIslandLegendTextDirection()
        ' Only series 0 is checked. A Nothing or empty first series throws. The longest series'
        ' item count is passed to SetBarColors.
        Dim list As System.Collections.ArrayList = If(m_obSeriesList.Count = 0, Nothing, CType(m_obSeriesList(0), System.Collections.ArrayList))
        If (list Is Nothing) OrElse (list.Count = 0) Then
            Throw New System.ArgumentException("There is no data list present in the array.")
        End If
        ' SetBarColors receives the larger of series 0's item count and DataPointCount; DrawData
        ' later reads ChartColors.ColorValues by item index k within every series.
        Dim nPlotsPerSeries As Integer = Math.Max(list.Count, DataPointCount)
        CalculateBarHeightScale()
        SetBarColors(nPlotsPerSeries)
        DrawData()
    End Sub

    ''' <summary>
    ''' Places one bar per data item. Series are stacked upward from the axis origin, and items
    ''' within a series are stacked upward inside their series band. Each bar starts at the origin X
    ''' and extends horizontally by its scaled value.
    ''' </summary>
    Protected Overrides Sub DrawData()
        Dim pt As New PointF
        Dim barwidth, barheight As Single
        Dim bIslandValue As Boolean = False
        Dim origin, plottedValue, distFromOrigin As Single
        Dim startX, startY As Single
        Dim j, k As Integer

        pt.X = m_Axis.Origin.X
        pt.Y = m_Axis.Origin.Y

        ' Depth for bars comes from the chart height, for example 300 × 0.02 = 6 pixels; the axis
        ' renderers overwrite this field with a width-based value.
        m_fBarThickness = Me.ChartDimensions.m_ChartRectangle.Height * m_fDepthFactor

        barwidth = 0
        barheight = 0
        plottedValue = 0
        distFromOrigin = 0
        bIslandValue = False

        startX = m_Axis.Origin.X
        startY = m_Axis.Origin.Y
        origin = Me.GetValueAtOrigin()

        '/// Loop to iterate through the series
        For j = 0 To m_obDataSeriesNodes.Count - 1
            ' Distance from the origin to the bottom of series j: half the gap between series plus
            ' j full series widths.
            distFromOrigin = m_fActualDistanceBetweenSeries / 2.0F + (j * m_fSeriesWidth)

            Dim list As ArrayList = CType(m_obSeriesList(j), ArrayList)
            Dim nPlots As Integer = list.Count

            '/// loop to iterate through the data items for a series
            For k = 0 To nPlots - 1
                ' Colour is chosen by item index, so the k-th bar has the same colour in every
                ' series.
                Dim faceColor As Color = Me.ChartColors.ColorValues(k).Color
                Dim plotDataObject As ChartDataObject = CType(list.Item(k), ChartDataObject)

                ' Nothing items draw nothing but still use up their slot, because position depends
                ' on k and not on how many bars have been drawn.
                If plotDataObject IsNot Nothing Then
                    plottedValue = plotDataObject.Y
                    ' Values above the axis maximum are capped so the bar stops at the chart edge;
                    ' values below the minimum are not capped.
                    plottedValue = Math.Min(plottedValue, Me.ValueAxis.MaxValue)
                    ' Marks values below the origin value; these bars have negative width, and
                    ' their tickers are drawn on the opposite side.
                    bIslandValue = plotDataObject.Y < Me.GetValueAtOrigin()

                    ' Example: startY=400, half series gap 10, series width 100, j=1 gives
                    ' distFromOrigin 110; with bar gap 4, bar width 12 and k=2, pt.Y = 400 - 110 -
                    ' 10 - 24 = 256.
                    pt.Y = startY - distFromOrigin - ((k + 0.5F) * m_fDistanceBetweenBars) - (k * m_fDrawBarWidth)
                    ' Bar length in pixels from the origin value, for example (80 - 0) × 2 = 160
                    ' pixels to the right; barheight is the bar's thickness across the category
                    ' axis.
                    barwidth = (plottedValue - origin) * m_fBarHeightScale
                    barheight = m_fDrawBarWidth

                    ' Get Bar Color and invoke pre rendering event
                    Dim preEvent As PreBarRenderingEventArgs = New PreBarRenderingEventArgs(plotDataObject.Y, faceColor)
                    ' Handlers may change BarColor on the event args. The bar uses that colour,
                    ' while the data label marker below still uses the unchanged faceColor.
                    Me.OnPreBarRender(preEvent)

                    RenderBar(pt, barwidth, barheight, m_fBarThickness, preEvent.BarColor)

                    Dim newPt As New PointF
                    ' The label anchor sits at the end of the bar and half its thickness up, which
                    ' is its vertical middle.
                    If Me.DataValueText.Draw Then
                        ' Calculate the point for drawing the datalabel
                        Dim pt1 As PointF = New PointF(pt.X, pt.Y)
                        pt1.X = pt1.X + barwidth
                        pt1.Y = pt1.Y - (barheight / 2.0F)

                        ' Draw Value Text
                        Dim strPlottedValue As System.String = plottedValue.ToString()
                        ' The default text is the capped value, but the formatted text uses the
                        ' raw Y, so they differ for values above MaxValue.
                        If Me.DataValueText.FormatText Then strPlottedValue = FormatUtil.FormatNumber(CDbl(plotDataObject.Y), Me.Culture)
                        RenderDataLabel(strPlottedValue, pt1, faceColor, bIslandValue, newPt)
                    End If

                    ' The ticker sits on the origin X at the bar's vertical middle.
                    If Me.CategoryAxis.AxisTicker.Draw Then
                        Dim ticpt As PointF = New PointF(pt.X, pt.Y)
                        ticpt.Y = ticpt.Y - (barheight / 2.0F)
                        Me._DrawCategoryAxisTicker(ticpt, bIslandValue)
                    End If

                    If Me.CategoryAxis.AxisTicker.DrawTickerLabels Then
                        ' Category labels are looked up by item index k, so DataLegends needs at
                        ' least as many entries as the longest series has items.
                        RenderCategoryAxisDataLegend(DataLegends.m_collLegends(k), pt, barheight)
                    End If
                End If
            Next

            ' One legend per series, placed at the bottom of its band and m_fSeriesDrawWidth tall;
            ' it is drawn even when every item in the series was Nothing.
            If Me.CategoryAxis.DrawSeriesLegend Then
                Dim sz As SizeF = New SizeF
                Dim seriesLegendPt As PointF = New PointF
                seriesLegendPt.X = startX
                seriesLegendPt.Y = startY - distFromOrigin
                sz.Height = m_fSeriesDrawWidth
                RenderSeriesLegend(SeriesLegends.m_collLegends(j), sz, seriesLegendPt)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws the vertical wall at the start of the category axis and a matching wall one chart
    ''' width to the right. Each wall is a parallelogram rising the full chart height, with the
    ''' depth offset added.
    ''' </summary>
    Friend Overrides Sub RenderCategoryAxis(ByVal bDrawGrid As Boolean)
        If Not Me.CategoryAxis.Draw Then Return

        ' Replaces the bar depth with a width-based value, for example 400 × 0.02 = 8 pixels,
        ' which RenderDataLabel will see if it runs afterwards.
        m_fBarThickness = Me.ChartDimensions.m_ChartRectangle.Width * m_fDepthFactor
        Dim pts() As PointF = New PointF(3) {}

        With pts(0)
            .X = m_Axis.X1.X
            .Y = m_Axis.X1.Y
        End With

        ' Example: X1=(50,350), depth 8, height 300 gives a wall of
        ' (50,350),(58,342),(58,42),(50,50).
        pts(1) = New PointF(pts(0).X + m_fBarThickness, pts(0).Y - m_fBarThickness)
        pts(2) = New PointF(pts(1).X, pts(1).Y - Me.ChartDimensions.m_ChartRectangle.Height)
        pts(3) = New PointF(pts(0).X, pts(0).Y - Me.ChartDimensions.m_ChartRectangle.Height)

        Dim p As System.Drawing.Pen = New System.Drawing.Pen(Me.CategoryAxis.Color)
        Try
            ' Without grid drawing only the front edge of the first wall is drawn, not the full
            ' parallelogram.
            If bDrawGrid Then
                ChartElement.g_obGraphics.DrawPolygon(p, pts)
            Else
                ChartElement.g_obGraphics.DrawLine(p, pts(0), pts(3))
            End If
        Finally
            If Not (p Is Nothing) Then
                p.Dispose()
            End If
        End Try

        ' The same four points are moved right by the chart width to form the far wall, which is
        ' always drawn in full.
        pts(0).X = pts(0).X + Me.ChartDimensions.m_ChartRectangle.Width
        pts(1).X = pts(1).X + Me.ChartDimensions.m_ChartRectangle.Width
        pts(2).X = pts(2).X + Me.ChartDimensions.m_ChartRectangle.Width
        pts(3).X = pts(3).X + Me.ChartDimensions.m_ChartRectangle.Width

        Dim p1 As System.Drawing.Pen = New System.Drawing.Pen(Me.CategoryAxis.Color)
        Try
            ChartElement.g_obGraphics.DrawPolygon(p1, pts)
        Finally
            If Not (p1 Is Nothing) Then
                p1.Dispose()
            End If
        End Try

        If Me.CategoryAxis.DrawLabel Then RenderCategoryAxisLabel()
    End Sub

    ''' <summary>
    ''' Draws the value-axis ticks, labels and optional depth grid walls along the horizontal axis.
    ''' It then draws the floor and ceiling planes of the 3D box. Ticks are laid out first from the
    ''' origin value up to MaxValue and, if the origin is above MinValue, again downward toward
    ''' MinValue.
    ''' </summary>
    Friend Overrides Sub RenderValueAxis(ByVal bDrawGrid As Boolean)
        If Not Me.ValueAxis.Draw Then
            Trace.WriteLine("Value Axis Draw Option Not Set")
            Return
        End If

        m_fBarThickness = Me.ChartDimensions.m_ChartRectangle.Width * m_fDepthFactor
        Dim p As System.Drawing.Pen = Nothing
        Dim pGridLine As System.Drawing.Pen = Nothing
        Dim pSubGridLine As System.Drawing.Pen = Nothing
        Dim bTickerDrawn As Boolean = True
        Dim entryVal As Single = 0
        Dim strValue As System.String = ""
        Dim sz As System.Drawing.SizeF

        Dim pts() As PointF = New PointF(3) {}
        For i As Integer = 0 To 3
            pts(i) = New PointF
        Next

        ' Ticks are only laid out for a positive spacing; zero would make the upward loop never
        ' advance past the origin value.
        If Me.ValueAxis.AxisTicker.Draw Then
            If Me.ValueAxis.AxisTicker.TickSpacing > 0 Then
                Try
                    Dim startPt As PointF = New PointF
                    Dim endPt As PointF = New PointF
                    Dim floatedOutPt1 As PointF = New PointF
                    Dim floatedOutPt2 As PointF = New PointF
                    Dim subGridLine As PointF = New PointF
                    pGridLine = New System.Drawing.Pen(Me.ChartGrid.GridColor)
                    pGridLine.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)

                    If Me.ChartGrid.DrawSubGrid Then
                        pSubGridLine = New System.Drawing.Pen(Me.ChartGrid.SubGridColor)
                        pSubGridLine.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
                    End If

                    ' When the origin value equals MinValue the upward pass covers the whole axis,
                    ' and the downward pass is skipped.
                    entryVal = GetValueAtOrigin()
                    bTickerDrawn = (entryVal = Me.ValueAxis.MinValue)
                    Dim delta As Double = Me.ValueAxis.MaxValue - entryVal
                    Dim nGridLines As Integer = CInt(Fix(delta / Me.ValueAxis.AxisTicker.TickSpacing))
                    If (nGridLines * delta) < delta Then
                        nGridLines = nGridLines + 1
                    End If
                    Dim startRunValue As Single = entryVal + Me.ValueAxis.AxisTicker.TickSpacing
                    ' Pixels per value unit across the chart width, for example 400 / (100 - 0) =
                    ' 4.
                    Dim pointsPerUnitValue As Single = (Me.ChartDimensions.m_ChartRectangle.Width / CType((Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue), Single))
                    Dim iValueTick As Integer = 0
                    Dim bContinue As Boolean = True

                    While (bContinue)
                        ' Tick 0 is the origin value and tick i is entryVal + i × TickSpacing.
                        ' Example: origin 0, spacing 25, max 100 gives 0, 25, 50, 75, 100.
                        Dim value As Single = entryVal
                        If (iValueTick > 0) Then
                            value = ((iValueTick - 1) * Me.ValueAxis.AxisTicker.TickSpacing) + startRunValue
                        End If

                        ' A tick past the maximum is pulled back to MaxValue and ends the loop.
                        ' With max 90 the ticks are 0, 25, 50, 75, 90.
                        If (value > Me.ValueAxis.MaxValue) Then
                            value = Me.ValueAxis.MaxValue
                            bContinue = False
                        End If

                        ' X position is measured from the axis origin, so tick 0 sits exactly on
                        ' the origin.
                        startPt.X = m_Axis.Origin.X

                        If (iValueTick > 0) Then
                            startPt.X = startPt.X + ((value - entryVal) * pointsPerUnitValue)
                        End If

                        endPt.X = startPt.X
                        startPt.Y = m_Axis.Y2.Y
                        endPt.Y = startPt.Y - Me.ChartDimensions.m_ChartRectangle.Height

                        ' One depth wall per tick, drawn only when the grid flag and the caller's
                        ' bDrawGrid are both set.
                        If (Me.ChartGrid.DrawGrid And bDrawGrid) Then
                            pts(0).X = startPt.X
                            pts(0).Y = startPt.Y
                            pts(1).X = startPt.X + m_fBarThickness
                            pts(1).Y = startPt.Y - m_fBarThickness
                            pts(2).X = pts(1).X
                            pts(2).Y = pts(1).Y - Me.ChartDimensions.m_ChartRectangle.Height
                            pts(3).X = pts(0).X
                            pts(3).Y = pts(0).Y - Me.ChartDimensions.m_ChartRectangle.Height

                            ChartElement.g_obGraphics.DrawPolygon(pGridLine, pts)
                        End If

                        If Me.ChartGrid.DrawGrid Then
                            If Me.ChartGrid.DrawSubGrid Then
                                If bDrawGrid Then
                                    If (iValueTick > 0) Then
                                        ' Get the sublines for the current value
                                        floatedOutPt1.X = startPt.X - (Me.ValueAxis.AxisTicker.TickSpacing * pointsPerUnitValue)
                                        floatedOutPt1.Y = m_Axis.Y2.Y
                                        floatedOutPt2.Y = startPt.Y
                                        subGridLine.Y = endPt.Y
                                        ' The gap between the previous tick and this one is split
                                        ' into SubGridLines + 1 equal parts, and a thinner wall is
                                        ' drawn at each inner division. Example: a 100-pixel gap
                                        ' with 3 sublines puts walls at 25, 50 and 75 pixels.
                                        Dim spacing As Single = (startPt.X - floatedOutPt1.X)
                                        Dim ik As Integer
                                        For ik = 1 To Me.ChartGrid.SubGridLines
                                            floatedOutPt2.X = floatedOutPt1.X + ((spacing * ik) / (Me.ChartGrid.SubGridLines + 1))
                                            subGridLine.X = floatedOutPt2.X

                                            pts(0).X = floatedOutPt2.X
                                            pts(0).Y = floatedOutPt2.Y
                                            pts(1).X = floatedOutPt2.X + m_fBarThickness
                                            pts(1).Y = floatedOutPt2.Y - m_fBarThickness
                                            pts(2).X = pts(1).X
                                            pts(2).Y = pts(1).Y - Me.ChartDimensions.m_ChartRectangle.Height
                                            pts(3).X = pts(0).X
                                            pts(3).Y = pts(0).Y - Me.ChartDimensions.m_ChartRectangle.Height
                                            ChartElement.g_obGraphics.DrawPolygon(pSubGridLine, pts)
                                        Next
                                    End If
                                End If
                            End If
                        End If

                        ' The tick mark hangs TickerSize pixels below the axis line, since Y grows
                        ' downward.
                        endPt.Y = startPt.Y + Me.ValueAxis.AxisTicker.TickerSize
                        ChartElement.g_obGraphics.DrawLine(pGridLine, startPt, endPt)

                        ' Ends the loop once a tick lands exactly on the maximum.
                        If value >= Me.ValueAxis.MaxValue Then
                            bContinue = False
                        End If

                        If Me.ValueAxis.AxisTicker.FormatLabels Then
                            strValue = FormatUtil.FormatNumber(CDbl(value), Me.Culture)
                        Else
                            strValue = value.ToString()
                        End If
                        sz = ChartElement.g_obGraphics.MeasureString(strValue, Me.ValueAxis.AxisTicker.TickerLabelFont)
                        ' The largest label size seen so far is kept in m_TickerLabelRectangle on
                        ' the value axis.
                        Me.ValueAxis.m_TickerLabelRectangle.Height = Math.Max(sz.Height, Me.ValueAxis.m_TickerLabelRectangle.Height)
                        Me.ValueAxis.m_TickerLabelRectangle.Width = Math.Max(sz.Width, Me.ValueAxis.m_TickerLabelRectangle.Width)
                        ' The label is centred horizontally under its tick and pushed down by
                        ' LabelBuffer.
                        startPt.X = startPt.X - (sz.Width / 2.0F)
                        startPt.Y = startPt.Y + Me.ValueAxis.LabelBuffer
                        ' The size was measured before GetAxisValueString transforms the text.
                        strValue = GetAxisValueString(strValue)
                        Dim b As Brush = New SolidBrush(Me.ValueAxis.AxisTicker.TickerLabelColor)
                        Try
                            ChartElement.g_obGraphics.DrawString(strValue, Me.ValueAxis.AxisTicker.TickerLabelFont, b, startPt)
                        Finally
                            If Not (b Is Nothing) Then b.Dispose()
                        End Try

                        iValueTick = iValueTick + 1
                    End While

                    ' Downward pass, used when the origin value lies above MinValue. It adjusts
                    ' startRunValue and then steps each later tick down by TickSpacing until the
                    ' value reaches MinValue.
                    If Not bTickerDrawn Then
                        startRunValue = entryVal - Me.ValueAxis.AxisTicker.TickSpacing
                        ' The remainder is taken in Decimal so that fractional spacings such as
                        ' 0.1 test as exact multiples instead of leaving a Single rounding
                        ' residue.
                        Dim isNeg As Boolean = Decimal.Remainder(CType(startRunValue, Decimal), CType(Me.ValueAxis.AxisTicker.TickSpacing, Decimal)) = Decimal.Zero
                        If Not isNeg Then
                            If Me.ValueAxis.AxisTicker.TickSpacing > entryVal Then
                                startRunValue = entryVal - Me.ValueAxis.AxisTicker.TickSpacing
                            Else
                                Dim numCycles As Integer = CInt(Fix(startRunValue / Me.ValueAxis.AxisTicker.TickSpacing))
                                startRunValue = entryVal - (numCycles * Me.ValueAxis.AxisTicker.TickSpacing)
                            End If
                        End If

                        iValueTick = 0
                        bContinue = True

                        While (bContinue)
                            Dim value As Single = entryVal
                            ' For i > 0 the tick value is entryVal + startRunValue - (i - 1) ×
                            ' TickSpacing, so each step is one spacing lower than the last.
                            If (iValueTick > 0) Then
                                value = value + (startRunValue - ((iValueTick - 1) * Me.ValueAxis.AxisTicker.TickSpacing))
                            End If

                            ' A value below the minimum is clamped to MinValue, and reaching
                            ' MinValue ends the loop, so the pass always stops on the axis
                            ' minimum.
                            If (value < Me.ValueAxis.MinValue) Then
                                value = Me.ValueAxis.MinValue
                            End If

                            If (value <= Me.ValueAxis.MinValue) Then
                                bContinue = False
                            End If

                            ' In this pass X is measured from m_Origin plus value times pixels per
                            ' unit, not from the distance to the origin value.
                            startPt.X = m_Origin.X
                            If (iValueTick > 0) Then
                                startPt.X = startPt.X + (value * pointsPerUnitValue)
                            End If

                            endPt.X = startPt.X
                            startPt.Y = m_Axis.Y2.Y
                            endPt.Y = startPt.Y - Me.ChartDimensions.m_ChartRectangle.Height
                            endPt.Y = startPt.Y + Me.ValueAxis.AxisTicker.TickerSize

                            If (Me.ChartGrid.DrawGrid And bDrawGrid) Then
                                pts(0).X = startPt.X
                                pts(0).Y = startPt.Y
                                pts(1).X = startPt.X + m_fBarThickness
                                pts(1).Y = startPt.Y - m_fBarThickness
                                pts(2).X = pts(1).X
                                pts(2).Y = pts(1).Y - Me.ChartDimensions.m_ChartRectangle.Height
                                pts(3).X = pts(0).X
                                pts(3).Y = pts(0).Y - Me.ChartDimensions.m_ChartRectangle.Height

                                ChartElement.g_obGraphics.DrawPolygon(pGridLine, pts)
                            End If

                            ' Labels in this pass use value.ToString() whatever FormatLabels is
                            ' set to.
                            strValue = value.ToString()
                            sz = ChartElement.g_obGraphics.MeasureString(strValue, Me.ValueAxis.AxisTicker.TickerLabelFont)
                            Me.ValueAxis.m_TickerLabelRectangle.Height = Math.Max(sz.Height, Me.ValueAxis.m_TickerLabelRectangle.Height)
                            Me.ValueAxis.m_TickerLabelRectangle.Width = Math.Max(sz.Width, Me.ValueAxis.m_TickerLabelRectangle.Width)
                            startPt.X = startPt.X - (sz.Width / 2.0F)
                            startPt.Y = startPt.Y + Me.ValueAxis.LabelBuffer
                            strValue = GetAxisValueString(strValue)
                            Dim b As Brush = New SolidBrush(Me.ValueAxis.AxisTicker.TickerLabelColor)

                            Try
                                ChartElement.g_obGraphics.DrawString(strValue, Me.ValueAxis.AxisTicker.TickerLabelFont, b, startPt)
                            Finally
                                If Not (b Is Nothing) Then
                                    b.Dispose()
                                End If
                            End Try

                            iValueTick = iValueTick + 1
                        End While
                    End If
                Catch e As System.Exception
                    ' Failures are traced and wrapped in an ApplicationException that keeps the
                    ' original as its inner exception; the Finally block still disposes the pens.
                    Trace.WriteLine(e.Message)
                    Throw New System.ApplicationException("Failed to draw chart grids", e)
                Finally
                    If Not (p Is Nothing) Then
                        p.Dispose()
                    End If
                    If Not (pGridLine Is Nothing) Then
                        pGridLine.Dispose()
                    End If
                    If Not (pSubGridLine Is Nothing) Then
                        pSubGridLine.Dispose()
                    End If

                    p = Nothing
                    pGridLine = Nothing
                    pSubGridLine = Nothing
                End Try
            End If
        End If

        ' Floor plane: the axis line from X1 to X2 together with its depth-shifted copy.
        pts(0) = New PointF(m_Axis.X1.X, m_Axis.X1.Y)
        pts(1) = New PointF(m_Axis.X2.X, m_Axis.X2.Y)
        pts(2) = New PointF(pts(1).X + m_fBarThickness, pts(1).Y - m_fBarThickness)
        pts(3) = New PointF(pts(0).X + m_fBarThickness, pts(0).Y - m_fBarThickness)

        p = New System.Drawing.Pen(Me.ValueAxis.Color)
        Using p
            ChartElement.g_obGraphics.DrawPolygon(p, pts)
        End Using

        ' The same plane moved up by the chart height forms the ceiling of the box.
        pts(0).Y = pts(0).Y - Me.ChartDimensions.m_ChartRectangle.Height
        pts(1).Y = pts(1).Y - Me.ChartDimensions.m_ChartRectangle.Height
        pts(2).Y = pts(2).Y - Me.ChartDimensions.m_ChartRectangle.Height
        pts(3).Y = pts(3).Y - Me.ChartDimensions.m_ChartRectangle.Height

        p = New System.Drawing.Pen(Me.ValueAxis.Color)
        Using p
            ChartElement.g_obGraphics.DrawPolygon(p, pts)
        End Using

        If Me.ValueAxis.DrawLabel Then RenderValueAxisLabel()
    End Sub

    ''' <summary>
    ''' Draws the black X and Y axis lines and the labelled horizontal grid lines up the Y axis.
    ''' Each grid line runs back along the side wall and across the back. It finishes with the back
    ''' rectangle and, when bDrawGrid is set, the edges joining the front corners to the back.
    ''' </summary>
    Protected Overrides Sub DrawAxis(ByVal bDrawGrid As Boolean)
        Dim p As System.Drawing.Pen = Nothing
        Dim pMainGridLine As System.Drawing.Pen = Nothing
        Dim pSubGridLine As System.Drawing.Pen = Nothing
        ' Depth here is always height-based and local, so this method leaves m_fBarThickness
        ' unchanged.
        Dim depth As Single = (Me.ChartDimensions.m_ChartRectangle.Height * m_fDepthFactor)

        Try
            Dim origin As PointF = New PointF(m_Axis.X1.X, m_Axis.X1.Y)
            Dim endX As PointF = New PointF(m_Axis.X2.X, m_Axis.X2.Y)
            Dim startY As PointF = New PointF(m_Axis.Y1.X, m_Axis.Y1.Y)
            Dim endY As PointF = New PointF(m_Axis.Y2.X, m_Axis.Y2.Y)

            pMainGridLine = New System.Drawing.Pen(Me.ChartGrid.GridColor)
            pMainGridLine.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)
            Dim interval As Single = 0

            If Me.ChartGrid.DrawSubGrid Then
                If bDrawGrid Then
                    pSubGridLine = New System.Drawing.Pen(Me.ChartGrid.SubGridColor)
                    pSubGridLine.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
                End If
            End If

            p = New Pen(Color.Black)
            ' Draw the axis along X
            ChartElement.g_obGraphics.DrawLine(p, origin, endX)
            ' Draw the axis along Y
            ChartElement.g_obGraphics.DrawLine(p, startY, endY)

            ' Each corner moved right by depth and up by depth gives the matching back corner.
            Dim origin1 As PointF = PointUtil.AddSizeToPoint(origin, New SizeF(depth, -depth))
            Dim endX1 As PointF = PointUtil.AddSizeToPoint(endX, New SizeF(depth, -depth))
            Dim startY1 As PointF = PointUtil.AddSizeToPoint(startY, New SizeF(depth, -depth))
            Dim endY1 As PointF = PointUtil.AddSizeToPoint(endY, New SizeF(depth, -depth))

            Dim strTicker As System.String = ""

            ' With a spacing of zero or less no grid lines, tick marks or labels are drawn, only
            ' the axes and the box.
            If Me.ValueAxis.AxisTicker.TickSpacing > 0 Then
                Dim floatedpts As PointF() = New PointF(2) {}
                Dim floatedOutPts As PointF() = New PointF(2) {}
                Dim startPt3d As PointF = New PointF
                Dim startPt3dout As PointF = New PointF
                Dim endPt3dout As PointF = New PointF

                ' Example: height 300, min 0, max 100, spacing 25 gives nLines 4, 3 pixels per
                ' unit and 75 pixels between lines; the loop draws five lines, at 0, 75, 150, 225
                ' and 300 pixels above Y2.
                Dim nLines As Integer = CInt(Fix((Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue) / (Me.ValueAxis.AxisTicker.TickSpacing)))
                Dim pointsPerUnitValue As Single = (Me.ChartDimensions.m_ChartRectangle.Height / CType((Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue), Single))
                Dim hSpacing As Single = (Me.ValueAxis.AxisTicker.TickSpacing * pointsPerUnitValue)

                If Me.ChartGrid.DrawSubGrid Then
                    ' With SubGridLines=2 and 75-pixel spacing the interval is 25, so sublines
                    ' fall 25 and 50 pixels below each main line.
                    If bDrawGrid Then interval = hSpacing / CType(Me.ChartGrid.SubGridLines + 1, Single)
                End If

                Dim i As Integer
                For i = 0 To nLines

                    ' Draw Horizontal Line
                    startPt3d.X = endY.X
                    startPt3d.Y = endY.Y - (i * Me.ValueAxis.AxisTicker.TickSpacing * pointsPerUnitValue)

                    ' Get the depth points for the gridlines
                    startPt3dout.X = startPt3d.X + depth
                    startPt3dout.Y = startPt3d.Y - depth
                    ' Each grid line is a three-point polyline: from the Y axis diagonally back by
                    ' the depth, then across the full chart width along the back.
                    endPt3dout.X = startPt3dout.X + Me.ChartDimensions.m_ChartRectangle.Width
                    endPt3dout.Y = startPt3dout.Y

                    If Me.ChartGrid.DrawGrid Then
                        If bDrawGrid Then
                            floatedpts(0) = startPt3d
                            floatedpts(1) = startPt3dout
                            floatedpts(2) = endPt3dout

                            ChartElement.g_obGraphics.DrawLines(pMainGridLine, floatedpts)
                        End If
                    End If

                    If Me.ChartGrid.DrawSubGrid Then
                        If bDrawGrid Then
                            If (Me.ChartGrid.SubGridLines > 0) Then
                                ' Sublines are drawn below each main line except the first,
                                ' filling the gap back down to the previous line. They are copies
                                ' of floatedpts shifted down by multiples of the interval.
                                If i > 0 Then
                                    Dim ik As Integer
                                    For ik = 1 To Me.ChartGrid.SubGridLines
                                        floatedOutPts(0).X = floatedpts(0).X
                                        floatedOutPts(0).Y = floatedpts(0).Y + (interval * ik)

                                        floatedOutPts(1).X = floatedpts(1).X
                                        floatedOutPts(1).Y = floatedpts(1).Y + (interval * ik)

                                        floatedOutPts(2).X = floatedpts(2).X
                                        floatedOutPts(2).Y = floatedpts(2).Y + (interval * ik)
                                        ChartElement.g_obGraphics.DrawLines(pSubGridLine, floatedOutPts)
                                    Next
                                End If
                            End If
                        End If
                    End If

                    ' Draw the scale markers along the Y Axis
                    startPt3dout.X = startPt3d.X - Me.Axis.TickerSize
                    startPt3dout.Y = startPt3d.Y

                    ' The scale marker extends TickerSize pixels left of the Y axis.
                    ChartElement.g_obGraphics.DrawLine(pMainGridLine, startPt3d, startPt3dout)

                    ' The label value is counted from MinValue in whole spacings and is not
                    ' formatted.
                    strTicker = (Me.ValueAxis.MinValue + (i * Me.ValueAxis.AxisTicker.TickSpacing)).ToString()
                    Dim sz As SizeF = ChartElement.g_obGraphics.MeasureString(strTicker, Me.Axis.TickerFont)
                    ' The label is right-aligned 2 pixels left of the marker and vertically
                    ' centred on the grid line.
                    startPt3d.X = startPt3d.X - Me.Axis.TickerSize - (sz.Width + 2)
                    startPt3d.Y = startPt3d.Y - (sz.Height / 2)
                    Using tb As SolidBrush = New SolidBrush(Me.Axis.TickerColor)
                        ChartElement.g_obGraphics.DrawString(strTicker, Me.Axis.TickerFont, tb, startPt3d)
                    End Using
                Next
            End If

            ' Draw the cube
            ChartElement.g_obGraphics.DrawRectangle(p, origin1.X, startY1.Y, Me.ChartDimensions.m_ChartRectangle.Width, Me.ChartDimensions.m_ChartRectangle.Height)
            ' These edges connect each front axis end to its back copy and draw the back bottom
            ' edge, completing the box outline.
            If bDrawGrid Then
                ChartElement.g_obGraphics.DrawLine(p, startY, startY1)
                ChartElement.g_obGraphics.DrawLine(p, endY, endY1)
                ChartElement.g_obGraphics.DrawLine(p, origin, origin1)
                ChartElement.g_obGraphics.DrawLine(p, endX, endX1)
                ChartElement.g_obGraphics.DrawLine(p, origin1, endX1)
            End If
        Finally
            ' All three pens are disposed whether drawing succeeded or failed.
            If Not (p Is Nothing) Then
                p.Dispose()
            End If
            If Not (pMainGridLine Is Nothing) Then
                pMainGridLine.Dispose()
            End If
            If Not (pSubGridLine Is Nothing) Then
                pSubGridLine.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Draws a bar's value text starting from the bar-end point pt. Both the optional marker and
    ''' the text are moved up by half the current m_fBarThickness so they sit at mid-depth. newPt
    ''' returns the top-left point where the text was drawn.
    ''' </summary>
    Friend Overrides Sub RenderDataLabel(ByVal Label As String, ByVal pt As System.Drawing.PointF, ByVal clr As System.Drawing.Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As System.Drawing.PointF)
        ' Draw an optional marker before the data label, then the label text
        Dim sz As SizeF
        Dim Y As Single = pt.Y
        newPt = New PointF(pt.X, pt.Y)

        ' The marker is drawn one Buffer to the right of the bar end and nudged by half the depth;
        ' the text then starts a second Buffer further right.
        If Me.DataValueText.Marker.DrawMarker Then
            newPt.X = pt.X + Me.DataValueText.Marker.Buffer
            newPt.Y = pt.Y + (Me.DataValueText.Marker.Size / 2.0F)
            newPt.X = newPt.X + (m_fBarThickness / 2.0F)
            newPt.Y = newPt.Y - (m_fBarThickness / 2.0F)

            Dim cm As ChartMarker2D = New ChartMarker2D()
            cm.m_Point = newPt
            cm.Size = Me.DataValueText.Marker.Size
            cm.m_PointAttributes.SingleColor = clr
            cm.MarkerType = Me.DataValueText.Marker.MarkerType
            cm.m_PointAttributes.DrawFilled = True
            cm.Render()
            newPt.X = newPt.X + Me.DataValueText.Marker.Buffer
        Else
            ' Without a marker the text simply starts TextPadding pixels right of the bar end.
            newPt.X = newPt.X + Me.DataValueText.TextPadding
        End If

        sz = ChartElement.g_obGraphics.MeasureString(Label, Me.DataValueText.Font)
        ' The text is vertically centred on pt.Y, then raised by half the depth.
        newPt.Y = (pt.Y - (sz.Height / 2.0F))
        newPt.Y = newPt.Y - (m_fBarThickness / 2.0F)
        Using b As SolidBrush = New SolidBrush(Me.DataValueText.Color)
            ChartElement.g_obGraphics.DrawString(Label, Me.DataValueText.Font, b, newPt)
        End Using
    End Sub

    ''' <summary>
    ''' Draws a horizontal ticker of TickerSize pixels from pt, to the right when bDrawOnRight is
    ''' set and to the left otherwise. DrawData passes the below-origin flag as bDrawOnRight.
    ''' </summary>
    Friend Sub _DrawCategoryAxisTicker(ByVal pt As System.Drawing.PointF, ByVal bDrawOnRight As Boolean)
        Dim startPt As PointF = New PointF(pt.X, pt.Y)
        Dim endPt As PointF = New PointF(pt.X, pt.Y)

        If bDrawOnRight Then
            endPt.X = endPt.X + Me.CategoryAxis.AxisTicker.TickerSize
        Else
            endPt.X = endPt.X - Me.CategoryAxis.AxisTicker.TickerSize
        End If

        Using p As System.Drawing.Pen = New System.Drawing.Pen(Me.CategoryAxis.AxisTicker.TickerColor)
            ChartElement.g_obGraphics.DrawLine(p, startPt, endPt)
        End Using
    End Sub
End Class
End Namespace

' Draws a two-dimensional XY line chart onto the shared ChartElement.g_obGraphics surface.
' _RenderData maps each pair of neighbouring data points from axis units to pixels and draws a
' line between them. It uses each axis minimum, m_Axis.Origin and the scale fields m_fXScale and
' m_fYScale for this mapping. It can add ChartMarker2D markers and value labels through
' RenderDataValue. RenderXAxis and RenderYAxis step across each axis by TickSpacing to draw tick
' marks, grid lines, subgrid lines and labels, and they record the largest label size on the axis
' objects. All of these methods read m_Axis, the scale fields and g_obGraphics, so those must be
' set before any drawing call.
Namespace Reporting.Charts

#Region " XYLineChart2D "

''' <summary>
''' Serializable marks instances for runtime serialization, and ExpandableObjectConverter lets a
''' property grid show the chart as an expandable node.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class XYLineChart2D

    Inherits XYLineChart

#Region " Class Member Declarations "

#End Region

#Region " Class Constant Member Declarations "

#End Region

#Region " Class Property Declarations "

    'LineAttributes property is already declared in the base XYLineChart class

#End Region

#Region " Class Constructor(s) "

    ''' <summary>
    ''' strEvidence goes to the base constructor unchanged. XYSplineChart2D calls this constructor
    ''' and then sets its own ChartType, so for that subclass the value set here is overwritten.
    ''' </summary>
    Public Sub New(ByVal strEvidence As String)
        MyBase.New(strEvidence)
        Me.ChartType = PELMEVEL.Reporting.Charts.ChartType.XYLineChart2D
    End Sub


#End Region

#Region " Class Method Declarations "

    ''' <summary>
    ''' Render the line chart data
    ''' </summary>
    Friend Overrides Sub _RenderData()

        'we need to draw circle markers
        Dim ptLeftMarker, ptRightMarker As PointF
        ptLeftMarker = Nothing
        ptRightMarker = Nothing
        Dim rectMarker As RectangleF
        rectMarker = Nothing
        rectMarker.Height = Me.LineAttributes.MarkerAttributes.Size
        rectMarker.Width = Me.LineAttributes.MarkerAttributes.Size

        'go by each series
        For nSeriesInstance As Integer = 0 To m_obDataSeriesNodes.Count - 1

            'color and draw line as appropriate
            Dim colorSeries As Color
            ' The line and marker colour lists are indexed by series position, so each list needs
            ' at least as many entries as m_obDataSeriesNodes, or Item throws.
            colorSeries = Me.LineAttributes.m_arrLineColors.Item(nSeriesInstance).Color

            ' Blue only gives the variable a value. The marker block reads colorMarker only when
            ' DrawEndpointMarkers is true, and in that case the next lines have replaced it.
            Dim colorMarker As Color = Color.Blue
            'only set the color if we are drawing the marker points
            If Me.LineAttributes.DrawEndpointMarkers Then
                colorMarker = Me.LineAttributes.m_arrMarkerColors.Item(nSeriesInstance).Color
            End If

            'create line pen using appropriate properties
            Dim penLine As Pen
            ' Each series gets its own pen with that series' colour, and the pen is disposed at
            ' the end of the series iteration.
            penLine = New Pen(colorSeries, Me.LineAttributes.Thickness)
            penLine.DashStyle = Me.LineAttributes.LineStyle

            Dim lstSeries As ArrayList
            ' Series are looked up by the same index used to count m_obDataSeriesNodes, so the two
            ' collections are expected to line up position by position.
            lstSeries = Me.m_obSeriesList(nSeriesInstance)
            Dim nDataPointsCount As Integer
            nDataPointsCount = lstSeries.Count

            Dim nRecord As Integer
            Dim x, y As Single
            x = Nothing
            y = Nothing

            'draw the data for this series
            For nRecord = 0 To nDataPointsCount - 2
                ' The loop visits neighbouring pairs (0,1), (1,2) and so on, so n points give n-1
                ' segments, and a series with 0 or 1 points draws nothing. Interior points are
                ' handled twice, once as the right end and once as the left end, so their markers
                ' and labels are drawn twice.
                Dim ptLeft, ptRight As ChartDataObject
                ptLeft = Nothing
                ptRight = Nothing

                ptLeft = lstSeries.Item(nRecord)
                ptRight = lstSeries.Item(nRecord + 1)

                ' A Nothing entry skips both segments that touch it, which leaves a gap in the
                ' line instead of joining across it.
                If (ptLeft Is Nothing) = False AndAlso (ptRight Is Nothing) = False Then

                    'get first (x,y) coordinate
                    x = ptLeft.X - Me.XAxis.MinValue
                    ' Coordinates are shifted by the axis minimums and then scaled. For example,
                    ' with Origin (50, 300), m_fXScale 2, m_fYScale 3, XAxis.MinValue 10 and
                    ' YAxis.MinValue 0, the point (15, 20) maps to (50 + 5*2, 300 - 20*3) = (60,
                    ' 240).
                    y = ptLeft.Y - Me.YAxis.MinValue
                    'translate actual localized coordinate to pixels from axis origin
                    ptLeftMarker.X = m_Axis.Origin.X + (x * m_fXScale)
                    ' Y is subtracted because GDI+ Y grows downward while chart values grow
                    ' upward.
                    ptLeftMarker.Y = m_Axis.Origin.Y - (y * m_fYScale)

                    'get second (x,y) coordinate
                    x = ptRight.X - Me.XAxis.MinValue
                    y = ptRight.Y - Me.YAxis.MinValue
                    'translate actual localized coordinate to pixels from axis origin
                    ptRightMarker.X = m_Axis.Origin.X + (x * m_fXScale)
                    ' The same mapping is applied to the right point. Both marker points are
                    ' reused structures that are fully overwritten in every pair.
                    ptRightMarker.Y = m_Axis.Origin.Y - (y * m_fYScale)

                    'render the line to the screen
                    ChartElement.g_obGraphics.DrawLine(penLine, ptLeftMarker, ptRightMarker)

                    'draw the markers
                    If Me.LineAttributes.DrawEndpointMarkers Then
                        Dim dpMarker As ChartMarker2D
                        ' A new marker object is built for each segment and rendered twice, once
                        ' at each end.
                        dpMarker = New ChartMarker2D()

                        ' Marker shapes are chosen per series from MarkerTypes, indexed like the
                        ' colour lists.
                        dpMarker.MarkerType = CType(MarkerTypes.Item(nSeriesInstance), MarkerType)

                        dpMarker.Color = colorMarker

                        dpMarker.m_PointAttributes.Size = Me.LineAttributes.MarkerAttributes.Size

                        ' A fresh PointF is assigned for each render, so the marker gets the
                        ' coordinates as they are at this moment.
                        dpMarker.m_Point = New PointF(ptLeftMarker.X, ptLeftMarker.Y)
                        dpMarker.Render()

                        dpMarker.m_Point = New PointF(ptRightMarker.X, ptRightMarker.Y)
                        dpMarker.Render()
                    End If

                    'Draw values at the end points if specified
                    If Me.DataValueText.Draw Then
                        ' Labels show the raw data Y value, not the pixel position, formatted by
                        ' ToString under the current culture.
                        Me.RenderDataValue(ptLeftMarker.X, ptLeftMarker.Y, ptLeft.Y.ToString, Me.DataValueText.Color)
                        Me.RenderDataValue(ptRightMarker.X, ptRightMarker.Y, ptRight.Y.ToString, Me.DataValueText.Color)
                    End If
                End If
            Next
            penLine.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Renders a string ptX pixels from the ptX orign and ptY pixels from the ptY origin
    ''' </summary>
    ''' <param name="ptX">X pixels from ptOrigin</param>
    ''' <param name="ptY">Y pixels from ptOrigin</param>
    Protected Sub RenderDataValue(ByVal ptX As Single, ByVal ptY As Single, ByVal strVal As String, ByVal color As Color)
        ' The text is centred horizontally on the point with its bottom edge at the point's Y. For
        ' example, a 30x12 string at (100, 200) is drawn at (85, 188). With markers on and a
        ' marker size of 6, it moves up to (85, 182) so it clears the marker. The brush is
        ' disposed in Finally even if a drawing call fails.
        Dim renderOffsetPt As PointF
        renderOffsetPt = Nothing
        Dim br As SolidBrush
        br = New SolidBrush(color)

        Try
            Dim sz As SizeF
            ' The Y axis ticker font is used to measure and draw the value, so data labels match
            ' the Y tick labels.
            sz = ChartElement.g_obGraphics.MeasureString(strVal, Me.YAxis.TickerFont)
            renderOffsetPt.X = ptX - (sz.Width / 2)
            renderOffsetPt.Y = ptY - (sz.Height)

            If Me.LineAttributes.DrawEndpointMarkers Then
                renderOffsetPt.Y -= Me.LineAttributes.MarkerAttributes.Size
            End If

            ChartElement.g_obGraphics.DrawString(strVal, Me.YAxis.TickerFont, br, renderOffsetPt)
        Finally
            If br Is Nothing = False Then
                br.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Renders each X tick to the x axis that should be displayed on screen
    ''' </summary>
    Friend Overrides Sub RenderXAxis(ByVal bDrawGrid As Boolean)
        ' bDrawGrid gates only tick marks, grid lines and subgrid lines. Labels, the label-size
        ' maximums and the axis line are still produced when it is False.
        Dim drawTickerPen, gridPen, gridSubPen As Pen

        drawTickerPen = Nothing
        gridPen = Nothing
        gridSubPen = Nothing

        Try
            If Me.XAxis.DrawTickers Then
                ' The ticker pen exists only when DrawTickers is set, and every DrawLine that uses
                ' it is inside the same check.
                drawTickerPen = New Pen(Me.XAxis.TickerColor)
            End If

            'If we want to draw gridlines then lets set up the grid pen attributes

            If Me.XAxis.TickSpacing > 0 Then
                ' Everything in this block needs a positive TickSpacing, which also keeps the
                ' tick-count division from dividing by zero. Otherwise only the axis line is
                ' drawn.
                Dim sTicker As String
                sTicker = ""

                Dim sz As SizeF
                sz = Nothing

                Dim ptRenderTickerText As PointF   'text point if any to label the ticker by
                ptRenderTickerText = Nothing
                Dim ptGridBottom As PointF  'bottom of the polyline to use for each subsequent grid line to follow
                ptGridBottom = Nothing
                Dim ptSubGridLastLineTop, ptSubGridLastLineBottom, ptSubGridLineTop, ptSubGridLineBottom As PointF
                ptSubGridLastLineTop = Nothing
                ptSubGridLastLineBottom = Nothing
                ptSubGridLineTop = Nothing
                ptSubGridLineBottom = Nothing
                Dim ptRenderTicker As PointF 'the point at which to render a tickmark from
                ptRenderTicker = Nothing

                gridPen = New Pen(Me.ChartGrid.GridColor)
                gridPen.DashStyle = GraphicsEngine.LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)

                If Me.ChartGrid.DrawSubGrid Then
                    ' The subgrid pen is created only under DrawSubGrid, which is the same flag
                    ' that guards its only use.
                    gridSubPen = New Pen(Me.ChartGrid.SubGridColor)
                    gridSubPen.DashStyle = GraphicsEngine.LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
                End If

                'Determine total number of ticks
                Dim nTotalTickers As Integer
                ' Fix truncates the count. For example, with Min 0, Max 100 and spacing 15, 6.67
                ' becomes 6, so the loop makes 7 ticks at 0, 15, ... 90, and no tick is drawn at
                ' 100.
                nTotalTickers = CInt(Fix((Me.XAxis.MaxValue - Me.XAxis.MinValue) / Me.XAxis.TickSpacing))

                For nTicker As Integer = 0 To nTotalTickers
                    ' Ticks start from m_Axis.Y2, the end of the Y axis where the tick marks are
                    ' drawn downward. Grid lines run from there to m_Axis.Y1.Y.
                    ptRenderTicker.X = m_Axis.Y2.X + (nTicker * Me.XAxis.TickSpacing * m_fXScale)
                    ptRenderTicker.Y = m_Axis.Y2.Y
                    ptGridBottom.X = ptRenderTicker.X
                    ptGridBottom.Y = m_Axis.Y1.Y

                    If Me.XAxis.DrawTickers Then
                        If bDrawGrid Then
                            ptRenderTickerText.X = ptRenderTicker.X
                            ' The tick mark runs TickerSize pixels below the axis.
                            ' ptRenderTickerText is used here only as the tick's lower end.
                            ptRenderTickerText.Y = ptRenderTicker.Y + Me.XAxis.TickerSize
                            'draw the tickermark
                            ChartElement.g_obGraphics.DrawLine(drawTickerPen, ptRenderTickerText, ptRenderTicker)
                        End If
                    End If
                    'draw the grid if desired
                    If Me.ChartGrid.DrawGrid Then
                        If bDrawGrid Then
                            ChartElement.g_obGraphics.DrawLine(gridPen, ptRenderTicker, ptGridBottom)
                        End If
                    End If

                    'draw subgridlines
                    If Me.ChartGrid.DrawSubGrid Then
                        If bDrawGrid Then
                            If nTicker > 0 Then
                                ' The gap between the previous tick and this tick is split into
                                ' SubGridLines + 1 equal parts. For example, ticks at x 100 and
                                ' 160 with SubGridLines 2 put subgrid lines at 120 and 140.
                                ' Nothing is drawn before the first tick.
                                ptSubGridLastLineTop.X = m_Axis.Y2.X + ((nTicker - 1) * Me.XAxis.TickSpacing * m_fXScale)
                                ptSubGridLastLineBottom.X = ptSubGridLastLineTop.X
                                ptSubGridLastLineTop.Y = m_Axis.Y2.Y
                                ptSubGridLastLineBottom.Y = m_Axis.Y1.Y
                                ptSubGridLineTop.Y = ptRenderTicker.Y
                                ptSubGridLineBottom.Y = ptGridBottom.Y
                                Dim fSubgridLineDist As Single = ptRenderTicker.X - ptSubGridLastLineTop.X
                                Dim nSubgrid As Integer
                                'draw a subgrid line after every header line
                                For nSubgrid = 1 To Me.ChartGrid.SubGridLines
                                    ptSubGridLineTop.X = ptSubGridLastLineTop.X + CType((fSubgridLineDist * nSubgrid) / (Me.ChartGrid.SubGridLines + 1), Single)
                                    ptSubGridLineBottom.X = ptSubGridLineTop.X
                                    'render the subgridline
                                    ChartElement.g_obGraphics.DrawLine(gridSubPen, ptSubGridLineTop, ptSubGridLineBottom)
                                Next
                            End If
                        End If
                    End If

                    'draw ticker labels if flag set
                    If Me.XAxis.DrawTickerLabels Then
                        ' Labels show axis values. For example, Min 10 with spacing 5 gives "25"
                        ' at tick 3.
                        sTicker = (Me.XAxis.MinValue + (nTicker * Me.XAxis.TickSpacing)).ToString
                        sz = ChartElement.g_obGraphics.MeasureString(sTicker, Me.XAxis.TickerFont)

                        ' These are running maximums kept on the axis object. They are never reset
                        ' in this method, so they carry over between calls.
                        Me.XAxis.m_fMaxAxisTickerLabelHeight = Math.Max(Me.XAxis.m_fMaxAxisTickerLabelHeight, sz.Height)
                        Me.XAxis.m_fMaxAxisTickerLabelWidth = Math.Max(Me.XAxis.m_fMaxAxisTickerLabelWidth, sz.Width)

                        ' ptRenderTicker is turned into the label's top-left corner by centring
                        ' the text and pushing it below the tick mark and buffer. This is harmless
                        ' because the next iteration recomputes it.
                        ptRenderTicker.X = ptRenderTicker.X - (sz.Width / 2)

                        If Me.XAxis.DrawTickers Then
                            ptRenderTicker.Y = ptRenderTicker.Y + Me.XAxis.TickerSize
                            ptRenderTicker.Y += Me.XAxis.TickerBuffer
                        End If

                        Dim br As SolidBrush
                        br = New SolidBrush(Me.XAxis.TickerColor)
                        Try
                            ChartElement.g_obGraphics.DrawString(sTicker, Me.XAxis.TickerFont, br, ptRenderTicker)
                        Finally
                            If br Is Nothing = False Then
                                br.Dispose()
                            End If
                        End Try
                    End If
                Next
            End If

            'draw the x-axis
            Using axisPen As Pen = New Pen(Me.XAxis.AxisColor)
                ' The axis line is drawn after the grid, so it lies on top of the grid lines.
                ChartElement.g_obGraphics.DrawLine(axisPen, m_Axis.X1, m_Axis.X2)
            End Using
        Finally
            ' Any pen can be Nothing here because its flag was off or TickSpacing was not
            ' positive, so each one is checked before Dispose.
            If drawTickerPen Is Nothing = False Then
                drawTickerPen.Dispose()
            End If

            If gridPen Is Nothing = False Then
                gridPen.Dispose()
            End If

            If gridSubPen Is Nothing = False Then
                gridSubPen.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Renders each Y tick to the y axis that should be displayed on screen
    ''' </summary>
    Friend Overrides Sub RenderYAxis(ByVal bDrawGrid As Boolean)

        ' This method mirrors RenderXAxis. Rows step upward from m_Axis.Y2.Y, and each grid row
        ' runs from m_Axis.X1.X across the chart rectangle's width.
        Dim drawTickerPen, gridPen, gridSubPen As Pen

        drawTickerPen = Nothing
        gridPen = Nothing
        gridSubPen = Nothing

        Try
            If Me.YAxis.DrawTickers = True Then
                drawTickerPen = New Pen(Me.YAxis.TickerColor)
            End If

            'If we want to draw gridlines then lets set up the grid pen attributes

            If Me.YAxis.TickSpacing > 0.0 Then
                Dim sTicker As String = ""

                Dim sz As SizeF

                Dim ptGridLeft As PointF   'left hand side of the polyline to use for each subsequent grid line to follow
                Dim ptGridRight As PointF  'right hand side of the polyline to use for each subsequent grid line to follow
                Dim ptSubGridRow As PointF
                Dim ptSubGridRowSub As PointF
                Dim ptLastSubGridRow As PointF
                Dim ptLastSubGridRowSub As PointF
                Dim ptSubGridThickers As PointF

                gridPen = New Pen(Me.ChartGrid.GridColor)
                gridPen.DashStyle = GraphicsEngine.LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)

                If Me.ChartGrid.DrawSubGrid Then
                    gridSubPen = New Pen(Me.ChartGrid.SubGridColor)
                    gridSubPen.DashStyle = GraphicsEngine.LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
                End If

                'Determine total number of ticks
                Dim nTotalTickers As Integer
                ' The same truncating tick count as the X axis is used, so the top value is
                ' labelled only when the range divides evenly by the spacing.
                nTotalTickers = CInt(Fix((Me.YAxis.MaxValue - Me.YAxis.MinValue) / Me.YAxis.TickSpacing))

                For nTicker As Integer = 0 To nTotalTickers
                    ptGridLeft.X = m_Axis.X1.X

                    ' For example, with Y2.Y 400, spacing 10 and m_fYScale 2, tick 3 sits at 400 -
                    ' 60 = 340.
                    ptGridLeft.Y = m_Axis.Y2.Y - (nTicker * Me.YAxis.TickSpacing * m_fYScale)

                    ptGridRight.X = ptGridLeft.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptGridRight.Y = ptGridLeft.Y
                    'draw ticker lines if necessary
                    If Me.YAxis.DrawTickers Then
                        If bDrawGrid Then
                            ptSubGridThickers.Y = ptGridLeft.Y
                            ' The tick mark extends left of the axis by XAxis.TickerSize.
                            ptSubGridThickers.X = ptGridLeft.X - Me.XAxis.TickerSize
                            'draw the tickermark
                            ChartElement.g_obGraphics.DrawLine(drawTickerPen, ptSubGridThickers, ptGridLeft)
                        End If
                    End If

                    'draw the grid if desired
                    If Me.ChartGrid.DrawGrid Then
                        If bDrawGrid Then
                            ChartElement.g_obGraphics.DrawLine(gridPen, ptGridLeft, ptGridRight)
                        End If
                    End If

                    'draw subgridlines
                    If Me.ChartGrid.DrawSubGrid Then
                        If bDrawGrid Then
                            If nTicker > 0 Then
                                ptLastSubGridRow.X = m_Axis.X1.X
                                ptLastSubGridRowSub.X = ptGridLeft.X + Me.ChartDimensions.m_ChartRectangle.Width

                                ' The previous row is recomputed from the tick index instead of
                                ' being kept from the last iteration.
                                ptLastSubGridRow.Y = m_Axis.Y2.Y - ((nTicker - 1) * Me.YAxis.TickSpacing * m_fYScale)
                                ptLastSubGridRowSub.Y = ptLastSubGridRow.Y

                                ptSubGridRow.X = ptLastSubGridRow.X
                                ptSubGridRowSub.X = ptLastSubGridRowSub.X

                                ' The distance is positive because the previous row lies lower on
                                ' screen. For example, rows at 400 and 340 with SubGridLines 2
                                ' give subgrid rows at 380 and 360.
                                Dim fSubGridRowDist As Single = ptLastSubGridRow.Y - ptGridRight.Y
                                Dim nSubGrid As Integer
                                For nSubGrid = 1 To Me.ChartGrid.SubGridLines
                                    ptSubGridRow.Y = ptLastSubGridRow.Y - (CType((fSubGridRowDist * nSubGrid) / (Me.ChartGrid.SubGridLines + 1), Single))
                                    ptSubGridRowSub.Y = ptSubGridRow.Y
                                    ChartElement.g_obGraphics.DrawLine(gridSubPen, ptSubGridRow, ptSubGridRowSub)
                                Next
                            End If
                        End If
                    End If
                    'draw ticker labels if flag set
                    If Me.YAxis.DrawTickerLabels Then
                        ' Each label value is MinValue plus the tick index times the spacing,
                        ' formatted by ToString.
                        sTicker = (Me.YAxis.MinValue + (nTicker * Me.YAxis.TickSpacing)).ToString
                        sz = ChartElement.g_obGraphics.MeasureString(sTicker, Me.YAxis.TickerFont)
                        Me.YAxis.m_fMaxAxisTickerLabelHeight = Math.Max(Me.YAxis.m_fMaxAxisTickerLabelHeight, sz.Height)
                        Me.YAxis.m_fMaxAxisTickerLabelWidth = Math.Max(Me.YAxis.m_fMaxAxisTickerLabelWidth, sz.Width)

                        'position the ticker label
                        ptGridLeft.Y -= (sz.Height / 2)
                        'in front of the ticker line
                        If Me.YAxis.DrawTickers Then
                            ptGridLeft.X -= sz.Width
                            'deduct the offset buffer
                            ptGridLeft.X -= Me.YAxis.TickerLabelBuffer
                        End If

                        Dim br As SolidBrush
                        br = New SolidBrush(Me.YAxis.TickerColor)
                        Try
                            ChartElement.g_obGraphics.DrawString(sTicker, Me.YAxis.TickerFont, br, ptGridLeft)
                        Finally
                            If br Is Nothing = False Then
                                br.Dispose()
                            End If
                        End Try
                    End If
                Next

            End If

            ' The Y axis line runs from Y2 to Y1 and is drawn after the grid rows so it stays
            ' visible.
            Using axisPen As Pen = New Pen(Me.YAxis.AxisColor)
                ChartElement.g_obGraphics.DrawLine(axisPen, m_Axis.Y2, m_Axis.Y1)
            End Using
        Finally
            If drawTickerPen Is Nothing = False Then
                drawTickerPen.Dispose()
            End If

            If gridPen Is Nothing = False Then
                gridPen.Dispose()
            End If

            If gridSubPen Is Nothing = False Then
                gridSubPen.Dispose()
            End If
        End Try
    End Sub

#End Region

End Class

#End Region

End Namespace

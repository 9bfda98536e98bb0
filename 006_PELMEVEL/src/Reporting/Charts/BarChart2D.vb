' Draws a horizontal bar chart: categories are stacked down the vertical axis and each bar runs
' along X from the value-axis origin, to the right for values above the origin value and to the
' left for values below it. RenderData checks that the first series has data and prepares bar
' width, text directions, scale and colors through BarChart helpers. DrawData then walks each
' series and point, raising OnPreBarRender before RenderBar and then adding value labels, category
' tickers and legends. RenderValueAxis places tick marks, grid and sub-grid lines outward from the
' origin value in both directions, and RenderCategoryAxis draws the vertical axis line. All
' drawing goes through the shared g_obGraphics and m_Axis, and DoAutoScale can rewrite the value
' axis range and tick parameters from the data extremes.
#Region "Imports"

Imports PELMEVEL.Reporting.Charts.Util

Imports PELMEVEL.GraphicsEngine
Imports System.Collections
Imports System.Drawing
Imports System.ComponentModel
#End Region
Namespace Reporting.Charts
    ''' <summary>
    ''' Marked serializable, and ExpandableObjectConverter lets a property grid expand the chart's
    ''' nested settings.
    ''' </summary>
    <Serializable()> _
<TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class BarChart2D
        Inherits BarChart

#Region "Constructor"
        ''' <summary>
        ''' Chart type and displayed quadrant are assigned after the BarChart constructor runs, so
        ''' they replace whatever it set; strEvidence is only passed through.
        ''' </summary>
        Public Sub New(ByVal strEvidence As String)
            MyBase.New(strEvidence)
            m_GraphType = ChartType.BarChart2D
            m_QuadrantToShow = QuadrantType.Quad1
        End Sub
#End Region

#Region "Implementation of abstract methods"

        ''' <summary>
        ''' Renders data in the chart area.
        ''' </summary>
        Friend Overrides Sub RenderData()
            ' Compute bar width
            CalculateBarWidth()

            ' Determine whether text will be drawn next to the ticker
            CalculateTickerTextDirection()

            CalculateIslandLegendTextDirection()

            ' Only the first series is checked. If it is Nothing or empty, the chart throws before
            ' anything is drawn. The longest series sizes the bar color array.
            Dim obDataList As ArrayList = If(m_obSeriesList.Count = 0, Nothing, CType(m_obSeriesList(0), ArrayList))
            If obDataList Is Nothing OrElse obDataList.Count = 0 Then
                Throw New ArgumentException("There is no data for display")
            End If

            ' Takes the larger of the first series' length and DataPointCount, e.g. 5 points with
            ' DataPointCount 8 gives 8, so colors exist for either count.
            Dim nDataCount As Integer = Math.Max(obDataList.Count, DataPointCount)

            ' Calculate bar height scaling factor
            CalculateBarHeightScale()

            ' Generate an array of colors to populate bars
            ' based on the size of the longest data collection
            SetBarColors(nDataCount)

            ' DrawData reads the bar width, height scale and colors set up above, so it has to
            ' stay the last step.
            DrawData()
        End Sub
        ''' <summary>
        ''' Draws a stacked bar chart.
        ''' </summary>
        Protected Overrides Sub DrawData()

            Dim startPt As PointF = New PointF()
            Dim pt As PointF = m_Axis.Origin

            ' startPt.X is never changed in the loops below, so every bar starts at the origin X
            ' and only its Y varies.
            startPt.X = pt.X
            startPt.Y = pt.Y

            'True if the value of the bar will be rendered on the side opposite
            'of the origin
            Dim bOnOppositeSide As Boolean = False

            Dim fBarValue As Single = 0.0F
            Dim fBarHeight As Single = 0.0F
            Dim fBarWidth As Single = 0.0F
            Dim fOffset As Single = 0.0F

            'Starting y-coorindinate of the bar.
            Dim fBarY As Single = m_Axis.Origin.Y

            'The actual left x-coordinate of the bar
            Dim fActualBarX As Single = m_Axis.Origin.X

            ' Bar lengths are measured from this value, so a value below it gives a negative
            ' length and a bar drawn to the left.
            Dim fOriginValue As Single = GetValueAtOrigin()
            ' Series are counted from m_obDataSeriesNodes but read from m_obSeriesList, so the
            ' list needs at least that many entries.
            For i As Int32 = 0 To m_obDataSeriesNodes.Count - 1
                ' Offset from the origin Y to this series' band, e.g. 10 between series, series
                ' width 100 and i = 1 give 5 + 100 = 105.
                fOffset = m_fActualDistanceBetweenSeries / 2 + i * m_fSeriesWidth

                Dim obDataList As ArrayList = CType(m_obSeriesList(i), ArrayList)
                Dim nSeriesCount As Integer = obDataList.Count
                For j As Integer = 0 To nSeriesCount - 1
                    ' Color is chosen by point position j, not by series, so a position has the
                    ' same color in every series and ColorValues must hold at least as many
                    ' entries as the longest series.
                    Dim clrBar As Color = Me.ChartColors.ColorValues(j).Color

                    Dim dataObject As ChartDataObject = CType(obDataList(j), ChartDataObject)
                    ' A Nothing entry leaves a gap: no bar, label, ticker or category legend is
                    ' drawn for that position.
                    If dataObject IsNot Nothing Then
                        fBarValue = dataObject.Y
                        ' Values above MaxValue are cut to it so the bar stops at the axis end;
                        ' values below MinValue are not clipped here.
                        fBarValue = Math.Min(fBarValue, Me.ValueAxis.MaxValue)
                        ' Uses the unclipped value; True means the bar goes left, so the ticker is
                        ' then drawn to the right of the axis.
                        bOnOppositeSide = (dataObject.Y < GetValueAtOrigin())
                        ' Bottom edge of bar j within the band, e.g. fOffset 105, bar gap 4, bar
                        ' width 20 and j = 2 give fBarY - 105 - 10 - 40 = fBarY - 155.
                        startPt.Y = fBarY - fOffset - (j + 0.5F) * m_fDistanceBetweenBars - j * m_fDrawBarWidth
                        ' Signed length in pixels, e.g. origin 0 and scale 2: a value of 50 gives
                        ' 100 and -10 gives -20. RenderBar receives it as the SizeF width and the
                        ' bar thickness as the height.
                        fBarHeight = (fBarValue - fOriginValue) * m_fBarHeightScale
                        fBarWidth = m_fDrawBarWidth

                        Dim args As New Charts.Events.PreBarRenderingEventArgs(dataObject.Y, clrBar)
                        ' Handlers may change args.BarColor; only the bar fill uses it, while the
                        ' marker passed to RenderDataLabel keeps clrBar.
                        OnPreBarRender(args)

                        ' Render the bar
                        RenderBar(startPt, New SizeF(fBarHeight, fBarWidth), args.BarColor)

                        'initialize the point for the data label
                        'origin at left bottom corner of the label
                        Dim pt2 As New PointF
                        If DataValueText.Draw = True Then
                            ' The label anchor is the bar's far end, vertically centered on its
                            ' thickness.
                            Dim renderPoint As PointF = New PointF(startPt.X, startPt.Y)
                            renderPoint.X = renderPoint.X + fBarHeight
                            renderPoint.Y = renderPoint.Y - fBarWidth / 2

                            Dim strVal As String = fBarValue.ToString
                            ' The formatted text is built from the unclipped dataObject.Y, while
                            ' the plain text shows the value after clipping to MaxValue.
                            If DataValueText.FormatText = True Then
                                strVal = FormatUtil.FormatNumber(dataObject.Y, Culture)
                            End If

                            'output data value text at end of bar
                            RenderDataLabel(strVal, renderPoint, clrBar, bOnOppositeSide, pt2)
                        End If

                        'Output axis tick here

                        If Me.CategoryAxis.AxisTicker.Draw = True Then
                            ' The ticker sits on the category axis at the bar's vertical center
                            ' and points away from the bar.
                            Dim ptTickerCenter As New PointF(startPt.X, startPt.Y)
                            ptTickerCenter.Y -= fBarWidth / 2
                            _DrawCategoryAxisTicker(ptTickerCenter, bOnOppositeSide)
                        End If

                        If Me.CategoryAxis.AxisTicker.DrawTickerLabels = True Then
                            ' The category legend is picked by point index j, so DataLegends needs
                            ' one entry per position.
                            RenderCategoryAxisDataLegend(DataLegends.m_collLegends(j), startPt, fBarWidth)
                        End If
                    End If


                Next


                'Consider the case when there is no data at all for a given series
                If Me.CategoryAxis.DrawSeriesLegend = True Then
                    Dim sz As SizeF = New SizeF
                    Dim ptLeftCenter As New PointF
                    ptLeftCenter.X = fActualBarX
                    ' The series legend is placed at the origin X and the series' band edge, the
                    ' same fBarY - fOffset that the bars of series i are measured from; because it
                    ' is outside the point loop, it is drawn even if every point was Nothing.
                    ptLeftCenter.Y = fBarY - fOffset

                    sz.Height = m_fSeriesDrawWidth

                    Me.RenderSeriesLegend(SeriesLegends.m_collLegends(i), sz, ptLeftCenter)
                End If

            Next

        End Sub

        ''' <summary>
        ''' Renders category axis
        ''' </summary>
        Friend Overrides Sub RenderCategoryAxis(ByVal bDrawGrid As Boolean)

            ' With Draw off, neither the axis line nor its label is drawn.
            If Me.CategoryAxis.Draw = False Then
                Trace.WriteLine("Category Axis Draw Option Not Set")
                Exit Sub
            End If

            ' The category axis is the vertical line from m_Axis.Y2 to m_Axis.Y1 and takes the
            ' value axis color.
            Using ctrachsePen As New Pen(Me.ValueAxis.Color)
                g_obGraphics.DrawLine(ctrachsePen, m_Axis.Y2, m_Axis.Y1)
            End Using

            If Me.CategoryAxis.DrawLabel = True Then
                RenderCategoryAxisLabel()
            End If
        End Sub

        ''' <summary>
        ''' Renders value axis
        ''' </summary>
        Friend Overrides Sub RenderValueAxis(ByVal bDrawGrid As Boolean)
            Dim p As Pen = Nothing
            Dim gridpen As Pen = Nothing
            Dim subgridpen As Pen = Nothing
            'Boolean flag to mark whether a division line exactly falls at the ZeroAxisValue.xaxis
            Dim bDivisionLinesOverlapXAxis As Boolean = True
            Dim fAxisZeroValue As Single = 0.0F

            Dim sAxisValue As String = ""

            If Me.ValueAxis.Draw = False Then
                Trace.WriteLine("Value Axis Draw Option Not Set")
                Exit Sub
            End If
            ' Ticks step by TickSpacing, so zero or negative spacing skips both tick passes; the
            ' axis line and label after the Try are still drawn.
            If Me.ValueAxis.AxisTicker.TickSpacing > 0 Then

                Try

                    Dim sz As SizeF
                    Dim coords As New PointF
                    Dim divLineEndCoords As New PointF
                    Dim bottomDivLineStartCoords As New PointF
                    Dim SGridStartCoords As New PointF
                    Dim SGridEndCoords As New PointF

                    gridpen = New Pen(Me.ChartGrid.GridColor)
                    gridpen.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.GridLineType)

                    If Me.ChartGrid.DrawSubGrid = True Then
                        'Instantiate the pen and set the dash style for subgrid lines.
                        subgridpen = New Pen(Me.ChartGrid.SubGridColor)
                        subgridpen.DashStyle = LineUtil.GetDashStyle(Me.ChartGrid.SubGridLineType)
                    End If

                    fAxisZeroValue = GetValueAtOrigin()
                    ' When the origin sits at MinValue nothing lies to its left, so the lower tick
                    ' pass is skipped.
                    bDivisionLinesOverlapXAxis = (fAxisZeroValue = Me.ValueAxis.MinValue)

                    ' draw tick markers above the x-axis
                    Dim fYRange As Double = Me.ValueAxis.MaxValue - fAxisZeroValue
                    Dim nTickerAboveOrigin As Integer = CInt(Fix(fYRange / Me.ValueAxis.AxisTicker.TickSpacing))


                    If (nTickerAboveOrigin * fYRange) < fYRange Then
                        nTickerAboveOrigin += 1
                    End If

                    Dim fY As Single = fAxisZeroValue + Me.ValueAxis.AxisTicker.TickSpacing
                    ' Pixels per value unit along X, e.g. a 400 pixel wide chart rectangle over
                    ' -50..150 gives 2.
                    Dim fYScale As Single = Me.ChartDimensions.m_ChartRectangle.Width / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue)

                    Dim nCount As Int32 = 0
                    Dim bContinue As Boolean = True
                    ' Upper pass: index 0 is the origin value and index n is origin + n * spacing,
                    ' e.g. origin 0, spacing 25 and max 90 give ticks at 0, 25, 50, 75 and a
                    ' clamped 90.
                    While bContinue
                        Dim fTmp As Single = fAxisZeroValue
                        If nCount > 0 Then
                            '0 index ticker is an odd one out
                            fTmp = (nCount - 1) * Me.ValueAxis.AxisTicker.TickSpacing + fY
                        End If

                        ' The last tick is pulled back to MaxValue and ends the loop, so the axis
                        ' end gets a tick and label even when it is off the spacing grid.
                        If fTmp > Me.ValueAxis.MaxValue Then
                            fTmp = Me.ValueAxis.MaxValue
                            bContinue = False
                        End If
                        coords.X = m_Axis.Origin.X
                        If nCount > 0 Then
                            coords.X += (fTmp - fAxisZeroValue) * fYScale
                        End If


                        divLineEndCoords.X = coords.X
                        coords.Y = m_Axis.Y2.Y
                        ' The grid line runs from the axis line up through the chart rectangle's
                        ' height; screen Y grows downward.
                        divLineEndCoords.Y = coords.Y - Me.ChartDimensions.m_ChartRectangle.Height


                        If (Me.ChartGrid.DrawGrid And bDrawGrid) Then
                            'Draw Grid Lines if specified
                            g_obGraphics.DrawLine(gridpen, coords, divLineEndCoords)
                        End If

                        ' Draw minor grid lines, if specifed
                        If Me.ChartGrid.DrawGrid = True AndAlso Me.ChartGrid.DrawSubGrid = True Then
                            ' Sub-grid lines split the interval between the previous tick and this
                            ' one; SubGridLines 1 between X 100 and 200 gives a line at 150, and 3
                            ' gives 125, 150 and 175.
                            If bDrawGrid = True AndAlso nCount > 0 Then

                                ' Loop through and draw the amout of subgridlines that was indicated
                                ' by Subgridlines property. This is typically one line, which means
                                ' the resulting grid is broken down into 4 quartiles..
                                bottomDivLineStartCoords.X = m_Axis.Origin.X + (nCount - 1) * Me.ValueAxis.AxisTicker.TickSpacing * fYScale
                                bottomDivLineStartCoords.Y = m_Axis.Y2.Y
                                SGridStartCoords.Y = coords.Y
                                SGridEndCoords.Y = divLineEndCoords.Y
                                ' For the clamped last tick this interval is shorter than one
                                ' spacing, and the sub-grid lines shrink with it.
                                Dim dlen As Single = coords.X - bottomDivLineStartCoords.X
                                Dim i As Int32
                                For i = 1 To Me.ChartGrid.SubGridLines
                                    ' Calculate position of subgridline and draw it..
                                    SGridStartCoords.X = bottomDivLineStartCoords.X + dlen * i / (Me.ChartGrid.SubGridLines + 1)
                                    SGridEndCoords.X = SGridStartCoords.X
                                    g_obGraphics.DrawLine(subgridpen, SGridStartCoords, SGridEndCoords)
                                Next
                            End If
                        End If

                        ' The tick mark hangs TickerSize below the axis and is drawn whatever the
                        ' grid flags, using the grid pen's color and dash style.
                        divLineEndCoords.Y = coords.Y + Me.ValueAxis.AxisTicker.TickerSize

                        g_obGraphics.DrawLine(gridpen, coords, divLineEndCoords)

                        ' Also stops when a tick lands exactly on MaxValue, e.g. spacing 25 and
                        ' max 100.
                        If (fTmp >= Me.ValueAxis.MaxValue) Then
                            bContinue = False
                        End If

                        If Me.ValueAxis.AxisTicker.FormatLabels = True Then
                            sAxisValue = FormatUtil.FormatNumber(fTmp, Culture)
                        Else
                            sAxisValue = fTmp.ToString()
                        End If

                        sz = g_obGraphics.MeasureString(sAxisValue, Me.ValueAxis.AxisTicker.TickerLabelFont)

                        'Keep track of the maximum label rectangle for boundarary check
                        'at init scale time
                        Me.ValueAxis.m_TickerLabelRectangle.Height = Math.Max(sz.Height, Me.ValueAxis.m_TickerLabelRectangle.Height)
                        Me.ValueAxis.m_TickerLabelRectangle.Width = Math.Max(sz.Width, Me.ValueAxis.m_TickerLabelRectangle.Width)

                        'update the coordinate for drawing axis value
                        'fit the text to the center top of the tik point
                        coords.X -= sz.Width / 2
                        ' The label is centered under the tick, LabelBuffer below the axis line.
                        coords.Y += Me.ValueAxis.LabelBuffer


                        ' Measuring happened before this conversion, so the centering and the
                        ' tracked label size use the untransformed text.
                        sAxisValue = GetAxisValueString(sAxisValue)

                        Using tickLabelBrush As New SolidBrush(Me.ValueAxis.AxisTicker.TickerLabelColor)
                            g_obGraphics.DrawString(sAxisValue, Me.ValueAxis.AxisTicker.TickerLabelFont, tickLabelBrush, coords)
                        End Using
                        nCount += 1
                    End While


                    'If the division lines do not exactly overlap the Zero Axis Value line,
                    'draw division lines in the below section
                    Dim nTickerBelowOrigin As Integer
                    Dim fYValue As Single
                    ' The lower pass mirrors the upper one leftward from the origin value down to
                    ' MinValue, without sub-grid lines.
                    If bDivisionLinesOverlapXAxis = False Then
                        'Draw division lines below x-axis here
                        fY = fAxisZeroValue - Me.ValueAxis.AxisTicker.TickSpacing

                        ' Tries to keep lower ticks on the spacing grid, e.g. origin -10, spacing
                        ' 20: fY -30 leaves remainder -10, the spacing exceeds the origin value,
                        ' so fY stays -30.
                        If Decimal.Remainder(CType(fY, Decimal), CType(Me.ValueAxis.AxisTicker.TickSpacing, Decimal)) <> 0.0D Then

                            If Me.ValueAxis.AxisTicker.TickSpacing > fAxisZeroValue Then
                                fY = fAxisZeroValue - Me.ValueAxis.AxisTicker.TickSpacing
                            Else
                                'compute # of tics below x-axis zero value
                                nTickerBelowOrigin = CInt(Fix(fY / Me.ValueAxis.AxisTicker.TickSpacing))
                                fY = fAxisZeroValue - nTickerBelowOrigin * Me.ValueAxis.AxisTicker.TickSpacing
                            End If

                        End If


                        nCount = 0
                        bContinue = True

                        ' With origin -10, spacing 20 and min -50 this visits -10, -30 and -50,
                        ' stopping once the value reaches MinValue.
                        While bContinue
                            fYValue = fAxisZeroValue
                            If nCount > 0 Then
                                fYValue = fY - (nCount - 1) * Me.ValueAxis.AxisTicker.TickSpacing
                            End If

                            ' Values past MinValue are clamped, so the leftmost tick is labelled
                            ' with MinValue itself.
                            If fYValue < Me.ValueAxis.MinValue Then
                                fYValue = Me.ValueAxis.MinValue
                            End If

                            If (fYValue <= Me.ValueAxis.MinValue) Then
                                bContinue = False
                            End If

                            coords.X = m_Axis.Origin.X

                            If nCount > 0 Then
                                ' Values below the origin give a negative offset, which moves the
                                ' tick left of the origin.
                                coords.X += (fYValue - fAxisZeroValue) * fYScale
                            End If


                            divLineEndCoords.X = coords.X
                            coords.Y = m_Axis.Y2.Y
                            divLineEndCoords.Y = coords.Y - Me.ChartDimensions.m_ChartRectangle.Height

                            If (Me.ChartGrid.DrawGrid And bDrawGrid) Then
                                g_obGraphics.DrawLine(gridpen, coords, divLineEndCoords)
                            End If

                            divLineEndCoords.Y = coords.Y + Me.ValueAxis.AxisTicker.TickerSize
                            g_obGraphics.DrawLine(gridpen, coords, divLineEndCoords)

                            If Me.ValueAxis.AxisTicker.FormatLabels = True Then
                                sAxisValue = FormatUtil.FormatNumber(fYValue, Culture)
                            Else
                                sAxisValue = fYValue.ToString()
                            End If

                            sz = g_obGraphics.MeasureString(sAxisValue, Me.ValueAxis.AxisTicker.TickerLabelFont)

                            'Keep track of the maximum label rectangle for boundarary check
                            'at init scale time
                            Me.ValueAxis.m_TickerLabelRectangle.Height = Math.Max(sz.Height, Me.ValueAxis.m_TickerLabelRectangle.Height)
                            Me.ValueAxis.m_TickerLabelRectangle.Width = Math.Max(sz.Width, Me.ValueAxis.m_TickerLabelRectangle.Width)

                            'Update the coordinate for drawing axis value
                            'Fit the label to the center top of the tik point
                            coords.X -= sz.Width / 2
                            coords.Y += Me.ValueAxis.LabelBuffer
                            sAxisValue = GetAxisValueString(sAxisValue)

                            Using tickLabelBrush As New SolidBrush(Me.ValueAxis.AxisTicker.TickerLabelColor)
                                g_obGraphics.DrawString(sAxisValue, Me.ValueAxis.AxisTicker.TickerLabelFont, tickLabelBrush, coords)
                            End Using
                            nCount += 1
                        End While
                    End If


                Catch exc As Exception
                    ' Any failure in either pass, including an overflow when converting fY to
                    ' Decimal, is traced and rethrown wrapped; Finally disposes the pens on both
                    ' paths.
                    Trace.WriteLine(exc.Message)
                    Throw New ApplicationException("Failed to draw chart grids", exc)
                Finally
                    If p IsNot Nothing Then
                        p.Dispose()
                    End If

                    If gridpen IsNot Nothing Then
                        gridpen.Dispose()
                    End If
                    If subgridpen IsNot Nothing Then
                        subgridpen.Dispose()
                    End If
                    p = Nothing
                    gridpen = Nothing
                    subgridpen = Nothing
                End Try
            End If

            'Draw value axis line here
            Using vaxisPen As New Pen(Me.ValueAxis.Color)
                ' Drawn even when TickSpacing is not positive and no ticks were placed.
                g_obGraphics.DrawLine(vaxisPen, m_Axis.X1, m_Axis.X2)
            End Using

            'Draw value axis label here
            If Me.ValueAxis.DrawLabel = True Then
                RenderValueAxisLabel()
            End If
        End Sub

        ''' <summary>
        ''' Left empty: axis labels come from RenderCategoryAxisLabel and RenderValueAxisLabel
        ''' inside the axis render methods.
        ''' </summary>
        Protected Overrides Sub RenderAxisLabels()

        End Sub


        Friend Overrides Sub DoAutoScale()
            'Process value axis here
            If Not Me.ChartAutoScale.UseAutoScaling Then
                ' Without auto scaling, the ValueAxis range and tick parameters are left as they
                ' were set.
                Return
            End If

            Dim autoScaler As NumericAutoScale = New NumericAutoScale()
            autoScaler.AllowNegativeValue = Me.ChartAutoScale.AllowNegativeValue
            autoScaler.BaseValue = Me.ChartAutoScale.BaseValue
            autoScaler.MaxMargin = Me.ChartAutoScale.MaxMargin
            autoScaler.MinMargin = Me.ChartAutoScale.MinMargin
            autoScaler.MinValue = m_fMinYDataValue
            ' The range comes from the data extremes in m_fMinYDataValue and m_fMaxYDataValue.
            autoScaler.MaxValue = m_fMaxYDataValue

            autoScaler.ProcessData()

            ' Each bound is replaced only if its flag is set, so one end can stay fixed while the
            ' other is auto scaled.
            If (Me.ChartAutoScale.ScalingAttributes And ScalingAttributes.ScaleLowValue) = ScalingAttributes.ScaleLowValue Then
                Me.ValueAxis.MinValue = autoScaler.ScaledMinValue
            End If

            If (Me.ChartAutoScale.ScalingAttributes And ScalingAttributes.ScaleHighValue) = ScalingAttributes.ScaleHighValue Then
                Me.ValueAxis.MaxValue = autoScaler.ScaledMaxValue
            End If

            ' Width is passed because the value axis runs horizontally; this runs even when
            ' neither bound was replaced.
            Me.ValueAxis.CalculateTickParameters(Me.ChartDimensions.Width)

            ' A positive exponent switches on a qualifier, wrapped in parentheses unless it is
            ' empty, and aligns it Far.
            If autoScaler.Exponent > 0 Then
                Me.ChartAutoScale.DrawDataValueQualifier = True
                Dim dataValueQualifier As String = AutoScale.GetDataQualifier(Me.ChartAutoScale.BaseValue, CInt(Fix(autoScaler.Exponent)))
                If dataValueQualifier.Length > 0 Then
                    dataValueQualifier = "(" & dataValueQualifier & ")"
                End If
                Me.ChartAutoScale.DataValueQualifier = dataValueQualifier
                Me.ChartAutoScale.DataValueQualifierPosition = StringAlignment.Far
                Me.ChartAutoScale.Exponent = autoScaler.Exponent
            End If
        End Sub


        ''' <summary>
        ''' Writes Label to the right of pt, which DrawData sets to the bar's far end at
        ''' mid-thickness, and returns the text's top-left in newPt; e.g. pt.X 200 with a marker
        ''' Buffer of 3 puts the marker at 203 and the text at 206, while without a marker a
        ''' TextPadding of 4 puts the text at 204.
        ''' </summary>
        Friend Overrides Sub RenderDataLabel(ByVal Label As String, ByVal pt As PointF, ByVal clr As Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As PointF)
            ' Establish the upper left coordinate of the text to be displayed
            ' This will translate to the lower left corner of the last bar segement if the Data
            ' Text is displayed on top of the bar, positive value. For negative values, the upper left
            ' coordinate will translate to the upper left corner of the last bar segment.

            '1 update the pt to the end of the bar
            newPt = New PointF(pt.X, pt.Y)
            If Me.DataValueText.Marker.DrawMarker = True Then
                newPt.X = pt.X + Me.DataValueText.Marker.Buffer
                newPt.Y = pt.Y + Me.DataValueText.Marker.Size / 2

                ' Draw the marker for the current data value..
                Dim m As ChartMarker2D = New ChartMarker2D()
                m.m_Point = newPt
                m.Size = Me.DataValueText.Marker.Size
                m.m_PointAttributes.SingleColor = clr
                m.MarkerType = Me.DataValueText.Marker.MarkerType
                m.m_PointAttributes.DrawFilled = True
                m.Render()

                ' A second Buffer separates the text from the marker.
                newPt.X += Me.DataValueText.Marker.Buffer
            Else
                newPt.X += Me.DataValueText.TextPadding
            End If
            Dim sz As SizeF = g_obGraphics.MeasureString(Label, Me.DataValueText.Font)
            ' Overwrites the marker's Y so the text is vertically centered on pt.
            newPt.Y = pt.Y - sz.Height / 2

            Using fontBrush As New SolidBrush(Me.DataValueText.Color)
                g_obGraphics.DrawString(Label, Me.DataValueText.Font, fontBrush, newPt)
            End Using
        End Sub

        ''' <summary>
        ''' Fills an axis-aligned bar from pt: size.Width is the signed length along X and
        ''' size.Height the thickness upward; exceptions are wrapped in ApplicationException and the
        ''' brush is disposed on every path.
        ''' </summary>
        Friend Sub RenderBar(ByVal pt As PointF, ByVal size As SizeF, ByVal faceColor As Color)
            ' A 'Draw-Nothing' chart should be immune to this
            If size.Width = 0.0F OrElse size.Height = 0.0F Then
                ' Do not draw zero size rectangle
                Trace.WriteLine("Attempt to draw zero size rectangle")
                Exit Sub
            End If

            Dim bkBrush As Brush = Nothing
            ' rect only bounds the gradient brush; the shape itself comes from the vertices.
            Dim rect As New RectangleF(pt, size)

            Try
                If BarAttributes.UseGradientColors = True Then
                    bkBrush = DrawingUtil.GetLinearGradientBrush(rect, faceColor, BarAttributes.GradientFactor, Me.ChartColors.LinearGradientMode)
                Else
                    bkBrush = New SolidBrush(faceColor)
                End If

                ' Corners in order are pt, the end of the length, that end raised by the
                ' thickness, and the start raised; e.g. pt (50,300) and size (100,20) give
                ' (50,300), (150,300), (150,280), (50,280), and a negative width mirrors them to
                ' the left of pt.
                Dim vertices As PointF() = New PointF(3) {}
                vertices(0).X = pt.X
                vertices(0).Y = pt.Y
                vertices(1).X = vertices(0).X + size.Width
                vertices(1).Y = vertices(0).Y
                vertices(2).X = vertices(1).X
                vertices(2).Y = vertices(1).Y - size.Height
                vertices(3).X = vertices(0).X
                vertices(3).Y = vertices(2).Y

                g_obGraphics.FillPolygon(bkBrush, vertices)

                ' Draw the surrounding outline around the bar.
                If BarAttributes.OutlineAttributes.Draw = True Then
                    Using p As New Pen(BarAttributes.OutlineAttributes.Color, BarAttributes.OutlineAttributes.Thickness)
                        p.DashStyle = BarAttributes.OutlineAttributes.Style
                        g_obGraphics.DrawPolygon(p, vertices)
                    End Using
                End If
            Catch exc As Exception
                Throw New ApplicationException("Failed to render column", exc)
            Finally
                If bkBrush IsNot Nothing Then
                    bkBrush.Dispose()
                End If
            End Try

        End Sub
        ''' <summary>
        ''' Draws a short horizontal tick of TickerSize from pt, to the right when bDrawOnRight and
        ''' otherwise to the left; DrawData passes bOnOppositeSide so that it points away from the
        ''' bar.
        ''' </summary>
        Friend Overloads Sub _DrawCategoryAxisTicker(ByVal pt As PointF, ByVal bDrawOnRight As Boolean)
            Dim startPt As PointF = New PointF(pt.X, pt.Y)
            Dim endPt As PointF = New PointF(pt.X, pt.Y)

            If bDrawOnRight = True Then
                endPt.X += Me.CategoryAxis.AxisTicker.TickerSize
            Else
                endPt.X -= Me.CategoryAxis.AxisTicker.TickerSize
            End If

            Using clrPen As New Pen(Me.CategoryAxis.AxisTicker.TickerColor)
                g_obGraphics.DrawLine(clrPen, startPt, endPt)
            End Using
        End Sub


#End Region


    End Class
End Namespace

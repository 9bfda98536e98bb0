' Lays out and draws horizontal bar charts, where series and data points share the chart
' rectangle's height and values are scaled across its width. The constructor sets spacing and
' margin defaults and creates the bar-attribute, grid and axis objects. The layout methods then
' fill rectangles, widths, flags and the axis origin into shared fields, and the render methods
' read those fields back. CalculateSpecificDimensions sizes the category axis and then the value
' axis, CalculateBarWidth sizes the bars, CalculateBarHeightScale gives pixels per value unit, and
' CalculateAxisLocation places the origin for the chosen quadrant. Every drawing call goes through
' the shared ChartElement.g_obGraphics surface, so that surface must exist before any render
' method runs.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Imports PELMEVEL.GraphicsEngine
Imports PELMEVEL.Reporting.Charts.Events

Namespace Reporting.Charts
    ''' <summary>
    ''' Abstract base for bar charts. DrawAxis, DrawData, RenderCategoryAxis and RenderValueAxis are
    ''' empty here, and derived classes supply the actual axis and bar drawing. This class keeps the
    ''' shared layout arithmetic and the legend and label rendering.
    ''' </summary>
    Public MustInherit Class BarChart
        Inherits AxialChart

        ' BarChart specific variables
        Friend m_fDistanceBetweenBars As Single
        Friend m_fBarDrawBufferFactor As Single
        Friend m_BarAttributes As BarColumnAttributes
        ''' <summary>
        ''' Width of one data point's slot inside a series band, as computed by CalculateBarWidth,
        ''' before the gap between bars is taken off.
        ''' </summary>
        Friend m_fEqualBarWidth As Single
        ''' <summary>
        ''' Width of the bar that is actually drawn: the slot width minus DistanceBetweenBars. It
        ''' stays 0 until CalculateBarWidth runs, and it goes negative when the gap is wider than
        ''' the slot.
        ''' </summary>
        Friend m_fDrawBarWidth As Single = 0
        ''' <summary>
        ''' Pixels per value unit along the chart rectangle's width. For example, a width of 500
        ''' with a value range of 0 to 100 gives 5.
        ''' </summary>
        Friend m_fBarHeightScale As Single
        ''' <summary>
        ''' Protected rather than Friend, so derived classes outside the assembly can read it. The
        ''' constructor sets it to 0.9.
        ''' </summary>
        Protected m_fReductionFactor As Single
        Friend m_fSeriesAdjustmentFactor As Single
        Friend m_fBarWidthAdjustmentFactor As Single

        ''' <summary>
        ''' The constructor creates both axis objects, and the read-only properties hand them out by
        ''' reference, so callers configure the axes in place rather than replacing them.
        ''' </summary>
        Friend m_obCategoryAxis As CategoryAxis
        Friend m_obValueAxis As ValueAxis

        ' Events
        Public Event PreBarRender(ByVal source As System.Object, ByVal e As PELMEVEL.Reporting.Charts.Events.PreBarRenderingEventArgs)

        ''' <summary>
        ''' The evidence string goes to the base constructor unchanged. Everything after that only
        ''' sets defaults, which callers may override through properties before layout runs.
        ''' </summary>
        Public Sub New(ByVal strEvidence As String)
            MyBase.New(strEvidence)

            Me.m_fEqualBarWidth = 0
            ' The series width is reset to 0 here, and CalculateIslandDrawData later recomputes it
            ' from the chart rectangle's height.
            Me.m_fSeriesWidth = 0

            ' Default reduction factor
            Me.m_fReductionFactor = 0.9

            ' Default chart margins
            Me.ChartDimensions.LeftMargin = 5
            ' A 5-pixel side margin. CalculateCategoryAxisDimensions later starts from this value
            ' when it decides whether the category label fits horizontally.
            Me.ChartDimensions.RightMargin = 5

            ' Default series spacing
            Me.m_fSeriesSpacing = 10

            ' Default Series Adjustment Factor
            Me.m_fSeriesAdjustmentFactor = 1

            ' Default Bar width Adjustment Factor
            Me.m_fBarWidthAdjustmentFactor = 1

            ' Default distance between bars
            Me.m_fDistanceBetweenBars = 1

            ' Default Bar draw buffer
            Me.m_fBarDrawBufferFactor = 0.025

            ' Set legend position
            Me.m_LegendPosition = PositionType.Right

            ' Set legend alignment
            Me.m_LegendAlignment = LegendAlignmentType.Vertical

            ' Create BarColumnAttributes object
            Me.m_BarAttributes = New BarColumnAttributes

            ' Create grid object
            Me.m_obGrid = New AxialGrid

            ' Create Category axis object
            Me.m_obCategoryAxis = New CategoryAxis

            ' Create Value Axis
            Me.m_obValueAxis = New ValueAxis
        End Sub

        ''' <summary>
        ''' Category Axis
        ''' </summary>
        Public ReadOnly Property CategoryAxis() As CategoryAxis
            Get
                Return Me.m_obCategoryAxis
            End Get
        End Property

        ''' <summary>
        ''' Value Axis
        ''' </summary>
        Public ReadOnly Property ValueAxis() As ValueAxis
            Get
                Return Me.m_obValueAxis
            End Get
        End Property

        ''' <summary>
        ''' BarColumnAttributes
        ''' </summary>
        Public ReadOnly Property BarAttributes() As BarColumnAttributes
            Get
                Return Me.m_BarAttributes
            End Get
        End Property

        ''' <summary>
        ''' [Get/Set] the bar width adjustment factor
        ''' </summary>
        Public Property BarWidthAdjustmentFactor() As Single
            Get
                Return Me.m_fBarWidthAdjustmentFactor
            End Get
            Set(ByVal Value As Single)
                ' Unlike DistanceBetweenBars, this setter accepts any value, including zero and
                ' negative values.
                Me.m_fBarWidthAdjustmentFactor = Value
            End Set
        End Property

        ''' <summary>
        ''' [Get/Set] the series adjustment factor
        ''' </summary>
        Public Property SeriesAdjustmentFactor() As Single
            Get
                Return Me.m_fSeriesAdjustmentFactor
            End Get
            Set(ByVal Value As Single)
                ' Stored as given, with no range check.
                Me.m_fSeriesAdjustmentFactor = Value
            End Set
        End Property

        ''' <summary>
        ''' [Get/Set] The distance between bars in pixels
        ''' </summary>
        Public Property DistanceBetweenBars() As Single
            Get
                Return Me.m_fDistanceBetweenBars
            End Get
            Set(ByVal Value As Single)

                ' Zero is allowed and makes bars in the same series touch. A negative value is
                ' rejected before the field changes, so the previous distance is kept.
                If Value < 0 Then Throw New ArgumentException("Distance between bars can't be negative", "Distance")

                Me.m_fDistanceBetweenBars = Value
            End Set
        End Property

        ''' <summary>
        ''' Calculates the Island dimentions
        ''' </summary>
        Friend Sub CalculateIslandDrawData()
            ' Calculate the series width
            Me.m_fSeriesWidth = Me.ChartDimensions.m_ChartRectangle.Height / Me.SeriesCount

            ' Calculate the series draw width
            Me.m_fSeriesDrawWidth = Me.m_fSeriesWidth - Me.m_fSeriesSpacing


            ' Calculate the distance between series
            Me.m_fActualDistanceBetweenSeries = Me.m_fSeriesWidth - Me.m_fSeriesDrawWidth
        End Sub

        ''' <summary>
        ''' Default implementation. Derived classes should override this 
        ''' implementation.
        ''' </summary>
        Friend Overrides Sub DrawAxisLines(ByVal bDrawGrid As Boolean)

            ' DrawAxis is an empty overridable here, so this call draws nothing unless a derived
            ' class overrides DrawAxis.
            Me.DrawAxis(bDrawGrid)
        End Sub

        ''' <summary>
        ''' The category axis is rendered before the value axis. Both are no-ops in this class.
        ''' </summary>
        Friend Overrides Sub RenderChartAxis(ByVal bDrawGrid As Boolean)

            Me.RenderCategoryAxis(bDrawGrid)
            Me.RenderValueAxis(bDrawGrid)
        End Sub

        ''' <summary>
        ''' Hook for derived classes. The base version returns without drawing anything.
        ''' </summary>
        Friend Overridable Sub RenderCategoryAxis(ByVal bDrawGrid As Boolean)
            Return
        End Sub

        ''' <summary>
        ''' Hook for derived classes. The base version returns without drawing anything.
        ''' </summary>
        Friend Overridable Sub RenderValueAxis(ByVal bDrawGrid As Boolean)
            Return
        End Sub

        ''' <summary>
        ''' CalculateIslandDrawData runs first, so the series band is always rebuilt from the
        ''' current chart rectangle height before the bars are sized. For example, a height of 400
        ''' with 4 series gives a series width of 100, and a spacing of 10 leaves a draw width of
        ''' 90.
        ''' </summary>
        Friend Overridable Sub CalculateBarWidth()
            Dim nDataPoints As Integer
            Dim obArray As ArrayList
            ' With no series nothing is sized. Only the first series' count is read, so every series
            ' is taken to have that many points. An empty first series makes the Single division
            ' produce Infinity instead of throwing.
            If Me.m_obSeriesList.Count = 0 Then Exit Sub
            obArray = CType(Me.m_obSeriesList(0), ArrayList)
            nDataPoints = obArray.Count

            ' StackedColumn bar charts increase the series count but not the data point count
            Me.CalculateIslandDrawData()

            ' Continuing the example: a draw width of 90 over 3 data points gives a 30-pixel slot.
            ' With the default 1-pixel gap, the bar drawn is 29 pixels wide.
            Me.m_fEqualBarWidth = Me.m_fSeriesDrawWidth / nDataPoints
            Me.m_fDrawBarWidth = Me.m_fEqualBarWidth
            Me.m_fDrawBarWidth -= Me.DistanceBetweenBars
        End Sub

        Protected Overridable Sub CalculateBarHeightScale()
            ' Width divided by the value range. MaxValue must differ from MinValue for this to be
            ' a finite scale. A range of -20 to 80 over 400 pixels gives 4 pixels per unit.
            Me.m_fBarHeightScale = Me.ChartDimensions.m_ChartRectangle.Width / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue)
        End Sub

        Friend Overrides Sub CalculateQudarantToShow()
            ' Adds nothing to the base calculation. It only keeps the override point available to
            ' derived bar charts.
            MyBase.CalculateQudarantToShow()
        End Sub

        ''' <summary>
        ''' Empty hook that DrawAxisLines calls. Derived charts draw their axes here.
        ''' </summary>
        Protected Overridable Sub DrawAxis(ByVal bDrawGrid As Boolean)

        End Sub

        ''' <summary>
        ''' Empty hook where derived charts draw their bars.
        ''' </summary>
        Protected Overridable Sub DrawData()

        End Sub

        ''' <summary>
        ''' Chooses the layout from the chart-level m_LegendAlignment, not from
        ''' DataLegends.LegendAlignment, which RenderSeriesLegends uses for series legends.
        ''' </summary>
        Friend Overrides Sub DrawLegends()
            ' Vertical legends are drawn for a vertical alignment, otherwise horizontal legends.
            If Me.m_LegendAlignment = LegendAlignmentType.Vertical Then
                Me.DrawVerticalLegends()
            Else
                Me.DrawHorizontalLegends()
            End If
        End Sub

        Friend Overrides Sub RenderSeriesLegends()
            ' When series legends are switched off, this returns before touching the graphics
            ' surface and only writes a trace message.
            If Not Me.SeriesLegends.Draw Then
                Trace.Write("SeriesLegend Draw Options not set.")
                Return
            End If

            ' Only the Horizontal and Vertical alignments draw anything. Any other alignment value
            ' falls through and renders no series legend.
            Select Case Me.SeriesLegends.LegendAlignment
                Case LegendAlignmentType.Horizontal
                    Me.RenderHorizontalSeriesLegends()
                Case LegendAlignmentType.Vertical
                    Me.RenderVerticalSeriesLegends()
            End Select
        End Sub

        ''' <summary>
        ''' Calculates the text direction for ticker
        ''' </summary>
        Friend Overrides Sub CalculateTickerTextDirection()
            ' Switches to diagonal text when the data labels side by side would fill a series
            ' band. For example, an average width of 30 times 4 points is 120, which is at least a
            ' series width of 100, so the text becomes diagonal. The method never sets the
            ' direction back, so an earlier value stays when the labels fit.
            If (Me.m_fAvgDataLegendTextWidth * Me.DataPointCount >= Me.m_fSeriesWidth) Then
                ' Rotate text
                Me.m_TickerTextDirection = TextDirectionType.Diagonal
            End If
        End Sub

        Friend Overrides Sub CalculateIslandLegendTextDirection()
            ' The test adds half the spacing to the series width. With a width of 100 and spacing
            ' of 10, the threshold is 105, so an average legend width of 110 turns the island
            ' legends diagonal. As with the ticker text, the direction is never reset here.
            If (Me.SeriesLegends.m_fAvgLegendTextWidth >= (Me.m_fSeriesWidth + (Me.m_fSeriesSpacing / 2))) Then
                Me.m_IslandLegendTextDirection = TextDirectionType.Diagonal
            End If
        End Sub

        ''' <summary>
        ''' Draw Ticker Text
        ''' </summary>
        ''' <param name="obGraphics">Graphics object to draw in</param>
        ''' <param name="strText">Text to draw</param>
        ''' <param name="pt">Point to center the text on</param>
        ''' <param name="font">Font</param>
        ''' <param name="color">Color</param>
        Friend Sub DrawHorizontalTickerText(ByVal obGraphics As Graphics, ByVal strText As String, ByVal pt As PointF, ByVal font As Font, ByVal color As Color)
            Dim stringFormat As StringFormat = Nothing
            Dim size As SizeF
            Dim fTextWidth As Single = 0

            ' The measured width centers the text on pt. A 40-pixel label at X=100 starts at 80.
            size = obGraphics.MeasureString(strText, font)
            fTextWidth = size.Width
            pt.X -= fTextWidth / 2
            ' A label near the left edge is clamped to 0 so it is not drawn at a negative X. Its
            ' centering is then lost.
            If pt.X < 0 Then pt.X = 0

            ' The brush is created per call and disposed by Using, even if DrawString throws.
            Using sb As New SolidBrush(color)
                If stringFormat Is Nothing Then
                    obGraphics.DrawString(strText, font, sb, pt)
                Else
                    obGraphics.DrawString(strText, font, sb, pt, stringFormat)
                End If
            End Using

        End Sub

        ''' <summary>
        ''' Draws the text rotated 45 degrees clockwise about pt. BeginContainer saves the current
        ''' transform and rendering hint, and the Finally block restores them, even after an
        ''' exception.
        ''' </summary>
        Friend Sub DrawDiagonalTickerText(ByVal obGraphics As Graphics, ByVal strText As String, ByVal pt As PointF, ByVal font As Font, ByVal color As Color)
            Dim obGraphicsStateContainer As GraphicsContainer = Nothing
            Dim stringFormat As StringFormat = Nothing
            Dim size As SizeF

            Try
                size = obGraphics.MeasureString(strText, font)

                obGraphicsStateContainer = obGraphics.BeginContainer
                ' The translation must come before the rotation so that the text pivots around pt
                ' and not around the surface origin.
                obGraphics.TranslateTransform(pt.X, pt.Y)
                obGraphics.RotateTransform(45)

                ' The anti-aliasing hint is set inside the container, so EndContainer reverts it
                ' along with the transform.
                obGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

                Using sb As New SolidBrush(color)
                    If stringFormat Is Nothing Then
                        ' The -3 offset in the rotated frame nudges the text back along its own
                        ' baseline direction from the pivot point.
                        obGraphics.DrawString(strText, font, sb, New Point(-3, 0))
                    Else
                        obGraphics.DrawString(strText, font, sb, New Point(-3, 0), stringFormat)
                    End If
                End Using

            Finally

                If Not obGraphicsStateContainer Is Nothing Then
                    obGraphics.EndContainer(obGraphicsStateContainer)
                End If

            End Try

        End Sub

        ''' <summary>
        ''' Uses the same 45-degree container pattern as DrawDiagonalTickerText, but the text starts
        ''' exactly at the rotated origin with no offset.
        ''' </summary>
        Friend Sub DrawVerticalTickerText(ByVal obGraphics As Graphics, ByVal strText As String, ByVal pt As PointF, ByVal fHeight As Single, ByVal font As Font, ByVal color As Color)
            Dim obGraphicsStateContainer As GraphicsContainer = Nothing
            Dim stringFormat As StringFormat = Nothing
            Dim size As SizeF

            Try
                size = obGraphics.MeasureString(strText, font)

                obGraphicsStateContainer = obGraphics.BeginContainer
                obGraphics.TranslateTransform(pt.X, pt.Y)
                obGraphics.RotateTransform(45)

                obGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

                Using sb As New SolidBrush(color)
                    If stringFormat Is Nothing Then
                        obGraphics.DrawString(strText, font, sb, New Point(0, 0))
                    Else
                        obGraphics.DrawString(strText, font, sb, New Point(0, 0), stringFormat)
                    End If
                End Using

            Finally

                ' The transform is restored only if BeginContainer succeeded. If MeasureString
                ' throws first, there is nothing to end.
                If Not obGraphicsStateContainer Is Nothing Then
                    obGraphics.EndContainer(obGraphicsStateContainer)
                End If

            End Try

        End Sub

        Friend Function GetTextRectangleWidth(ByVal diagonal As Single) As Single
            ' Side of a square whose diagonal is given: the diagonal times cos 45 degrees, about
            ' 0.7071. A diagonal of 100 gives about 70.71.
            Return CType((diagonal * Math.Cos(Math.PI / 4)), Single)
        End Function

        Friend Function GetTextRectangleHeight(ByVal diagonal As Single) As Single
            ' Because sin and cos are equal at 45 degrees, this returns the same value as
            ' GetTextRectangleWidth, apart from floating-point rounding.
            Return CType((diagonal * Math.Sin(Math.PI / 4)), Single)
        End Function

        ''' <summary>
        ''' Draws one row per series: a square marker, then its legend text. The marker color comes
        ''' from ChartColors by series index, so the color list and the legend text collection must
        ''' each hold at least SeriesCount entries.
        ''' </summary>
        Friend Overrides Sub RenderVerticalSeriesLegends()
            Dim fMarkerY As Single
            Dim fMarkerX As Single
            Dim ptText As New PointF
            Dim fOffsetX As Single = 0
            Dim sbText As SolidBrush = Nothing
            Dim i As Short

            Try
                ' Render background
                ChartElement.RenderBackground(Me.SeriesLegends)

                ' Create the text brush
                sbText = New SolidBrush(Me.SeriesLegends.TextColor)

                ' Reset the points
                ptText = New PointF
                Dim r As New RectangleF
                r.Height = Me.SeriesLegends.MarkerSize
                r.Width = r.Height

                ' The marker sits one padding step inside the box, and the text starts after the
                ' marker plus the text padding. For example, box X=10, padding 5, marker 12 and
                ' text padding 4 put the marker at 15 and the text at 31.
                fMarkerX = Me.SeriesLegends.LegendRectangle.X + Me.SeriesLegends.LegendPadding
                ptText.X = fMarkerX + Me.SeriesLegends.MarkerSize + Me.SeriesLegends.TextPadding
                fMarkerY = Me.SeriesLegends.LegendRectangle.Y + Me.SeriesLegends.LegendPadding

                Dim y As Single = 0
                r.X = fMarkerX
                For i = 0 To Me.SeriesCount - 1
                    ' Rows advance by the marker size plus padding. In the example above, rows
                    ' start at Y+5, Y+22, Y+39, and so on.
                    y = fMarkerY + (i * (Me.SeriesLegends.MarkerSize + Me.SeriesLegends.LegendPadding))
                    ptText.Y = fMarkerY + i * (Me.SeriesLegends.MarkerSize + Me.SeriesLegends.LegendPadding)
                    ' The marker is drawn as a bar of MarkerSize by MarkerSize with a depth of 0.
                    Me.DrawBar(ChartElement.g_obGraphics, fMarkerX, y, Me.SeriesLegends.MarkerSize, Me.SeriesLegends.MarkerSize, 0, Me.ChartColors.ColorValues(i).Color)

                    ' Draw the text
                    If Me.SeriesLegends.MaxRectangleWidth > 0 Then
                        ' When a maximum width is set, the text is laid out in a rectangle from
                        ' the text start to the legend box's right edge, and it is only one marker
                        ' tall. Text that does not fit is cut off with an ellipsis instead of
                        ' running past the box.
                        Dim rect As New RectangleF
                        rect.X = ptText.X
                        rect.Y = ptText.Y
                        rect.Height = CType(Me.SeriesLegends.MarkerSize, Single)
                        rect.Width = Me.SeriesLegends.LegendRectangle.Right - rect.X - fOffsetX
                        Using sf As New StringFormat
                            sf.Trimming = StringTrimming.EllipsisCharacter
                            ChartElement.g_obGraphics.DrawString(Me.SeriesLegends.m_collLegends.Item(i), Me.SeriesLegends.Font, sbText, rect, sf)
                        End Using
                    Else
                        ' With no maximum width, the text is drawn at a point with no bounds and
                        ' may extend beyond the legend box.
                        ChartElement.g_obGraphics.DrawString(Me.SeriesLegends.m_collLegends.Item(i), Me.SeriesLegends.Font, sbText, ptText)
                    End If
                Next
            Finally
                ' The brush is disposed in Finally, so a failure while drawing any row does not
                ' leak it.
                If Not sbText Is Nothing Then sbText.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Lays series legends out in a grid of m_sLegendRowCount rows by m_iMaxLegendsInRow
        ''' columns. Cells are filled left to right, and once all series are placed, the remaining
        ''' cells stay empty.
        ''' </summary>
        Friend Overrides Sub RenderHorizontalSeriesLegends()
            Dim sbText As SolidBrush = Nothing
            Dim ptText As PointF
            Dim fLegendX As Single
            Dim fLegendY As Single
            Dim fOffset As Single
            Dim nDataColCount As Integer
            Dim nDataRowCount As Integer
            Dim nDataIndex As Integer = 0
            Dim nRowDataCount As Integer

            Try
                ChartElement.RenderBackground(Me.SeriesLegends)

                sbText = New SolidBrush(Me.SeriesLegends.TextColor)
                ptText = New PointF

                fLegendX = Me.SeriesLegends.LegendRectangle.X
                ptText.X = fLegendX
                fLegendY = Me.SeriesLegends.LegendRectangle.Y + Me.SeriesLegends.LegendPadding

                fOffset = 0
                nDataIndex = 0
                ' Integer division by the chart-level row count. A zero there throws
                ' DivideByZeroException before any legend is drawn.
                nRowDataCount = Me.DataPointCount \ Me.m_sLegendRowCount

                For nDataRowCount = 0 To Me.SeriesLegends.m_sLegendRowCount - 1
                    fOffset = 0
                    If nDataRowCount > 0 Then
                        ' Every row after the first moves down by one marker height plus padding.
                        fLegendY = fLegendY + Me.SeriesLegends.MarkerSize + Me.SeriesLegends.LegendPadding
                    End If


                    For nDataColCount = 0 To Me.SeriesLegends.m_iMaxLegendsInRow - 1
                        fLegendX = Me.SeriesLegends.LegendRectangle.X + Me.SeriesLegends.LegendPadding


                        If nDataIndex < Me.SeriesCount Then

                            ' Beginning of row data - reset fOffset
                            If nDataIndex > 0 AndAlso nDataColCount > 0 Then
                                ' Each column after the first adds the widest legend text plus
                                ' text padding. Combined with the next two lines, the step per
                                ' column is marker + 2×text padding + max text width. For example,
                                ' with box X 10, padding 5, marker 12, text padding 4 and max text
                                ' 60, columns start at 15, 95 and 175.
                                fOffset = fOffset + Me.SeriesLegends.m_fMaxLegendTextWidth + Me.SeriesLegends.TextPadding
                            End If

                            fLegendX = fLegendX + fOffset
                            fLegendX = fLegendX + nDataColCount * (Me.SeriesLegends.MarkerSize + Me.SeriesLegends.TextPadding)

                            ptText.Y = fLegendY
                            ptText.X = fLegendX


                            ' Draw the Marker
                            Me.DrawBar(ChartElement.g_obGraphics, fLegendX, fLegendY, Me.SeriesLegends.MarkerSize, Me.SeriesLegends.MarkerSize, 0, Me.ChartColors.ColorValues(nDataIndex).Color)

                            ' The text starts after the marker and one text padding, in the same
                            ' cell.
                            ptText.X = ptText.X + Me.SeriesLegends.TextPadding + Me.SeriesLegends.MarkerSize
                            ' Draw the text
                            ChartElement.g_obGraphics.DrawString(Me.SeriesLegends.m_collLegends.Item(nDataIndex), Me.SeriesLegends.Font, sbText, ptText)

                            ' The index advances only when a legend was drawn, so each series is
                            ' placed exactly once, in row-major order.
                            nDataIndex = nDataIndex + 1
                        End If
                    Next
                Next

            Finally
                If Not sbText Is Nothing Then sbText.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Same layout as RenderVerticalSeriesLegends, but it uses the DataLegends settings, one
        ''' row per data point, and colors indexed by data point. ChartColors and the legend
        ''' collection therefore need at least DataPointCount entries.
        ''' </summary>
        Friend Overrides Sub RenderVerticalDataLegends()
            Dim fMarkerY As Single
            Dim fMarkerX As Single
            Dim ptText As New PointF
            Dim fOffsetX As Single = 0
            Dim sbText As SolidBrush = Nothing
            Dim i As Short

            Try
                ' Render background
                ChartElement.RenderBackground(Me.DataLegends)

                ' Create the text brush
                sbText = New SolidBrush(Me.DataLegends.TextColor)

                ' Reset the points
                ptText = New PointF
                Dim r As New RectangleF
                r.Height = Me.DataLegends.MarkerSize
                r.Width = r.Height

                fMarkerX = Me.DataLegends.LegendRectangle.X + Me.DataLegends.LegendPadding
                ptText.X = fMarkerX + Me.DataLegends.MarkerSize + Me.DataLegends.TextPadding
                fMarkerY = Me.DataLegends.LegendRectangle.Y + Me.DataLegends.LegendPadding

                Dim y As Single = 0
                r.X = fMarkerX
                For i = 0 To Me.DataPointCount - 1
                    ' Row i starts at the top padding plus i times (marker size + padding), the
                    ' same step as the series version.
                    y = fMarkerY + (i * (Me.DataLegends.MarkerSize + Me.DataLegends.LegendPadding))
                    ptText.Y = fMarkerY + i * (Me.DataLegends.MarkerSize + Me.DataLegends.LegendPadding)
                    Me.DrawBar(ChartElement.g_obGraphics, fMarkerX, y, Me.DataLegends.MarkerSize, Me.DataLegends.MarkerSize, 0, Me.ChartColors.ColorValues(i).Color)

                    ' Draw the text
                    If Me.DataLegends.MaxRectangleWidth > 0 Then
                        Dim rect As New RectangleF
                        rect.X = ptText.X
                        rect.Y = ptText.Y
                        rect.Height = CType(Me.DataLegends.MarkerSize, Single)
                        rect.Width = Me.DataLegends.LegendRectangle.Right - rect.X - fOffsetX
                        Using sf As New StringFormat
                            sf.Trimming = StringTrimming.EllipsisCharacter
                            ChartElement.g_obGraphics.DrawString(Me.DataLegends.m_collLegends.Item(i), Me.DataLegends.Font, sbText, rect, sf)
                        End Using
                    Else
                        ChartElement.g_obGraphics.DrawString(Me.DataLegends.m_collLegends.Item(i), Me.DataLegends.Font, sbText, ptText)
                    End If
                Next
            Finally
                If Not sbText Is Nothing Then sbText.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Grid version of the data legends, mirroring RenderHorizontalSeriesLegends. Drawing stops
        ''' once DataPointCount items are placed, and any remaining cells stay empty.
        ''' </summary>
        Friend Overrides Sub RenderHorizontalDataLegends()
            Dim sbText As SolidBrush = Nothing
            Dim ptText As PointF
            Dim fLegendX As Single
            Dim fLegendY As Single
            Dim fOffset As Single
            Dim nDataColCount As Integer
            Dim nDataRowCount As Integer
            Dim nDataIndex As Integer = 0
            Dim nRowDataCount As Integer

            Try
                ChartElement.RenderBackground(Me.DataLegends)

                sbText = New SolidBrush(Me.DataLegends.TextColor)
                ptText = New PointF

                fLegendX = Me.DataLegends.LegendRectangle.X
                ptText.X = fLegendX
                fLegendY = Me.DataLegends.LegendRectangle.Y + Me.DataLegends.LegendPadding

                fOffset = 0
                nDataIndex = 0
                ' Same integer division as in the series version. A zero chart-level row count
                ' throws before anything is drawn.
                nRowDataCount = Me.DataPointCount \ Me.m_sLegendRowCount

                For nDataRowCount = 0 To Me.DataLegends.m_sLegendRowCount - 1
                    fOffset = 0
                    If nDataRowCount > 0 Then
                        fLegendY = fLegendY + Me.DataLegends.MarkerSize + Me.DataLegends.LegendPadding
                    End If


                    For nDataColCount = 0 To Me.DataLegends.m_iMaxLegendsInRow - 1
                        fLegendX = Me.DataLegends.LegendRectangle.X + Me.DataLegends.LegendPadding


                        If nDataIndex < Me.DataPointCount Then

                            ' Beginning of row data - reset fOffset
                            If nDataIndex > 0 AndAlso nDataColCount > 0 Then
                                ' Accumulates the widest data legend text plus padding for each
                                ' column after the first, so columns line up at a fixed pitch.
                                fOffset = fOffset + Me.DataLegends.m_fMaxLegendTextWidth + Me.DataLegends.TextPadding
                            End If

                            fLegendX = fLegendX + fOffset
                            fLegendX = fLegendX + nDataColCount * (Me.DataLegends.MarkerSize + Me.DataLegends.TextPadding)

                            ptText.Y = fLegendY
                            ptText.X = fLegendX


                            ' Draw the Marker
                            Me.DrawBar(ChartElement.g_obGraphics, fLegendX, fLegendY, Me.DataLegends.MarkerSize, Me.DataLegends.MarkerSize, 0, Me.ChartColors.ColorValues(nDataIndex).Color)

                            ' The text is placed one marker width plus text padding to the right
                            ' of the marker.
                            ptText.X = ptText.X + Me.DataLegends.TextPadding + Me.DataLegends.MarkerSize
                            ' Draw the text
                            ChartElement.g_obGraphics.DrawString(Me.DataLegends.m_collLegends.Item(nDataIndex), Me.DataLegends.Font, sbText, ptText)

                            nDataIndex = nDataIndex + 1
                        End If
                    Next
                Next

            Finally
                If Not sbText Is Nothing Then sbText.Dispose()
            End Try
        End Sub

        ' Override the base class' legend routines
        Friend Overrides Function DrawVerticalLegends() As Boolean
            ' Chart-level legend box: it is filled with the chart background color, given a black
            ' border, and then m_sLegendCount markers are drawn with text taken from the
            ' DataLegends collection. It returns True whenever no exception escapes. The pens and
            ' brushes are disposed in Finally either way.
            Dim pnBorder As Pen = Nothing
            Dim sbBackground As SolidBrush = Nothing
            Dim sbText As SolidBrush = Nothing
            Dim ptText As PointF
            Dim nLegendX As Integer
            Dim nLegendY As Integer
            Dim nY As Integer

            Try

                ' Prepare brushes
                sbBackground = New SolidBrush(Me.ChartBackground.BackgroundAttributes.BackgroundColor)
                pnBorder = New Pen(Color.Black)
                sbText = New SolidBrush(Me.m_LegendColor)

                ' Draw the legend box
                ChartElement.g_obGraphics.FillRectangle(sbBackground, Me.m_LegendRectangle)
                DrawingUtil.DrawRectangle(ChartElement.g_obGraphics, pnBorder, Me.m_LegendRectangle)

                ' Write the text
                ptText = New PointF

                ' Fix truncates toward zero before the 2-pixel inset is added. For example, a box
                ' at X=100.7 puts the markers at 102.
                nLegendX = CInt(Fix(Me.m_LegendRectangle.X)) + 2
                ' The text column starts after the marker width and the text spacing.
                ptText.X = nLegendX + Me.m_sLegendWidth + Me.m_sLegendTextSpacing

                nLegendY = CInt(Fix(Me.m_LegendRectangle.Y)) + 2

                nY = 0

                For i As Short = 0 To Me.m_sLegendCount - 1
                    ' Rows step by the legend height plus the vertical spacing, and the text row
                    ' uses the same Y as its marker.
                    nY = nLegendY + i * (Me.m_sLegendHeight + Me.m_sVertcalLegendSpacing)
                    ptText.Y = nLegendY + (i * (Me.m_sLegendHeight + Me.m_sVertcalLegendSpacing))
                    Me.DrawBar(ChartElement.g_obGraphics, nLegendX, nY, Me.m_sLegendWidth, Me.m_sLegendHeight, 0, Me.ChartColors.ColorValues(i).Color)

                    ' Draw the text
                    ChartElement.g_obGraphics.DrawString(Me.DataLegends.m_collLegends.Item(i), Me.m_LegendFont, sbText, ptText)
                Next
            Finally
                If Not pnBorder Is Nothing Then pnBorder.Dispose()
                If Not sbBackground Is Nothing Then sbBackground.Dispose()
                If Not sbText Is Nothing Then sbText.Dispose()
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Grid form of the chart-level legend, using integer pixel positions. Here nY holds a
        ''' horizontal offset, not a vertical one: it is reset at each row and grows by the widest
        ''' data legend text plus spacing for each column after the first.
        ''' </summary>
        Friend Overrides Sub DrawHorizontalLegends()
            Dim pnBorder As Pen = Nothing
            Dim sbBackground As SolidBrush = Nothing
            Dim sbText As SolidBrush = Nothing
            Dim ptText As PointF
            Dim nLegendX As Integer
            Dim nLegendY As Integer
            Dim nY As Integer
            Dim nDataColCount As Integer
            Dim nDataRowCount As Integer
            Dim nDataIndex As Integer = 0
            Dim nRowDataCount As Integer

            Try

                ' Prepare brushes
                sbBackground = New SolidBrush(Me.ChartBackground.BackgroundAttributes.BackgroundColor)
                pnBorder = New Pen(Color.Black)
                sbText = New SolidBrush(Me.m_LegendColor)

                ' Draw the legend box
                ChartElement.g_obGraphics.FillRectangle(sbBackground, Me.m_LegendRectangle)
                DrawingUtil.DrawRectangle(ChartElement.g_obGraphics, pnBorder, Me.m_LegendRectangle)

                ' Write the text
                ptText = New PointF
                nLegendX = CInt(Fix(Me.m_LegendRectangle.X))
                ptText.X = Me.m_LegendRectangle.X
                ' The first row is inset from the top of the box by the legend buffer. Later rows
                ' add the legend height plus that same buffer.
                nLegendY = CInt(Fix(Me.m_LegendRectangle.Y)) + Me.m_sLegendsBuffer

                nY = 0
                nDataIndex = 0
                ' Integer division by m_sLegendRowCount. A zero row count throws
                ' DivideByZeroException here.
                nRowDataCount = Me.DataPointCount \ Me.m_sLegendRowCount

                For nDataRowCount = 0 To Me.m_sLegendRowCount - 1
                    nY = 0
                    If nDataRowCount > 0 Then
                        nLegendY = nLegendY + Me.m_sLegendHeight + Me.m_sLegendsBuffer
                    End If


                    For nDataColCount = 0 To Me.m_iMaxLegendsInRow - 1
                        nLegendX = CInt(Fix(Me.m_LegendRectangle.X)) + Me.m_sLegendsBuffer

                        If nDataIndex < Me.DataPointCount Then

                            ' Beginning of row data - reset nY
                            If nDataIndex > 0 AndAlso nDataColCount > 0 Then
                                ' The offset is truncated to whole pixels. For example, a max text
                                ' width of 57.8 with spacing 4 adds 61 per column.
                                nY = nY + CInt(Fix(Me.m_fMaxDataLegendTextWidth)) + Me.m_sLegendTextSpacing
                            End If

                            nLegendX = nLegendX + nY
                            ' Each column also moves by the marker width plus spacing, so the
                            ' column pitch is marker width + 2×spacing + truncated max text width.
                            nLegendX = nLegendX + nDataColCount * (Me.m_sLegendWidth + Me.m_sLegendTextSpacing)

                            ptText.Y = CType(nLegendY, Single)
                            ptText.X = CType(nLegendX, Single)


                            ' Draw the Marker
                            Me.DrawBar(ChartElement.g_obGraphics, nLegendX, nLegendY, Me.m_sLegendWidth, Me.m_sLegendHeight, 0, Me.ChartColors.ColorValues(nDataIndex).Color)

                            ptText.X = ptText.X + Me.m_sLegendTextSpacing + Me.m_sLegendWidth
                            ' Draw the text
                            ChartElement.g_obGraphics.DrawString(Me.DataLegends.m_collLegends.Item(nDataIndex), Me.m_LegendFont, sbText, ptText)

                            nDataIndex = nDataIndex + 1
                        End If
                        ' Writes the running index for every grid cell, including cells past the
                        ' last data point, where the index no longer changes.
                        Trace.WriteLine(nDataIndex.ToString)
                    Next
                Next

            Finally
                If Not pnBorder Is Nothing Then pnBorder.Dispose()
                If Not sbBackground Is Nothing Then sbBackground.Dispose()
                If Not sbText Is Nothing Then sbText.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Overrides the Axial Chart Margin calculation
        ''' </summary>
        ''' <remarks>
        ''' Axial Chart calculates the Left and Right margin based on the axis label buffer
        ''' and main axis ticker size
        ''' </remarks>
        Friend Overrides Sub CalculateMargins()
            ' Calculate the chart area rectangle
            Me.ChartArea.m_Rectangle.Width = Me.ChartDimensions.Width
            ' The chart area takes the full chart size. Then the titles and any top-positioned
            ' outside data legend are stacked from the top, each followed by BufferSpace, and the
            ' plot area gets the rest. For example, a 20-pixel title and a 14-pixel subtitle with
            ' a buffer of 5 give 44, so a chart 400 pixels high leaves a plot 356 pixels high
            ' starting at Y=44.
            Me.ChartArea.m_Rectangle.Height = Me.ChartDimensions.Height

            ' Track the initial height
            Dim fTopExtent As Single = 0
            ' Check if the chart title need to be drawn
            ' If so increment the top extent by the title height
            Dim sz As SizeF
            If Me.ChartMainTitle.Draw Then
                sz = ChartElement.g_obGraphics.MeasureString(Me.ChartMainTitle.Text, Me.ChartMainTitle.Font)
                fTopExtent += sz.Height
                fTopExtent += MyBase.ChartArea.BufferSpace
            End If

            If Me.ChartSubTitle.Draw Then
                sz = ChartElement.g_obGraphics.MeasureString(Me.ChartSubTitle.Text, Me.ChartSubTitle.Font)
                fTopExtent += sz.Height
                fTopExtent += MyBase.ChartArea.BufferSpace
            End If

            If Me.DataLegends.Draw AndAlso Me.DataLegends.LegendLocationArea = LegendLocationAreaType.OutsidePlotArea Then

                ' Only the top positions (LeftTop, RightTop and Top) take height from the plot
                ' area. The legend dimensions are computed here, so its rectangle height is
                ' current before it is added.
                If Me.DataLegends.LegendPosition = PositionType.LeftTop OrElse Me.DataLegends.LegendPosition = PositionType.RightTop OrElse Me.DataLegends.LegendPosition = PositionType.Top Then
                    ' Calculate the data legend height
                    Me.CalculateDataLegendDimensions()

                    fTopExtent += Me.DataLegends.LegendRectangle.Height
                    fTopExtent += MyBase.ChartArea.BufferSpace
                End If
            End If

            ' The plot area's X and Width are not set here, so they keep whatever earlier layout
            ' stored in them.
            Me.PlotArea.m_Rectangle.Height = Me.ChartArea.m_Rectangle.Height - fTopExtent
            Me.PlotArea.m_Rectangle.Y = fTopExtent

            ' Calculate the extents of the axis label and legends labels
            fTopExtent = MyBase.ChartArea.BufferSpace
            If Me.ValueAxis.DrawLabel Then
                sz = ChartElement.g_obGraphics.MeasureString(Me.ValueAxis.Label.Text, Me.ValueAxis.Label.Font)

                fTopExtent += sz.Height
                fTopExtent += MyBase.ChartArea.BufferSpace
            End If

        End Sub

        ''' <summary>
        ''' Calculate the extents of the axis ticker labels
        ''' </summary>
        Friend Overrides Sub CalculateAxisLabelDimensions()
            Dim size As SizeF

            If Me.ValueAxis.AxisTicker.DrawTickerLabels Then
                ' In case the orientation is not known, us the word NineNine for calculation
                ' Twice the space to allow for the fact that the text could be rotated
                size = ChartElement.g_obGraphics.MeasureString("9", Me.ValueAxis.AxisTicker.TickerLabelFont)
                ' Example: a 12-pixel digit height with a buffer of 5 reserves (12 + 5) × 2 = 34
                ' pixels for the ticker labels.
                Me.ValueAxis.m_TickerLabelRectangle.Height = (size.Height + Me.ChartArea.BufferSpace) * 2
            End If

        End Sub

        ''' <summary>
        ''' Always the value axis minimum, whatever quadrant is shown.
        ''' </summary>
        Friend Function GetValueAtOrigin() As Single
            Return Me.ValueAxis.MinValue
        End Function

        ''' <summary>
        ''' Centers the text in a box that spans the category axis data legend column and ends at
        ''' pt.Y. The box's top is pt.Y - fHeight, so a row ending at 200 with a height of 30 covers
        ''' 170 to 200.
        ''' </summary>
        Friend Overridable Sub RenderCategoryAxisDataLegend(ByVal strText As String, ByVal pt As PointF, ByVal fHeight As Single)
            Dim ptText As New PointF
            ptText.X = Me.CategoryAxis.m_DataLegendRectangle.X
            ptText.Y = pt.Y - fHeight
            Dim sz As New SizeF(Me.CategoryAxis.m_DataLegendRectangle.Width, fHeight)

            TextUtil.DrawLegendTextInRectangle(strText, ptText, sz, Me.CategoryAxis.AxisTicker.TickerLabelFont, Me.CategoryAxis.AxisTicker.TickerLabelColor, ChartElement.g_obGraphics, StringAlignment.Center, StringAlignment.Center)
        End Sub

        ''' <summary>
        ''' Copies the bounds that CalculateValueAxisDimensions computed, so that method must run
        ''' first or the label is drawn at stale coordinates.
        ''' </summary>
        Friend Sub RenderValueAxisLabel()
            ' Set the bounds for the axis label
            Me.ValueAxis.Label.m_Rectangle.X = Me.ValueAxis.m_AxisLabelRectangle.X
            Me.ValueAxis.Label.m_Rectangle.Y = Me.ValueAxis.m_AxisLabelRectangle.Y
            Me.ValueAxis.Label.m_Rectangle.Width = Me.ValueAxis.m_AxisLabelRectangle.Width
            Me.ValueAxis.Label.m_Rectangle.Height = Me.ValueAxis.m_AxisLabelRectangle.Height

            ' The label is centered horizontally. Render is called inside the Using block, so the
            ' format is still alive while the label draws.
            Using sf As New StringFormat
                sf.Alignment = StringAlignment.Center
                Me.ValueAxis.Label.m_StringFormat = sf

                ' Render the label
                Me.ValueAxis.Label.Render()
            End Using
        End Sub


        ''' <summary>
        ''' Draws the category axis label either rotated to read upward in its own column, or flat
        ''' and centered. The choice follows m_bAxisLabelVertical, which
        ''' CalculateCategoryAxisDimensions sets.
        ''' </summary>
        Friend Sub RenderCategoryAxisLabel()
            Dim g As System.Drawing.Drawing2D.GraphicsContainer = Nothing
            Dim fY As Single = 0
            Dim fX As Single = 0

            ' Preliminary checks

            ' Check if we need to draw the label
            If Not Me.CategoryAxis.DrawLabel Then
                Trace.WriteLine("Category axis label draw option not set.")
                ' Returns before measuring anything, so a hidden label costs no graphics calls.
                Return
            End If


            ' Check if there is any text for the label
            If Me.CategoryAxis.Label.Text Is Nothing OrElse Me.CategoryAxis.Label.Text = String.Empty OrElse Me.CategoryAxis.Label.Text.Length = 0 Then
                ' Nothing, empty and zero-length text all end here without drawing.
                Trace.WriteLine("Category axis label draw option is set but there is no label text")
                Return
            End If


            ' The measured size sets the rotated label's bounds and its vertical centering.
            Dim sz As SizeF = ChartElement.g_obGraphics.MeasureString(Me.CategoryAxis.Label.Text, Me.CategoryAxis.Label.Font)

            If Me.CategoryAxis.m_bAxisLabelVertical Then
                Try
                    g = ChartElement.g_obGraphics.BeginContainer

                    ' Translate origin to the text location
                    fY = Me.ChartDimensions.m_LeftMiddleRectangle.Y + Me.ChartDimensions.m_LeftMiddleRectangle.Height / 2
                    ' Pivot Y is the middle of the left-middle band shifted down by half the text
                    ' width, so the upward-running text is centered in that band. For example, a
                    ' band at Y=50 with height 300 has its middle at 200, and 80-pixel text gives
                    ' a pivot at 240, so the text runs from 240 up to 160.
                    fY = fY + sz.Width / 2
                    fX = Me.CategoryAxis.m_AxisLabelRectangle.X
                    Dim sformat As New StringFormat
                    sformat.FormatFlags = sformat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                    ChartElement.g_obGraphics.TranslateTransform(fX, fY)

                    ' Rotate
                    ChartElement.g_obGraphics.RotateTransform(-90)

                    ' Draw the text
                    Using sb As New SolidBrush(Me.CategoryAxis.Label.Color)
                        ' In the rotated frame, the label rectangle starts at the pivot and is as
                        ' wide and tall as the measured text.
                        Me.CategoryAxis.Label.m_Rectangle.X = 0
                        Me.CategoryAxis.Label.m_Rectangle.Y = 0
                        Me.CategoryAxis.Label.m_Rectangle.Width = sz.Width
                        Me.CategoryAxis.Label.m_Rectangle.Height = sz.Height
                        ' Check if we have a border or background for the label
                        If Me.CategoryAxis.Label.BorderAttributes.Draw Then
                            ' A border grows the rectangle by the border width on each side. For
                            ' example, 80 by 15 text with a 2-pixel border becomes 84 by 19.
                            Me.CategoryAxis.Label.m_Rectangle.Width += 2 * Me.CategoryAxis.Label.BorderAttributes.Width
                            Me.CategoryAxis.Label.m_Rectangle.Height += 2 * Me.CategoryAxis.Label.BorderAttributes.Width
                            ' Room for the shadow is added only when the border has a 3D effect
                            ' and the background is also drawn.
                            If Me.CategoryAxis.Label.BorderAttributes.Has3DEffect AndAlso Me.CategoryAxis.Label.BackgroundAttributes.Draw Then
                                Me.CategoryAxis.Label.m_Rectangle.Width += 2 * Me.CategoryAxis.Label.BorderAttributes.ShadowThickness
                                Me.CategoryAxis.Label.m_Rectangle.Height += 2 * Me.CategoryAxis.Label.BorderAttributes.ShadowThickness
                            End If
                        End If

                        Me.CategoryAxis.Label.Render()

                    End Using
                Catch ex As Exception
                    Trace.WriteLine(ex.Message)
                    ' Any drawing failure is wrapped in an ApplicationException with the original
                    ' as its inner exception. The Finally block still restores the transform
                    ' before the exception leaves the method.
                    Throw New ApplicationException("Failed to draw axis labels", ex)
                Finally
                    If Not (g Is Nothing) Then
                        ChartElement.g_obGraphics.EndContainer(g)
                    End If
                End Try
            Else
                Dim ptLabel As New PointF

                ' When the label is not rotated, it is centered in the data legend column over the
                ' full height of the left-middle band.
                ptLabel.X = Me.CategoryAxis.m_DataLegendRectangle.X
                ptLabel.Y = Me.ChartDimensions.m_LeftMiddleRectangle.Y
                Dim sz2 As New SizeF(Me.CategoryAxis.m_DataLegendRectangle.Width, Me.ChartDimensions.m_LeftMiddleRectangle.Height)

                TextUtil.DrawLegendTextInRectangle(Me.CategoryAxis.Label.Text, ptLabel, sz2, Me.CategoryAxis.Label.Font, Me.CategoryAxis.Label.Color, ChartElement.g_obGraphics, StringAlignment.Center, StringAlignment.Center)
            End If
        End Sub

        ''' <summary>
        ''' In general, for vertical charts we need to calculate the 
        ''' extent of the Value Axis Labels and this is done in the derived 
        ''' classes for this siple reason.
        ''' </summary>
        Friend Overrides Sub CalculateSpecificDimensions()
            ' Runs the base calculation, then the category axis, then the value axis. Both helpers
            ' read the chart and plot rectangles that earlier layout steps filled in.
            MyBase.CalculateSpecificDimensions()
            Me.CalculateCategoryAxisDimensions()
            Me.CalculateValueAxisDimensions()
        End Sub

        ''' <summary>
        ''' Calculates the value axis extents
        ''' </summary>
        Friend Sub CalculateValueAxisDimensions()
            ' Places the value axis label at the bottom of the chart, centered over the plot area,
            ' and sizes its rectangle from the measured text plus any border and shadow.
            Dim fValueTopExtent As Single = 0
            Dim fValueBottomExtent As Single = 0
            Dim fValueLabelWidth As Single = Me.PlotArea.m_Rectangle.Width
            Dim size As SizeF

            fValueBottomExtent = Me.ChartDimensions.BottomMargin

            ' Calculate extents for value axis
            If Me.ValueAxis.DrawLabel Then
                fValueBottomExtent -= Me.ValueAxis.LabelBuffer
                fValueTopExtent += Me.ValueAxis.LabelBuffer
            End If

            If Me.ValueAxis.AxisTicker.Draw Then
                fValueBottomExtent -= Me.ValueAxis.AxisTicker.TickerSize
            End If

            ' The top extent collects the label buffer, the text height, and twice the border
            ' width and shadow thickness when those are drawn. This determines how far above the
            ' chart's bottom edge the label rectangle starts.
            If Me.ValueAxis.DrawLabel Then
                size = ChartElement.g_obGraphics.MeasureString(Me.ValueAxis.Label.Text, Me.ValueAxis.Label.Font)
                fValueTopExtent += size.Height
                Me.ValueAxis.m_AxisLabelRectangle.Width = size.Width
                Me.ValueAxis.m_AxisLabelRectangle.Height = size.Height

                ' Adjust the top extent for border if any
                If Me.ValueAxis.Label.BorderAttributes.Draw Then
                    Me.ValueAxis.m_AxisLabelRectangle.Width += 2 * Me.ValueAxis.Label.BorderAttributes.Width
                    Me.ValueAxis.m_AxisLabelRectangle.Height += 2 * Me.ValueAxis.Label.BorderAttributes.Width

                    fValueTopExtent += 2 * Me.ValueAxis.Label.BorderAttributes.Width
                    If Me.ValueAxis.Label.BorderAttributes.Has3DEffect Then
                        Me.ValueAxis.m_AxisLabelRectangle.Width += 2 * Me.ValueAxis.Label.BorderAttributes.ShadowThickness
                        Me.ValueAxis.m_AxisLabelRectangle.Height += 2 * Me.ValueAxis.Label.BorderAttributes.ShadowThickness

                        fValueTopExtent += 2 * Me.ValueAxis.Label.BorderAttributes.ShadowThickness
                    End If
                End If


                ' Centered using the unpadded text width. For example, a plot at X=50 that is 400
                ' wide with 100-pixel text puts the label at X=200.
                Me.ValueAxis.m_AxisLabelRectangle.X = Me.PlotArea.m_Rectangle.X + ((Me.PlotArea.m_Rectangle.Width - size.Width) / 2)
                Me.ValueAxis.m_AxisLabelRectangle.Y = Me.ChartDimensions.Height
                Me.ValueAxis.m_AxisLabelRectangle.Y -= size.Height
                ' Example: a chart 400 high with 15-pixel text and a 5-pixel buffer gives a top
                ' extent of 20, so the label starts at Y = 400 - 15 - 20 = 365.
                Me.ValueAxis.m_AxisLabelRectangle.Y -= fValueTopExtent


            End If
        End Sub

        ''' <summary>
        ''' This method take into account the fact that the axis labels could be vertical
        ''' </summary>
        Friend Sub CalculateCategoryAxisDimensions()
            ' Reset the values in case any leftover
            Me.CategoryAxis.m_bAxisLabelVertical = False

            ' The left extent starts at the left margin and shrinks for the label buffer and
            ' ticker size, leaving the room a flat label would have. The other running value,
            ' fLabelTopExtent, is actually used as a horizontal offset: it becomes the X of the
            ' series legend and data legend rectangles.
            Dim size As SizeF

            Dim fLabelTopExtent As Single = 0
            Dim fLabelLeftExtent As Single = 0

            fLabelLeftExtent = Me.ChartDimensions.LeftMargin

            ' Calculate the extent of the label
            If Me.CategoryAxis.DrawLabel Then
                fLabelLeftExtent -= Me.CategoryAxis.LabelBuffer
                fLabelTopExtent += Me.CategoryAxis.LabelBuffer
            End If

            ' With the default margin of 5, a buffer of 3 and a ticker of 4, the room is already
            ' -2, so any label with visible width goes vertical below.
            If Me.CategoryAxis.AxisTicker.Draw Then
                fLabelLeftExtent -= Me.CategoryAxis.AxisTicker.TickerSize
            End If

            If Me.CategoryAxis.DrawLabel Then
                size = ChartElement.g_obGraphics.MeasureString(Me.CategoryAxis.Label.Text, Me.CategoryAxis.Label.Font)
                Me.CategoryAxis.m_AxisLabelRectangle.X = Me.ChartDimensions.m_LeftMiddleRectangle.X
                Me.CategoryAxis.m_AxisLabelRectangle.Y = Me.ChartDimensions.m_LeftMiddleRectangle.Y

                ' A label wider than the remaining room is rotated. Its column is as wide as the
                ' text is tall and spans the whole left-middle band.
                If size.Width > fLabelLeftExtent Then
                    ' Set the orientation of the axis label
                    Me.CategoryAxis.m_bAxisLabelVertical = True

                    ' Take into account the axis label dimensions
                    fLabelLeftExtent -= size.Height
                    fLabelLeftExtent -= Me.CategoryAxis.LabelBuffer

                    fLabelTopExtent += size.Height
                    fLabelTopExtent += Me.CategoryAxis.LabelBuffer

                    ' Set the dimensions of the label
                    Me.CategoryAxis.m_AxisLabelRectangle.Width = size.Height
                    Me.CategoryAxis.m_AxisLabelRectangle.Height = Me.ChartDimensions.m_LeftMiddleRectangle.Height
                ElseIf Me.CategoryAxis.AxisTicker.DrawTickerLabels OrElse Me.CategoryAxis.DrawSeriesLegend Then
                    Me.CategoryAxis.m_bAxisLabelVertical = True

                    ' Take into account the axis label dimensions
                    fLabelLeftExtent -= size.Height
                    fLabelLeftExtent -= Me.CategoryAxis.LabelBuffer

                    fLabelTopExtent += size.Height
                    fLabelTopExtent += Me.CategoryAxis.LabelBuffer


                    ' Set the dimensions of the label
                    Me.CategoryAxis.m_AxisLabelRectangle.Width = size.Height
                    Me.CategoryAxis.m_AxisLabelRectangle.Height = Me.ChartDimensions.m_LeftMiddleRectangle.Height
                Else
                    ' Set the dimensions of the label
                    Me.CategoryAxis.m_AxisLabelRectangle.Width = fLabelLeftExtent
                    Me.CategoryAxis.m_AxisLabelRectangle.Height = Me.ChartDimensions.m_LeftMiddleRectangle.Height

                End If
            End If

            ' Calculate the extent of the series legends
            If Me.CategoryAxis.DrawSeriesLegend Then
                Dim sizeMax As New SizeF(SeriesLegends.m_fAvgLegendTextWidth, SeriesLegends.m_fMaxLegendTextHeight)

                ' For Series legend leave some more space
                fLabelTopExtent += Me.CategoryAxis.SeriesLegendBuffer

                ' The series legend column starts after one series legend buffer, and a second
                ' buffer is added after it, so the data legend column begins further right. The
                ' left extent loses both buffers.
                Me.CategoryAxis.m_SeriesLegendRectangle.X = fLabelTopExtent

                fLabelTopExtent += Me.CategoryAxis.SeriesLegendBuffer

                fLabelLeftExtent -= 2 * Me.CategoryAxis.SeriesLegendBuffer
                ' With ticker labels drawn, the series legend is rotated, and its column is only
                ' as wide as the tallest legend text.
                If Me.CategoryAxis.AxisTicker.DrawTickerLabels Then
                    Me.CategoryAxis.m_bSeriesLegendVertical = True

                    Me.CategoryAxis.m_SeriesLegendRectangle.Width = SeriesLegends.m_fMaxLegendTextHeight
                Else
                    Me.CategoryAxis.m_SeriesLegendRectangle.Width = fLabelLeftExtent

                End If
            End If

            ' Calculate the extents of the data legend
            If Me.CategoryAxis.AxisTicker.DrawTickerLabels Then
                ' The data legend column starts at the offset left after the label and series
                ' legend, and takes the remaining left extent as its width.
                Me.CategoryAxis.m_DataLegendRectangle.X = fLabelTopExtent
                Me.CategoryAxis.m_DataLegendRectangle.Width = fLabelLeftExtent
            End If

        End Sub

        ''' <summary>
        ''' Draws one series legend either rotated to read upward, or flat and centered in a box
        ''' that ends at pt.Y. The choice follows m_bSeriesLegendVertical from
        ''' CalculateCategoryAxisDimensions.
        ''' </summary>
        Friend Sub RenderSeriesLegend(ByVal strLegend As String, ByVal sz As SizeF, ByVal pt As PointF)
            Dim g As System.Drawing.Drawing2D.GraphicsContainer = Nothing
            Dim fY As Single = 0
            Dim fX As Single = 0
            Dim szLegend As SizeF = ChartElement.g_obGraphics.MeasureString(strLegend, Me.CategoryAxis.SeriesLegendFont)

            ' Check if we need to show axis label vertically
            ' The legend string can have \n characters in which case its width should be the
            ' largest length
            If Me.CategoryAxis.m_bSeriesLegendVertical Then
                Try
                    g = ChartElement.g_obGraphics.BeginContainer

                    ' Translate origin to the text location
                    fY = pt.Y + sz.Height / 2
                    ' The pivot is half the row height below pt.Y, minus the text width. For
                    ' example, pt.Y 200, row height 60 and 50-pixel text give a pivot at 180, and
                    ' the rotated text runs upward from there.
                    fY -= szLegend.Width
                    fX = Me.CategoryAxis.m_SeriesLegendRectangle.X
                    Dim sformat As New StringFormat
                    sformat.FormatFlags = sformat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                    ChartElement.g_obGraphics.TranslateTransform(fX, fY)

                    ' Rotate
                    ChartElement.g_obGraphics.RotateTransform(-90)

                    ' Draw the label
                    Using sb As New SolidBrush(Me.CategoryAxis.SeriesLegendColor)
                        ChartElement.g_obGraphics.DrawString(strLegend, Me.CategoryAxis.SeriesLegendFont, sb, New Point(0, 0), sformat)
                    End Using

                Catch ex As Exception
                    Trace.WriteLine(ex.Message)
                    ' Failures are rethrown as ApplicationException with the original inner
                    ' exception. The container is ended in Finally either way.
                    Throw New ApplicationException("Failed to draw series legend", ex)
                Finally
                    If Not (g Is Nothing) Then
                        ChartElement.g_obGraphics.EndContainer(g)
                    End If
                End Try

            Else
                Dim ptLabel As New PointF
                ptLabel.X = Me.CategoryAxis.m_SeriesLegendRectangle.X
                ' The flat legend occupies the band from pt.Y - sz.Height to pt.Y, using the
                ' series legend column's width.
                ptLabel.Y = pt.Y - sz.Height
                Dim sz2 As New SizeF(Me.CategoryAxis.m_SeriesLegendRectangle.Width, sz.Height)

                TextUtil.DrawLegendTextInRectangle(strLegend, ptLabel, sz2, Me.CategoryAxis.SeriesLegendFont, Me.CategoryAxis.SeriesLegendColor, ChartElement.g_obGraphics, StringAlignment.Center, StringAlignment.Center)
            End If

        End Sub

        ''' <summary>
        ''' Fills ChartColors according to the bar color type. Random and single-color modes produce
        ''' nCount entries. The preferred-colors mode assigns the preferred collection to
        ''' m_arrColors, and the custom mode builds colors from the configured names. Any other
        ''' color type leaves the colors unchanged.
        ''' </summary>
        Friend Sub SetBarColors(ByVal nCount As Integer)
            Select Case Me.BarAttributes.ColorType
                Case ColorType.RandomColors
                    ColorUtil.GenerateRandomColors(nCount, Me.ChartColors.m_arrColors)
                Case ColorType.DalmerenColors
                    Me.ChartColors.m_arrColors = Me.ChartColors.m_arrPreferredColors
                Case ColorType.CustomColors
                    ColorUtil.GenerateColorValues(Me.ChartColors.ColorNames, Me.ChartColors.m_arrColors)
                Case ColorType.SingleColor
                    Me.ChartColors.m_arrColors = New ColorCollection
                    ' Every entry gets the same single color, so indexing by series or data point
                    ' always returns that color, up to nCount - 1.
                    For i As Integer = 0 To nCount - 1
                        Me.ChartColors.m_arrColors.Add(New DalmerenColor(Me.BarAttributes.SingleColor))
                    Next i
            End Select
        End Sub

        ''' <summary>
        ''' Computes the origin and the two axis segments for the shown quadrant. X1 to X2 is the
        ''' horizontal axis and Y1 to Y2 the vertical one. Points a case does not assign stay at
        ''' 0,0, and a quadrant value with no case leaves the origin and every point at 0,0.
        ''' </summary>
        Friend Overrides Sub CalculateAxisLocation()
            Dim ptXAxis1 As New PointF
            Dim ptXAxis2 As New PointF
            Dim ptYAxis1 As New PointF
            Dim ptYAxis2 As New PointF

            ' Reset the origin
            Me.m_Origin = New PointF

            ' Calculate the origin for the axis.
            Dim nPixelsPerMeasure As Single = 0
            Dim fAxisIntersection As Single


            fAxisIntersection = Me.ValueAxis.MinValue / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue)

            ' Calculate Height or width
            nPixelsPerMeasure = Me.ChartDimensions.m_ChartRectangle.Width

            ' Calculate the origin of the axis depending upon the quadrant that we display
            Select Case m_QuadrantToShow
                Case QuadrantType.Quad1
                    ' Quadrant 1 puts the origin at the bottom-left, with the horizontal axis
                    ' running right by the chart width and the vertical axis rising to the top
                    ' margin.
                    Me.m_Origin.X = Me.ChartDimensions.LeftMargin
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height
                    ptYAxis1.X = Me.m_Origin.X
                    ptYAxis2.X = Me.m_Origin.X
                    ptXAxis1.X = Me.m_Origin.X
                    ptYAxis2.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptXAxis2.X = ptXAxis1.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptXAxis2.Y = ptXAxis1.Y
                    ptYAxis1.Y = Me.ChartDimensions.TopMargin
                Case QuadrantType.Quad2
                    ' Quadrant 2 puts the origin at the bottom-right, with the horizontal axis
                    ' starting at the left margin.
                    Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height
                    ptXAxis1.X = Me.ChartDimensions.LeftMargin
                    ptYAxis2.Y = Me.m_Origin.Y
                    ptXAxis2.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptYAxis2.X = Me.m_Origin.X
                    ptYAxis1.X = Me.m_Origin.X
                    ptXAxis2.X = Me.m_Origin.X
                    ptYAxis1.Y = Me.ChartDimensions.TopMargin
                Case QuadrantType.Quad3
                    ' Quadrant 3 puts the origin at the top-right, with the vertical axis running
                    ' down by the chart height.
                    Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y
                    ptXAxis1.X = Me.ChartDimensions.LeftMargin
                    ptYAxis1.Y = Me.m_Origin.Y
                    ptXAxis2.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptYAxis2.X = Me.m_Origin.X
                    ptYAxis1.X = Me.m_Origin.X
                    ptXAxis2.X = Me.m_Origin.X
                    ptYAxis2.Y = ptYAxis1.Y + Me.ChartDimensions.m_ChartRectangle.Height
                Case QuadrantType.Quad4
                    ' Quadrant 4 puts the origin at the top-left, with both axes running right and
                    ' down from it.
                    Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y
                    ptYAxis2.X = Me.m_Origin.X
                    ptYAxis1.X = Me.m_Origin.X
                    ptXAxis1.X = Me.m_Origin.X
                    ptXAxis2.Y = Me.m_Origin.Y
                    ptYAxis1.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptXAxis2.X = ptXAxis1.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptYAxis2.Y = ptYAxis1.Y + Me.ChartDimensions.m_ChartRectangle.Height
                Case QuadrantType.Quad12
                    ' Calculate the origin

                    If Me.AxisOriginAtZero Then
                        ' The vertical axis goes where zero falls on the value scale. For example,
                        ' a rectangle at X=50 that is 400 wide with values from -20 to 80 gives 50
                        ' + 400 × 20 / 100 = 130.
                        Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width * Math.Abs(Me.ValueAxis.MinValue) / (Math.Abs(Me.ValueAxis.MaxValue) + Math.Abs(Me.ValueAxis.MinValue))
                    Else
                        Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X
                    End If
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height

                    ptXAxis1.X = Me.ChartDimensions.m_ChartRectangle.X
                    ptXAxis2.Y = Me.m_Origin.Y
                    ptYAxis2.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptXAxis2.X = ptXAxis1.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptYAxis1.X = Me.m_Origin.X
                    ptYAxis2.X = Me.m_Origin.X
                    ptYAxis1.Y = Me.ChartDimensions.m_ChartRectangle.Y

                Case QuadrantType.Quad14
                    Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X
                    ' Quadrants 1 and 4 together put the origin at the left edge, halfway down, so
                    ' values can extend above and below the horizontal axis.
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height / 2

                    ptYAxis2.X = Me.m_Origin.X
                    ptYAxis1.X = Me.m_Origin.X
                    ptXAxis1.X = Me.m_Origin.X
                    ptXAxis2.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptXAxis2.X = ptXAxis1.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptYAxis1.Y = Me.ChartDimensions.m_ChartRectangle.Y
                    ptYAxis2.Y = ptYAxis1.Y + Me.ChartDimensions.m_ChartRectangle.Height

                Case QuadrantType.Quad23
                    Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ' Quadrants 2 and 3 together put the origin at the right edge, halfway down.
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height / 2

                    ptXAxis1.X = Me.ChartDimensions.m_ChartRectangle.X
                    ptXAxis2.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptYAxis2.X = Me.m_Origin.X
                    ptYAxis1.X = Me.m_Origin.X
                    ptXAxis2.X = Me.m_Origin.X
                    ptYAxis1.Y = Me.ChartDimensions.m_ChartRectangle.Y
                    ptYAxis2.Y = ptYAxis1.Y + Me.ChartDimensions.m_ChartRectangle.Height

                Case QuadrantType.Quad34
                    ' Quadrants 3 and 4 together put the origin at the top, centered horizontally.
                    Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width / 2
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y

                    ptXAxis1.X = Me.ChartDimensions.m_ChartRectangle.X
                    ptYAxis1.Y = Me.m_Origin.Y
                    ptXAxis2.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptYAxis2.X = Me.m_Origin.X
                    ptYAxis1.X = Me.m_Origin.X
                    ptXAxis2.X = ptXAxis1.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptYAxis2.Y = ptYAxis1.Y + Me.ChartDimensions.m_ChartRectangle.Height

                Case QuadrantType.Quad1234
                    ' All four quadrants put the origin at the center of the chart rectangle, with
                    ' both axes spanning it fully.
                    Me.m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width / 2
                    Me.m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height / 2

                    ptXAxis1.X = Me.ChartDimensions.m_ChartRectangle.X
                    ptXAxis2.X = ptXAxis1.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptXAxis2.Y = Me.m_Origin.Y
                    ptXAxis1.Y = Me.m_Origin.Y
                    ptYAxis2.X = Me.m_Origin.X
                    ptYAxis1.X = Me.m_Origin.X
                    ptYAxis1.Y = Me.ChartDimensions.m_ChartRectangle.Y
                    ptYAxis2.Y = ptYAxis1.Y + Me.ChartDimensions.m_ChartRectangle.Height

            End Select

            ' A new Axis object is built on each call, so callers holding the previous one do not
            ' see the update.
            Me.m_Axis = New Axis
            Me.m_Axis.Origin = Me.m_Origin
            Me.m_Axis.X1 = ptXAxis1
            Me.m_Axis.X2 = ptXAxis2
            Me.m_Axis.Y1 = ptYAxis1
            Me.m_Axis.Y2 = ptYAxis2

        End Sub

        Friend Sub OnPreBarRender(ByVal e As PELMEVEL.Reporting.Charts.Events.PreBarRenderingEventArgs)
            ' RaiseEvent does nothing when no handler is attached, so calling this without
            ' subscribers is harmless.
            RaiseEvent PreBarRender(Me, e)
        End Sub
    End Class

End Namespace

' Base class for column charts. It reads an XML document of data series into per-series lists of
' points and into category, value and depth ranges, and fits the value axis to those ranges. It
' then works out column widths and the pixel-per-value scale, lays out the strip of ticker labels,
' series legend and axis label below the plot, places the axis lines for the chosen quadrant, and
' draws the series and data legends. ProcessChartData must run first, because auto scaling, column
' widths and legend drawing all read the series list, the ranges and the counts it fills.
' ValueAxis.MinValue and MaxValue must be final before the height scale and the axis position are
' computed.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Xml
Imports PELMEVEL.GraphicsEngine

Namespace Reporting.Charts

    Public MustInherit Class ColumnChart
        Inherits AxialChart

        ''' <summary>
        ''' Gap subtracted from every column's share of the series width; the default of 1 is
        ''' replaced only when it is set to 0 and auto distance is on.
        ''' </summary>
        Friend m_fDistanceBetweenColumns As Single = 1.0F
        Friend m_fColumnDrawBufferFactor As Single = 0.025F
        Friend m_ColumnAttributes As BarColumnAttributes
        Friend m_fIslandDrawBufferFactor As Single = 0.02F
        ''' <summary>
        ''' m_fEqualColumnWidth is one column's even share of a series' draw width, and
        ''' m_fDrawColumnWidth is that share minus DistanceBetweenColumns; both are set by
        ''' CalculateColumnWidth.
        ''' </summary>
        Friend m_fEqualColumnWidth, m_fDrawColumnWidth As Single
        ''' <summary>
        ''' Pixels per value unit, set by CalculateBarHeightScale.
        ''' </summary>
        Friend m_fColumnHeightScale As Single
        ''' <summary>
        ''' Exposed through ColumnWidthAdjustmentFactor, whose setter accepts any value.
        ''' </summary>
        Friend m_fColumnWidthAdjustmentFactor As Single = 0.7F
        ''' <summary>
        ''' Set True by CalculateCategoryAxisDimensions when the category labels are laid out over
        ''' two rows. Nothing in this class sets it back to False.
        ''' </summary>
        Friend m_bTickerLabelsInTwoRows As Boolean = False

        ''' <summary>
        ''' Created empty in the constructor; this class never adds to it.
        ''' </summary>
        Friend m_arrColumnLocations As ArrayList
        ''' <summary>
        ''' Both axis objects are created with the chart. The read-only properties below return
        ''' these same instances, so callers set them up in place.
        ''' </summary>
        Friend m_obCategoryAxis As CategoryAxis = New CategoryAxis()
        Friend m_obValueAxis As ValueAxis = New ValueAxis()

        ''' <summary>
        ''' Raised through OnPreColumnRender, because Visual Basic lets only the declaring class run
        ''' RaiseEvent.
        ''' </summary>
        Public Event PreColumnRender As PreColumnRenderEventHandler

        ''' <summary>
        ''' The string goes to the base constructor unchanged. Column attributes and the location
        ''' list are created here so that they are never Nothing.
        ''' </summary>
        Public Sub New(ByVal strEvidence As String)
            MyBase.New(strEvidence)
            m_ColumnAttributes = New BarColumnAttributes()
            m_arrColumnLocations = New ArrayList()
        End Sub

        Public ReadOnly Property CategoryAxis() As CategoryAxis
            Get
                Return m_obCategoryAxis
            End Get
        End Property

        Public ReadOnly Property ValueAxis() As ValueAxis
            Get
                Return m_obValueAxis
            End Get
        End Property

        Public ReadOnly Property ColumnAttributes() As BarColumnAttributes
            Get
                Return m_ColumnAttributes
            End Get
        End Property

        Public Property DistanceBetweenColumns() As Single
            Get
                Return m_fDistanceBetweenColumns
            End Get
            Set(ByVal Value As Single)
                ' Zero is allowed on purpose: CalculateColumnWidth treats 0 as a request to
                ' compute the gap when AutoCalculateDistance is on. The exception names its
                ' parameter "Distance".
                If Value < 0 Then
                    Throw New ArgumentException("Distance between Columns can't be negative", "Distance")
                End If
                m_fDistanceBetweenColumns = Value
            End Set
        End Property

        Public Property ColumnWidthAdjustmentFactor() As Single
            Get
                Return m_fColumnWidthAdjustmentFactor
            End Get
            Set(ByVal Value As Single)
                ' No range check is made here, unlike DistanceBetweenColumns.
                m_fColumnWidthAdjustmentFactor = Value
            End Set
        End Property

        ''' <summary>
        ''' Runs before any layout. For each series node it records a legend, turns every data node
        ''' into a ChartDataObject, and widens the category, value and depth ranges. Any failure to
        ''' read a category or value stops processing, because those conversions are not wrapped in
        ''' Try.
        ''' </summary>
        Friend Overrides Sub ProcessChartData()
            ' A null document is rejected at once, because every later step walks this XML.
            Me.m_obGraphData = m_obChartDataSource.GenerateXmlData()
            If m_obGraphData Is Nothing Then
                Throw New ArgumentException("Null XML document provided")
            End If
            Dim obRoot As XmlElement
            Dim obSeriesNode As XmlNode
            Dim obDataNodeList As XmlNodeList
            Dim strCategoryLegend, strSeriesText As String
            strSeriesText = ""
            strCategoryLegend = ""

            obRoot = m_obGraphData.DocumentElement
            ' The "//" path finds dataseries elements at any depth, in document order. That order
            ' sets each series' index, and so its colour and its fallback legend.
            m_obDataSeriesNodes = obRoot.SelectNodes("//dataseries")
            ' SeriesCount counts series nodes, including series with no data. The number of lists
            ' added to m_obSeriesList can therefore be smaller.
            Me.SeriesCount = m_obDataSeriesNodes.Count
            If SeriesCount = 0 Then
                Throw New ArgumentException("There is no data in the xml document.")
            End If

            If SeriesCount > 1 Then
                MultiSeriesData = True
            Else
                MultiSeriesData = False
            End If

            m_obSeriesList = New ArrayList(Me.SeriesCount)
            ' The values of all series together give the value range.
            Dim objCollectionV As New ArrayList()
            For i As Integer = 0 To Me.SeriesCount - 1
                Dim intCount As Integer
                obSeriesNode = m_obDataSeriesNodes(i)
                If obSeriesNode Is Nothing Then
                    Continue For
                End If
                strSeriesText = ""
                Try
                    ' A missing legend attribute makes Attributes("legend") return Nothing. The
                    ' .Value call then throws, the error is traced, and the text stays empty.
                    strSeriesText = obSeriesNode.Attributes("legend").Value
                Catch ex As Exception
                    System.Diagnostics.Trace.Write(ex.Message)
                End Try
                ' Both a missing legend and an empty one fall back to "Series " plus the
                ' zero-based index, for example "Series 0".
                If (strSeriesText Is Nothing) OrElse (strSeriesText.Length = 0) Then
                    strSeriesText = "Series " + i.ToString()
                End If
                ' The legend is added before the data is checked, so a series with no data points
                ' still gets a series legend entry.
                Me.AddLegendTextToCollection(strSeriesText, SeriesLegends)

                ' The path is relative, so only direct "data" children of this series are read.
                obDataNodeList = obSeriesNode.SelectNodes("data")
                If obDataNodeList Is Nothing Then
                    Continue For
                End If
                intCount = obDataNodeList.Count
                ' This holds the data count of the last series read, not the largest count. Empty
                ' series also overwrite it.
                m_sLegendCount = CShort(intCount)
                ' DataPointCount keeps the largest point count seen in any series, and the data
                ' legend loops run over that many items. Series of 4 and 6 points give 6.
                DataPointCount = Math.Max(intCount, DataPointCount)
                ' Empty series skip the range updates, and no list is added for them in
                ' m_obSeriesList.
                If intCount <= 0 Then
                    Continue For
                End If
                ' These lists are sized for this series only. The category and depth ranges below
                ' are therefore taken from the current series alone.
                Dim objCollectionX As New ArrayList(intCount)
                Dim objCollectionY As New ArrayList(intCount)

                Dim objCollectionL As New ArrayList(intCount)
                For j As Integer = 0 To intCount - 1

                    Dim objData As XmlNode = obDataNodeList.Item(j)
                    ' Null entries are skipped, so the point list can be shorter than intCount.
                    If objData Is Nothing Then Continue For

                    Dim objChartData As ChartDataObject = New ChartDataObject()

                    ' The category and value child elements are required. If one is missing, the
                    ' indexer returns Nothing and InnerText throws. Text that is not a number
                    ' makes Convert.ToSingle throw under the current culture's number format.
                    ' Neither error is caught here.
                    objChartData.X = Convert.ToSingle(objData("category").InnerText)
                    objChartData.Y = Convert.ToSingle(objData("value").InnerText)
                    Try
                        ' If the category has no legend attribute, the exception path supplies
                        ' "Item " plus the index. An attribute that is present but empty is kept
                        ' as an empty string.
                        strCategoryLegend = objData("category").Attributes("legend").Value
                    Catch ex As Exception
                        strCategoryLegend = "Item " + j.ToString()
                        System.Diagnostics.Trace.Write(ex.Message)
                    End Try

                    Try
                        ' Depth is optional. Whether the element is missing or unreadable, Z
                        ' becomes 0 and the message is traced under "Info".
                        objChartData.Z = Convert.ToSingle(objData("depth").InnerText)
                    Catch ex As Exception
                        System.Diagnostics.Trace.WriteLine(ex.Message, "Info")
                        objChartData.Z = 0.0F
                    End Try

                    ' One data legend is added per point of every series. What happens to repeated
                    ' text depends on AddLegendTextToCollection.
                    Me.AddLegendTextToCollection(strCategoryLegend, DataLegends)

                    objCollectionX.Add(objChartData)

                    objCollectionY.Add(objChartData.X)

                    objCollectionV.Add(objChartData.Y)
                    objCollectionL.Add(objChartData.Z)

                Next
                ' The category range comes from this series' X values. objCollectionY holds
                ' categories, not values.
                Me.GetMinMax(objCollectionY, Me.m_fMinXDataValue, Me.m_fMaxXDataValue)
                ' The same value list fills both the ValueAxis data range and the chart's Y range.
                ' DoAutoScale reads the Y range.
                Me.GetMinMax(objCollectionV, Me.ValueAxis.m_fMinDataValue, Me.ValueAxis.m_fMaxDataValue)
                Me.GetMinMax(objCollectionV, Me.m_fMinYDataValue, Me.m_fMaxYDataValue)
                Me.GetMinMax(objCollectionL, Me.m_fMinZDataValue, Me.m_fMaxZDataValue)
                ' Each entry of m_obSeriesList is an ArrayList of ChartDataObject.
                ' CalculateColumnWidth reads entry 0.
                Me.m_obSeriesList.Add(objCollectionX)

            Next

        End Sub

        ''' <summary>
        ''' Fits the value axis to the Y data range found by ProcessChartData. The low and high
        ''' limits are replaced only when the matching ScalingAttributes flag is set. If the scaler
        ''' reports a positive exponent, a qualifier string is set up for display. With auto scaling
        ''' off, the axis limits stay as the user set them.
        ''' </summary>
        Friend Overrides Sub DoAutoScale()

            If Not Me.ChartAutoScale.UseAutoScaling Then Exit Sub

            Dim objNumericalAutoScale As NumericAutoScale = New NumericAutoScale()
            objNumericalAutoScale.AllowNegativeValue = Me.ChartAutoScale.AllowNegativeValue
            objNumericalAutoScale.BaseValue = Me.ChartAutoScale.BaseValue
            objNumericalAutoScale.MinMargin = Me.ChartAutoScale.MinMargin
            objNumericalAutoScale.MaxMargin = Me.ChartAutoScale.MaxMargin
            objNumericalAutoScale.MinValue = m_fMinYDataValue
            objNumericalAutoScale.MaxValue = m_fMaxYDataValue
            ' ProcessData works on the copied settings and the raw Y range, and yields the scaled
            ' limits and the exponent read below.
            objNumericalAutoScale.ProcessData()

            'Set the min value of the axes
            If (Me.ChartAutoScale.ScalingAttributes And ScalingAttributes.ScaleLowValue) = ScalingAttributes.ScaleLowValue Then
                Me.ValueAxis.MinValue = CSng(objNumericalAutoScale.ScaledMinValue)
            End If

            'Set the max value of the axes
            If (Me.ChartAutoScale.ScalingAttributes And ScalingAttributes.ScaleHighValue) = ScalingAttributes.ScaleHighValue Then
                Me.ValueAxis.MaxValue = CSng(objNumericalAutoScale.ScaledMaxValue)
            End If

            'Calculate the Tick parameters based on the scaled values
            Me.ValueAxis.CalculateTickParameters(Me.ChartDimensions.Height)

            'set the qualifier information
            If objNumericalAutoScale.Exponent > 0 Then
                'get the exponent value
                Me.ChartAutoScale.DrawDataValueQualifier = True
                Dim strExponent As String
                ' CInt(Fix(...)) drops the fraction toward zero before the lookup, so 3.7 becomes
                ' 3.
                strExponent = AutoScale.GetDataQualifier(Me.ChartAutoScale.BaseValue, CInt(Fix(objNumericalAutoScale.Exponent)))
                ' Parentheses are added only when there is text, so an empty qualifier stays
                ' empty.
                If strExponent.Length > 0 Then
                    strExponent = "(" + strExponent + ")"
                End If

                Me.ChartAutoScale.DataValueQualifier = strExponent
                Me.ChartAutoScale.DataValueQualifierPosition = StringAlignment.Far
                Me.ChartAutoScale.Exponent = objNumericalAutoScale.Exponent
            End If

        End Sub

        ''' <summary>
        ''' Splits one series' draw width evenly among the points of the first stored series, then
        ''' subtracts the gap between columns. For example, a draw width of 300 and 5 points give an
        ''' even share of 60 and a drawn width of 59 with the default gap of 1. With a gap of 0 and
        ''' auto distance on, the gap becomes 300 / 7 ≈ 42.86, leaving ≈ 17.14.
        ''' </summary>
        Protected Overridable Sub CalculateColumnWidth()
            Dim objSeries As ArrayList

            Dim nCount As Integer = 0
            ' With no stored series there is nothing to size, and the width fields keep their
            ' earlier values.
            If m_obSeriesList.Count = 0 Then Exit Sub
            objSeries = DirectCast(m_obSeriesList(0), ArrayList)
            nCount = objSeries.Count
            ' Must run before the division, because it sets m_fSeriesDrawWidth.
            CalculateIslandDrawData()
            m_fEqualColumnWidth = m_fSeriesDrawWidth / nCount
            m_fDrawColumnWidth = m_fEqualColumnWidth
            If Me.DistanceBetweenColumns = 0 Then
                If m_ColumnAttributes.AutoCalculateDistance Then
                    ' This goes through the property, so the computed gap replaces the 0 for good.
                    ' Later calls keep that value and do not compute it again.
                    DistanceBetweenColumns = m_fSeriesDrawWidth / (nCount + 2)
                End If
            End If
            m_fDrawColumnWidth -= DistanceBetweenColumns

        End Sub

        ''' <summary>
        ''' Gives each series an equal slice of the chart rectangle's width, minus the fixed series
        ''' spacing. A width of 600 with 2 series gives slices of 300 each. With spacing 20, each
        ''' slice draws 280, and the gap between islands is 20.
        ''' </summary>
        Protected Sub CalculateIslandDrawData()
            'calculate the width of each series
            m_fSeriesWidth = ChartDimensions.m_ChartRectangle.Width / Me.SeriesCount

            'calculate the amount of width to be allocated to each series
            m_fSeriesDrawWidth = m_fSeriesWidth - m_fSeriesSpacing

            'calculate the amount of spacing between islands
            m_fActualDistanceBetweenSeries = m_fSeriesWidth - m_fSeriesDrawWidth
        End Sub

        ''' <summary>
        ''' Pixels per value unit. A height of 400 over a range of 0 to 200 gives 2, so a value of
        ''' 50 draws 100 pixels tall.
        ''' </summary>
        Protected Overridable Sub CalculateBarHeightScale()
            Me.m_fColumnHeightScale = Me.ChartDimensions.m_ChartRectangle.Height / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue)
        End Sub

        ''' <summary>
        ''' The category axis is drawn before the value axis. Both hooks are empty here and are
        ''' filled in by subclasses.
        ''' </summary>
        Friend Overrides Sub RenderChartAxis(ByVal bDrawGrid As Boolean)
            RenderCategoryAxis(bDrawGrid)
            RenderValueAxis(bDrawGrid)
        End Sub

        Friend Overridable Sub RenderCategoryAxis(ByVal bDrawGrid As Boolean)
        End Sub

        Friend Overridable Sub RenderValueAxis(ByVal bDrawGrid As Boolean)
        End Sub

        ''' <summary>
        ''' Columns are measured from the axis minimum, not from zero.
        ''' </summary>
        Friend Function GetValueAtOrigin() As Single
            Return Me.ValueAxis.MinValue
        End Function

        Friend Overrides Sub CalculateAxisLabelDimensions()
            'no code required
        End Sub

        ''' <summary>
        ''' The base dimensions come first, because the category axis layout reads the plot area and
        ''' chart rectangles they produce.
        ''' </summary>
        Friend Overrides Sub CalculateSpecificDimensions()
            MyBase.CalculateSpecificDimensions()
            CalculateCategoryAxisDimensions()
        End Sub

        ''' <summary>
        ''' Stacks the category-axis elements in the bottom margin, from top to bottom: ticker
        ''' marks, ticker labels, series legend, axis label. fVertical starts as the bottom margin
        ''' and shrinks as each element takes space. Each element's top is Height − fVertical. With
        ''' a height of 500, a margin of 100, ticker marks of 5 and a label buffer of 3, the labels
        ''' start at 500 − 92 = 408.
        ''' </summary>
        Friend Sub CalculateCategoryAxisDimensions()

            Me.CategoryAxis.m_bAxisLabelVertical = False

            Dim fLeft As Single = Me.PlotArea.m_Rectangle.X
            Dim fWidth As Single = Me.PlotArea.m_Rectangle.Width
            Dim fVertical As Single = Me.ChartDimensions.BottomMargin

            If Me.CategoryAxis.AxisTicker.Draw Then
                fVertical -= Me.CategoryAxis.AxisTicker.TickerSize
            End If

            If Me.CategoryAxis.AxisTicker.DrawTickerLabels Then
                ' When the labels have no measured height, no space is reserved for them.
                If DataLegends.m_fMaxLegendTextHeight = 0 Then
                Else

                    ' Labels drawn on top use none of the bottom margin, so nothing is reserved
                    ' for them here.
                    If Not Me.CategoryAxis.DrawTickerLabelsOnTop Then

                        Select Case Me.CategoryAxis.AxisTicker.TickerTextDirection
                            Case TextDirectionType.Vertical, TextDirectionType.Diagonal
                                ' Vertical text is drawn as diagonal. The longest label's width is
                                ' reserved as the height, and the rectangle's position and width
                                ' are not set in this branch.
                                Me.CategoryAxis.AxisTicker._TickerTextDirection = TextDirectionType.Diagonal
                                fVertical -= DataLegends.m_fMaxLegendTextWidth
                                Me.CategoryAxis.m_TickerLabelRectangle.Height = DataLegends.m_fMaxLegendTextWidth
                            Case Else
                                fVertical -= Me.CategoryAxis.AxisTicker.TickerLabelBuffer
                                Me.CategoryAxis.m_TickerLabelRectangle.X = fLeft
                                Me.CategoryAxis.m_TickerLabelRectangle.Y = Me.ChartDimensions.Height - fVertical
                                Me.CategoryAxis.m_TickerLabelRectangle.Width = fWidth
                                Me.CategoryAxis.m_TickerLabelRectangle.Height = DataLegends.m_fMaxLegendTextHeight
                                fVertical -= DataLegends.m_fMaxLegendTextHeight

                                ' Labels wider than the chart rectangle are either split over two
                                ' rows or turned diagonal. With a width of 400, a total of 700
                                ' gives 350 ≤ 400 and two rows, while a total of 900 gives 450 >
                                ' 400 and diagonal text.
                                If DataLegends.m_fTotalLegendTextWidth > Me.ChartDimensions.ChartRectangle.Width Then
                                    'whether we should draw the ticker labels diagonally or split Category/age labels 
                                    ' over two rows

                                    'we don't split until the total legend text size is more than twice the width
                                    If DataLegends.m_fTotalLegendTextWidth / 2 > Me.ChartDimensions.ChartRectangle.Width Then
                                        Me.CategoryAxis.AxisTicker._TickerTextDirection = TextDirectionType.Diagonal
                                        ' The row height was already taken from fVertical above,
                                        ' so the diagonal case reserves that height plus the
                                        ' longest label's width.
                                        fVertical -= DataLegends.m_fMaxLegendTextWidth
                                        Me.CategoryAxis.m_TickerLabelRectangle.Height = DataLegends.m_fMaxLegendTextWidth
                                    Else
                                        m_bTickerLabelsInTwoRows = True
                                        fVertical -= CategoryAxis.AxisTicker.TickerLabelBuffer
                                        fVertical -= DataLegends.m_fMaxLegendTextHeight
                                        ' The second row adds one buffer and one text height to
                                        ' both the remaining margin and the label rectangle.
                                        Me.CategoryAxis.m_TickerLabelRectangle.Height += Me.CategoryAxis.AxisTicker.TickerLabelBuffer
                                        Me.CategoryAxis.m_TickerLabelRectangle.Height += DataLegends.m_fMaxLegendTextHeight
                                    End If
                                End If
                        End Select

                    End If
                End If
            End If

            ' The series legend sits below whatever label space was reserved above, with its own
            ' buffer first.
            If Me.CategoryAxis.DrawSeriesLegend Then
                'configure the series legend in vertical
                Me.CategoryAxis.m_SeriesLegendRectangle.X = fLeft
                Me.CategoryAxis.m_SeriesLegendRectangle.Width = fWidth
                fVertical -= Me.CategoryAxis.SeriesLegendBuffer
                Me.CategoryAxis.m_SeriesLegendRectangle.Y = Me.ChartDimensions.Height - fVertical
                Me.CategoryAxis.m_SeriesLegendRectangle.Height = SeriesLegends.m_fMaxLegendTextHeight
                fVertical -= SeriesLegends.m_fMaxLegendTextHeight
            End If

            ' Only the axis label's position is set here; its size is left unchanged.
            If Me.CategoryAxis.DrawLabel Then
                fVertical -= Me.CategoryAxis.LabelBuffer
                Me.CategoryAxis.m_AxisLabelRectangle.X = fLeft
                Me.CategoryAxis.m_AxisLabelRectangle.Y = Me.ChartDimensions.Height - fVertical
            End If
        End Sub

        ''' <summary>
        ''' Draws one series legend, centred across a box that starts at pt.X and is sz.Width wide.
        ''' The vertical extent always comes from the series legend rectangle, so pt.Y has no
        ''' effect.
        ''' </summary>
        Friend Sub RenderSeriesLegend(ByVal strLegend As String, ByVal sz As SizeF, ByVal pt As PointF)
            Dim szText As SizeF = g_obGraphics.MeasureString(strLegend, Me.CategoryAxis.SeriesLegendFont)
            Dim rf As RectangleF = New RectangleF()
            rf.X = pt.X

            rf.Y = Me.CategoryAxis.m_SeriesLegendRectangle.Y
            rf.Height = Me.CategoryAxis.m_SeriesLegendRectangle.Height
            rf.Width = sz.Width

            Dim str As StringFormat = New StringFormat()
            str.Alignment = StringAlignment.Center

            Using objBrush As SolidBrush = New SolidBrush(Me.CategoryAxis.SeriesLegendColor)
                g_obGraphics.DrawString(strLegend, Me.CategoryAxis.SeriesLegendFont, objBrush, rf, str)
            End Using
        End Sub

        ''' <summary>
        ''' Places the value axis label in the left margin. Its width is the margin minus the ticker
        ''' size, when ticks are drawn, and minus the label buffer. It is centred on the plot
        ''' height: a plot top of 50, a plot height of 300 and a text height of 20 give a top of 50
        ''' + 140 = 190.
        ''' </summary>
        Friend Sub RenderValueAxisLabel()
            Dim szLabel As SizeF = g_obGraphics.MeasureString(Me.ValueAxis.Label.Text, Me.ValueAxis.Label.Font)

            'Assume the rotation is 270 for the value axis
            Me.ValueAxis.Label.m_Rectangle.X = 0
            Me.ValueAxis.Label.m_Rectangle.Height = szLabel.Height * 2.0F
            Me.ValueAxis.Label.m_Rectangle.Y = PlotArea.m_Rectangle.Y + (PlotArea.m_Rectangle.Height - szLabel.Height) / 2.0F
            Me.ValueAxis.Label.m_Rectangle.Width = ChartDimensions.LeftMargin
            If Me.ValueAxis.AxisTicker.Draw Then
                Me.ValueAxis.Label.m_Rectangle.Width -= Me.ValueAxis.AxisTicker.TickerSize
            End If
            Me.ValueAxis.Label.m_Rectangle.Width -= Me.ValueAxis.LabelBuffer

            ' The format is freed at End Using, so Label.Render must use it before this block
            ' ends.
            Using str As StringFormat = New StringFormat()
                str.Alignment = StringAlignment.Center

                Me.ValueAxis.Label.m_StringFormat = str
                Me.ValueAxis.Label.Render()
            End Using
        End Sub

        ''' <summary>
        ''' Legends are drawn only when the draw option is on. An alignment other than horizontal or
        ''' vertical draws nothing.
        ''' </summary>
        Friend Overrides Sub RenderSeriesLegends()
            If Not SeriesLegends.Draw Then
                System.Diagnostics.Trace.WriteLine("SeriesLegend draw option not set.")
                Exit Sub
            End If
            Select Case SeriesLegends.LegendAlignment
                Case LegendAlignmentType.Horizontal
                    RenderHorizontalSeriesLegends()
                Case LegendAlignmentType.Vertical
                    RenderVerticalSeriesLegends()
                Case Else

            End Select
        End Sub

        ''' <summary>
        ''' Lays the series legends out in a grid of m_sLegendRowCount rows and m_iMaxLegendsInRow
        ''' columns, filling rows left to right with a running index until SeriesCount legends are
        ''' drawn. Each column steps right by marker size, twice the text padding and the longest
        ''' text width. With a left edge of 10, padding 5, a marker of 10, text padding 4 and a
        ''' longest text of 60, the markers fall at x = 15, 93 and 171.
        ''' </summary>
        Friend Overrides Sub RenderHorizontalSeriesLegends()
            ' These changes were made to display the series legends
            ' correctly both horizontally and vertically
            Dim obBrush As SolidBrush = Nothing
            Try
                RenderBackground(SeriesLegends)
                obBrush = New SolidBrush(SeriesLegends.TextColor)
                Dim pt As New PointF()
                Dim fLeft, fTop, fXLoc, nLegendTotalWidth As Single
                Dim nLegend, nLegendRow As Integer
                fLeft = SeriesLegends.LegendRectangle.X
                pt.X = fLeft
                fTop = SeriesLegends.LegendRectangle.Y + SeriesLegends.LegendPadding
                nLegendTotalWidth = 0
                nLegend = 0
                Dim np As Integer = SeriesCount \ m_sLegendRowCount
                For nLegendRow = 0 To SeriesLegends.m_sLegendRowCount - 1
                    ' The width offset is reset for each row, so every row starts again at the
                    ' left padding.
                    nLegendTotalWidth = 0
                    If nLegendRow > 0 Then
                        ' Rows are spaced by marker size plus legend padding.
                        fTop += SeriesLegends.MarkerSize + SeriesLegends.LegendPadding
                    End If
                    Dim nXPerLine As Integer
                    For nXPerLine = 0 To SeriesLegends.m_iMaxLegendsInRow - 1
                        fXLoc = fLeft
                        'send each pictograph
                        fXLoc = SeriesLegends.LegendRectangle.X + SeriesLegends.LegendPadding
                        ' Grid cells left over after the last series draw nothing.
                        If nLegend < SeriesCount Then
                            If nLegend > 0 And nXPerLine > 0 Then
                                nLegendTotalWidth += SeriesLegends.m_fMaxLegendTextWidth + SeriesLegends.TextPadding
                            End If
                            fXLoc += nLegendTotalWidth
                            fXLoc += nXPerLine * (SeriesLegends.MarkerSize + SeriesLegends.TextPadding)
                            pt.Y = fTop
                            pt.X = fXLoc
                            ' Marker colour is taken by series index, so ChartColors must hold at
                            ' least SeriesCount colours. SetBarColors can ensure this.
                            DrawBar(ChartElement.g_obGraphics, fXLoc, fTop, SeriesLegends.MarkerSize, SeriesLegends.MarkerSize, 0.0, Me.ChartColors.ColorValues(nLegend).Color)
                            pt.X += SeriesLegends.TextPadding + SeriesLegends.MarkerSize
                            'This would be drawn for the number of rows configured by the user
                            g_obGraphics.DrawString(SeriesLegends.m_collLegends(nLegend), SeriesLegends.Font, obBrush, pt)
                            nLegend += 1
                        End If
                    Next
                Next
            Finally

                ' The Finally block frees the brush even if drawing throws partway through.
                If (Not obBrush Is Nothing) Then
                    obBrush.Dispose()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Draws one series per row, spaced by marker size plus legend padding. A top of 20, a
        ''' marker of 10 and padding of 5 put the rows at 20, 35 and 50. Text starts after the
        ''' marker and the text padding.
        ''' </summary>
        Friend Overrides Sub RenderVerticalSeriesLegends()
            Dim fWidthBuffer As Single = 0.0F
            Dim obBrush As SolidBrush = Nothing
            Try
                RenderBackground(SeriesLegends)
                obBrush = New SolidBrush(SeriesLegends.TextColor)
                Dim pt As New PointF()
                Dim rf As New RectangleF()
                rf.Height = SeriesLegends.MarkerSize
                rf.Width = rf.Height
                Dim fLeft, fTop, fYLoc As Single
                Dim iCount As Short
                fLeft = SeriesLegends.LegendRectangle.X + SeriesLegends.LegendPadding
                pt.X = fLeft + SeriesLegends.MarkerSize + SeriesLegends.TextPadding
                fTop = SeriesLegends.LegendRectangle.Y + SeriesLegends.LegendPadding
                fYLoc = 0.0F
                rf.X = fLeft
                For iCount = 0 To SeriesCount - 1
                    fYLoc = fTop + iCount * (SeriesLegends.MarkerSize + SeriesLegends.LegendPadding)
                    pt.Y = fTop + iCount * (SeriesLegends.MarkerSize + SeriesLegends.LegendPadding)
                    DrawBar(ChartElement.g_obGraphics, fLeft, fYLoc, SeriesLegends.MarkerSize, SeriesLegends.MarkerSize, 0.0, Me.ChartColors.ColorValues(iCount).Color)
                    ' With a positive MaxRectangleWidth, the text is clipped at the legend
                    ' rectangle's right edge and shortened with an ellipsis. Otherwise it is drawn
                    ' from a point without limit.
                    If SeriesLegends.MaxRectangleWidth > 0 Then
                        Dim rfText As New RectangleF()
                        rfText.X = pt.X
                        rfText.Y = pt.Y
                        rfText.Height = SeriesLegends.MarkerSize
                        rfText.Width = SeriesLegends.LegendRectangle.Right - rfText.X - fWidthBuffer
                        Using obStringFormat As New StringFormat()
                            obStringFormat.Trimming = StringTrimming.EllipsisCharacter
                            g_obGraphics.DrawString(SeriesLegends.m_collLegends(CInt(iCount)), SeriesLegends.Font, obBrush, rfText, obStringFormat)
                        End Using
                    Else
                        g_obGraphics.DrawString(SeriesLegends.m_collLegends(CInt(iCount)), SeriesLegends.Font, obBrush, pt)
                    End If
                Next

            Finally
                If (Not obBrush Is Nothing) Then
                    obBrush.Dispose()
                End If
                obBrush = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Uses the same grid layout as the horizontal series legends, but over DataLegends and
        ''' DataPointCount. Each marker's colour is taken by data point index, so the colour
        ''' collection needs at least DataPointCount entries.
        ''' </summary>
        Friend Overrides Sub RenderHorizontalDataLegends()
            ' These changes were made to display the series legends
            ' correctly both horizontally and vertically
            Dim obBrush As SolidBrush = Nothing
            Try
                RenderBackground(DataLegends)
                obBrush = New SolidBrush(DataLegends.TextColor)
                Dim pt As New PointF()
                Dim fLeft, fTop, fXLoc, nLegendTotalWidth As Single
                Dim nLegend, nLegendRow As Integer
                fLeft = DataLegends.LegendRectangle.X
                pt.X = fLeft
                fTop = DataLegends.LegendRectangle.Y + DataLegends.LegendPadding
                nLegendTotalWidth = 0
                nLegend = 0
                Dim np As Integer = DataPointCount \ m_sLegendRowCount
                For nLegendRow = 0 To DataLegends.m_sLegendRowCount - 1
                    nLegendTotalWidth = 0
                    If nLegendRow > 0 Then
                        fTop += DataLegends.MarkerSize + DataLegends.LegendPadding
                    End If
                    Dim nXPerLine As Integer
                    For nXPerLine = 0 To DataLegends.m_iMaxLegendsInRow - 1
                        fXLoc = fLeft
                        'send each pictograph
                        fXLoc = DataLegends.LegendRectangle.X + DataLegends.LegendPadding
                        If nLegend < DataPointCount Then
                            If nLegend > 0 And nXPerLine > 0 Then
                                nLegendTotalWidth += DataLegends.m_fMaxLegendTextWidth + DataLegends.TextPadding
                            End If
                            fXLoc += nLegendTotalWidth
                            fXLoc += nXPerLine * (DataLegends.MarkerSize + DataLegends.TextPadding)
                            pt.Y = fTop
                            pt.X = fXLoc
                            DrawBar(ChartElement.g_obGraphics, fXLoc, fTop, DataLegends.MarkerSize, DataLegends.MarkerSize, 0.0, Me.ChartColors.ColorValues(nLegend).Color)
                            pt.X += DataLegends.TextPadding + DataLegends.MarkerSize
                            'This would be drawn for the number of rows configured by the user
                            g_obGraphics.DrawString(DataLegends.m_collLegends(nLegend), DataLegends.Font, obBrush, pt)
                            nLegend += 1
                        End If
                    Next
                Next
            Finally
                If (Not obBrush Is Nothing) Then
                    obBrush.Dispose()
                End If
                obBrush = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Uses the same one-per-row layout as the vertical series legends, one row per data point
        ''' up to DataPointCount.
        ''' </summary>
        Friend Overrides Sub RenderVerticalDataLegends()
            Dim fWidthBuffer As Single = 0.0F
            Dim obBrush As SolidBrush = Nothing
            Try
                RenderBackground(DataLegends)
                obBrush = New SolidBrush(DataLegends.TextColor)
                Dim pt As New PointF()
                Dim rf As New RectangleF()
                rf.Height = DataLegends.MarkerSize
                rf.Width = rf.Height
                Dim fLeft, fTop, fYLoc As Single
                Dim iCount As Short
                fLeft = DataLegends.LegendRectangle.X + DataLegends.LegendPadding
                pt.X = fLeft + DataLegends.MarkerSize + DataLegends.TextPadding
                fTop = DataLegends.LegendRectangle.Y + DataLegends.LegendPadding
                fYLoc = 0.0F
                rf.X = fLeft
                For iCount = 0 To DataPointCount - 1
                    fYLoc = fTop + iCount * (DataLegends.MarkerSize + DataLegends.LegendPadding)
                    pt.Y = fTop + iCount * (DataLegends.MarkerSize + DataLegends.LegendPadding)
                    DrawBar(ChartElement.g_obGraphics, fLeft, fYLoc, DataLegends.MarkerSize, DataLegends.MarkerSize, 0.0, Me.ChartColors.ColorValues(iCount).Color)
                    If DataLegends.MaxRectangleWidth > 0 Then
                        Dim rfText As New RectangleF()
                        rfText.X = pt.X
                        rfText.Y = pt.Y
                        rfText.Height = DataLegends.MarkerSize
                        rfText.Width = DataLegends.LegendRectangle.Right - rfText.X - fWidthBuffer
                        Using obStringFormat As New StringFormat()
                            obStringFormat.Trimming = StringTrimming.EllipsisCharacter
                            g_obGraphics.DrawString(DataLegends.m_collLegends(CInt(iCount)), DataLegends.Font, obBrush, rfText, obStringFormat)
                        End Using
                    Else
                        g_obGraphics.DrawString(DataLegends.m_collLegends(CInt(iCount)), DataLegends.Font, obBrush, pt)
                    End If
                Next

            Finally
                If (Not obBrush Is Nothing) Then
                    obBrush.Dispose()
                End If
                obBrush = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Draws a category label centred in a box of height fHeight that ends at pt.Y. The box's
        ''' horizontal position and width come from the data legend rectangle, so pt.X is not used.
        ''' The ticker label font and colour are used.
        ''' </summary>
        Friend Overridable Sub RenderCategoryAxisDataLegend(ByVal strText As String, ByVal pt As PointF, ByVal fHeight As Single, ByVal idx As Integer)
            Dim ptLegend As PointF = New PointF()
            ptLegend.X = Me.CategoryAxis.m_DataLegendRectangle.X
            ptLegend.Y = pt.Y - fHeight
            Dim sz As SizeF = New SizeF(Me.CategoryAxis.m_DataLegendRectangle.Width, fHeight)
            TextUtil.DrawLegendTextInRectangle(strText, ptLegend, sz, Me.CategoryAxis.AxisTicker.TickerLabelFont, Me.CategoryAxis.AxisTicker.TickerLabelColor, ChartElement.g_obGraphics, StringAlignment.Center, StringAlignment.Center)
        End Sub

        ''' <summary>
        ''' Fills ChartColors according to the column colour type. Random colours are regenerated
        ''' for nCount items on each call. The preferred list replaces the current one. Custom
        ''' colours are rebuilt from ColorNames only when the list is missing, empty or shorter than
        ''' nCount. A single colour gives a new list of nCount copies. Any other type leaves the
        ''' colours unchanged.
        ''' </summary>
        Friend Sub SetBarColors(ByVal nCount As Integer)
            Select Case Me.ColumnAttributes.ColorType
                Case ColorType.RandomColors
                    ColorUtil.GenerateRandomColors(nCount, ChartColors.m_arrColors)
                Case ColorType.DalmerenColors
                    ChartColors.m_arrColors = Me.ChartColors.m_arrPreferredColors

                Case ColorType.CustomColors
                    If ChartColors.m_arrColors Is Nothing OrElse ChartColors.m_arrColors.Count = 0 OrElse ChartColors.m_arrColors.Count < nCount Then
                        ColorUtil.GenerateColorValues(ChartColors.ColorNames, ChartColors.m_arrColors)
                    End If
                Case ColorType.SingleColor
                    ChartColors.m_arrColors = New ColorCollection()
                    For iCount As Integer = 0 To nCount - 1
                        ChartColors.m_arrColors.Add(New DalmerenColor(ColumnAttributes.SingleColor))
                    Next
            End Select

        End Sub

        ''' <summary>
        ''' Sets the origin and the ends of the horizontal (X1–X2) and vertical (Y1–Y2) axis lines
        ''' for the chosen quadrant. Screen y grows downward, so "bottom" means Y + Height. Quadrant
        ''' 1 places the origin at the left margin and the bottom of the chart rectangle. Its
        ''' vertical axis runs up to the top margin.
        ''' </summary>
        Friend Overrides Sub CalculateAxisLocation()
            Dim ptX1 As New PointF()
            Dim ptX2 As New PointF()
            Dim ptY2 As New PointF()
            Dim ptY1 As New PointF()
            Dim fRange As Single

            m_Origin = New PointF()
            fRange = Me.ValueAxis.MinValue / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue)
            Dim fWidth As Single
            fWidth = ChartDimensions.m_ChartRectangle.Width

            Select Case Me.m_QuadrantToShow

                Case QuadrantType.Quad1
                    m_Origin.X = ChartDimensions.LeftMargin
                    m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height
                    ptY1.X = m_Origin.X
                    ptY2.X = ptY1.X
                    ptX1.X = ptY2.X
                    ptY2.Y = m_Origin.Y
                    ptX1.Y = ptY2.Y
                    ptX2.X = ptX1.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptX2.Y = ptX1.Y
                    ptY1.Y = ChartDimensions.TopMargin
                ' The origin is at the bottom right, with the vertical axis on the right edge.
                Case QuadrantType.Quad2
                    m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width
                    m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height
                    ptX1.X = ChartDimensions.LeftMargin
                    ptY2.Y = m_Origin.Y
                    ptX2.Y = ptY2.Y
                    ptX1.Y = ptX2.Y
                    ptY2.X = m_Origin.X
                    ptY1.X = ptY2.X
                    ptX2.X = ptY1.X
                    ptY1.Y = ChartDimensions.TopMargin
                ' The origin is at the top right, and the vertical axis runs down the full height.
                Case QuadrantType.Quad3
                    m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width
                    m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y
                    ptX1.X = ChartDimensions.LeftMargin
                    ptY1.Y = m_Origin.Y
                    ptX2.Y = ptY1.Y
                    ptX1.Y = ptX2.Y
                    ptY2.X = m_Origin.X
                    ptY1.X = ptY2.X
                    ptX2.X = ptY1.X
                    ptY2.Y = ptY1.Y + ChartDimensions.m_ChartRectangle.Height

                ' The origin is at the top left, with the horizontal axis along the top.
                Case QuadrantType.Quad4
                    m_Origin.X = ChartDimensions.m_ChartRectangle.X
                    m_Origin.Y = ChartDimensions.m_ChartRectangle.Y
                    ptY2.X = m_Origin.X
                    ptY1.X = ptY2.X
                    ptX1.X = ptY1.X
                    ptX2.Y = m_Origin.Y
                    ptY1.Y = ptX2.Y
                    ptX1.Y = ptY1.Y
                    ptX2.X = ptX1.X + ChartDimensions.m_ChartRectangle.Width
                    ptY2.Y = ptY1.Y + ChartDimensions.m_ChartRectangle.Height

                Case QuadrantType.Quad12

                    'X-axis runs in X direction through the bottom of the plot area
                    'Y-Axis runs across the left margin
                    'Origin is the left-most point in the bottom of the Chart
                    'X1 is from Origin in the positive X direction
                    'Y1 point is at the top of the plot area
                    'Y2 point is in the bottom of the plot area

                    If Me.AxisOriginAtZero Then
                        ' The origin is placed in proportion to the share of the range below zero.
                        ' With X = 50, a width of 400, a minimum of −50 and a maximum of 150: 50 +
                        ' 400·50/200 = 150.
                        m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width * Math.Abs(Me.ValueAxis.MinValue) / (Math.Abs(Me.ValueAxis.MaxValue) + Math.Abs(Me.ValueAxis.MinValue))
                    Else
                        m_Origin.X = ChartDimensions.m_ChartRectangle.X
                    End If

                    m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height
                    ptX1.X = ChartDimensions.m_ChartRectangle.X
                    ptX2.Y = m_Origin.Y
                    ptY2.Y = ptX2.Y
                    ptX1.Y = ptY2.Y
                    ptX2.X = ptX1.X + ChartDimensions.m_ChartRectangle.Width
                    ptY1.X = m_Origin.X
                    ptY2.X = ptY1.X
                    ptY1.Y = Me.ChartDimensions.m_ChartRectangle.Y

                ' The horizontal axis crosses the vertical middle from the left edge.
                Case QuadrantType.Quad14
                    m_Origin.X = ChartDimensions.m_ChartRectangle.X
                    m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height / 2.0F
                    ptY2.X = m_Origin.X
                    ptY1.X = ptY2.X
                    ptX1.X = ptY1.X
                    ptX2.Y = m_Origin.Y
                    ptX1.Y = ptX2.Y
                    ptX2.X = ptX1.X + Me.ChartDimensions.m_ChartRectangle.Width
                    ptY1.Y = ChartDimensions.m_ChartRectangle.Y
                    ptY2.Y = ptY1.Y + ChartDimensions.m_ChartRectangle.Height

                ' The horizontal axis crosses the vertical middle, with the origin on the right
                ' edge.
                Case QuadrantType.Quad23
                    m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width
                    m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height / 2.0F
                    ptX1.X = ChartDimensions.m_ChartRectangle.X
                    ptX2.Y = m_Origin.Y
                    ptX1.Y = ptX2.Y
                    ptY2.X = m_Origin.X
                    ptY1.X = ptY2.X
                    ptX2.X = ptY1.X
                    ptY1.Y = ChartDimensions.m_ChartRectangle.Y
                    ptY2.Y = ptY1.Y + ChartDimensions.m_ChartRectangle.Height

                ' The origin is at the top centre, and the horizontal axis spans the full width.
                Case QuadrantType.Quad34
                    m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width / 2.0F
                    m_Origin.Y = ChartDimensions.m_ChartRectangle.Y
                    ptX1.X = ChartDimensions.m_ChartRectangle.X
                    ptY1.Y = m_Origin.Y
                    ptX2.Y = ptY1.Y
                    ptX1.Y = ptX2.Y
                    ptY2.X = m_Origin.X
                    ptY1.X = ptY2.X
                    ptX2.X = ptX1.X + ChartDimensions.m_ChartRectangle.Width
                    ptY2.Y = ptY1.Y + ChartDimensions.m_ChartRectangle.Height

                Case QuadrantType.Quad1234
                    'NOT SUITABLE for this chart

                    m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width / 2.0F
                    ' The origin is at the centre, with both axes spanning the full chart
                    ' rectangle.
                    m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height / 2.0F
                    ptX1.X = ChartDimensions.m_ChartRectangle.X
                    ptX2.X = ptX1.X + ChartDimensions.m_ChartRectangle.Width
                    ptX2.Y = m_Origin.Y
                    ptX1.Y = ptX2.Y
                    ptY2.X = m_Origin.X
                    ptY1.X = ptY2.X
                    ptY1.Y = ChartDimensions.m_ChartRectangle.Y
                    ptY2.Y = ptY1.Y + Me.ChartDimensions.m_ChartRectangle.Height

            End Select
            'creating the axis so that the labels can be displayed
            Me.m_Axis = New Axis()
            ' A new Axis replaces the previous one on every call. A quadrant value with no case
            ' leaves the origin and all four points at (0,0).
            Me.m_Axis.Origin = Me.m_Origin
            Me.m_Axis.X1 = ptX1
            Me.m_Axis.X2 = ptX2
            Me.m_Axis.Y1 = ptY1
            Me.m_Axis.Y2 = ptY2

        End Sub

        ''' <summary>
        ''' Lets derived classes raise PreColumnRender with this chart as the sender.
        ''' </summary>
        Friend Sub OnPreColumnRender(ByVal e As Events.PreColumnRenderingEventArgs)
            RaiseEvent PreColumnRender(Me, e)
        End Sub

    End Class

End Namespace

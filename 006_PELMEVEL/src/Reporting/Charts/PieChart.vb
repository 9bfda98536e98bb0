Imports System.Xml

Namespace Reporting.Charts

    ''' <summary>
    ''' Base for pie charts. It reads every dataseries from the XML source and sizes one square per
    ''' series, side by side. It places series legends, data legends and value text around each pie.
    ''' </summary>
    Public MustInherit Class PieChart : Inherits RadialChart

#Region " Fields and Initialization "

        ''' <summary>
        ''' Angle in degrees at which the first slice starts.
        ''' </summary>
        Private m_fStartSliceAngle As Single = 0
        ''' <summary>
        ''' Defaults to True, but InitializeChartType sets it to False whenever there is more than
        ''' one series.
        ''' </summary>
        Private m_bDataLegendsAlongPerimeter As Boolean = True
        Private m_bDrawDataValueInsideSlice As Boolean = True
        Dim m_obPieSliceAttribs As New PieSliceAttributes()

        ' various padding to apply for screen and printing
        ' this is arrived at during the render cycle.
        Friend m_fWidthPadding As Single = 0
        ''' <summary>
        ''' CalculateDrawingMeasurements sets this to the vertical space left over beside the pie
        ''' square. RenderSeriesLegends uses half of it.
        ''' </summary>
        Friend m_fHeightPadding As Single = 0

        ''' To hold points of all the pies on a chart
        Friend m_SeriesLocations As New ArrayList()

#End Region

#Region " Class Constructor "

        ''' <summary>
        '''     The default constructor with the evidence of this assembly
        ''' </summary>
        ''' <param name="strEvidence">Internal evidence to validate the user license</param>
        Public Sub New(ByVal strEvidence As String)
            MyBase.New(strEvidence)
        End Sub

#End Region

#Region " Public Properties "

        ''' <summary>
        '''     Represents the starting angle that the first data point will form, measured
        '''     counter-clockwise from the horizontal.
        ''' </summary>
        Public Property StartSliceAngle() As Single
            Get
                Return (m_fStartSliceAngle)
            End Get
            Set(ByVal Value As Single)
                m_fStartSliceAngle = Value
            End Set
        End Property

        ''' <summary>
        '''     Flag indicating whether to draw the data legends along the perimeter of the pie. If
        '''     the flag is set to false, then the data legends will be drawnat one of the sides of 
        '''     the chart.
        ''' </summary>
        Public Property DataLegendsAlongPerimeter() As Boolean
            Get
                Return (m_bDataLegendsAlongPerimeter)
            End Get
            Set(ByVal Value As Boolean)
                m_bDataLegendsAlongPerimeter = Value
            End Set
        End Property

        ''' <summary>
        '''     Flag indicating whether the data value text would be drawn inside the pie slice
        '''     or outside of it. If set to true, the data value text will be drawn towards the 
        '''     center of the pie. If set to false, the text will be drawn along the perimeter 
        '''     line of the pie.
        ''' </summary>
        Public Property DrawDataValueInsideSlice() As Boolean
            Get
                Return (m_bDrawDataValueInsideSlice)
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawDataValueInsideSlice = Value
            End Set
        End Property

        ''' <summary>
        ''' Details of attributes for various pie slices
        ''' </summary>
        Public ReadOnly Property PieSliceAttributes() As PieSliceAttributes
            Get
                Return (m_obPieSliceAttribs)
            End Get
        End Property

#End Region

#Region " Methods Exposed To Other Classes In This Assembly "

        Friend Overrides Sub CalculateQudarantToShow()
            m_QuadrantToShow = Charts.QuadrantType.Quad1
        End Sub

        ''' <summary>
        '''     This routine processes the xml data and generates
        '''     an arraylist of data for each series that exists
        '''     in the xml file.
        ''' </summary>
        Friend Overrides Sub ProcessChartData()

            Dim xmlNode As System.Xml.XmlNode
            Dim obSeriesNode As System.Xml.XmlNode
            Dim obSeriesLegendText As String = ""
            Dim strLegend As String = ""

            m_obGraphData = m_obChartDataSource.GenerateXmlData()

            If (m_obGraphData Is Nothing) Then
                Throw New ArgumentException("Null XML document provided")
            Else
                ' Process dataseries
                xmlNode = m_obGraphData.DocumentElement
                ' "//dataseries" matches series elements at any depth, in document order. That
                ' order fixes the default legend names.
                m_obDataSeriesNodes = xmlNode.SelectNodes("//dataseries")

                SeriesCount = m_obDataSeriesNodes.Count
                ' A document with no dataseries fails here. A series with no data elements passes
                ' and is only skipped below.
                If (SeriesCount = 0) Then
                    Throw New ArgumentException( _
                         "There is no data in the xml document.")
                Else
                    MultiSeriesData = IIf(SeriesCount > 1, True, False)
                    m_obSeriesList = New ArrayList(SeriesCount)

                    ' Process series
                    For i As Integer = 0 To SeriesCount - 1
                        obSeriesNode = m_obDataSeriesNodes.Item(i)

                        If (Not obSeriesNode Is Nothing) Then
                            ''Process legend
                            Try
                                ' A missing legend attribute is traced rather than thrown, so the
                                ' series still loads.
                                strLegend = ""
                                strLegend = obSeriesNode.Attributes("legend").Value
                            Catch ex As Exception
                                System.Diagnostics.Trace.Write(ex.Message)
                            End Try

                            ' An empty legend gets a zero-based default name, so the third series
                            ' becomes "Series 2".
                            If (strLegend.Length = 0) Then
                                strLegend = "Series " + i.ToString()
                            End If
                            AddLegendTextToCollection(strLegend, SeriesLegends)

                            ' Process individual data
                            Dim xnDatas As XmlNodeList = obSeriesNode.SelectNodes("data")

                            If (Not xnDatas Is Nothing) Then
                                Dim nCount As Integer = xnDatas.Count
                                Dim nXMin, nYMin, nZMin As Single
                                Dim nXMax, nYMax, nZMax As Single

                                ' This is overwritten for every series, so after the loop it holds
                                ' the data count of the last series. DataPointCount holds the
                                ' largest count.
                                m_sLegendCount = CType(nCount, Short)

                                ' find out the highest data point count for any
                                ' series - most cases it will be just 1 dataseries
                                DataPointCount = Math.Max(nCount, DataPointCount)

                                ' A series without data elements adds nothing to m_obSeriesList,
                                ' so positions in that list can fall behind series positions.
                                If (nCount > 0) Then
                                    Dim obDataList As New ArrayList(nCount)
                                    Dim arrnX As New ArrayList(nCount)
                                    Dim arrnY As New ArrayList(nCount)
                                    Dim arrnZ As New ArrayList(nCount)

                                    For j As Integer = 0 To nCount - 1
                                        Dim xnNode As System.Xml.XmlNode

                                        xnNode = xnDatas.Item(j)

                                        If (Not xnNode Is Nothing) Then
                                            Dim obData As New ChartDataObject()

                                            ' Category and value must be present and numeric. A
                                            ' missing element, or text Convert.ToSingle cannot
                                            ' parse with the current culture, throws out of this
                                            ' method.
                                            obData.X = Convert.ToSingle(xnNode("category").InnerText)
                                            obData.Y = Convert.ToSingle(xnNode("value").InnerText)


                                            Me.DataValueText.ProcessDataValue(obData.Y)
                                            ''Process legend
                                            Try
                                                ' A data point with no legend attribute on its
                                                ' category becomes "Item j", zero-based within its
                                                ' series, e.g. "Item 0".
                                                obSeriesLegendText = xnNode("category").Attributes("legend").Value
                                            Catch ex As Exception
                                                obSeriesLegendText = "Item " + j.ToString()
                                                System.Diagnostics.Trace.Write(ex.Message)
                                            End Try

                                            Try
                                                ' Depth is optional. A missing or unparseable depth
                                                ' element is traced and stored as 0.
                                                obData.Z = Convert.ToSingle(xnNode("depth").InnerText)
                                            Catch exp As Exception
                                                System.Diagnostics.Trace.WriteLine(exp.Message)
                                                obData.Z = 0
                                            End Try
                                            ' only add one series of legends, not one legend per series
                                            AddLegendTextToCollection(obSeriesLegendText, DataLegends)

                                            ' Add to data points array
                                            obDataList.Add(obData)

                                            arrnX.Add(obData.X)
                                            arrnY.Add(obData.Y)
                                            arrnZ.Add(obData.Z)
                                        End If
                                    Next

                                    nZMin = 0
                                    nYMin = 0
                                    nXMin = 0
                                    nZMax = 0
                                    nYMax = 0
                                    nXMax = 0

                                    GetMinMax(arrnX, nXMin, nXMax)
                                    GetMinMax(arrnY, nYMin, nYMax)
                                    GetMinMax(arrnZ, nZMin, nZMax)

                                    ' These fields are merged here, not reset, so they only widen
                                    ' across series and across calls.
                                    m_fMinXDataValue = Math.Min(nXMin, m_fMinXDataValue)
                                    m_fMinYDataValue = Math.Min(nYMin, m_fMinYDataValue)
                                    m_fMinZDataValue = Math.Min(nZMin, m_fMinZDataValue)

                                    m_fMaxXDataValue = Math.Max(nXMax, m_fMaxXDataValue)
                                    m_fMaxYDataValue = Math.Max(nYMax, m_fMaxYDataValue)
                                    m_fMaxZDataValue = Math.Max(nZMax, m_fMaxZDataValue)

                                    m_obSeriesList.Add(obDataList)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End Sub

        Friend Overrides Sub RenderData()
            ' Only the first entry of m_obSeriesList decides the slice and colour counts. If no
            ' series had data, the list is empty and Item(0) throws ArgumentOutOfRangeException
            ' before the check below.
            Dim obDataList As ArrayList = CType(m_obSeriesList.Item(0), ArrayList)
            Dim nCount As Integer

            If (obDataList Is Nothing _
                OrElse obDataList.Count = 0) Then
                Throw New ArgumentException("There is no data for display")
            End If

            nCount = Math.Max(obDataList.Count, DataPointCount)

            ' Measurements run first so that margins and BoundingSquareSize are set before
            ' DrawData.
            CalculateDrawingMeasurements()
            SetSliceColors(nCount)
            DrawData()
        End Sub

        ''' <summary>
        ''' Splits the chart width evenly among the series and removes the space that legends and
        ''' value text need. The smaller of the remaining width and height becomes the side of each
        ''' pie square. BottomMargin is only reset in InitializeChartType, so every call adds the
        ''' reservations to it again.
        ''' </summary>
        Friend Overridable Sub CalculateDrawingMeasurements()
            Dim fSeriesDrawWidth As Single = 0
            Dim fSeriesDrawHeight As Single = 0
            Dim fLegendHeight As Single = 0
            Dim fLegendWidth As Single = 0

            fSeriesDrawHeight = ChartDimensions.m_ChartRectangle.Height

            ' Width and height available for each series
            m_fSeriesWidth = ChartDimensions.m_ChartRectangle.Width / _
                             SeriesCount
            fSeriesDrawWidth = m_fSeriesWidth

            ' Calculate space to allocate to the legend
            If (SeriesLegends.Draw) Then
                ' Calculate maximum height that can be allocated for legend text.
                fLegendHeight = SeriesLegends.TextPadding + _
                                SeriesLegends.m_fMaxLegendTextHeight

                ' Add border height if on
                If (SeriesLegends.BorderAttributes.Draw) Then
                    fLegendHeight += SeriesLegends.BorderAttributes.Width * 2

                    ' add shadow height if 3D effect is on
                    If (SeriesLegends.BorderAttributes.Has3DEffect) Then
                        fLegendHeight += SeriesLegends.BorderAttributes.ShadowThickness
                    End If
                End If

                ' Double the legend heigt if multipline mode is
                ' on.
                If (SeriesLegends.UseMultipleLines) Then
                    ' With padding 4, text 12 and a border of 1, the band is 18 high, or 36 with
                    ' multiple lines.
                    fLegendHeight *= 2
                End If

                ' Reduce height available for each series
                fSeriesDrawHeight -= fLegendHeight
                ' save dimensions of this rectangle
                SeriesLegends.m_Rectangle.Width = PlotArea.m_Rectangle.Width
                SeriesLegends.m_Rectangle.Height = fLegendHeight

                ' The band spans the plot area, not the chart rectangle. RenderSeriesLegends sets
                ' its Y later.
                SeriesLegends.m_Rectangle.X = PlotArea.m_Rectangle.X

                ' reserve space for legend by padding bottom margin
                ChartDimensions.BottomMargin += fLegendHeight

            End If


            If (Me.DataValueText.Draw) Then
                ' Calculate maximum height that can be allocated for legend text.
                fLegendHeight = 0

                ' Value text inside a slice fits within the pie, so space is reserved only for
                ' text drawn outside. The bottom margin grows by one text band, while the
                ' available height loses two bands, one above and one below the pie.
                If (Not DrawDataValueInsideSlice) Then
                    fLegendHeight = Me.DataValueText.TextPadding + _
                                    Me.DataValueText.m_fMaxValueHeight

                    ' Add border height if on
                    If (Me.DataValueText.BorderAttributes.Draw) Then
                        fLegendHeight += Me.DataValueText.BorderAttributes.Width * 2

                        ' add shadow height if 3D effect is on
                        If (Me.DataValueText.BorderAttributes.Has3DEffect) Then
                            fLegendHeight += Me.DataValueText.BorderAttributes.ShadowThickness
                        End If
                    End If

                    ' reserve space for legend by padding bottom margin
                    ChartDimensions.BottomMargin += fLegendHeight

                    ' multiple data values displayed along bottom and top
                    fLegendHeight *= 2
                    ' Reducem height available for each series
                    fSeriesDrawHeight -= fLegendHeight
                    ' Calculate maximum width that can be allocated for legend text.
                    fLegendWidth = Me.DataValueText.TextPadding + _
                                   Me.DataValueText.m_fMaxValueWidth

                    ' multiple data values displayed along bottom and top
                    fLegendWidth *= 2

                    ' Unlike the data legends below, this reservation is multiplied by the series
                    ' count and taken from one series' width. Padding 4 and a widest value of 30
                    ' give 68, so two series take 136 off each.
                    fLegendWidth *= SeriesCount
                    fSeriesDrawWidth -= fLegendWidth
                End If
            End If

            ' if data legends need to be drawn along the perimeter of the pie, then
            ' we apply the same formula for data value. Note also that if data values
            ' need to be drawn inside the pie slice, then don't reserve space, since
            ' it will be drawn inside the available space only.
            If (DataLegends.Draw _
                AndAlso m_bDataLegendsAlongPerimeter) Then
                ' Calculate maximum height that can be allocated for legend text.
                fLegendHeight = DataLegends.TextPadding + _
                                DataLegends.m_fMaxLegendTextHeight

                ' Add border height if on
                If (DataLegends.BorderAttributes.Draw) Then
                    fLegendHeight += DataLegends.BorderAttributes.Width * 2

                    ' add shadow height if 3D effect is on
                    If (DataLegends.BorderAttributes.Has3DEffect) Then
                        fLegendHeight += DataLegends.BorderAttributes.ShadowThickness
                    End If
                End If

                ' reserve space for legend by padding bottom margin
                ChartDimensions.BottomMargin += fLegendHeight

                ' multiple data values displayed along bottom and top
                fLegendHeight *= 2
                ' Reducem height available for each series
                fSeriesDrawHeight -= fLegendHeight

                ' Calculate maximum width that can be allocated for legend text.
                fLegendWidth = DataLegends.TextPadding + _
                               DataLegends.m_fMaxLegendTextWidth

                ' multiple data values displayed along bottom and top
                fLegendWidth *= 2

                ' Data legend width is taken once, not per series. InitializeChartType turns
                ' perimeter legends off when there is more than one series.
                fSeriesDrawWidth -= fLegendWidth
            End If

            ' the pie is drawn in a square, so the smaller of the
            ' available width and height is used
            m_fSeriesDrawWidth = fSeriesDrawWidth - m_fSeriesSpacing
            ' The pie needs a square, so its side is the smaller of width less spacing and height.
            ' Width 200, spacing 20 and height 150 give 150.
            m_fSeriesDrawWidth = Math.Min(m_fSeriesDrawWidth, fSeriesDrawHeight)
            BoundingSquareSize = m_fSeriesDrawWidth

            ' this is the actual space that will be left between charts. 
            ' (usually same as m_fSeriesSpacing)
            m_fActualDistanceBetweenSeries = m_fSeriesWidth - m_fSeriesDrawWidth

            ' the rest of the height is the padding height - this is the actual
            ' space that will be left at the top between charts.
            ' (usually same as bottom margin)
            m_fHeightPadding = ChartDimensions.m_ChartRectangle.Height - _
                               ChartDimensions.BottomMargin - _
                               BoundingSquareSize
        End Sub

        Protected Overridable Sub DrawData()
        End Sub

        Friend Sub SetSliceColors(ByVal nCount As Integer)
            ' This fills the colour collections with one colour per slice, where nCount is the
            ' first series' point count. Colour types not listed here leave the collections
            ' unchanged.
            If (PieSliceAttributes.ColorType = ColorType.RandomColors) Then
                ColorUtil.GenerateRandomColors(nCount, ChartColors.m_arrColors)
            ElseIf (PieSliceAttributes.ColorType = ColorType.DalmerenColors) Then
                ChartColors.m_arrColors = ChartColors.m_arrPreferredColors
            ElseIf (PieSliceAttributes.ColorType = ColorType.CustomColors) Then

                If (ChartColors.ColorValues Is Nothing _
                    OrElse ChartColors.ColorValues.Count = 0) Then
                    ' the colornames collection contains custom colors in the form of strings.
                    'Convert them to title case and convert the values back to the colorvalues collection
                    ColorUtil.GenerateColorValues(ChartColors.ColorNames, ChartColors.m_arrColors)
                Else
                    ' Existing custom colours are kept and padded with black up to nCount, so 5
                    ' slices with 3 custom colours add 2 black ones. The padding stays in
                    ' ColorValues for later renders.
                    Dim nColorsRequired As Integer = nCount - ChartColors.ColorValues.Count
                    If (nColorsRequired > 0) Then
                        ' we need to generate nColorsRequired additional colors for display.
                        For i As Integer = 0 To nColorsRequired - 1
                            ChartColors.ColorValues.Add(New DalmerenColor(Color.Black))
                        Next
                    End If
                End If

            ElseIf (PieSliceAttributes.ColorType = ColorType.SingleColor) Then
                ' fill the color collection with the same color
                ChartColors.m_arrColors = New ColorCollection()
                ' A fresh collection is built on each call, so it always holds exactly nCount
                ' entries of SingleColor.
                For i As Integer = 0 To nCount - 1
                    ChartColors.m_arrColors.Add(New DalmerenColor(PieSliceAttributes.SingleColor))
                Next
            End If
        End Sub

        Friend Overrides Sub InitializeChartType()
            MyBase.InitializeChartType()

            ' Pies start with no left, right or bottom margin. CalculateDrawingMeasurements then
            ' adds legend space to BottomMargin from zero.
            ChartDimensions.LeftMargin = 0
            ChartDimensions.RightMargin = 0
            ChartDimensions.BottomMargin = 0

            ' when multiple series data are to be plotted on the pie chart, 
            ' render data legends below the x-axis
            If (SeriesCount > 1) Then
                DataLegendsAlongPerimeter = False
            End If
        End Sub

        Friend Overrides Sub CalculateDataLegendDimensions()
            If (Not m_obDataLegends.Draw) Then Exit Sub

            ' Perimeter legends are placed slice by slice in RenderDataLegendText, so no legend
            ' block is sized.
            If (DataLegendsAlongPerimeter) Then
                Exit Sub
            End If

            MyBase.CalculateDataLegendDimensions()
        End Sub

        Friend Overrides Sub CalculateSeriesLegendDimensions()

            If (Not SeriesLegends.Draw) Then Exit Sub

            ' Multiple lines are switched on when the combined legend text is wider than the plot
            ' area. They are never switched off here.
            If (SeriesLegends.m_fTotalLegendTextWidth > PlotArea.m_Rectangle.Width) Then
                ' the legend text is longer than the available space.
                ' need to use multiple lines for legends text
                SeriesLegends.UseMultipleLines = True
            End If
        End Sub

#End Region

#Region " Shared Methods for derived classes "

        ''' <summary>
        ''' Centres the formatted value on the bisector of a slice. It is drawn halfway out from the
        ''' centre when inside the slice, or TextPadding past the rim otherwise. Angles are in
        ''' degrees.
        ''' </summary>
        Friend Sub RenderDataValueText(ByVal fValue As Single, _
                                       ByVal center As PointF, _
                                       ByVal fRadius As Single, _
                                       ByVal currentAngle As Single, _
                                       ByVal sweepAngle As Single)

            Dim fMiddleAngle As Single
            Dim fMiddleRadian As Single
            Dim fDistanceFromCenter As Single

            ' The bisector is the slice start plus half its sweep: start 30 and sweep 60 give 60
            ' degrees. The constant below is pi / 180, converting degrees to radians.
            fMiddleAngle = currentAngle + sweepAngle / 2
            ' data value will be drawn midway along the slice at a distance equal to the half the radius
            fMiddleRadian = 0.017453292F * fMiddleAngle

            fDistanceFromCenter = fRadius

            If (m_bDrawDataValueInsideSlice) Then
                fDistanceFromCenter /= 2
            Else
                ' drawn along the perimeter of the pie
                fDistanceFromCenter += Me.DataValueText.TextPadding
            End If

            ' the end point is right angles to the perimeter of the slice
            Dim endOfAngleBiSector As PointF = New PointF()

            ' Screen Y grows downward, so positive angles turn clockwise on screen and 90 degrees
            ' points straight down.
            endOfAngleBiSector.X = center.X + fDistanceFromCenter * Math.Cos(fMiddleRadian)
            endOfAngleBiSector.Y = center.Y + fDistanceFromCenter * Math.Sin(fMiddleRadian)

            Dim strLegend As String = Me.DataValueText.FormatDataValueText(fValue)
            Dim szfLegend As SizeF = g_obGraphics.MeasureString(strLegend, Me.DataValueText.Font)

            ' Shifting by half the text size centres the text on the bisector point. With centre
            ' (100, 100), radius 80 inside the slice and angle 0, that point is (140, 100) before
            ' the shift.
            endOfAngleBiSector.X -= szfLegend.Width / 2
            endOfAngleBiSector.Y -= szfLegend.Height / 2

            ' save dimensions of this rectangle
            Me.DataValueText.m_Rectangle.X = endOfAngleBiSector.X
            Me.DataValueText.m_Rectangle.Y = endOfAngleBiSector.Y
            Me.DataValueText.m_Rectangle.Width = szfLegend.Width
            Me.DataValueText.m_Rectangle.Height = szfLegend.Height

            Me.DataValueText.Render(strLegend)
        End Sub

        ''' <summary>
        ''' Places a data legend just outside its slice, beyond the value text when values are drawn
        ''' outside. The text is anchored by screen quadrant so it extends away from the pie.
        ''' </summary>
        Friend Sub RenderDataLegendText(ByVal strValue As String, _
                                        ByVal center As PointF, _
                                        ByVal fRadius As Single, _
                                        ByVal currentAngle As Single, _
                                        ByVal sweepAngle As Single)

            If (Not DataLegendsAlongPerimeter) Then Exit Sub

            Dim bDrawManually As Boolean = False
            Dim fMiddleAngle As Single
            Dim fMiddleAngleForQudrantCheck As Single
            Dim fMiddleRadian As Single
            Dim fDistanceFromCenter As Single

            fMiddleAngle = currentAngle + sweepAngle / 2

            ' need to normalize the angle to within one revolution ( 0 to 360) else
            ' string will not be positioned properly.
            fMiddleAngleForQudrantCheck = NormalizeAngle(fMiddleAngle)

            ' This test uses the raw bisector angle, not the normalized one, so only angles
            ' strictly between 60 and 120 degrees count, and 420 does not. For those angles the
            ' value text's height, rather than its width, is allowed for.
            If (fMiddleAngle > 60 AndAlso fMiddleAngle < 120) Then
                bDrawManually = True
            End If

            fMiddleRadian = 0.017453292F * fMiddleAngle

            fDistanceFromCenter = fRadius

            ' Outside value text pushes the legend out by its padding and widest value. Radius 80,
            ' value padding 4, widest value 30 and legend padding 4 put the legend 118 from the
            ' centre.
            If (Me.DataValueText.Draw AndAlso Not m_bDrawDataValueInsideSlice) Then
                fDistanceFromCenter += Me.DataValueText.TextPadding

                fDistanceFromCenter += IIf(bDrawManually, Me.DataValueText.m_fMaxValueHeight, Me.DataValueText.m_fMaxValueWidth)
            End If

            fDistanceFromCenter += DataLegends.TextPadding

            ' the end point is right angles to the perimeter of the slice
            Dim endOfAngleBiSector As PointF = New PointF()

            endOfAngleBiSector.X = center.X + fDistanceFromCenter * Math.Cos(fMiddleRadian)
            endOfAngleBiSector.Y = center.Y + fDistanceFromCenter * Math.Sin(fMiddleRadian)

            Dim szfLegend As SizeF = g_obGraphics.MeasureString(strValue, DataLegends.Font)

            ' No.1. On the left hand side (rotations sign -, avl from 0 to -360)
            '	- > 270 -360 : 4
            '	- > 180 -270 : 3
            '	- > 90 - 180 : 2
            '	- > 0 - 90 : 1
            'So for anti-clockwise, if (-1 * Angle) in avl 270 and 360, it is in Quadrant 4.

            ' No.2. On the right hand side (rotations sign +, avl from 0 to 360)
            '	+ > 0 90 : 4
            '	+ > 90 180 : 3
            '	+ > 180 - 270 : 2
            '	+ > 270 - 360 : 1
            'So for clockwise, if Angle in avl 0 and 90, it is in Quadrant 4.             
            fMiddleAngleForQudrantCheck *= Math.Sign(fMiddleAngleForQudrantCheck)

            ' On screen, quadrant 4 is lower right (0 to 90), 3 lower left, 2 upper left and 1
            ' upper right. Upper quadrants lift the text by its height so it sits above the point.
            ' Left quadrants move it left by its width, so 135 degrees shifts it left only.
            Dim nQuadrant As Short = CheckQudrant(fMiddleAngleForQudrantCheck)

            If (nQuadrant = 1 OrElse nQuadrant = 2) Then
                endOfAngleBiSector.Y -= szfLegend.Height
            End If

            If (nQuadrant = 2 OrElse nQuadrant = 3) Then
                endOfAngleBiSector.X -= szfLegend.Width
            End If

            ' save dimensions of this rectangle
            DataLegends.m_Rectangle.X = endOfAngleBiSector.X
            DataLegends.m_Rectangle.Y = endOfAngleBiSector.Y
            DataLegends.m_Rectangle.Width = szfLegend.Width
            DataLegends.m_Rectangle.Height = szfLegend.Height

            DataLegends.Render(strValue)
        End Sub

#End Region

#Region " Methods Exposed to Derived classes "

        ''' <summary>
        '''     This routine normalizes the passed angle so that it remains within one revolution
        '''     of the full circle, i.e. 0 to 360 degrees.
        ''' </summary>
        Friend Function NormalizeAngle(ByVal fSrcAngle As Single) As Single
            ' Whole revolutions are removed keeping the sign, then the result is made absolute. So
            ' -450 and 450 both give 90, 725 gives 5, and any multiple of 360 gives 0.
            Dim nRevolution As Integer = CInt(Fix(Math.Abs(fSrcAngle) / 360))
            Dim fNormalizedAngle As Single = _
                    fSrcAngle - Math.Sign(fSrcAngle) * (nRevolution * 360.0F)

            Return (Math.Abs(fNormalizedAngle))
        End Function

        ''' <summary>
        '''     This function is used to determine the quadrant in which the
        '''     angle falls. Outer borders are inclusive in the respective
        '''     quadrant.
        ''' </summary>
        Friend Function CheckQudrant(ByVal fAngle As Single) As Short
            ' No.1. On the left hand side (rotations sign -, avl from 0 to -360)
            '	- > 270 -360 : 4
            '	- > 180 -270 : 3
            '	- > 90 - 180 : 2
            '	- > 0 - 90 : 1
            'So for anti-clockwise, if (-1 * Angle) in avl 270 and 360, it is in Quadrant 4.

            ' No.2. On the right hand side (rotations sign +, avl from 0 to 360)
            '	+ > 0 90 : 4
            '	+ > 90 180 : 3
            '	+ > 180 - 270 : 2
            '	+ > 270 - 360 : 1
            'So for clockwise, if Angle in avl 0 and 90, it is in Quadrant 4. 
            If (fAngle >= 0 _
                AndAlso fAngle <= 90 _
                OrElse _
                fAngle >= -360 _
                AndAlso fAngle <= -270) Then
                ' Each range includes its upper end: 0 and 90 give 4, 180 gives 3, 270 gives 2 and
                ' 360 gives 1.
                Return (4)
            ElseIf (fAngle > 90 _
                AndAlso fAngle <= 180 _
                OrElse _
                fAngle > -270 _
                AndAlso fAngle <= -180) Then
                Return (3)
            ElseIf (fAngle > 180 _
                AndAlso fAngle <= 270 _
                OrElse _
                fAngle > -180 _
                AndAlso fAngle <= -90) Then
                Return (2)
            ElseIf (fAngle > 270 _
                AndAlso fAngle <= 360 _
                OrElse _
                fAngle > -90 _
                AndAlso fAngle <= 0) Then
                ' Angles beyond plus or minus 360, and NaN, match no range and also fall through
                ' to quadrant 1.
                Return (1)
            End If

            ' we should never ever get here, unless bad data enters the system
            Return (1)
        End Function

        ''' <summary>
        '''     This routine renders the series legends. The routine is overriden
        '''     in case of 3DPie
        ''' </summary>
        Friend Overrides Sub RenderSeriesLegends()
            Dim fLegendHeight As Single

            If (Not SeriesLegends.Draw) Then Exit Sub

            ' The legend top sits above the axis origin by its band height plus half the height
            ' padding. Origin Y 260, band 18 and padding 110 give 260 - 73 = 187.
            fLegendHeight = SeriesLegends.m_Rectangle.Height + _
                            m_fHeightPadding / 2

            ' the height of the pie has to be lowered so as
            ' to accomodate the series legends, which have to be lowered too.
            SeriesLegends.m_Rectangle.Y = m_Axis.Origin.Y - fLegendHeight

            ' render legend for each pie. The Axis.Origin.X is the
            ' mid point of each 
            Dim nLoop As Integer = 0
            Dim pt As New PointF
            Dim szfLegend As New SizeF()
            ' RectangleF is a structure, so this copy keeps the band's position while m_Rectangle
            ' is overwritten with each legend's box below.
            Dim rectBounds As RectangleF = SeriesLegends.m_Rectangle
            Dim strLegend As String = ""
            Dim ptLocation As PointF

            ' m_SeriesLocations holds one PointF per pie, in the same order as the series legends.
            ' Each legend is matched by position and centred horizontally on its pie.
            For Each pt In m_SeriesLocations
                ptLocation = pt
                strLegend = SeriesLegends.m_collLegends.Item(nLoop)
                szfLegend = g_obGraphics.MeasureString(strLegend, SeriesLegends.Font)

                pt.X = ptLocation.X - szfLegend.Width / 2
                pt.Y = rectBounds.Y

                pt.Y += SeriesLegends.TextPadding

                ' With multiple lines, every second legend drops by one text row plus padding so
                ' that neighbours do not overlap.
                If (SeriesLegends.UseMultipleLines _
                    AndAlso nLoop Mod 2 <> 0) Then
                    pt.Y += SeriesLegends.TextPadding
                    pt.Y += szfLegend.Height
                End If

                ' After the loop m_Rectangle holds the last legend's box, not the band reserved in
                ' CalculateDrawingMeasurements.
                SeriesLegends.m_Rectangle.Width = szfLegend.Width
                SeriesLegends.m_Rectangle.Height = szfLegend.Height
                SeriesLegends.m_Rectangle.Location = pt

                SeriesLegends.Render(strLegend)
                nLoop += 1
            Next
        End Sub

        ''' <summary>
        ''' 	This method renders the data legends for each said given to
        '''     each of the data points.	
        ''' </summary>
        Friend Overrides Sub RenderVerticalDataLegends()
            ' Only legends drawn as a block are handled here; perimeter legends are drawn per
            ' slice.
            If (m_bDataLegendsAlongPerimeter) Then Exit Sub

            Dim fCurY As Single = 0
            Dim obTextBrush As SolidBrush = Nothing

            Try
                If (DataLegends.BackgroundAttributes.Draw) Then
                    RenderBackground(DataLegends)
                End If

                obTextBrush = New SolidBrush(DataLegends.TextColor)
                Dim ptCurrent As New PointF
                Dim rectfMarker As New RectangleF

                rectfMarker.Height = DataLegends.MarkerSize
                rectfMarker.Width = rectfMarker.Height

                With DataLegends.LegendRectangle
                    ' bring the x left coordinate to 'inner' padding required
                    Dim fLeftX As Single = .X + DataLegends.LegendPadding
                    Dim fCurY1 As Single
                    ' bring the y top coordinate to 'inner' padding required
                    Dim fTopY As Single = .Y + DataLegends.LegendPadding
                    Dim nLoop As Short

                    ptCurrent.X = fLeftX + DataLegends.MarkerSize + DataLegends.TextPadding
                    rectfMarker.X = fLeftX

                    fCurY1 = 0

                    ' There is one row per data point up to DataPointCount, the largest count of
                    ' any series, so DataLegends and ColorValues need at least that many entries.
                    ' Rows step by marker size plus padding, so marker 10 and padding 5 put rows
                    ' at 0, 15 and 30 below the top.
                    For nLoop = 0 To DataPointCount - 1
                        ' move topY down by the marker-size and the inter-legend spacing
                        fCurY1 = fTopY + nLoop * (DataLegends.MarkerSize + DataLegends.LegendPadding)
                        ptCurrent.Y = fTopY + (nLoop * (DataLegends.MarkerSize + DataLegends.LegendPadding))

                        ' draw marker for each data point
                        DrawingUtil.FillCircle(g_obGraphics, _
                                               New PointF(fLeftX, fCurY1), _
                                                   DataLegends.MarkerSize, _
                                                   ChartColors.ColorValues.Item(nLoop).Color)

                        ' write the data legend beside the marker
                        If (DataLegends.MaxRectangleWidth > 0) Then
                            ' A positive MaxRectangleWidth clips the text to the rest of the
                            ' legend rectangle and trims it with an ellipsis. Otherwise the text
                            ' is drawn unclipped.
                            Dim rec As New RectangleF()
                            rec.X = ptCurrent.X
                            rec.Y = ptCurrent.Y
                            rec.Height = DataLegends.MarkerSize
                            rec.Width = Me.DataLegends.LegendRectangle.Right - rec.X - fCurY
                            ' Create StringFormat with the ellipsis trimming option.
                            Dim StrFormat As StringFormat = New StringFormat()
                            StrFormat.Trimming = StringTrimming.EllipsisCharacter

                            g_obGraphics.DrawString(DataLegends.m_collLegends.Item(nLoop), DataLegends.Font, obTextBrush, rec, StrFormat)
                            StrFormat.Dispose()
                        Else
                            g_obGraphics.DrawString(DataLegends.m_collLegends.Item(nLoop), DataLegends.Font, obTextBrush, ptCurrent)
                        End If
                    Next
                End With
            Finally
                ' The brush is released even when drawing throws.
                If (Not obTextBrush Is Nothing) Then
                    obTextBrush.Dispose()
                End If
            End Try
        End Sub

        Friend Overrides Sub RenderHorizontalDataLegends()
            If (m_bDataLegendsAlongPerimeter) Then Exit Sub

            Dim obTextBrush As SolidBrush = Nothing

            Try
                If (DataLegends.BackgroundAttributes.Draw) Then
                    RenderBackground(DataLegends)
                End If

                obTextBrush = New SolidBrush(DataLegends.TextColor)
                Dim ptCurrent As New PointF

                With DataLegends.LegendRectangle
                    ' bring the x left coordinate to 'inner' padding required
                    Dim fLeftX As Single = .X
                    ptCurrent.X = fLeftX
                    Dim fTopY As Single = .Y + DataLegends.LegendPadding
                    Dim fPrevTotalLegendLength As Single = 0 'cumulative length of the previous legends in the same row
                    ' This counter runs across all rows and stops at DataPointCount, so the last
                    ' row may be partly filled.
                    Dim nPointCounter As Integer = 0

                    Dim nSeriesCount As Integer = DataPointCount \ m_sLegendRowCount

                    ' for each row of legends
                    For nRow As Integer = 0 To (DataLegends.m_sLegendRowCount - 1)
                        fPrevTotalLegendLength = 0
                        If (nRow > 0) Then
                            ' move topY down by the marker-size and the inter-legend spacing
                            fTopY += (DataLegends.MarkerSize + DataLegends.LegendPadding)
                        End If

                        For nPoint As Integer = 0 To (DataLegends.m_iMaxLegendsInRow - 1)
                            ' Each X is recomputed from the rectangle. Slot k sits at X +
                            ' LegendPadding + k × (widest text + TextPadding) + k × (MarkerSize +
                            ' TextPadding). With X 10, padding 5, widest text 40, text padding 4
                            ' and marker 10, slot 2 is at 131.
                            fLeftX = DataLegends.LegendRectangle.X + DataLegends.LegendPadding
                            If (nPointCounter < DataPointCount) Then
                                If (nPointCounter > 0 AndAlso nPoint > 0) Then
                                    fPrevTotalLegendLength += DataLegends.m_fMaxLegendTextWidth + DataLegends.TextPadding
                                End If

                                ' move leftX to the right, by the jth counter's 
                                ' (i.e. first-legend, 2nd-legend etc.)
                                fLeftX += fPrevTotalLegendLength

                                ' bring X coord at a padding sufficient 
                                ' to prevent overlapping of final legend
                                ' with marker
                                fLeftX += nPoint * (DataLegends.MarkerSize + DataLegends.TextPadding)

                                ' y-coord is the y of 1st series at 0th coordinate
                                ptCurrent.Y = fTopY
                                ptCurrent.X = fLeftX

                                ' draw marker for first data point
                                DrawingUtil.FillCircle(g_obGraphics, New PointF(fLeftX, fTopY), _
                                                       DataLegends.MarkerSize, ChartColors.ColorValues.Item(nPointCounter).Color)

                                ' The text starts one marker width plus padding to the right of
                                ' its marker.
                                ptCurrent.X += DataLegends.TextPadding + DataLegends.MarkerSize

                                ' write the series legend
                                g_obGraphics.DrawString(DataLegends.m_collLegends.Item(nPointCounter), _
                                                        DataLegends.Font, obTextBrush, ptCurrent)

                                nPointCounter += 1
                            End If
                        Next
                    Next

                End With
            Finally
                If (Not obTextBrush Is Nothing) Then
                    obTextBrush.Dispose()
                End If
            End Try
        End Sub


#End Region


        ' these don't apply to pie charts
        Friend Overrides Sub CalculateAxisLabelDimensions()
        End Sub

        Friend Overrides Sub DoAutoScale()
        End Sub

        Friend Overrides Sub RenderDataLabel(ByVal Label As String, ByVal pt As PointF, ByVal clr As System.Drawing.Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As System.Drawing.PointF)
        End Sub
    End Class

End Namespace

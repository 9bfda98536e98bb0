Imports System
Imports System.Data
Imports System.Drawing

Namespace Reporting.Charts
	''' <summary>
	''' The base XY Line chart (line chart, bar chart, scatter chart)
	''' </summary>
	Public Class XYLineChart
		Inherits XYChart

		Private m_LineAttributes As LineAttributes
		''' <summary>
		''' Length in pixels of the line stub drawn on each side of a legend marker.
		''' </summary>
		Private m_fSeriesLegendWhiskerSize As Single = 5
		''' <summary>
		''' Defaults to True, so SetMarkerTypes ignores UseSameMarkerTypeForAllSeries and
		''' MarkerTypes until this is turned off.
		''' </summary>
		Private m_bUseRandomMarkerTypes As Boolean = True
		Friend m_bSamePointTypeForAllSeries As Boolean = False
		Private m_obMarkerTypes As PointTypeCollection
		Private m_PointType As PointType = PointType.Circle

        ''' <summary>
        ''' Ctor which sets the evidence watermark and makes the line attributes
        ''' </summary>
        ''' <param name="strEvidence"></param>
		Public Sub New(ByVal strEvidence As String)
			MyBase.New(strEvidence)
			m_LineAttributes = New LineAttributes
		End Sub

        ''' <summary>
        ''' Line attribute that allows user to change the look of the lines.
        ''' </summary>
        Public ReadOnly Property LineAttributes() As LineAttributes
            Get
                Return m_LineAttributes
            End Get
        End Property

        ''' <summary>
        ''' Sets/Returns the size of the whisker on the legend line
        ''' </summary>
        Public Property SeriesLegendWhiskerSize() As Single
            Get
                Return m_fSeriesLegendWhiskerSize
            End Get
            Set(ByVal Value As Single)
                m_fSeriesLegendWhiskerSize = Value
            End Set
        End Property

        ''' <summary>
        ''' Property to specify whether to vary the type of markers between different series
        ''' </summary>
        Public Property UseRandomMarkerTypes() As Boolean
            Get
                Return m_bUseRandomMarkerTypes
            End Get
            Set(ByVal Value As Boolean)
                m_bUseRandomMarkerTypes = Value
            End Set
        End Property

        '=================================================================================
        ''' <summary>
        ''' Property that specifies whether or not to use the same type of markers for all
        ''' series in this chart.  To use, set this property to true and then set the markertype
        ''' property to the type of marker you wish to use for all series in the chart.
        ''' </summary>
        '=================================================================================
        Public Property UseSameMarkerTypeForAllSeries() As Boolean
            Get
                Return m_bSamePointTypeForAllSeries
            End Get
            Set(ByVal Value As Boolean)
                m_bSamePointTypeForAllSeries = Value
            End Set
        End Property

        '=================================================================================
        ''' <summary>
        ''' Returns/Sets the value for the marker types to use for each series in the chart
        ''' If the UseRandomMarkerTypes is set to false, then this value must be set by the user.
        ''' </summary>
        '=================================================================================
        Public Property MarkerTypes() As PointTypeCollection
            Get
                Return m_obMarkerTypes
            End Get
            Set(ByVal Value As PointTypeCollection)
                m_obMarkerTypes = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns / sets the point type for all series in the xy line chart
        ''' </summary>
        Public Property PointType() As PointType
            Get
                Return m_PointType
            End Get
            Set(ByVal Value As PointType)
                m_PointType = Value
            End Set
        End Property

        ''' <summary>
        ''' Renders the data in an X-Y chart.  Simple line chart.
        ''' </summary>
		Friend Overrides Sub RenderData()
			' A missing or empty series list is an error, not an empty chart.
			If m_obDataSeriesNodes Is Nothing OrElse m_obDataSeriesNodes.Count = 0 Then
				Throw New Exception("There is no data list present in the array.")
			End If

			Dim nCount As Integer = m_obDataSeriesNodes.Count

			' render each data set
			' First calculate the x and y pixel to value ratio.
			'
			CalculateXScale()
			' Both scales are set before _RenderData, so the subclass can convert values to
			' pixels.
			CalculateYScale()

			' Line colours must be set before marker colours, because MarkerColorsSameAsLine
			' copies them.
			SetLineColors(nCount)

			' When endpoint markers are off, marker types and colours are not set here. The
			' vertical legend then draws nothing if no marker colours exist.
			If LineAttributes.DrawEndpointMarkers Then
				SetMarkerTypes(nCount)
				SetMarkerColors(nCount)
			End If

			' now call the child class's render method for generating custom data
			' (e.g. bar, line, scatter, spline)
			_RenderData()
		End Sub

		''' <summary>
		''' Callback down to the child class to actually render the children data (lines, bars, etc.)
		''' </summary>
		Friend Overridable Sub _RenderData()
		End Sub

		''' <summary>
		''' Renders the axis which is comprised of both x and y axis.
		''' </summary>
		''' <param name="bDrawGrid">Flag to determine if the grid lines in the background of 
		''' the chart should be rendered or not.  False - don't draw the gridlines, true - draw the gridlines.
		''' </param>
		Friend Overrides Sub RenderChartAxis(ByVal bDrawGrid As Boolean)
			' First calculate the x and y value to pixel ratio based on the new axis locations.
			'
			CalculateXScale()
			' Recomputed here so axis drawing does not depend on RenderData having run first.
			CalculateYScale()

			RenderXAxis(bDrawGrid)
			RenderYAxis(bDrawGrid)

			RenderAxisLabels()

		End Sub

		Friend Overrides Sub RenderDataLabel(ByVal Label As String, ByVal pt As PointF, ByVal clr As Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As PointF)
			' Empty override, so the base behaviour does not run for this chart.
			Return
		End Sub

		''' <summary>
		''' Calculates the height and width of a given axis.
		''' </summary>
		Friend Overrides Sub CalculateAxisLabelDimensions()
			' Likewise an empty override of the base method.
			Return
		End Sub

		''' <summary>
		''' Renders the x-axis, which includes ticks, gridlines and data point labels.
		''' </summary>
		''' <param name="bDrawGrid">Flag to determine if the grid lines in the background of 
		''' the chart should be rendered or not.  False - don't draw the gridlines, true - draw the gridlines.
		''' </param>
		Friend Overridable Sub RenderXAxis(ByVal bDrawGrid As Boolean)
		End Sub
		Friend Overridable Sub RenderYAxis(ByVal bDrawGrid As Boolean)
		End Sub

		''' <summary>
		''' Renders the series legends in either a horizontal or vertical orientation.
		''' </summary>
		''' <remarks>
		''' Uses the m_fLegendRectWidth and m_fLegendRectHeight member variables to 
		''' determine the placement of the legend.  The legend is centered in the calculated 
		''' rectangle.
		''' </remarks>
		Friend Overrides Sub RenderSeriesLegends()
			If Not SeriesLegends.Draw Then
				Trace.Write("SeriesLegend Draw Options not set.")
				Exit Sub
			End If

			' Only horizontal and vertical alignments draw; any other value draws nothing.
			Select Case SeriesLegends.LegendAlignment
				Case LegendAlignmentType.Horizontal
					RenderHorizontalSeriesLegends()

				Case LegendAlignmentType.Vertical
					RenderVerticalSeriesLegends()
			End Select
		End Sub

		Friend Overrides Sub RenderVerticalSeriesLegends()
			Dim fLegendWidth As Single = 0
			Dim fSize As Single

			' Every legend row needs a marker colour, so without them no legend is drawn at all.
			If LineAttributes.m_arrMarkerColors Is Nothing OrElse LineAttributes.m_arrMarkerColors.Count = 0 Then
				Trace.WriteLine("Can't draw the data legends because there are no marker colors")
				Exit Sub
			End If

			Dim oPen As Pen = Nothing
			Dim sb As SolidBrush = Nothing
			Try
				sb = New SolidBrush(SeriesLegends.TextColor)

				ChartElement.RenderBackground(SeriesLegends)

				Dim ptText As New PointF
				Dim ptWhisker As New PointF
				Dim rc As New RectangleF
				rc.Height = SeriesLegends.MarkerSize
				rc.Width = rc.Height

				With SeriesLegends.LegendRectangle
					Dim left As Single = .X + SeriesLegends.LegendPadding

					' Stub on each side plus the marker, e.g. marker 10 and whisker 5 give a
					' 20-pixel line.
					Dim fTotalLineWidth As Single = SeriesLegends.MarkerSize + 2 * SeriesLegendWhiskerSize
					ptWhisker.X = left
					ptText.X = left + fTotalLineWidth + SeriesLegends.LegendPadding

					Dim top As Single = .Y + SeriesLegends.LegendPadding
					Dim row As Single = 0
					rc.X = ptWhisker.X

					' With zero series, CShort gives -1 and no rows are drawn; above 32768 series
					' the conversion overflows. Line colours, marker colours, MarkerTypes and
					' legend texts must each hold an entry for every series index.
					For sSeriesIndex As Short = 0 To CShort(m_obDataSeriesNodes.Count - 1)
						' Set the data series line stroke color
						'------------------------------------------
						Dim clrLine As Color = LineAttributes.m_arrLineColors.Item(sSeriesIndex).Color

						Dim clrPoint As Color = LineAttributes.m_arrMarkerColors.Item(sSeriesIndex).Color

						Dim sb_line As New System.Drawing.SolidBrush(clrLine)
						oPen = New System.Drawing.Pen(clrLine)
						' Set the x value (x pixel location)
						'-----------------------------------
						row = top + sSeriesIndex * (SeriesLegends.MarkerSize + SeriesLegends.LegendPadding)
						' Each row is MarkerSize plus LegendPadding tall, e.g. legend Y 100,
						' padding 4 and marker 10 put row 2 at 104 + 2 * 14 = 132, with the line
						' at its vertical middle.
						ptWhisker.Y = row + SeriesLegends.MarkerSize / 2

						' draw the series line
						'-----------------------
						g_obGraphics.DrawLine(oPen, ptWhisker.X, ptWhisker.Y, ptWhisker.X + fTotalLineWidth, ptWhisker.Y)

						rc.Y = row
						' Offsetting by one whisker centres the marker on the line: with marker 10
						' and whisker 5 it covers pixels 5 to 15 of the 20-pixel line.
						rc.X = left + SeriesLegendWhiskerSize

						Dim ptm As New ChartMarker2D

						ptm.MarkerType = CType(MarkerTypes.Item(sSeriesIndex), MarkerType)

						ptm.Color = clrPoint

						ptm.m_PointAttributes.Size = rc.Width

						ptm.m_Point = New PointF(rc.X + rc.Width / 2, rc.Y + rc.Width / 2)

						ptm.Render()

						ptText.Y = top + sSeriesIndex * (SeriesLegends.MarkerSize + SeriesLegends.LegendPadding)

						' If the client set up a max rectangle width, then incorporate the
						' System.Drawing trimming methods to draw the string.
						'------------------------------------------------------------------
						If SeriesLegends.MaxRectangleWidth > 0 Then
							' The text rectangle is one MarkerSize high and ends at the legend's
							' right edge; longer text is cut with an ellipsis.
							Dim rect As New RectangleF
							rect.X = ptText.X
							rect.Y = ptText.Y
							rect.Height = SeriesLegends.MarkerSize
							rect.Width = SeriesLegends.LegendRectangle.Right - rect.X - fLegendWidth

							Using sf As New StringFormat
								sf.Trimming = StringTrimming.EllipsisCharacter
								g_obGraphics.DrawString(SeriesLegends.m_collLegends(CInt(sSeriesIndex)).ToString, _
										SeriesLegends.Font, _
										sb, rect, sf)
							End Using
						Else
							' No max rectangle width, suck it up and draw the string as it appears
							'---------------------------------------------------------------------
							g_obGraphics.DrawString(SeriesLegends.m_collLegends(CInt(sSeriesIndex)).ToString, _
									SeriesLegends.Font, _
									sb, ptText)
						End If

						' The pen and line brush are made per series and freed on each pass; sb is
						' shared by all rows and freed in Finally.
						oPen.Dispose()
						sb_line.Dispose()
					Next sSeriesIndex
				End With
			Finally
				If Not sb Is Nothing Then
					sb.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' Method which randomizes all the color for the marker of a line so that
		''' the lines will always look unique.
		''' </summary>
		''' <remarks>
		''' This method is used in the case where it has already been decided to pick
		''' random colors for the markers
		'''	</remarks>
		Friend Sub SetMarkerColors(ByVal nCount As Integer)
			' Copies the line colours in order, so row i uses the same colour for its line and
			' marker. This needs m_arrLineColors already filled by SetLineColors.
			If LineAttributes.MarkerColorsSameAsLine Then
				LineAttributes.m_arrMarkerColors = New ColorCollection()
				Dim clr As DalmerenColor
				For Each clr In LineAttributes.m_arrLineColors
					LineAttributes.m_arrMarkerColors.Add(clr)
				Next
				Exit Sub
			End If

			Select Case LineAttributes.ColorType
				Case ColorType.RandomColors
					ColorUtil.GenerateRandomColors(nCount, LineAttributes.m_arrMarkerColors)

				Case ColorType.DalmerenColors
					LineAttributes.m_arrMarkerColors = ChartColors.m_arrPreferredColors

				Case ColorType.CustomColors
					ColorUtil.GenerateColorValues(ChartColors.ColorNames, LineAttributes.m_arrMarkerColors)

				Case ColorType.SingleColor
					Dim i As Integer
					LineAttributes.m_arrMarkerColors = New ColorCollection()
					For i = 0 To nCount - 1
						LineAttributes.m_arrMarkerColors.Add(New DalmerenColor(LineAttributes.SingleColor))
					Next
			End Select
		End Sub

		''' <summary>
		''' Used to initialize all the colors for the lines with random values
		''' </summary>
		Friend Sub SetLineColors(ByVal nCount As Integer)
			' Before the data is actually rendered, check to see if the 
			' user wants the data to be rendered with random points.
			' Get the random data markers to be used for the series being charted.
			'----------------------------------------------------------------------
			Select Case LineAttributes.ColorType
				Case ColorType.RandomColors
					ColorUtil.GenerateRandomColors(nCount, LineAttributes.m_arrLineColors)

				Case ColorType.DalmerenColors
					LineAttributes.m_arrLineColors = ChartColors.m_arrPreferredColors

				Case ColorType.CustomColors
					ColorUtil.GenerateColorValues(ChartColors.ColorNames, LineAttributes.m_arrLineColors)

				Case ColorType.SingleColor
					Dim i As Integer
					LineAttributes.m_arrLineColors = New ColorCollection()
					For i = 0 To nCount - 1
						LineAttributes.m_arrLineColors.Add(New DalmerenColor(LineAttributes.SingleColor))
					Next
			End Select
		End Sub

		''' <summary>
		''' Calculates the height and width for the series legend rectangle.
		''' </summary>
		''' <remarks>
		''' This function attempts to determine the necessary height and width of
		''' the series legend.  
		''' </remarks>
		Protected Overrides Sub CalculateSeriesLegendsRectangleV()
			' Rows are MarkerSize tall, so a taller legend font raises MarkerSize to fit. Fix
			' truncates, e.g. 13.7 becomes 13.
			If SeriesLegends.m_fMaxLegendTextHeight > SeriesLegends.MarkerSize Then
				SeriesLegends.MarkerSize = CShort(Fix(SeriesLegends.m_fMaxLegendTextHeight))
			End If

			' Uses +=, so the height adds to whatever the field already holds, e.g. 3 series,
			' marker 10, padding 4 and peripheral padding 6 add 3 * 14 + 12 = 54.
			SeriesLegends.m_fLegendRectHeight += (SeriesCount * SeriesLegends.MarkerSize)
			SeriesLegends.m_fLegendRectHeight += (SeriesCount * SeriesLegends.LegendPadding)
			SeriesLegends.m_fLegendRectHeight += (2 * SeriesLegends.PeripheralPadding)

			' Width is assigned, not added: marker, both whiskers, text padding, widest text and
			' both peripheral paddings, e.g. 10 + 10 + 5 + 80 + 12 = 117.
			SeriesLegends.m_fLegendRectWidth = SeriesLegends.MarkerSize
			SeriesLegends.m_fLegendRectWidth += (2 * SeriesLegendWhiskerSize)
			SeriesLegends.m_fLegendRectWidth += (SeriesLegends.TextPadding)
			SeriesLegends.m_fLegendRectWidth += SeriesLegends.m_fMaxLegendTextWidth
			SeriesLegends.m_fLegendRectWidth += (2 * SeriesLegends.PeripheralPadding)

		End Sub

		''' <summary>
		''' Initialization function that randomly sorts the marker types used in the lines
		''' in the chart.
		''' </summary>
		''' <remarks>
		''' Re-tooled this so that it sets the marker types based on the user settings.
		''' The user can choose random markers for every series, they can choose to use
		''' the same marker type for every series, or they can specify which marker type
		''' to use for every series.
		''' </remarks>
		Friend Sub SetMarkerTypes(ByVal nCount As Integer)
			Dim pointtypes() As String = System.Enum.GetNames(GetType(PointType))
			Dim arrValues As Array = System.Enum.GetValues(GetType(PointType))

			Dim nLength As Integer = arrValues.Length
			Dim i As Integer = 0

			' Note: We default to random marker types for series if the user hasn't specified
			' what type to use.  This allows the user to specify the same marker type for every series,
			' or specifcally which markers to use for each series always has precedence.
			' First determine if the user wants to use random marker types
			' Next, check if the user want to use the same type of markers for all markers
			' Lastly, check to see if the user has specified the marker types to use
			If m_bUseRandomMarkerTypes Then
				' random marker types
				m_obMarkerTypes = New PointTypeCollection
				Dim j As Integer
				For j = 0 To nCount - 1
					' Not random: types are taken in Enum.GetValues order, sorted by underlying
					' value, and wrap around, so with 4 types the fifth series reuses the first.
					m_obMarkerTypes.Add(CType(arrValues.GetValue(i), PointType))
					i += 1
					If i >= nLength Then
						i = 0
					End If
				Next
			ElseIf UseSameMarkerTypeForAllSeries Then
				' using same marker type for all series
				m_obMarkerTypes = New PointTypeCollection
				Dim j As Integer
				For j = 0 To nCount - 1
					' Every series gets the PointType property, which defaults to Circle.
					m_obMarkerTypes.Add(PointType)
				Next
			Else
				' specific marker type for each series
				If MarkerTypes Is Nothing Then
					' An explicit collection is only checked for Nothing. It still needs an entry
					' for every series, since the legend reads it by series index.
					Throw New ApplicationException("No marker types have been specified")
				End If
			End If
		End Sub
	End Class


	''' <summary>
	''' Class which represents a data point entry in a data series
	''' </summary>
	Public MustInherit Class ChartMarker
		Inherits ChartElement

		Friend m_MarkerType As MarkerType
		Friend m_fSize As Single
		Friend m_fBuffer As Single
		Friend m_bDrawMarker As Boolean = False

		Public Sub New()
			' Defaults are a 5-pixel circle with its text 2 pixels from the point; DrawMarker
			' starts False.
			m_fSize = 5
			m_fBuffer = 2
			m_MarkerType = MarkerType.Circle
			m_Padding = New ChartElementPadding
		End Sub

		Public Property DrawMarker() As Boolean
			Get
				Return m_bDrawMarker
			End Get
			Set(ByVal Value As Boolean)
				m_bDrawMarker = Value
			End Set
		End Property

        ''' <summary>
        ''' The type of point that will be used for each data entry point in the series.
        ''' </summary>
		Public Property MarkerType() As MarkerType
			Get
				Return m_MarkerType
			End Get
			Set(ByVal Value As MarkerType)
				m_MarkerType = Value
			End Set
		End Property

        ''' <summary>
        ''' Size of the point.
        ''' </summary>
		Public Property Size() As Single
			Get
				Return m_fSize
			End Get
			Set(ByVal Value As Single)
				m_fSize = Value
			End Set
		End Property

        ''' <summary>
        ''' How far away from the data point that the text associated with the data point is place.
        ''' </summary>
		Public Property Buffer() As Single
			Get
				Return m_fBuffer
			End Get
			Set(ByVal Value As Single)
				m_fBuffer = Value
			End Set
		End Property


        ''' <summary>
        ''' Renders the data point.
        ''' </summary>
		Friend Overrides Sub Render()
			MyBase.Render()

		End Sub

	End Class

End Namespace

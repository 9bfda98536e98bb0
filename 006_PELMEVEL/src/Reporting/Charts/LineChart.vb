Imports System.Drawing
Imports System
Imports System.Drawing.Drawing2D
Imports System.Collections
Imports PELMEVEL.Reporting.Charts.Events
Imports System.Diagnostics

Namespace Reporting.Charts
	''' <summary>
	''' This is the base for line-style charts. It holds the X and Y scales, places the axes for
	''' each quadrant layout, lays out and draws legends, and assigns line colors, marker colors and
	''' marker types per series. Subclasses draw the data and axes through _RenderData,
	''' RenderCategoryAxis and RenderValueAxis.
	''' </summary>
	Public MustInherit Class LineChart
		Inherits AxialChart

		'''<summary>
		'''The X & Y scales which indicate the value per pixel
		'''</summary>
		Protected m_fXScale As Single = 1
		Protected m_fYScale As Single = 1
		
		''' <summary>
		''' The percentage of this elements width allocated as 
		''' Thickness for the drawing. For e.g. line thickness
		''' </summary>
		Protected m_fThicknessRatio As Single = 0.02F

		''' <summary>
		''' Distance between the Legend displayed in the Interior.
		''' Expressed as a % of the Legend width
		''' This too is a floating member with a default value of 5
		''' </summary>
		Private m_fLegendWhiskerSize As Single = 5

		Friend m_bMarkerColorNotSameAsLine As Boolean = False

		''' <summary>
		''' Randomize point types. If this value is true each
		''' Series will have a random point type
		''' </summary>
		Private m_bUseRandomPointTypes As Boolean = True
		Friend m_bSamePointTypeForAllSeries As Boolean = False

		Private m_LineAttributes As LineAttributes = New LineAttributes

		'Container for the points that form the data curve
		Friend m_arrLocations As ArrayList = New ArrayList

		Friend m_bTickerLabelsInTwoRows As Boolean

		Friend m_obCategoryAxis As CategoryAxis = New CategoryAxis
		Friend m_obValueAxis As ValueAxis = New ValueAxis

		Friend m_fDistanceBetweenPoints As Single = 0F
		Friend m_fPointBufferFromAxis As Single = 10
		Private m_bAutoCalculateDistanceBetweenPoints As Boolean = True
		Private m_ePointTypeCollection As PointTypeCollection
		Private m_ePointType As PointType = PointType.Circle


		Public Event PreLineRender As PreLineRenderEventHandler

		Public Sub New(ByVal strEvidence As String)
			MyBase.New(strEvidence)
		End Sub

		''' <summary>
		''' Properties for the lines in the chart.
		''' </summary>
		Public Property LineAttributes() As LineAttributes
			Get
				Return m_LineAttributes
			End Get
			Set(ByVal Value As LineAttributes)
				m_LineAttributes = Value
			End Set
		End Property

		''' <summary>
		''' Distance between points. Use this property if there
		''' is a need to decrease the distance between points.
		''' This property is only applicable for a Line and
		''' Area Charts.  For units, use pixels.
		''' </summary>
		Friend Property DistanceBetweenPoints() As Single
			Get
				Return m_fDistanceBetweenPoints
			End Get
			Set(ByVal Value As Single)
				' Zero is allowed and means "calculate automatically" in
				' CalculateDistanceBetweenPoints.
				If (Value < 0) Then
					Throw New ArgumentException("Distance between points can't be negative", "Distance")
				End If
				m_fDistanceBetweenPoints = Value
			End Set
		End Property

		''' <summary>
		''' Sometimes you may want the points in the marker
		''' to have a different color than the line itself.
		''' </summary>
		Public Property MarkerColorNotSameAsLineColor() As Boolean
			Get
				Return m_bMarkerColorNotSameAsLine
			End Get
			Set(ByVal Value As Boolean)
				m_bMarkerColorNotSameAsLine = Value
			End Set
		End Property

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

		Public Property SeriesLegendWhiskerSize() As Single
			Get
				Return m_fLegendWhiskerSize
			End Get
			Set(ByVal Value As Single)
				m_fLegendWhiskerSize = Value
			End Set
		End Property

		''' <summary>
		''' Type of pointtypes to use for the different
		''' series in the chart
		''' </summary>
		Public Property MarkerType() As PointType
			Get
				Return m_ePointType
			End Get
			Set(ByVal Value As PointType)
				m_ePointType = Value
			End Set
		End Property

		''' <summary>
		''' Randomize point types. If this value is true each
		''' Series will have a random point type
		''' </summary>
		Public Property UseRandomMarkerTypes() As Boolean
			Get
				Return m_bUseRandomPointTypes
			End Get
			Set(ByVal Value As Boolean)
				m_bUseRandomPointTypes = Value
			End Set
		End Property

		''' <summary>
		''' If this is set to true, each series will have
		''' the same pointtype. The MarkerType property
		''' determines the pointtype to draw each series.
		''' </summary>
		Public Property UseSameMarkerTypeForAllSeries() As Boolean
			Get
				Return m_bSamePointTypeForAllSeries
			End Get
			Set(ByVal Value As Boolean)
				m_bSamePointTypeForAllSeries = Value
			End Set
		End Property

		''' <summary>
		''' Pointtype to use for the each of the series in the chart
		''' </summary>
		Public Property MarkerTypes() As PointTypeCollection
			Get
				Return m_ePointTypeCollection
			End Get
			Set(ByVal Value As PointTypeCollection)
				m_ePointTypeCollection = Value
			End Set
		End Property

		''' <summary>
		''' If the Values are too small and there is need to decrease
		''' the distance between 2 values then set value to true.
		''' </summary>
		Friend Property AutoCalculateDistanceBetweenPoints() As Boolean
			Get
				Return m_bAutoCalculateDistanceBetweenPoints
			End Get
			Set(ByVal Value As Boolean)
				m_bAutoCalculateDistanceBetweenPoints = Value
			End Set
		End Property

		Public Property PaddingForPointsFromAxis() As Single
			Get
				Return m_fPointBufferFromAxis
			End Get
			Set(ByVal Value As Single)
				' The limit is 50 because the padding is applied on both sides. At 50 the usable
				' width in CalculateXScale drops to zero.
				If (Value < 0 OrElse Value > 50) Then
					Throw New ArgumentException("Percent buffer value should be between 0 & 50%", "Padding")
				End If
				m_fPointBufferFromAxis = Value
			End Set
		End Property

		''' <summary>
		''' calculates the XScale. This indicates the value per pixel.
		''' </summary>
		Friend Sub CalculateXScale()

			' This is the pixel gap between consecutive points, not a value per pixel.
			' PaddingForPointsFromAxis percent is kept free on each side. Width 500 with padding
			' 10 gives 500*80/100 = 400, and 5 points give 400/4 = 100 pixels apart. With one
			' point the usable width itself is used.
			Dim fIdealDistance As Single = (Me.ChartDimensions.m_ChartRectangle.Width * (100 - m_fPointBufferFromAxis * 2)) / 100
			If (Me.DataPointCount > 1) Then
				m_fXScale = fIdealDistance / (Me.DataPointCount - 1)
			Else
				m_fXScale = fIdealDistance
			End If
		End Sub

		Friend Sub CalculateYScale()
			' This gives pixels per value unit. Height 300 over a range of 0 to 150 gives 2 pixels
			' per unit.
			m_fYScale = Me.ChartDimensions.m_ChartRectangle.Height / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue)
		End Sub

		''' <summary>
		''' This function calculates the distance between points.
		''' </summary>
		Friend Sub CalculateDistanceBetweenPoints()
			Dim fIdealDistance As Single = (Me.ChartDimensions.m_ChartRectangle.Width * (100 - m_fPointBufferFromAxis * 2)) / 100
			' With auto-calculation on, a zero distance means "compute it"; one point takes the
			' usable width, as in CalculateXScale. A distance set by the caller is kept as it is.
			If (Me.DistanceBetweenPoints = 0 AndAlso Me.AutoCalculateDistanceBetweenPoints) Then
				Me.DistanceBetweenPoints = fIdealDistance / Math.Max(Me.DataPointCount - 1, 1)
			End If
		End Sub

		Friend Sub SetMarkerColors(ByVal nCount As Integer)

			' When markers follow the line colors, this copies m_arrLineColors into a new marker
			' list.
			If Me.LineAttributes.MarkerColorsSameAsLine = True Then
				Me.LineAttributes.m_arrMarkerColors = New ColorCollection()
				For Each obLineColor As DalmerenColor In Me.LineAttributes.m_arrLineColors
					Me.LineAttributes.m_arrMarkerColors.Add(obLineColor)
				Next

				Return
			End If

			Select Case Me.LineAttributes.ColorType
				Case ColorType.RandomColors
					ColorUtil.GenerateRandomColors(nCount, Me.LineAttributes.m_arrMarkerColors)
				Case ColorType.DalmerenColors
					' This assigns the chart's preferred color list itself, so the marker list and
					' ChartColors share one ArrayList object.
					Me.LineAttributes.m_arrMarkerColors = Me.ChartColors.m_arrPreferredColors
				Case ColorType.CustomColors
					' The number of custom colors comes from ChartColors.ColorNames, not from
					' nCount.
					ColorUtil.GenerateColorValues(Me.ChartColors.ColorNames, Me.LineAttributes.m_arrMarkerColors)
				Case ColorType.SingleColor
					Dim i As Integer
					Me.LineAttributes.m_arrMarkerColors = New ColorCollection()
					For i = 0 To nCount - 1
						Me.LineAttributes.m_arrMarkerColors.Add(New DalmerenColor(Me.LineAttributes.SingleColor))
					Next
			End Select
		End Sub

		Friend Overloads Overrides Sub ProcessChartData()
			MyBase.ProcessChartData()
		End Sub

		''' <summary>
		''' Renders a string for a specific point. This function may be overridden
		''' to render the value in a Line or Other type of chart.
		''' </summary>
		'''<param name="obGraphics">The Graphics object used for Printing.</param>
		'''<param name="ptX">Point X of the value</param>
		'''<param name="ptY">Point Y for the value</param>
		'''<param name="strVal">Value to plot</param>
		'''<param name="color">Color of the Text</param>
		Protected Overloads Sub RenderDataValue(ByVal obGraphics As Graphics, ByVal textFont As Font, _
			ByVal ptX As Single, ByVal ptY As Single, ByVal strVal As String, ByVal color As Color)

			Dim obStringLocation As PointF = Point.Empty

			Using obBrush As SolidBrush = New SolidBrush(color)

				'Get the size of the string to be printed
				Dim obStringSize As SizeF = obGraphics.MeasureString(strVal, textFont)

				' This centers the text horizontally on the point and puts its bottom edge at the
				' point's Y.
				obStringLocation.X = ptX - obStringSize.Width / 2
				obStringLocation.Y = ptY - obStringSize.Height

				' The label is lifted by the marker size when markers are drawn, so that it clears
				' the marker.
				If Me.LineAttributes.DrawEndpointMarkers = True Then obStringLocation.Y -= Me.LineAttributes.MarkerAttributes.Size
				obGraphics.DrawString(strVal, textFont, obBrush, obStringLocation)

			End Using
		End Sub

		Protected Overrides Sub CalculateLegendsRectangle_H(ByVal nLegendCount As Int16)
			Dim nHeight As Single = 0
			' The swatch height and width are reset on every call, overriding any earlier values.
			m_sLegendHeight = 3
			m_sLegendWidth = 20


			Dim nWidth As Single = m_sLegendWidth
			nWidth += m_sLegendTextSpacing
			nWidth += SeriesLegends.m_fMaxLegendTextWidth
			nWidth += 2  ' add a buffer of 2 pixel to the left of colored rect.
			nWidth += 2  ' add a buffer of 2 pixel to the right of the text

			nWidth *= nLegendCount
			' If every legend laid side by side is wider than the X axis span, the layout switches
			' to vertical and sizes itself that way instead.
			If (nWidth > m_iXAxisSpan) Then   ' if all the legends cant be fit in one line
				LegendAlignment = LegendAlignmentType.Vertical
				CalculateLegendsRectangle_V(nLegendCount)
				Return
			End If

			nHeight += SeriesLegends.m_fMaxLegendTextHeight
			nHeight += 2 ' add a buffer of 2 pixel to the top
			nHeight += 2 ' add a buffer of 2 pixel to the bottom

			' The legend box is right-aligned to the X axis end and its top is at Y1.
			m_LegendRectangle.X = CInt(Fix(m_Axis.X2.X - nWidth))
			m_LegendRectangle.Y = m_Axis.Y1.Y
			m_LegendRectangle.Width = CInt(Fix(nWidth))
			m_LegendRectangle.Height = CInt(Fix(nHeight))
		End Sub

		Protected Overrides Sub CalculateLegendsRectangle_V(ByVal nLegendCount As Int16)

			Dim nHeight As Single = 0
			m_sLegendHeight = 3
			m_sLegendWidth = 20

			' For example, 4 legends with height 3 and spacing 5 give 4*3 + 4*5 + 2 = 34 pixels.
			nHeight += nLegendCount * m_sLegendHeight ' add the height of all the rectangles
			nHeight += nLegendCount * m_sVertcalLegendSpacing ' add spaces between the rectangles
			nHeight += 2 ' add a buffer of 2 pixel to the top, & 2 pixel to the bottom

			Dim nWidth As Single = m_sLegendWidth
			nWidth += m_sLegendTextSpacing
			nWidth += SeriesLegends.m_fMaxLegendTextWidth
			nWidth += 2  ' add a buffer of 2 pixel to the left of colored rect.
			nWidth += 2  ' add a buffer of 2 pixel to the right of the text

			m_LegendRectangle.X = CInt(Fix(m_Axis.X2.X - nWidth))
			m_LegendRectangle.Y = m_Axis.Y1.Y
			m_LegendRectangle.Width = CInt(Fix(nWidth))
			m_LegendRectangle.Height = CInt(Fix(nHeight))
		End Sub

		Friend Overrides Function DrawVerticalLegends() As Boolean
			Dim obLegendPen As Pen = Nothing
			Dim obColorPen As Pen = Nothing

			Dim obFillBrush As SolidBrush = Nothing
			Dim obLegendBrush As SolidBrush = Nothing

			Try

				obFillBrush = New SolidBrush(Me.ChartBackground.BackgroundAttributes.BackgroundColor)
				obLegendPen = New Pen(Color.Black)
				obLegendBrush = New SolidBrush(m_LegendColor)

				g_obGraphics.FillRectangle(obFillBrush, m_LegendRectangle)
				DrawingUtil.DrawRectangle(g_obGraphics, obLegendPen, m_LegendRectangle)

				Dim obTextPosition As PointF = Point.Empty
				Dim obColorLinePosition As PointF = Point.Empty
				Dim obColorSpotRect As RectangleF = Nothing

				obColorSpotRect.Height = 6
				obColorSpotRect.Width = 6

				Dim nStartX As Integer = CInt(Fix(m_LegendRectangle.X)) + m_sLegendsBuffer
				obColorLinePosition.X = nStartX                             ' position for color
				obTextPosition.X = nStartX + m_sLegendWidth + m_sLegendTextSpacing ' position for text

				Dim nStartY As Integer = CInt(Fix(m_LegendRectangle.Y)) + m_sLegendsBuffer
				Dim nTotalHeight As Integer = 0
				' This centers the 6-pixel spot on the swatch line. With a width of 20 it starts
				' at 20/2 - 3 = 7.
				obColorSpotRect.X = obColorLinePosition.X + m_sLegendWidth / 2 - 3

				Dim sIndex As Int16
				For sIndex = 0 To m_sLegendCount - 1

					Dim obColor As Color = Me.ChartColors.ColorValues(sIndex).Color
					Dim obColorBrush As SolidBrush = New SolidBrush(obColor)
					obColorPen = New Pen(obColorBrush)

					nTotalHeight = nStartY + (sIndex * (m_sLegendHeight + m_sVertcalLegendSpacing))
					obColorLinePosition.Y = CType(nTotalHeight, Single) + SeriesLegends.m_fMaxLegendTextHeight / 2
					g_obGraphics.DrawLine(obColorPen, obColorLinePosition.X, obColorLinePosition.Y, obColorLinePosition.X + m_sLegendWidth, obColorLinePosition.Y)
					obColorSpotRect.Y = obColorLinePosition.Y - 3

					g_obGraphics.FillEllipse(obColorBrush, obColorSpotRect)

					obTextPosition.Y = nStartY + (sIndex * (m_sLegendHeight + m_sVertcalLegendSpacing))

					g_obGraphics.DrawString(SeriesLegends.m_collLegends(sIndex), m_LegendFont, obLegendBrush, obTextPosition)
					obColorPen.Dispose()
					obColorBrush.Dispose()
				Next
			Finally
				If Not (obLegendPen Is Nothing) Then obLegendPen.Dispose()
				If Not (obFillBrush Is Nothing) Then obFillBrush.Dispose()
				If Not (obLegendBrush Is Nothing) Then obLegendBrush.Dispose()
			End Try
			Return True
		End Function

		Friend Overrides Sub DrawHorizontalLegends()
			Dim obLegendPen As Pen = Nothing
			Dim obColorPen As Pen = Nothing

			Dim obFillBrush As SolidBrush = Nothing
			Dim obLegendBrush As SolidBrush = Nothing

			Try

				obFillBrush = New SolidBrush(Me.ChartBackground.BackgroundAttributes.BackgroundColor)
				obLegendPen = New Pen(Color.Black)
				obLegendBrush = New SolidBrush(m_LegendColor)

				g_obGraphics.FillRectangle(obFillBrush, m_LegendRectangle)
				DrawingUtil.DrawRectangle(g_obGraphics, obLegendPen, m_LegendRectangle)

				Dim obTextPosition As PointF = Point.Empty
				Dim obColorLinePosition As PointF = Point.Empty
				Dim obColorSpotRect As RectangleF = Nothing

				Dim nStartX As Integer = CInt(Fix(m_LegendRectangle.X))
				obColorLinePosition.X = m_LegendRectangle.X
				obTextPosition.X = obColorLinePosition.X
				' The swatch line and spot are centered vertically in the box. The text top is
				' offset by half the tallest text so the text is centered too.
				obColorLinePosition.Y = m_LegendRectangle.Y + m_LegendRectangle.Height / 2
				obTextPosition.Y = m_LegendRectangle.Y + (m_LegendRectangle.Height / 2 - SeriesLegends.m_fMaxLegendTextHeight / 2)
				obColorSpotRect.Y = m_LegendRectangle.Y + (m_LegendRectangle.Height / 2 - 3)

				obColorSpotRect.Height = 6
				obColorSpotRect.Width = 6

				Dim sIndex As Int16
				For sIndex = 0 To m_sLegendCount - 1

					Dim obColor As Color = Me.ChartColors.ColorValues(sIndex).Color
					Dim obColorBrush As SolidBrush = New SolidBrush(obColor)
					obColorPen = New Pen(obColorBrush)

					' Each legend starts after the previous legend's stored width plus the text
					' spacing. The line swatch is then followed by another spacing and the text.
					nStartX += m_sLegendTextSpacing
					' m_arrWidth entries must be boxed Single values. DirectCast throws
					' InvalidCastException for any other boxed type.
					If (sIndex > 0) Then nStartX += CInt(Fix(DirectCast(SeriesLegends.m_arrWidth(sIndex - 1), Single)))
					obColorLinePosition.X = nStartX
					g_obGraphics.DrawLine(obColorPen, obColorLinePosition.X, obColorLinePosition.Y, obColorLinePosition.X + m_sLegendWidth, obColorLinePosition.Y)
					obColorSpotRect.X = obColorLinePosition.X + m_sLegendWidth / 2 - 3
					g_obGraphics.FillEllipse(obColorBrush, obColorSpotRect)

					nStartX += m_sLegendTextSpacing + m_sLegendWidth
					obTextPosition.X = nStartX
					g_obGraphics.DrawString(SeriesLegends.m_collLegends(sIndex), m_LegendFont, obLegendBrush, obTextPosition)
					obColorPen.Dispose()
					obColorBrush.Dispose()
				Next
			Finally
				If Not (obLegendPen Is Nothing) Then obLegendPen.Dispose()
				If Not (obFillBrush Is Nothing) Then obFillBrush.Dispose()
				If Not (obLegendBrush Is Nothing) Then obLegendBrush.Dispose()
			End Try
		End Sub

		Friend Overrides Sub RenderSeriesLegends()
			If (Not Me.SeriesLegends.Draw) Then
				Trace.Write("SeriesLegend Draw Options not set.")
				Return
			End If

			Select Case Me.SeriesLegends.LegendAlignment

				Case LegendAlignmentType.Horizontal
					RenderHorizontalSeriesLegends()

				Case LegendAlignmentType.Vertical
					RenderVerticalSeriesLegends()

			End Select
		End Sub

		Friend Overrides Sub RenderHorizontalSeriesLegends()

			'If none of them have a marker type make sure there are no marker colors
			If ((Me.LineAttributes.m_arrMarkerColors Is Nothing) OrElse Me.LineAttributes.m_arrMarkerColors.Count = 0) Then
				Trace.WriteLine("Can't draw the data legends because there are no marker colors")
				Return
			End If

			Dim obColorPen As Pen = Nothing
			Dim obTextBrush As SolidBrush = Nothing

			Try

				RenderBackground(Me.SeriesLegends)
				obTextBrush = New SolidBrush(Me.SeriesLegends.TextColor)

				Dim obLocation As PointF = Point.Empty
				Dim obRectangle As RectangleF = Nothing

				obRectangle.Height = Me.SeriesLegends.MarkerSize
				obRectangle.Width = obRectangle.Height

				'Store the widths of the two rows for alignment purposes
				With Me.SeriesLegends.LegendRectangle
					Dim fX As Single = .X
					obLocation.X = fX
				End With

				With Me.SeriesLegends.LegendRectangle
					Dim fY As Single = .Y + Me.SeriesLegends.LegendPadding
					Dim fX As Single = 0
					Dim nCount As Integer = 0

					Dim nColumnsInOneRow As Integer = Me.SeriesCount \ Me.m_sLegendRowCount
					For j As Integer = 0 To Me.SeriesLegends.m_sLegendRowCount - 1
						fX = 0
						If (j > 0) Then fY += Me.SeriesLegends.MarkerSize + Me.SeriesLegends.LegendPadding

						For i As Integer = 0 To Me.SeriesLegends.m_iMaxLegendsInRow - 1

							'Use the marker attributes for the series 
							'Place the next line in a different element
							obLocation.X = Me.SeriesLegends.LegendRectangle.X + Me.SeriesLegends.LegendPadding

							'Here take the width of the last series in that row
							If (nCount < Me.SeriesCount) Then
								Dim obColor As Color = Me.LineAttributes.m_arrMarkerColors(nCount).Color
								Dim obColorBrush As SolidBrush = New SolidBrush(obColor)
								obColorPen = New Pen(obColorBrush)

								If (nCount > 0 AndAlso i > 0) Then fX += Me.SeriesLegends.m_fMaxLegendTextWidth + Me.SeriesLegends.TextPadding

								obLocation.X += fX
								obLocation.X += i * (Me.SeriesLegends.MarkerSize + Me.SeriesLegends.TextPadding)
								obLocation.Y = fY
								obLocation.X = obLocation.X
								obRectangle.X = obLocation.X
								obRectangle.Y = fY

								g_obGraphics.FillEllipse(obColorBrush, obRectangle)

								'move the string to the right for the next legend
								obLocation.X += Me.SeriesLegends.TextPadding + Me.SeriesLegends.MarkerSize
								g_obGraphics.DrawString(Me.SeriesLegends.m_collLegends(nCount), Me.SeriesLegends.Font, obTextBrush, obLocation)

								nCount += 1
								obColorPen.Dispose()
								obColorBrush.Dispose()
							End If
						Next
					Next
				End With
			Finally
				If (Not (obTextBrush Is Nothing)) Then obTextBrush.Dispose()
			End Try
		End Sub

		Friend Overrides Sub RenderVerticalSeriesLegends()

			Dim fWidth As Single = 0

			'If none of them have a marker type make sure there are no marker colors
			If ((Me.LineAttributes.m_arrMarkerColors Is Nothing) OrElse Me.LineAttributes.m_arrMarkerColors.Count = 0) Then
				Trace.WriteLine("Can't draw the data legends because there are no marker colors")
				Return
			End If

			Dim obColorPen As Pen = Nothing
			Dim obTextBrush As SolidBrush = Nothing

			Try

				obTextBrush = New SolidBrush(Me.SeriesLegends.TextColor)
				RenderBackground(Me.SeriesLegends)

				Dim obLocation As PointF = Point.Empty
				Dim obMarkerLocation As PointF = Point.Empty
				Dim obRectangle As RectangleF = Nothing

				obRectangle.Height = Me.SeriesLegends.MarkerSize
				obRectangle.Width = obRectangle.Height

				'Store the widths of the two rows for alignment purposes
				With Me.SeriesLegends.LegendRectangle
					Dim fX As Single = .X + Me.SeriesLegends.LegendPadding
					obMarkerLocation.X = fX
					obLocation.X = fX + Me.SeriesLegends.MarkerSize + Me.SeriesLegends.TextPadding

					Dim fY As Single = .Y + Me.SeriesLegends.LegendPadding
					Dim nDeltaY As Single = 0

					obRectangle.X = obMarkerLocation.X

					For sIndex As Int16 = 0 To Me.SeriesCount - 1

						Dim obColor As Color = Me.LineAttributes.m_arrMarkerColors(sIndex).Color
						Dim obColorBrush As SolidBrush = New SolidBrush(obColor)
						obColorPen = New Pen(obColorBrush)

						' Each series is one row, stepped down by MarkerSize plus LegendPadding.
						nDeltaY = fY + sIndex * (Me.SeriesLegends.MarkerSize + Me.SeriesLegends.LegendPadding)
						obRectangle.Y = nDeltaY

						g_obGraphics.FillEllipse(obColorBrush, obRectangle)

						obLocation.Y = fY + sIndex * (Me.SeriesLegends.MarkerSize + Me.SeriesLegends.LegendPadding)

						' With a maximum width set, text is clipped at the legend box's right edge
						' with an ellipsis. fWidth stays 0 here.
						If (Me.SeriesLegends.MaxRectangleWidth > 0) Then
							Dim obTextRectangle As New RectangleF
							obTextRectangle.X = obLocation.X
							obTextRectangle.Y = obLocation.Y
							obTextRectangle.Height = Me.SeriesLegends.MarkerSize
							obTextRectangle.Width = Me.SeriesLegends.LegendRectangle.Right - obTextRectangle.X - fWidth
							Dim obStringFormat As New StringFormat
							obStringFormat.Trimming = StringTrimming.EllipsisCharacter
							g_obGraphics.DrawString(Me.SeriesLegends.m_collLegends(sIndex), Me.SeriesLegends.Font, obTextBrush, obTextRectangle, obStringFormat)
							obStringFormat.Dispose()
						Else
							g_obGraphics.DrawString(Me.SeriesLegends.m_collLegends(sIndex), Me.SeriesLegends.Font, obTextBrush, obLocation)
						End If

						obColorPen.Dispose()
						obColorBrush.Dispose()
					Next
				End With
			Catch ex As Exception
				Trace.WriteLine(ex.Message, "Error")
			Finally
				If (Not (obTextBrush Is Nothing)) Then obTextBrush.Dispose()
			End Try
		End Sub

		Friend Sub SetLineColors(ByVal nCount As Integer)

			Select Case Me.LineAttributes.ColorType
				Case ColorType.RandomColors
					ColorUtil.GenerateRandomColors(nCount, Me.LineAttributes.m_arrLineColors)
				Case ColorType.DalmerenColors
					Me.LineAttributes.m_arrLineColors = Me.ChartColors.m_arrPreferredColors
				Case ColorType.CustomColors
					ColorUtil.GenerateColorValues(Me.ChartColors.ColorNames, Me.LineAttributes.m_arrLineColors)
				Case ColorType.SingleColor
					Dim i As Integer
					Me.LineAttributes.m_arrLineColors = New ColorCollection()
					For i = 0 To nCount - 1
						Me.LineAttributes.m_arrLineColors.Add(New DalmerenColor(Me.LineAttributes.SingleColor))
					Next
			End Select
		End Sub

		Friend Overrides Sub DoAutoScale()
			If (Not Me.ChartAutoScale.UseAutoScaling) Then Return

			' If the user is using the auto scaling feature, then the Autoscale function 
			' is being used to calculate the minvalue, maxvalue, divisions for the Yaxis
			' Depending on the values selected by the user, those are assigned to the min and max
			' values for the Yaxis

			Dim obNumAutoScale As NumericAutoScale = New NumericAutoScale()

			obNumAutoScale.AllowNegativeValue = Me.ChartAutoScale.AllowNegativeValue
			obNumAutoScale.BaseValue = Me.ChartAutoScale.BaseValue
			obNumAutoScale.MinMargin = Me.ChartAutoScale.MinMargin
			obNumAutoScale.MaxMargin = Me.ChartAutoScale.MaxMargin
			obNumAutoScale.MinValue = m_fMinYDataValue
			obNumAutoScale.MaxValue = m_fMaxYDataValue

			obNumAutoScale.ProcessData()

			' Only the ends flagged in ScalingAttributes are replaced. An unflagged end keeps the
			' value axis's own setting.
			If ((Me.ChartAutoScale.ScalingAttributes And ScalingAttributes.ScaleLowValue) = ScalingAttributes.ScaleLowValue) Then
				Me.ValueAxis.MinValue = obNumAutoScale.ScaledMinValue
			End If

			If ((Me.ChartAutoScale.ScalingAttributes And ScalingAttributes.ScaleHighValue) = ScalingAttributes.ScaleHighValue) Then
				Me.ValueAxis.MaxValue = obNumAutoScale.ScaledMaxValue
			End If

			' Tick parameters are recomputed after min and max change so that the divisions match
			' the new range.
			Me.ValueAxis.CalculateTickParameters(Me.ChartDimensions.Height)

			' Store the Exponent parameter calculated in the AutoScale part in
			' DataValueQualifier
			' (Suppose in 1,234,567,890 the first values selected by the user were base=10,min.
			' of 2 digs, max of 3 digs, then divisions by default will be set to Other ; with the base chosen
			' to be 10, and after the procedure with its calculations, the Exponent will have the value 6 )

			If (obNumAutoScale.Exponent > 0) Then

				Me.ChartAutoScale.DrawDataValueQualifier = True

				Dim strDataQual As String = AutoScale.GetDataQualifier(Me.ChartAutoScale.BaseValue, CInt(Fix(obNumAutoScale.Exponent)))

				' Parentheses are only added around a non-empty qualifier.
				If (strDataQual.Length > 0) Then
					strDataQual = "(" & strDataQual & ")"
				End If

				' This string will be displayed on the corner of the chart itself 
				Me.ChartAutoScale.DataValueQualifier = strDataQual

				Me.ChartAutoScale.DataValueQualifierPosition = StringAlignment.Far

				' This will be displayed at the end of the axis label, so that the values
				' which are shown, can be interpreted by the viewer correctly.
				Me.ChartAutoScale.Exponent = obNumAutoScale.Exponent
			End If
		End Sub

		Friend Overrides Sub RenderChartAxis(ByVal bDrawGrid As Boolean)
			' Both scales are recomputed before the axes are drawn, so they match the current
			' chart rectangle.
			Me.CalculateXScale()
			Me.CalculateYScale()

			RenderCategoryAxis(bDrawGrid)
			RenderValueAxis(bDrawGrid)
		End Sub

		Friend Function GetValueAtOrigin() As Single
			Return Me.ValueAxis.MinValue
		End Function

		Friend Sub RenderValueAxisLabel()

			Dim obTextSize As SizeF = g_obGraphics.MeasureString(Me.ValueAxis.Label.Text, _
				Me.ValueAxis.Label.Font)

			Dim obAxisLabelRectangle As RectangleF = Nothing
			obAxisLabelRectangle.X = 0
			obAxisLabelRectangle.Height = obTextSize.Height * 2
			' The label is vertically centered on the plot area by its text height. The rectangle
			' is twice that height.
			obAxisLabelRectangle.Y = (Me.PlotArea.m_Rectangle.Y + (Me.PlotArea.m_Rectangle.Height - obTextSize.Height) / 2)

			' A primary value axis label fills the left margin, and a secondary one fills the
			' right margin.
			If (Me.ValueAxis.IsPrimary) Then
				obAxisLabelRectangle.Width = Me.ChartDimensions.LeftMargin
			Else
				obAxisLabelRectangle.X = Me.ChartDimensions.m_ChartRectangle.Right
				obAxisLabelRectangle.Width = Me.ChartDimensions.RightMargin
			End If

			If (Me.ValueAxis.AxisTicker.Draw) Then
				' For a secondary axis the label also shifts right past the ticker, ticker labels
				' and buffer, so it stays outside them.
				If (Not Me.ValueAxis.IsPrimary) Then obAxisLabelRectangle.X += Me.ValueAxis.AxisTicker.TickerSize
				obAxisLabelRectangle.Width -= Me.ValueAxis.AxisTicker.TickerSize
			End If

			If (Me.ValueAxis.AxisTicker.DrawTickerLabels) Then
				obAxisLabelRectangle.Width -= Me.ValueAxis.m_TickerLabelRectangle.Width
				If (Not Me.ValueAxis.IsPrimary) Then obAxisLabelRectangle.X += Me.ValueAxis.m_TickerLabelRectangle.Width
			End If

			If (Not Me.ValueAxis.IsPrimary) Then obAxisLabelRectangle.X += Me.ValueAxis.LabelBuffer
			obAxisLabelRectangle.Width -= Me.ValueAxis.LabelBuffer

			Dim obStringFormat As StringFormat = New StringFormat()
			obStringFormat.Alignment = StringAlignment.Center

			Using obBrush As SolidBrush = New SolidBrush(Me.ValueAxis.Label.Color)
				g_obGraphics.DrawString(Me.ValueAxis.Label.Text, Me.ValueAxis.Label.Font, obBrush, obAxisLabelRectangle, obStringFormat)
			End Using
		End Sub

		Friend Overrides Sub CalculateAxisLocation()

			' used for calculations - positions at the chart
			Dim objX1 As PointF = Point.Empty
			Dim objX2 As PointF = Point.Empty
			Dim objY1 As PointF = Point.Empty
			Dim objY2 As PointF = Point.Empty
			m_Origin = Point.Empty

			' the Xscale is in terms of values
			' 5 Pixels contain ? values - then Xscale is in values per pixel
			Dim flValueScaleY As Single = Me.ValueAxis.MinValue / (Me.ValueAxis.MaxValue - Me.ValueAxis.MinValue)
			Dim fDistanceBetweenYAxis As Single = Me.ChartDimensions.m_ChartRectangle.Width
			' Each quadrant layout places the origin and the axis end points. X1 to X2 is the
			' category axis and Y1 to Y2 is the value axis. m_Axis is rebuilt from these points
			' after the Select.
			Select Case Me.m_QuadrantToShow
				' Quadrant 1 has the origin at the bottom left. It uses the left and top margins
				' rather than the chart rectangle's X and Y.
				Case QuadrantType.Quad1
					m_Origin.X = Me.ChartDimensions.LeftMargin
					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height
					objY1.X = m_Origin.X
					objY2.X = objY1.X
					objX1.X = objY2.X
					objY2.Y = m_Origin.Y
					objX1.Y = objY2.Y
					objX2.X = objX1.X + Me.ChartDimensions.m_ChartRectangle.Width
					objX2.Y = objX1.Y
					objY1.Y = Me.ChartDimensions.TopMargin

				' Quadrant 2 has the origin at the bottom right, and the category axis runs
				' leftward to the left margin.
				Case QuadrantType.Quad2
					m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width
					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height
					objX1.X = Me.ChartDimensions.LeftMargin
					objY2.Y = m_Origin.Y
					objX2.Y = objY2.Y
					objX1.Y = objX2.Y
					objY2.X = m_Origin.X
					objY1.X = objY2.X
					objX2.X = objY1.X
					objY1.Y = Me.ChartDimensions.TopMargin

				' Quadrant 3 has the origin at the top right, and the value axis extends downward.
				Case QuadrantType.Quad3
					m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width
					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y
					objX1.X = Me.ChartDimensions.LeftMargin
					objY1.Y = m_Origin.Y
					objX2.Y = objY1.Y
					objX1.Y = objX2.Y
					objY2.X = m_Origin.X
					objY1.X = objY2.X
					objX2.X = objY1.X
					objY2.Y = objY1.Y + Me.ChartDimensions.m_ChartRectangle.Height

				' Quadrant 4 has the origin at the top left, with the value axis extending
				' downward.
				Case QuadrantType.Quad4
					m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X
					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y
					objY2.X = m_Origin.X
					objY1.X = objY2.X
					objX1.X = objY1.X
					objX2.Y = m_Origin.Y
					objY1.Y = objX2.Y
					objX1.Y = objY1.Y
					objX2.X = objX1.X + Me.ChartDimensions.m_ChartRectangle.Width
					objY2.Y = objY1.Y + Me.ChartDimensions.m_ChartRectangle.Height

				Case QuadrantType.Quad12
					If (AxisOriginAtZero) Then
						' When the origin is at zero, the Y axis sits where zero falls across the
						' width. Width 400, min -20 and max 60 give 400*20/80 = 100 pixels from
						' the left edge.
						m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + (Me.ChartDimensions.m_ChartRectangle.Width * Math.Abs(Me.ValueAxis.MinValue)) / (Math.Abs(Me.ValueAxis.MaxValue) + Math.Abs(Me.ValueAxis.MinValue))
					Else
						m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X
					End If

					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height
					objX1.X = Me.ChartDimensions.m_ChartRectangle.X
					objX2.Y = m_Origin.Y
					objY2.Y = objX2.Y
					objX1.Y = objY2.Y
					objX2.X = objX1.X + Me.ChartDimensions.m_ChartRectangle.Width
					objY1.X = m_Origin.X
					objY2.X = objY1.X
					objY1.Y = Me.ChartDimensions.m_ChartRectangle.Y

				' The origin sits on the left edge at mid-height, so values extend both above and
				' below it.
				Case QuadrantType.Quad14
					m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X
					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height / 2
					objY2.X = m_Origin.X
					objY1.X = objY2.X
					objX1.X = objY1.X
					objX2.Y = m_Origin.Y
					objX1.Y = objX2.Y
					objX2.X = objX1.X + Me.ChartDimensions.m_ChartRectangle.Width
					objY1.Y = Me.ChartDimensions.m_ChartRectangle.Y
					objY2.Y = objY1.Y + Me.ChartDimensions.m_ChartRectangle.Height

				' The origin sits on the right edge at mid-height.
				Case QuadrantType.Quad23
					m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width
					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height / 2
					objX1.X = Me.ChartDimensions.m_ChartRectangle.X
					objX2.Y = m_Origin.Y
					objX1.Y = objX2.Y
					objY2.X = m_Origin.X
					objY1.X = objY2.X
					objX2.X = objY1.X
					objY1.Y = Me.ChartDimensions.m_ChartRectangle.Y
					objY2.Y = objY1.Y + Me.ChartDimensions.m_ChartRectangle.Height

				' The origin sits at the top edge, centered horizontally.
				Case QuadrantType.Quad34
					m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width / 2
					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y
					objX1.X = Me.ChartDimensions.m_ChartRectangle.X
					objY1.Y = m_Origin.Y
					objX2.Y = objY1.Y
					objX1.Y = objX2.Y
					objY2.X = m_Origin.X
					objY1.X = objY2.X
					objX2.X = objX1.X + Me.ChartDimensions.m_ChartRectangle.Width
					objY2.Y = objY1.Y + Me.ChartDimensions.m_ChartRectangle.Height

				' The origin sits at the center of the chart rectangle, with both axes spanning
				' the full rectangle.
				Case QuadrantType.Quad1234
					m_Origin.X = Me.ChartDimensions.m_ChartRectangle.X + Me.ChartDimensions.m_ChartRectangle.Width / 2
					m_Origin.Y = Me.ChartDimensions.m_ChartRectangle.Y + Me.ChartDimensions.m_ChartRectangle.Height / 2
					objX1.X = Me.ChartDimensions.m_ChartRectangle.X
					objX2.X = objX1.X + Me.ChartDimensions.m_ChartRectangle.Width
					objX2.Y = m_Origin.Y
					objX1.Y = objX2.Y
					objY2.X = m_Origin.X
					objY1.X = objY2.X
					objY1.Y = Me.ChartDimensions.m_ChartRectangle.Y
					objY2.Y = objY1.Y + Me.ChartDimensions.m_ChartRectangle.Height

			End Select

			m_Axis = New Axis()
			m_Axis.Origin = m_Origin
			m_Axis.X1 = objX1
			m_Axis.X2 = objX2
			m_Axis.Y1 = objY1
			m_Axis.Y2 = objY2
		End Sub

		Friend Sub CalculateCategoryAxisDimensions()
			Me.CategoryAxis.m_bAxisLabelVertical = False

			Dim fX As Single = Me.PlotArea.m_Rectangle.X
			Dim fWidth As Single = Me.PlotArea.m_Rectangle.Width
			Dim fInitialY As Single = 0

			' fInitialY starts as the margin height and shrinks as each band is reserved. The
			' bands are the ticker, the ticker labels, the series legend and the axis label. For
			' the primary axis, a band's top is Height - fInitialY after its own space is
			' subtracted.
			If (Me.CategoryAxis.IsPrimary) Then
				fInitialY = Me.ChartDimensions.BottomMargin
			Else
				' For a secondary axis at the top, space used by the main title and subtitle is
				' taken out of the top margin first.
				fInitialY = Me.ChartDimensions.TopMargin
				If (Me.ChartMainTitle.Draw) Then
					fInitialY -= Me.ChartMainTitle.m_Rectangle.Height
					If (Me.ChartSubTitle.Draw) Then
						fInitialY -= Me.ChartSubTitle.m_Rectangle.Height
					End If
				End If
			End If

			If (Me.CategoryAxis.AxisTicker.Draw) Then
				fInitialY -= Me.CategoryAxis.AxisTicker.TickerSize
			End If

			If (Me.CategoryAxis.AxisTicker.DrawTickerLabels AndAlso DataLegends.m_fMaxLegendTextHeight <> 0) Then
				Select Case Me.CategoryAxis.AxisTicker.TickerTextDirection

					' Vertical ticker text is always turned diagonal. Height is reserved from the
					' longest label's width, and the horizontal label sizing below is skipped.
					Case TextDirectionType.Vertical, TextDirectionType.Diagonal
						Me.CategoryAxis.AxisTicker._TickerTextDirection = TextDirectionType.Diagonal
						fInitialY -= DataLegends.m_fMaxLegendTextWidth
						Me.CategoryAxis.m_TickerLabelRectangle.Height = DataLegends.m_fMaxLegendTextWidth
						GoTo Skip_Label

				End Select

				fInitialY -= Me.CategoryAxis.AxisTicker.TickerLabelBuffer
				Me.CategoryAxis.m_TickerLabelRectangle.X = fX
				Me.CategoryAxis.m_TickerLabelRectangle.Width = fWidth
				Me.CategoryAxis.m_TickerLabelRectangle.Height = DataLegends.m_fMaxLegendTextHeight

				If (Me.CategoryAxis.IsPrimary) Then
					Me.CategoryAxis.m_TickerLabelRectangle.Y = Me.ChartDimensions.Height - fInitialY
				Else
					Me.CategoryAxis.m_TickerLabelRectangle.Y = Me.ChartDimensions.m_ChartRectangle.Top - (DataLegends.m_fMaxLegendTextHeight + Me.CategoryAxis.AxisTicker.TickerLabelBuffer)
				End If

				fInitialY -= DataLegends.m_fMaxLegendTextHeight

				' If the labels do not fit in one row but half their total width does, they go in
				' two rows. Otherwise they turn diagonal. With a chart width of 500, a total of
				' 900 gives two rows, and a total of 1100 gives diagonal text.
				If (DataLegends.m_fTotalLegendTextWidth > Me.ChartDimensions.ChartRectangle.Width) Then
					' render at 2 levels
					If (DataLegends.m_fTotalLegendTextWidth / 2 > Me.ChartDimensions.ChartRectangle.Width) Then
						Me.CategoryAxis.AxisTicker._TickerTextDirection = TextDirectionType.Diagonal
						fInitialY -= DataLegends.m_fMaxLegendTextWidth
					Else
						m_bTickerLabelsInTwoRows = True
						fInitialY -= Me.CategoryAxis.AxisTicker.TickerLabelBuffer
						fInitialY -= DataLegends.m_fMaxLegendTextHeight
						Me.CategoryAxis.m_TickerLabelRectangle.Height += Me.CategoryAxis.AxisTicker.TickerLabelBuffer
						Me.CategoryAxis.m_TickerLabelRectangle.Height += DataLegends.m_fMaxLegendTextHeight
						' For a top axis, the second row is placed one more text height plus
						' buffer above the first.
						If (Not Me.CategoryAxis.IsPrimary) Then
							Me.CategoryAxis.m_TickerLabelRectangle.Y = Me.ChartDimensions.m_ChartRectangle.Top - (DataLegends.m_fMaxLegendTextHeight + Me.CategoryAxis.AxisTicker.TickerLabelBuffer)
							Me.CategoryAxis.m_TickerLabelRectangle.Y -= (DataLegends.m_fMaxLegendTextHeight + Me.CategoryAxis.AxisTicker.TickerLabelBuffer)
						End If
					End If
				End If
			End If
Skip_Label:
			If (Me.CategoryAxis.DrawSeriesLegend AndAlso SeriesLegends.m_fMaxLegendTextHeight <> 0) Then
				Me.CategoryAxis.m_SeriesLegendRectangle.X = fX
				Me.CategoryAxis.m_SeriesLegendRectangle.Width = fWidth
				fInitialY -= Me.CategoryAxis.SeriesLegendBuffer
				Me.CategoryAxis.m_SeriesLegendRectangle.Y = Me.ChartDimensions.Height - fInitialY
				Me.CategoryAxis.m_SeriesLegendRectangle.Height = SeriesLegends.m_fMaxLegendTextHeight
				fInitialY -= SeriesLegends.m_fMaxLegendTextHeight

				' At the top, the series legend band sits above the ticker labels when they are
				' drawn, otherwise just above the chart rectangle.
				If (Not Me.CategoryAxis.IsPrimary) Then
					If (Me.CategoryAxis.AxisTicker.DrawTickerLabels) Then
						Me.CategoryAxis.m_SeriesLegendRectangle.Y = Me.CategoryAxis.m_TickerLabelRectangle.Y
						Me.CategoryAxis.m_SeriesLegendRectangle.Y -= (SeriesLegends.m_fMaxLegendTextHeight + SeriesLegends.TextPadding)
					Else
						Me.CategoryAxis.m_SeriesLegendRectangle.Y = Me.ChartDimensions.m_ChartRectangle.Top - (SeriesLegends.m_fMaxLegendTextHeight + SeriesLegends.TextPadding)
					End If
				End If
			End If
			If (Me.CategoryAxis.DrawLabel) Then
				fInitialY -= Me.CategoryAxis.LabelBuffer
				Me.CategoryAxis.m_AxisLabelRectangle.X = fX
				Me.CategoryAxis.m_AxisLabelRectangle.Y = Me.ChartDimensions.Height - fInitialY
				If (Not Me.CategoryAxis.IsPrimary) Then
					Me.CategoryAxis.m_AxisLabelRectangle.Y = Me.ChartDimensions.m_ChartRectangle.Top - fInitialY
				End If
			End If

		End Sub

		Friend Overrides Sub CalculateSpecificDimensions()
			MyBase.CalculateSpecificDimensions()
			CalculateCategoryAxisDimensions()
		End Sub

		Friend Overrides Sub RenderData()
			' With no data series there is nothing to scale, so rendering stops with an exception.
			If m_obDataSeriesNodes Is Nothing OrElse m_obDataSeriesNodes.Count = 0 Then
				Throw (New Exception("There is no data list present in the array."))
			End If

			Dim nCount As Integer = m_obDataSeriesNodes.Count
			CalculateDistanceBetweenPoints()
			CalculateXScale()
			CalculateYScale()

			' Line colors must be set before marker colors, because SetMarkerColors may copy the
			' line colors. Marker types and colors are only filled when endpoint markers are
			' drawn. The series legend renderers return early when the marker color list is empty.
			SetLineColors(nCount)
			If (Me.LineAttributes.DrawEndpointMarkers) Then
				SetMarkerTypes(nCount)
				SetMarkerColors(nCount)
			End If
			_RenderData()
		End Sub

		Friend Sub SetMarkerTypes(ByVal nCount As Integer)
			Dim arrIndividualPoints() As String = System.Enum.GetNames(GetType(PointType))
			Dim arrPointTypes As Array = System.Enum.GetValues(GetType(PointType))
			Dim iTotalCount As Integer = arrPointTypes.Length
			Dim nCurrentSeries As Integer = 0

			' Random marker types take precedence over UseSameMarkerTypeForAllSeries. The "random"
			' choice walks the PointType values in their declared order and wraps. With 3 point
			' types and 5 series the indexes are 0, 1, 2, 0, 1.
			If (m_bUseRandomPointTypes) Then
				' If they want to just draw random, set the
				' point types as random
				m_ePointTypeCollection = New PointTypeCollection
				For i As Integer = 0 To nCount - 1
					m_ePointTypeCollection.Add(CType(arrPointTypes.GetValue(nCurrentSeries), PointType))
					nCurrentSeries += 1
					If (nCurrentSeries >= iTotalCount) Then nCurrentSeries = 0
				Next

			ElseIf Me.UseSameMarkerTypeForAllSeries Then

				m_ePointTypeCollection = New PointTypeCollection
				For i As Integer = 0 To nCount - 1
					m_ePointTypeCollection.Add(Me.MarkerType)
				Next

			Else
				If (Me.MarkerTypes Is Nothing) Then
					Throw (New ApplicationException("No marker types have been specified"))
				End If
			End If
		End Sub

		''' <summary>
		''' Function that needs to be overridden by the appropriate
		''' charts to actually paint them.
		''' </summary>
		Friend Overridable Sub _RenderData()
		End Sub

		Friend Overridable Sub RenderCategoryAxis(ByVal bDrawGrid As Boolean)
		End Sub

		Friend Overridable Sub RenderValueAxis(ByVal bDrawGrid As Boolean)
		End Sub

		''' <summary>
		''' This raises PreLineRender so handlers can act on the event arguments before a line is
		''' drawn.
		''' </summary>
		Friend Sub OnPreLineRender(ByVal e As PreLineRenderingEventArgs)
			RaiseEvent PreLineRender(Me, e)
		End Sub
	End Class
End Namespace

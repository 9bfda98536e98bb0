' Draws a flat two-dimensional column chart onto the shared g_obGraphics surface. RenderData
' prepares column widths, text directions, the value scale and the palette, then DrawData walks
' each series and each value. For each value it places a column, an optional value label, a
' category ticker and a category label, then ends the series with a series legend. Column X comes
' from the axis origin plus a per-series offset and per-slot spacing, and column height is the
' value minus the origin value, times the height scale. RenderValueAxis steps grid lines, ticks
' and labels up from the origin before drawing the axis line, while RenderCategoryAxis draws only
' the category axis line.
Imports System.Drawing.Drawing2D
Imports PELMEVEL.Reporting.Charts.Events
Imports PELMEVEL.Reporting.Charts.Util
Imports PELMEVEL.GraphicsEngine


Namespace Reporting.Charts
	Public Class ColumnChart2D
		Inherits ColumnChart

#Region " *** Constructors *** "
		Public Sub New(ByVal strEvidence As String)
			MyBase.New(strEvidence)
		End Sub
#End Region

#Region " *** Rendering Functions *** "
		''' <summary>
		''' Scale and colours must be set before DrawData, which reads them. The colour count comes
		''' from the longest series.
		''' </summary>
		Friend Overrides Sub RenderData()
			CalculateColumnWidth()
			CalculateTickerTextDirection()
			CalculateIslandLegendTextDirection()


			Dim obSingleSeries As ArrayList
			obSingleSeries = m_obSeriesList(0)
			' Only the first series is checked, and a missing or empty one aborts rendering before
			' any scale or colour is computed.
			If obSingleSeries Is Nothing OrElse obSingleSeries.Count = 0 Then
				Throw New ArgumentException("There is no data for display")
			End If
			' Taking the larger of the first series length and DataPointCount gives at least one
			' colour per point of the first series for DrawData's ColorValues(i) lookup.
			Dim iTotalValues As Integer = Math.Max(obSingleSeries.Count, DataPointCount)

			CalculateBarHeightScale()
			SetBarColors(iTotalValues)
			DrawData()
		End Sub

		''' <summary>
		''' Draws each non-Nothing point as a column standing on the category baseline; a Nothing
		''' entry leaves an empty slot, because X still advances with index i.
		''' </summary>
		Friend Sub DrawData()
			Dim pt As New PointF
			Dim fColumnHeight As Single = 0
			Dim fColumnWidth As Single = 0

			Dim fDistanceBetweenSeries As Single = 0

			Dim fEqualColumnWidth As Single = m_fEqualColumnWidth
			Dim fDrawColumnWidth As Single = m_fDrawColumnWidth
			Dim fBaseY As Single = m_Axis.Origin.Y
			Dim fBaseX As Single = m_Axis.Origin.X

			Dim fOriginValue As Single = GetValueAtOrigin()

			Dim bColumnOnOppositeSide As Boolean = False
			For iSeriesIndex As Integer = 0 To m_obDataSeriesNodes.Count - 1
				' Series offset is half the inter-series gap plus one series width per earlier
				' series; with a gap of 10 and a width of 120, series index 2 starts 5 + 240 = 245
				' px right of the origin.
				fDistanceBetweenSeries = m_fActualDistanceBetweenSeries / 2 + iSeriesIndex * m_fSeriesWidth
				Dim obSingleSeries As ArrayList = m_obSeriesList(iSeriesIndex)

				Dim intTotalValues As Integer = obSingleSeries.Count
				For i As Integer = 0 To intTotalValues - 1
					' Colours are chosen by point index, not series index, so the same category
					' has the same colour in every series.
					Dim clr As Color = Me.ChartColors.ColorValues(i).Color

					Dim objdata As ChartDataObject
					objdata = obSingleSeries(i)

					If Not objdata Is Nothing Then
						' Calculate the column height and width

						' Set the column Height for export purposes
						fColumnHeight = objdata.Y
						' Values above the axis maximum are clamped so the column stops at the
						' plot top; nothing here clamps values below the minimum.
						fColumnHeight = Math.Min(fColumnHeight, ValueAxis.MaxValue)


						' Calculate the Top Left first
						' We care about the Y Dimension and X dimension

						bColumnOnOppositeSide = objdata.Y < GetValueAtOrigin()

						' The anchor is the column's bottom-left corner on the baseline.
						pt.Y = fBaseY
						' With a column gap of 10, a draw width of 20, a series offset of 5 and i
						' = 2, X is 5 + 25 + 40 = 70 px right of the origin, so each column sits
						' centred in a slot of gap plus width.
						pt.X = fBaseX + fDistanceBetweenSeries + (i + 0.5F) * DistanceBetweenColumns + i * m_fDrawColumnWidth


						' Converts to pixels relative to the origin value: origin 0, value 10 and
						' scale 5 give 50 px, while a value below the origin gives a negative
						' height, so everything measured up from the baseline goes downward
						' instead.
						fColumnHeight = (fColumnHeight - fOriginValue) * m_fColumnHeightScale
						fColumnWidth = m_fDrawColumnWidth

						' Check if the client wants to set the color
						' of either the face or the outline
						Dim ColumnRenderingEvent As New PreColumnRenderingEventArgs(objdata.Y, clr)

						' A handler may replace ColumnColor for the face, but the value label and
						' marker below still use the palette colour clr.
						OnPreColumnRender(ColumnRenderingEvent)

						RenderColumn(pt, New SizeF(fColumnWidth, fColumnHeight), ColumnRenderingEvent.ColumnColor)
						' PointF is a structure, so the list stores a copy of this baseline anchor
						' that later changes to pt do not affect.
						m_arrColumnLocations.Add(pt)

						Dim newPt As New PointF(0, 0)
						' RenderDataLabel returns the top-left of the value text through its ByRef
						' argument; without a label, newPt stays at the baseline anchor.
						newPt = pt
						If DataValueText.Draw Then
							Dim ptDataLabel As New PointF(pt.X, pt.Y)
							ptDataLabel.X += fColumnWidth / 2
							ptDataLabel.Y -= fColumnHeight
							Dim strLabel As String = objdata.Y.ToString()
							If DataValueText.FormatText Then
								strLabel = FormatUtil.FormatNumber(objdata.Y, Culture)
							End If
							' Render the Text Label
							RenderDataLabel(strLabel, ptDataLabel, clr, False, newPt)
						End If

						If CategoryAxis.AxisTicker.Draw Then
							Dim ptCategoryTicker As New PointF(pt.X, pt.Y)
							ptCategoryTicker.X += fColumnWidth / 2
							' Columns below the origin get a tick pointing up from the baseline
							' and others get one pointing down, so the tick never runs over the
							' column body.
							_DrawCategoryAxisTicker(ptCategoryTicker, bColumnOnOppositeSide)
						End If

						If CategoryAxis.AxisTicker.Draw Then
							If CategoryAxis.DrawTickerLabelsOnTop Then
								' Draw label on top
								Dim fColumnWidth2 As Single = fColumnWidth
								' The on-top label keeps newPt's Y, so it sits above any value
								' text, and it spans the whole slot: width 20 and gap 10 give 30
								' px starting 5 px left of the column.
								newPt.X = pt.X
								If DistanceBetweenColumns <> 0 Then
									newPt.X -= DistanceBetweenColumns / 2
									fColumnWidth2 += DistanceBetweenColumns
								End If
								' Category legends are indexed by point index, so every series
								' reuses the same category texts.
								RenderCategoryAxisDataLegend(DataLegends.m_collLegends(i), newPt, fColumnWidth2, fColumnHeight, i, True)
							Else
								RenderCategoryAxisDataLegend(DataLegends.m_collLegends(i), pt, fColumnWidth, i)
							End If
						End If
					End If
				Next

				If CategoryAxis.DrawSeriesLegend Then
					Dim size As New SizeF
					Dim src As New PointF
					src.X = fBaseX + fDistanceBetweenSeries
					' pt.Y holds the baseline from the last column drawn; if no column has been
					' drawn yet it is still zero from New PointF.
					src.Y = pt.Y
					size.Width = m_fSeriesWidth
					RenderSeriesLegend(SeriesLegends.m_collLegends(iSeriesIndex), size, src)
				End If
			Next
		End Sub

		' Category Axis -- This routine has been tested
		Friend Overrides Sub RenderCategoryAxis(ByVal bDrawGrid As Boolean)
			' bDrawGrid plays no part; only the X1–X2 axis line is drawn.
			If CategoryAxis.Draw = False Then
				Trace.Write("CategoryAxis.Draw - False")
				Exit Sub
			End If
			Dim pn As New Pen(CategoryAxis.Color, CategoryAxis.Thickness)

			Using pn
				g_obGraphics.DrawLine(pn, m_Axis.X1, m_Axis.X2)
			End Using
		End Sub

		' Value Axis
		Friend Overrides Sub RenderValueAxis(ByVal bDrawGrid As Boolean)
			If ValueAxis.Draw = False Then
				Trace.WriteLine("Value Axis Draw Option Not Set")
				Exit Sub
			End If
			Dim PnValue, PnValueIncrement As Pen
			PnValueIncrement = Nothing
			PnValue = Nothing

			Dim fOriginValue As Single = 0
			Dim strTemp As String = ""

#Region "Value Axis Grid"
			' ***** PERFORM SOME OPERATIONS SO THAT THE Grid TICK SPACING DOES NOT *****
			' ***** GO THROUGH TOO MANY ITERATIONS *****

			If ValueAxis.AxisTicker.TickSpacing > 0 Then
				' The whole grid, tick and label pass runs only for a positive TickSpacing, which
				' also guarantees the loop below advances.
				Try
					Dim sz As SizeF
					Dim ptVlGrid1 As New PointF
					Dim ptVlGrid2 As New PointF
					Dim ptVlSubGrid1 As New PointF
					Dim ptVlSubGrid2 As New PointF
					Dim pt As New PointF

					' Both pens are disposed in the Finally block whether drawing succeeds or
					' fails.
					PnValue = New Pen(ChartGrid.GridColor)
					PnValue.DashStyle = LineUtil.GetDashStyle(ChartGrid.GridLineType)

					If ChartGrid.DrawSubGrid Then
						PnValueIncrement = New Pen(ChartGrid.SubGridColor)
						PnValueIncrement.DashStyle = LineUtil.GetDashStyle(ChartGrid.SubGridLineType)
					End If

					fOriginValue = GetValueAtOrigin()
					Dim fMinValue As Single = ValueAxis.MinValue
					Dim fDeltaValue As Double = ValueAxis.MaxValue - fOriginValue
					Dim iTotalGridCount As Integer = CInt(Fix(fDeltaValue / ValueAxis.AxisTicker.TickSpacing))
					If iTotalGridCount * fDeltaValue < fDeltaValue Then
						iTotalGridCount += 1
					End If

					' Generate Grid Value
					' X1, Y1 lies on the Value Axis line
					' X2, Y2 lies on the right perpendicular to Value Axis line
					Dim fGridValue As Single
					fGridValue = fOriginValue + ValueAxis.AxisTicker.TickSpacing
					' Pixels per value span the full min–max range: a height of 200 and a range of
					' 25 give 8 px per unit.
					Dim fGridPixelsPerValue As Single = ChartDimensions.m_ChartRectangle.Height / (ValueAxis.MaxValue - ValueAxis.MinValue)
					Dim iValueGridLineCount As Integer = 0

					Dim bContinueValueGrid As Boolean = True
					' With origin 0, max 25 and spacing 10, the lines are at 0, 10, 20, then 30
					' clamped to 25, which ends the loop; with max 20 the loop stops after 20 via
					' the check further down.
					While bContinueValueGrid
						Dim fCurrentGridValue As Single = fOriginValue
						' Pass zero draws the origin line itself; later passes count from
						' fGridValue, one spacing above the origin.
						If iValueGridLineCount > 0 Then
							fCurrentGridValue = (iValueGridLineCount - 1) * ValueAxis.AxisTicker.TickSpacing + fGridValue
						End If

						If fCurrentGridValue > ValueAxis.MaxValue Then
							fCurrentGridValue = ValueAxis.MaxValue

							bContinueValueGrid = False
						End If
						ptVlGrid1.X = m_Axis.Origin.X
						ptVlGrid2.X = ptVlGrid1.X + ChartDimensions.m_ChartRectangle.Width

						ptVlGrid1.Y = m_Axis.Origin.Y
						If iValueGridLineCount > 0 Then
							' Value 20 at 8 px per unit lands 160 px above the origin.
							ptVlGrid1.Y -= (fCurrentGridValue - fOriginValue) * fGridPixelsPerValue
						End If
						ptVlGrid2.Y = ptVlGrid1.Y

						If (ChartGrid.DrawGrid And bDrawGrid) Then
							g_obGraphics.DrawLine(PnValue, ptVlGrid1, ptVlGrid2)
						End If

						If ChartGrid.DrawGrid AndAlso ChartGrid.DrawSubGrid Then
							If bDrawGrid Then
								' Render the sub grid also
								If iValueGridLineCount > 0 Then
									' Sub-lines fill the interval between this line and a point
									' one full spacing below it; with 80 px spacing and 3
									' sub-lines they sit 20, 40 and 60 px above that lower point.
									ptVlSubGrid1.X = ptVlGrid1.X
									ptVlSubGrid1.Y = ptVlGrid1.Y + (ValueAxis.AxisTicker.TickSpacing * fGridPixelsPerValue)
									ptVlSubGrid2.X = ptVlGrid1.X

									pt.X = ptVlGrid2.X

									' Render SubGrid Lines -- Divide it by one. else the last sub line overlaps the grid
									Dim fOffsetY As Single = ptVlGrid1.Y - ptVlSubGrid1.Y
									For jj As Integer = 1 To ChartGrid.SubGridLines
										' Dividing by SubGridLines + 1 keeps the last sub-line off
										' the main grid line.
										ptVlSubGrid2.Y = ptVlSubGrid1.Y + fOffsetY * jj / (ChartGrid.SubGridLines + 1)
										pt.Y = ptVlSubGrid2.Y
										g_obGraphics.DrawLine(PnValueIncrement, ptVlSubGrid2, pt)
									Next

								End If
							End If
						End If

						' Draw  Ticker --- Use existing origin ( Category Axis Origin )
						If ValueAxis.AxisTicker.Draw Then
							' ptVlGrid2 is reused to draw the tick to the left of the axis, with
							' the grid pen.
							ptVlGrid2.X = ptVlGrid1.X - ValueAxis.AxisTicker.TickerSize
							g_obGraphics.DrawLine(PnValue, ptVlGrid1, ptVlGrid2)
						End If

						' Stops after a line lands exactly on the maximum without needing the
						' clamp.
						If fCurrentGridValue >= ValueAxis.MaxValue Then
							bContinueValueGrid = False
						End If

						' Draw Value Axis Legend
						If ValueAxis.AxisTicker.FormatLabels Then
							strTemp = FormatUtil.FormatNumber(fCurrentGridValue, Culture)
						Else
							strTemp = fCurrentGridValue.ToString
						End If

						sz = g_obGraphics.MeasureString(strTemp, ValueAxis.AxisTicker.TickerLabelFont)
						' After the loop the rectangle holds the largest label size measured; it
						' measures the text before GetAxisValueString rewrites it.
						ValueAxis.m_TickerLabelRectangle.Height = Math.Max(sz.Height, ValueAxis.m_TickerLabelRectangle.Height)
						ValueAxis.m_TickerLabelRectangle.Width = Math.Max(sz.Width, ValueAxis.m_TickerLabelRectangle.Width)
						' Places the label's right edge one buffer (plus the tick length when
						' ticks are drawn) left of the axis, raised by half its height to centre
						' it on the grid line.
						ptVlGrid1.X = ptVlGrid1.X - (sz.Width + Me.ValueAxis.AxisTicker.TickerLabelBuffer)
						If ValueAxis.AxisTicker.Draw Then
							ptVlGrid1.X -= ValueAxis.AxisTicker.TickerSize
						End If
						ptVlGrid1.Y = ptVlGrid1.Y - (sz.Height / 2)

						' Change the value based on increment symbol
						strTemp = GetAxisValueString(strTemp)

						' Draw the String
						Using objValueAxis As New SolidBrush(ValueAxis.AxisTicker.TickerLabelColor)
							g_obGraphics.DrawString(strTemp, ValueAxis.AxisTicker.TickerLabelFont, objValueAxis, ptVlGrid1)
						End Using

						iValueGridLineCount += 1
					End While
				Catch ex As Exception
					Trace.WriteLine(ex.Message)
					' Any drawing failure is rethrown wrapped, with the original as its inner
					' exception.
					Throw New ApplicationException("Failed to draw chart grids", ex)
				Finally
					If PnValue IsNot Nothing Then
						PnValue.Dispose()
					End If

					If PnValueIncrement IsNot Nothing Then
						PnValueIncrement.Dispose()
					End If
					PnValue = Nothing
					PnValueIncrement = Nothing
				End Try
			End If
#End Region 'Value axis grid

#Region "Value Axis Legend"
			' Now Draw the Y - Axis
			Using pn As New Pen(ValueAxis.Color, ValueAxis.Thickness)
				' The axis line is drawn after the grid so it lies over the grid line at the
				' origin.
				g_obGraphics.DrawLine(pn, m_Axis.Y2, m_Axis.Y1)
			End Using

			If ValueAxis.DrawLabel Then
				RenderValueAxisLabel()
			End If
#End Region
		End Sub

		''' <summary>
		''' pt is expected at the top centre of a column, and newPt comes back as the top-left of
		''' the drawn text.
		''' </summary>
		Friend Overrides Sub RenderDataLabel(ByVal Label As String, ByVal pt As System.Drawing.PointF, ByVal clr As System.Drawing.Color, ByVal bOnOppositeSide As Boolean, ByRef newPt As System.Drawing.PointF)
			Dim fOriginalY As Single = pt.Y
			newPt = New PointF(pt.X, pt.Y)
			If DataValueText.Marker.DrawMarker Then
				' With pt.Y 100, buffer 2 and size 6, the marker centre is at 95 and the text base
				' at 90; then padding 3 and text height 12 put the text top at 75.
				newPt.Y = pt.Y - DataValueText.Marker.Buffer
				newPt.Y -= DataValueText.Marker.Size / 2

				Dim pm As New ChartMarker2D
				pm.m_Point = newPt
				pm.m_PointAttributes.SingleColor = clr
				pm.m_PointAttributes.Size = DataValueText.Marker.Size
				pm.MarkerType = DataValueText.Marker.MarkerType

				pm.Render()
				newPt.Y -= DataValueText.Marker.Buffer
				newPt.Y -= (DataValueText.Marker.Size / 2)
				fOriginalY -= 2 * DataValueText.Marker.Buffer
			End If

			' Draw the String in the middle
			Dim strTemp As String = Label
			' Units are appended only when enabled and non-empty, separated by one space.
			If DataValueText.DrawUnits AndAlso Not DataValueText.UnitText Is Nothing Then
				If DataValueText.UnitText <> String.Empty Then
					strTemp = strTemp + " " + DataValueText.UnitText
				End If
			End If

			Dim sz As SizeF
			sz = g_obGraphics.MeasureString(strTemp, DataValueText.Font)
			' Centres the text horizontally on the column's middle.
			newPt.X -= (sz.Width / 2)
			newPt.Y -= DataValueText.TextPadding
			newPt.Y -= sz.Height

			Using Fontbr As New SolidBrush(DataValueText.Color)
				g_obGraphics.DrawString(strTemp, DataValueText.Font, Fontbr, newPt)
			End Using

		End Sub

		Friend Sub RenderColumn(ByVal pt As PointF, ByVal size As SizeF, ByVal faceColor As Color)
			' A LinearGradientBrush cannot be built on a zero-width or zero-height rectangle, so
			' such columns are skipped before any brush exists.
			If size.Width = 0 OrElse size.Height = 0 Then
				Trace.WriteLine("Attempt to draw zero size rectangle")
				Exit Sub
			End If

			Dim linearBrush As LinearGradientBrush = Nothing
			Dim objRectangle As New RectangleF(pt, size)
			' The rectangle's top is the baseline minus the height, so positive columns grow
			' upward from pt.
			objRectangle.Y -= size.Height

			Try
				' Gamma Color
				If ColumnAttributes.UseGradientColors = True Then
					' A horizontal gradient (angle 0) from a darker shade to the face colour, with
					' the bell shape putting full face colour at 70% of the width and shading
					' toward both edges.
					linearBrush = New LinearGradientBrush(objRectangle, ColorUtil.GetDarkColor(faceColor, -ColumnAttributes.GradientFactor), faceColor, 0)
					linearBrush.SetSigmaBellShape(0.7F)
				Else
					' Identical end colours make this a solid fill through the same brush type, so
					' the Finally disposal covers both cases.
					linearBrush = New LinearGradientBrush(objRectangle, faceColor, faceColor, 90)
				End If

				' Draw Rectangle
				g_obGraphics.FillRectangle(linearBrush, objRectangle)

				Dim Pts(3) As PointF
				' The outline runs bottom-left, bottom-right, top-right, top-left, built from pt
				' and size rather than objRectangle.
				Pts(0).X = pt.X
				Pts(0).Y = pt.Y
				Pts(1).X = Pts(0).X + size.Width
				Pts(1).Y = Pts(0).Y
				Pts(2).X = Pts(1).X
				Pts(2).Y = Pts(1).Y - size.Height
				Pts(3).X = Pts(0).X
				Pts(3).Y = Pts(2).Y

				If ColumnAttributes.OutlineAttributes.Draw Then
					Using Pn As New Pen(ColumnAttributes.OutlineAttributes.Color, ColumnAttributes.OutlineAttributes.Thickness)
						Pn.DashStyle = ColumnAttributes.OutlineAttributes.Style
						g_obGraphics.DrawPolygon(Pn, Pts)
					End Using
				End If
			Catch ex As Exception
				Throw New ApplicationException("Failed to render column", ex)
			Finally
				If Not linearBrush Is Nothing Then
					linearBrush.Dispose()
				End If
			End Try

		End Sub

		''' <summary>
		''' True draws a tick of TickerSize upward (smaller Y) from pt; false draws it downward.
		''' </summary>
		Friend Sub _DrawCategoryAxisTicker(ByVal pt As PointF, ByVal bDrawOnBottom As Boolean)
			Dim ptFrom As New PointF(pt.X, pt.Y)
			Dim ptTo As New PointF(pt.X, pt.Y)

			If bDrawOnBottom Then
				ptTo.Y -= CategoryAxis.AxisTicker.TickerSize
			Else
				ptTo.Y += CategoryAxis.AxisTicker.TickerSize
			End If

			Using pnDataLegends As New Pen(CategoryAxis.AxisTicker.TickerColor)
				g_obGraphics.DrawLine(pnDataLegends, ptFrom, ptTo)
			End Using
		End Sub

		Friend Overloads Sub RenderCategoryAxisDataLegend(ByVal strText As String, ByVal pt As PointF, ByVal fWidth As Single, ByVal fHeight As Single, ByVal idx As Integer, ByVal bOnTop As Boolean)
			' The bottom of the rectangle is Axis Origin
			' Height could be taken as Value axis origin - Grid Border origin
			' Draw this rectangle so that the inside of the text is not visible
			Dim rect As New RectangleF()
			rect.X = pt.X
			rect.Width = fWidth

			' Limits the wrapping area to the space between pt.Y and the value axis label
			' rectangle's top.
			Dim fRectHeight As Single = ValueAxis.m_AxisLabelRectangle.Y - pt.Y
			rect.Height = fRectHeight
			rect.Y = ValueAxis.m_AxisLabelRectangle.Y

			' Buffer below the ValueAxis.AxisLabel
			Dim sz As SizeF = g_obGraphics.MeasureString(strText, CategoryAxis.AxisTicker.TickerLabelFont, rect.Size)
			rect.Height = sz.Height
			rect.Width = fWidth
			' The text box is the column width wide, with its bottom resting on pt.Y so the label
			' sits just above that point.
			rect.Y = pt.Y - sz.Height

			' Center Align, Word Wrap
			Using sf As New StringFormat()
				sf.Alignment = StringAlignment.Center

				Using objLegend As New SolidBrush(CategoryAxis.AxisTicker.TickerLabelColor)
					g_obGraphics.DrawString(strText, CategoryAxis.AxisTicker.TickerLabelFont, objLegend, rect, sf)
				End Using
			End Using
		End Sub

		''' <summary>
		''' Empty text is skipped, and non-diagonal labels go on the category ticker label row
		''' whatever pt.Y is.
		''' </summary>
		Friend Overrides Sub RenderCategoryAxisDataLegend(ByVal strText As String, ByVal pt As System.Drawing.PointF, ByVal fWidth As Single, ByVal idx As Integer)
			' This routine renders the category ticker. It considers the depth of the ticker
			' and draws it accordingly.
			If strText.Length = 0 Then
				Exit Sub
			End If

			Dim sz As SizeF

			' Buffer below the ValueAxis.AxisLabel
			sz = g_obGraphics.MeasureString(strText, CategoryAxis.AxisTicker.TickerLabelFont)
			Dim rect As New RectangleF()
			rect.X = pt.X
			rect.Height = sz.Height
			rect.Width = sz.Width
			rect.Y = CategoryAxis.m_TickerLabelRectangle.Y

			' For diagonal case, the first start from the left and
			' the second row aligns on the right -- So they are mirror images of each other
			If CategoryAxis.AxisTicker._TickerTextDirection = TextDirectionType.Diagonal Then
				' Diagonal text is anchored at the column's centre, 3 px below pt, and handled
				' entirely by DrawingUtil.
				pt.X += fWidth / 2
				pt.Y += 3
				DrawingUtil.DrawDiagonalTickerText(g_obGraphics, strText, pt, CategoryAxis.AxisTicker.TickerLabelFont, CategoryAxis.AxisTicker.TickerLabelColor, True)
				Exit Sub
			End If

			If m_bTickerLabelsInTwoRows Then
				' This is rendered every other row. So adjust the
				' location for every other index
				If idx Mod 2 <> 0 Then
					' Odd indices drop one text height, so neighbouring labels alternate rows and
					' do not collide.
					rect.Y = CategoryAxis.m_TickerLabelRectangle.Y + sz.Height
				End If
			End If

			' Centres the measured text in the column: width 20 and text 30 start it 5 px left of
			' pt.X.
			rect.X = pt.X + (fWidth - sz.Width) / 2

			' Center Align, Word Wrap
			Using sf As New StringFormat()
				sf.Alignment = StringAlignment.Center

				Using objLegend As New SolidBrush(CategoryAxis.AxisTicker.TickerLabelColor)
					g_obGraphics.DrawString(strText, CategoryAxis.AxisTicker.TickerLabelFont, objLegend, rect, sf)
				End Using
			End Using
		End Sub

#End Region 'Rendering Functions

	End Class
End Namespace

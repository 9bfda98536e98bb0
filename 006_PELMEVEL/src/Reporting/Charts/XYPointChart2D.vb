Namespace Reporting.Charts

	Public Class XYPointChart2D
		Inherits XYPointChart

		''' <summary>
		''' constructor for the XYPointChart2D object
		''' </summary>
		Public Sub New(ByVal strEvidence As String)
			' The tick, grid, sub-grid, label and marker drawing below all comes from this class's
			' overrides.
			MyBase.new(strEvidence)
			' Assigned after MyBase.New, so it replaces any ChartType value the base constructor
			' stored.
			Me.ChartType = ChartType.XYPointChart2D
		End Sub

		''' <summary>
		''' This method loops through all the stored data points and renders
		''' each one as an individual point.
		''' If DataValueText rendering has been turned on then after
		''' the data point has been rendered the method will then output the
		''' text next to the data point.
		''' </summary>
		Friend Overrides Sub _RenderData()
			' One PointF is reused for every point. Both X and Y are overwritten before each use,
			' so nothing carries over between points.
			Dim ptCurrent As New PointF
			' Each series index must also be valid in m_obSeriesList, PointAttributes.m_arrColors
			' and PointTypes. The loop bound comes from m_obDataSeriesNodes alone.
			For iSeriesCount As Integer = 0 To m_obDataSeriesNodes.Count - 1
				Dim clr As Color = PointAttributes.m_arrColors.Item(iSeriesCount).Color
				Dim alCurrentDataSeries As ArrayList = m_obSeriesList(iSeriesCount), iDataPoints As Integer = alCurrentDataSeries.Count
				Dim ptType As PointType = PointTypes(iSeriesCount)

				For iDataPointCount As Integer = 0 To iDataPoints - 1
					Dim objChartData As ChartDataObject = CType(alCurrentDataSeries(iDataPointCount), ChartDataObject)
					' A Nothing entry is skipped. That leaves a gap with neither a marker nor
					' value text, and later points keep their own positions.
					If objChartData IsNot Nothing Then
						'Linear interpolation to the chart dimensions. 
						Dim fX As Single = objChartData.X - Me.XAxis.MinValue
						Dim fY As Single = objChartData.Y - Me.YAxis.MinValue

						' Offsets from the axis minimums are scaled to pixels. Example:
						' XAxis.MinValue 10, X 25 and m_fXScale 4 give Origin.X + 60.
						ptCurrent.X = m_Axis.Origin.X + (fX * m_fXScale)
						' Subtracted because screen Y grows downward. Example: YAxis.MinValue 0, Y
						' 50 and m_fYScale 2 put the point 100 pixels above Origin.Y. Values below
						' a minimum land left of or below the origin, and nothing here clips them.
						ptCurrent.Y = m_Axis.Origin.Y - (fY * m_fYScale)

						_RenderPoint(ptCurrent, ptType, clr)

						'Determines whether or not the data value of the current point
						'should be drawn if the DataValueText.Draw property is set
						'to true.
						If DataValueText.Draw Then
							' Only the Y value is written, anchored at the marker centre rather
							' than at its edge.
							RenderDataValue(ptCurrent.X, ptCurrent.Y, objChartData.Y.ToString, DataValueText.Color)
						End If
					End If
				Next
			Next
		End Sub

		''' <summary>
		''' descides what style of point to draw and calls the appropriate method to draw it.
		''' </summary>
		''' <param name="pt"></param>
		''' <param name="ptType"></param>
		''' <param name="clr"></param>
		Friend Overrides Sub _RenderPoint(ByVal pt As System.Drawing.PointF, ByVal ptType As PointType, ByVal clr As System.Drawing.Color)
			' Any PointType not listed here falls back to a circle, so a marker is always drawn.
			Select Case ptType
				Case PointType.Circle
					_RenderCirclePoint(pt, clr)
				Case PointType.Star
					_RenderStarPoint(pt, clr)
				Case PointType.Cross
					_RenderCrossPoint(pt, clr)
				Case PointType.Diamond
					_RenderDiamondPoint(pt, clr)
				Case PointType.Plus
					_RenderPlusPoint(pt, clr)
				Case PointType.Square
					_RenderSquarePoint(pt, clr)
				Case Else
					_RenderCirclePoint(pt, clr)
			End Select
		End Sub

		''' <summary>
		''' renders the point object at the pt location
		''' </summary>
		''' <param name="pt">location of the point</param>
		''' <param name="clr">point color</param>
		Friend Sub _RenderCirclePoint(ByVal pt As PointF, ByVal clr As Color)
			Dim rectf As New RectangleF
			' The box is centred on pt. Example: Size 10 at (100, 50) gives a box from (95, 45) to
			' (105, 55).
			rectf.X = pt.X - (PointAttributes.Size / 2)
			rectf.Y = pt.Y - (PointAttributes.Size / 2)

			rectf.Height = PointAttributes.Size
			rectf.Width = rectf.Height

			Dim gpath As New Drawing2D.GraphicsPath
			gpath.AddEllipse(rectf)

			If PointAttributes.DrawFilled Then
				If PointAttributes.UseGradientColors Then
					' The gradient uses the same path as the outline, so the fill and the outline
					' line up exactly.
					Dim cumPath As New Drawing2D.PathGradientBrush(gpath)
					cumPath.CenterColor = ColorUtil.GetDarkColor(clr, PointAttributes.GradientFactor)
					' Shapes the blend between the darkened centre colour and the path edge as a
					' bell curve, peaking at 0.7 of the distance.
					cumPath.SetSigmaBellShape(0.7)
					g_obGraphics.FillPath(cumPath, gpath)
					cumPath.Dispose()
				Else
					Dim sb As New SolidBrush(clr)
					g_obGraphics.FillPath(sb, gpath)
					sb.Dispose()
				End If
			End If

			' An unfilled marker is always outlined. Otherwise it would draw nothing at all.
			If PointAttributes.OutlineAttributes.Draw OrElse Not PointAttributes.DrawFilled Then
				Dim obPen As New Pen(PointAttributes.OutlineAttributes.Color)
				Try
					obPen.Width = PointAttributes.OutlineAttributes.Thickness
					obPen.DashStyle = PointAttributes.OutlineAttributes.Style
					g_obGraphics.DrawPath(obPen, gpath)
				Finally
					If (Not (obPen) Is Nothing) Then
						obPen.Dispose()
					End If
				End Try
			End If
			gpath.Dispose()
		End Sub

		''' <summary>
		''' renders the point object at the pt location
		''' </summary>
		''' <param name="pt">location of the point</param>
		''' <param name="clr">point color</param>
		Friend Sub _RenderSquarePoint(ByVal pt As PointF, ByVal clr As Color)
			Dim rectf As New RectangleF
			' Uses the same centred Size by Size box as the circle, so both markers cover the same
			' footprint.
			rectf.X = pt.X - (PointAttributes.Size / 2)
			rectf.Y = pt.Y - (PointAttributes.Size / 2)
			rectf.Height = PointAttributes.Size
			rectf.Width = rectf.Height

			Dim gpath As New Drawing2D.GraphicsPath
			gpath.AddRectangle(rectf)

			If PointAttributes.DrawFilled Then
				If PointAttributes.UseGradientColors Then
					Dim cumPath As New Drawing2D.PathGradientBrush(gpath)
					cumPath.CenterColor = ColorUtil.GetDarkColor(clr, PointAttributes.GradientFactor)
					cumPath.SetSigmaBellShape(0.7)
					g_obGraphics.FillPath(cumPath, gpath)
					cumPath.Dispose()
				Else
					Dim sb As New SolidBrush(clr)
					g_obGraphics.FillPath(sb, gpath)
					sb.Dispose()
				End If
			End If

			If PointAttributes.OutlineAttributes.Draw OrElse Not PointAttributes.DrawFilled Then
				Dim obPen As New Pen(PointAttributes.OutlineAttributes.Color)
				Try
					obPen.Width = PointAttributes.OutlineAttributes.Thickness
					obPen.DashStyle = PointAttributes.OutlineAttributes.Style
					g_obGraphics.DrawPath(obPen, gpath)
				Finally
					If (Not (obPen) Is Nothing) Then
						obPen.Dispose()
					End If
				End Try
			End If
			gpath.Dispose()
		End Sub

		''' <summary>
		''' renders the point object at the pt location
		''' </summary>
		''' <param name="pt">location of the point</param>
		''' <param name="clr">point color</param>
		Friend Sub _RenderDiamondPoint(ByVal pt As PointF, ByVal clr As Color)
			'define the points for the diamond
			Dim diamondPts(3) As PointF
			'first point
			diamondPts(0).X = pt.X - (PointAttributes.Size / 2)
			' The vertices run left, top, right, bottom, each Size/2 from the centre. Width and
			' height therefore both equal Size.
			diamondPts(0).Y = pt.Y
			'second point
			diamondPts(1).X = pt.X
			diamondPts(1).Y = pt.Y - (PointAttributes.Size / 2)
			'third point
			diamondPts(2).X = pt.X + (PointAttributes.Size / 2)
			diamondPts(2).Y = pt.Y
			'fourth point
			diamondPts(3).X = pt.X
			diamondPts(3).Y = pt.Y + (PointAttributes.Size / 2)

			Dim gpath As New Drawing2D.GraphicsPath
			gpath.AddPolygon(diamondPts)

			If PointAttributes.DrawFilled Then
				If PointAttributes.UseGradientColors Then
					Dim cumPath As New Drawing2D.PathGradientBrush(gpath)
					cumPath.CenterColor = ColorUtil.GetDarkColor(clr, PointAttributes.GradientFactor)
					cumPath.SetSigmaBellShape(0.7)
					g_obGraphics.FillPath(cumPath, gpath)
					cumPath.Dispose()
				Else
					Dim sb As New SolidBrush(clr)
					g_obGraphics.FillPath(sb, gpath)
					sb.Dispose()
				End If
			End If

			If PointAttributes.OutlineAttributes.Draw OrElse Not PointAttributes.DrawFilled Then
				Using obPen As New Pen(PointAttributes.OutlineAttributes.Color)
					obPen.Width = PointAttributes.OutlineAttributes.Thickness
					obPen.DashStyle = PointAttributes.OutlineAttributes.Style
					g_obGraphics.DrawPath(obPen, gpath)
				End Using
			End If
			gpath.Dispose()
		End Sub

		''' <summary>
		''' renders the point object at the pt location
		''' </summary>
		''' <param name="pt">location of the point</param>
		''' <param name="clr">point color</param>
		Friend Sub _RenderStarPoint(ByVal pt As PointF, ByVal clr As Color)
			'define the points for the star
			Dim starPts(11) As PointF
			'first point
			starPts(0).X = pt.X
			' The vertices trace a six-pointed outline in order. Example: Size 12 at (0,0) gives
			' (0,-6) (2,-3) (6,-3) (4,0) (6,3) (2,3) (0,6) (-2,3) (-6,3) (-4,0) (-6,-3) (-2,-3).
			' Reordering them changes the shape.
			starPts(0).Y = pt.Y - (PointAttributes.Size / 2)

			'second point
			starPts(1).X = pt.X + (PointAttributes.Size / 6)
			starPts(1).Y = pt.Y - (PointAttributes.Size / 4)

			'third point
			starPts(2).X = pt.X + (PointAttributes.Size / 2)
			starPts(2).Y = starPts(1).Y

			'fourth point
			starPts(3).X = pt.X + (PointAttributes.Size / 3)
			starPts(3).Y = pt.Y
			'fifth point
			starPts(4).X = starPts(2).X
			starPts(4).Y = pt.Y + (PointAttributes.Size / 4)

			'sixth point
			starPts(5).X = starPts(1).X
			starPts(5).Y = starPts(4).Y

			'seventh point
			starPts(6).X = starPts(0).X
			' starPts(0).Y + Size equals pt.Y + Size/2, which mirrors the top tip.
			starPts(6).Y = starPts(0).Y + PointAttributes.Size
			'eighth point
			starPts(7).X = starPts(0).X - (PointAttributes.Size / 6)
			starPts(7).Y = starPts(5).Y
			'ninth point
			starPts(8).X = starPts(0).X - (PointAttributes.Size / 2)
			starPts(8).Y = starPts(7).Y
			'tenth point
			starPts(9).X = starPts(0).X - (PointAttributes.Size / 3)
			starPts(9).Y = starPts(3).Y
			'eleventh point
			starPts(10).X = starPts(8).X
			starPts(10).Y = starPts(2).Y
			'twelth point
			starPts(11).X = starPts(7).X
			starPts(11).Y = starPts(2).Y

			Dim gpath As New Drawing2D.GraphicsPath
			gpath.AddPolygon(starPts)

			If PointAttributes.DrawFilled Then
				If PointAttributes.UseGradientColors Then
					Dim cumPath As New Drawing2D.PathGradientBrush(gpath)
					cumPath.CenterColor = ColorUtil.GetDarkColor(clr, PointAttributes.GradientFactor)
					cumPath.SetSigmaBellShape(0.7)
					g_obGraphics.FillPath(cumPath, gpath)
					cumPath.Dispose()
				Else
					Dim sb As New SolidBrush(clr)
					g_obGraphics.FillPath(sb, gpath)
					sb.Dispose()
				End If
			End If

			If PointAttributes.OutlineAttributes.Draw OrElse Not PointAttributes.DrawFilled Then
				Using obPen As New Pen(PointAttributes.OutlineAttributes.Color)
					obPen.Width = PointAttributes.OutlineAttributes.Thickness
					obPen.DashStyle = PointAttributes.OutlineAttributes.Style
					g_obGraphics.DrawPath(obPen, gpath)
				End Using
			End If
			gpath.Dispose()
		End Sub

		''' <summary>
		''' renders the point object at the pt location
		''' </summary>
		''' <param name="pt">location of the point</param>
		''' <param name="clr">point color</param>
		Friend Sub _RenderPlusPoint(ByVal pt As PointF, ByVal clr As Color)
			' nTemp is the half-width of each arm and nTemp2 is its reach. Example: Size 12 gives
			' arms 4 wide and 12 long. The vertices run (-2,-6) (2,-6) (2,-2) (6,-2) (6,2) (2,2)
			' (2,6) (-2,6) (-2,2) (-6,2) (-6,-2) (-2,-2).
			Dim nTemp As Single = (PointAttributes.Size / 6), nTemp2 As Single = (PointAttributes.Size / 2)
			'first point
			Dim plusPts(11) As PointF
			plusPts(0).X = pt.X - nTemp
			plusPts(0).Y = pt.Y - nTemp2
			'second point
			plusPts(1).X = pt.X + nTemp
			plusPts(1).Y = plusPts(0).Y
			'third point
			plusPts(2).X = plusPts(1).X
			plusPts(2).Y = pt.Y - nTemp
			'fourth point
			plusPts(3).X = pt.X + nTemp2
			plusPts(3).Y = plusPts(2).Y
			'fifth point
			plusPts(4).X = plusPts(3).X
			plusPts(4).Y = pt.Y + nTemp
			'sixth point
			plusPts(5).X = plusPts(2).X
			plusPts(5).Y = plusPts(4).Y
			'seventh point
			plusPts(6).X = plusPts(5).X
			plusPts(6).Y = pt.Y + nTemp2
			'eighth point
			plusPts(7).X = plusPts(0).X
			plusPts(7).Y = plusPts(6).Y
			'ninth point
			plusPts(8).X = plusPts(7).X
			plusPts(8).Y = plusPts(5).Y
			'tenth point
			plusPts(9).X = pt.X - nTemp2
			plusPts(9).Y = plusPts(8).Y
			'eleventh point
			plusPts(10).X = plusPts(9).X
			plusPts(10).Y = plusPts(2).Y
			'twelth point
			plusPts(11).X = plusPts(8).X
			plusPts(11).Y = plusPts(2).Y

			Dim gpath As New Drawing2D.GraphicsPath
			gpath.AddPolygon(plusPts)

			If PointAttributes.DrawFilled Then
				If PointAttributes.UseGradientColors Then
					Dim cumPath As New Drawing2D.PathGradientBrush(gpath)
					cumPath.CenterColor = ColorUtil.GetDarkColor(clr, PointAttributes.GradientFactor)
					cumPath.SetSigmaBellShape(0.7)
					g_obGraphics.FillPath(cumPath, gpath)
					cumPath.Dispose()
				Else
					Dim sb As New SolidBrush(clr)
					g_obGraphics.FillPath(sb, gpath)
					sb.Dispose()
				End If
			End If

			If PointAttributes.OutlineAttributes.Draw OrElse Not PointAttributes.DrawFilled Then
				Using obPen As New Pen(PointAttributes.OutlineAttributes.Color)
					obPen.Width = PointAttributes.OutlineAttributes.Thickness
					obPen.DashStyle = PointAttributes.OutlineAttributes.Style
					g_obGraphics.DrawPath(obPen, gpath)
				End Using
			End If
			gpath.Dispose()
		End Sub

		''' <summary>
		''' renders the point object at the pt location
		''' </summary>
		''' <param name="pt">location of the point</param>
		''' <param name="clr">point color</param>
		Friend Sub _RenderCrossPoint(ByVal pt As PointF, ByVal clr As Color)
			'define the points for the cross
			Dim nTemp As Single = (PointAttributes.Size / 4), nTemp2 As Single = (PointAttributes.Size / 2)
			'first point
			Dim crossPts(11) As PointF
			' Example: Size 12 gives nTemp 3 and nTemp2 6. The vertices run (-3,-6) (0,-3) (3,-6)
			' (6,-3) (3,0) (6,3) (3,6) (0,3) (-3,6) (-6,3) (-3,0) (-6,-3), notching each side to
			' form an X.
			crossPts(0).X = pt.X - nTemp
			crossPts(0).Y = pt.Y - nTemp2
			'second point
			crossPts(1).X = pt.X
			crossPts(1).Y = pt.Y - nTemp
			'third point
			crossPts(2).X = pt.X + nTemp
			crossPts(2).Y = crossPts(0).Y
			'fourth point
			crossPts(3).X = pt.X + nTemp2
			crossPts(3).Y = crossPts(1).Y
			'fifth point
			crossPts(4).X = crossPts(2).X
			crossPts(4).Y = pt.Y
			'sixth point
			crossPts(5).X = crossPts(3).X
			crossPts(5).Y = pt.Y + nTemp
			'seventh point
			crossPts(6).X = crossPts(2).X
			crossPts(6).Y = pt.Y + nTemp2
			'eighth point
			crossPts(7).X = crossPts(1).X
			crossPts(7).Y = crossPts(5).Y
			'ninth point
			crossPts(8).X = crossPts(0).X
			crossPts(8).Y = crossPts(6).Y
			'tenth point
			crossPts(9).X = pt.X - nTemp2
			crossPts(9).Y = crossPts(7).Y
			'eleventh point
			crossPts(10).X = crossPts(8).X
			crossPts(10).Y = crossPts(4).Y
			'twelth point
			crossPts(11).X = crossPts(9).X
			crossPts(11).Y = crossPts(1).Y

			Dim gpath As New Drawing2D.GraphicsPath
			gpath.AddPolygon(crossPts)

			If PointAttributes.DrawFilled Then
				If PointAttributes.UseGradientColors Then
					Dim cumPath As New Drawing2D.PathGradientBrush(gpath)
					cumPath.CenterColor = ColorUtil.GetDarkColor(clr, PointAttributes.GradientFactor)
					cumPath.SetSigmaBellShape(0.7)
					g_obGraphics.FillPath(cumPath, gpath)
					cumPath.Dispose()
				Else
					Dim sb As New SolidBrush(clr)
					g_obGraphics.FillPath(sb, gpath)
					sb.Dispose()
				End If
			End If

			If PointAttributes.OutlineAttributes.Draw OrElse Not PointAttributes.DrawFilled Then
				Using obPen As New Pen(PointAttributes.OutlineAttributes.Color)
					obPen.Width = PointAttributes.OutlineAttributes.Thickness
					obPen.DashStyle = PointAttributes.OutlineAttributes.Style
					g_obGraphics.DrawPath(obPen, gpath)
				End Using
			End If
			gpath.Dispose()
		End Sub

		''' <summary>
		''' draws the xaxis
		''' </summary>
		''' <param name="bDrawGrid">flag identifying wether or not to
		''' actually draw the gridlines.
		''' </param>
		Friend Overrides Sub RenderXAxis(ByVal bDrawGrid As Boolean)
			Dim TickPt As New PointF, GridTop As New PointF, GridBottom As New PointF, GridLeft As New PointF, _
			GridRight As New PointF, SubPointEnd As New PointF, SubPointStart As New PointF, fTickerLabel As String = "", _
			GridPt As New PointF, GridPen As Pen = Nothing, SubGridPen As Pen = Nothing, TickPen As Pen = Nothing
			Try
				If XAxis.DrawTickers = True Then
					TickPen = New Pen(XAxis.TickerColor)
				End If

				' A TickSpacing of zero or less skips the whole tick, grid and label section. This
				' keeps the division below from running with a zero or negative divisor. The axis
				' line is still drawn.
				If XAxis.TickSpacing > 0 Then
					GridPen = New Pen(ChartGrid.GridColor)
					GridPen.DashStyle = Global.PELMEVEL.GraphicsEngine.LineUtil.GetDashStyle(ChartGrid.GridLineType)

					If ChartGrid.DrawSubGrid = True Then
						SubGridPen = New Pen(ChartGrid.SubGridColor)
						SubGridPen.DashStyle = Global.PELMEVEL.GraphicsEngine.LineUtil.GetDashStyle(ChartGrid.SubGridLineType)
					End If

					' The count is truncated. Example: range 0 to 95 with spacing 10 gives 9, so
					' ten ticks are drawn, at 0 through 90, and none at 95.
					Dim labelSize As SizeF, nSteps As Integer = CInt(Fix((XAxis.MaxValue - XAxis.MinValue) / XAxis.TickSpacing))

					For nStep As Integer = 0 To nSteps
						' Ticks are measured from m_Axis.Y2.X, one TickSpacing times m_fXScale
						' apart.
						TickPt.X = m_Axis.Y2.X + (nStep * XAxis.TickSpacing * m_fXScale)
						TickPt.Y = m_Axis.Y2.Y

						GridTop.X = TickPt.X
						GridTop.Y = m_Axis.Y1.Y

						'Calculate the top and bottom points for the ticker line
						If XAxis.DrawTickers = True Then
							If bDrawGrid = True Then
								GridPt.X = TickPt.X
								' The tick hangs TickerSize pixels below the axis, because Y grows
								' downward.
								GridPt.Y = TickPt.Y + XAxis.TickerSize
								g_obGraphics.DrawLine(TickPen, GridPt, TickPt)
							End If
						End If

						'As long as the ChartGrid.DrawGrid property is not false then draw
						'the ticker gridline.
						If ChartGrid.DrawGrid Then
							If bDrawGrid = True Then
								g_obGraphics.DrawLine(GridPen, TickPt, GridTop)
							End If
						End If

						'If the ChartGrid.SubGridLines property is greater than zero then
						'mark out the points neccessary to start drawing in the sub grid.
						If ChartGrid.DrawSubGrid Then
							' Sub-grid lines fill the gap back to the previous tick. Step 0 has no
							' previous tick, so it is skipped.
							If bDrawGrid AndAlso (nStep > 0) Then
								GridRight.X = m_Axis.Y2.X + ((nStep - 1) * XAxis.TickSpacing * m_fXScale)
								GridLeft.X = GridRight.X
								GridRight.Y = m_Axis.Y2.Y
								GridLeft.Y = m_Axis.Y1.Y
								SubPointEnd.Y = TickPt.Y
								SubPointStart.Y = GridTop.Y

								' Example: SubGridLines 3 and a 40 pixel gap put lines at 10, 20
								' and 30 pixels past the previous tick.
								For nSubstep As Integer = 1 To ChartGrid.SubGridLines
									'divides the tick space between the grid lines into the current number
									'of sub steps.
									SubPointEnd.X = GridLeft.X + (((TickPt.X - GridLeft.X) * nSubstep) / (ChartGrid.SubGridLines + 1))
									SubPointStart.X = SubPointEnd.X
									g_obGraphics.DrawLine(SubGridPen, SubPointEnd, SubPointStart)
								Next nSubstep
							End If
						End If '/If ChartGrid.DrawSubGrid Then

						' Labels are drawn and measured whether or not bDrawGrid is set. Only
						' ticks and grid lines depend on it.
						If XAxis.DrawTickerLabels Then
							fTickerLabel = ((XAxis.MinValue + (XAxis.TickSpacing * nStep)).ToString())
							labelSize = g_obGraphics.MeasureString(fTickerLabel, XAxis.TickerFont)

							' These maxima only ever grow here. They keep the largest label seen
							' across every call.
							XAxis.m_fMaxAxisTickerLabelHeight = Math.Max(XAxis.m_fMaxAxisTickerLabelHeight, labelSize.Height)
							XAxis.m_fMaxAxisTickerLabelWidth = Math.Max(XAxis.m_fMaxAxisTickerLabelWidth, labelSize.Width)

							' TickPt is moved only after this step's lines are drawn. It is
							' recomputed at the top of the next step. The label is centred under
							' the tick and pushed below the tick and its buffer.
							TickPt.X = (TickPt.X - (labelSize.Width / 2))
							If XAxis.DrawTickers Then
								TickPt.Y = TickPt.Y + XAxis.TickerSize
								TickPt.Y = TickPt.Y + XAxis.TickerBuffer
							End If

							Using sb As New System.Drawing.SolidBrush(XAxis.TickerColor)
								g_obGraphics.DrawString(fTickerLabel, XAxis.TickerFont, sb, TickPt)
							End Using
						End If '/If XAxis.DrawTickerLabels Then
					Next nStep
				End If

				' Drawn after the grid, so the axis line sits on top of it.
				Using ThePen As New Pen(XAxis.AxisColor)
					g_obGraphics.DrawLine(ThePen, m_Axis.X1, m_Axis.X2)
				End Using
			Finally
				' The pens are disposed here even when drawing throws. Any pen left Nothing was
				' never created.
				If (TickPen IsNot Nothing) Then
					TickPen.Dispose()
				End If

				If (GridPen IsNot Nothing) Then
					GridPen.Dispose()
				End If

				If (SubGridPen IsNot Nothing) Then
					SubGridPen.Dispose()
				End If
			End Try
		End Sub

		''' <summary>
		''' draws the YAxis
		''' </summary>
		''' <param name="bDrawGrid">flag identifying wether or not to
		''' actually draw the gridlines.
		''' </param>
		Friend Overrides Sub RenderYAxis(ByVal bDrawGrid As Boolean)
			Dim TickerPt As New PointF, LineEnd As New PointF, LineStart As New PointF, SubGridPointEnd As New PointF, _
			SubGridPointStart As New PointF, RightGrid As New PointF, LeftGrid As New PointF, fTickerLabel As String = "", _
			GridPt As New PointF, GridPen As Pen = Nothing, SubGridPen As Pen = Nothing, TickPen As Pen = Nothing
			Try
				If YAxis.DrawTickers = True Then
					TickPen = New Pen(YAxis.TickerColor)
				End If

				' A TickSpacing of zero or less skips ticks, grid lines and labels, but the axis
				' line below is still drawn.
				If YAxis.TickSpacing > 0 Then
					GridPen = New Pen(ChartGrid.GridColor)
					GridPen.DashStyle = Global.PELMEVEL.GraphicsEngine.LineUtil.GetDashStyle(ChartGrid.GridLineType)

					If ChartGrid.DrawSubGrid = True Then
						SubGridPen = New Pen(ChartGrid.SubGridColor)
						SubGridPen.DashStyle = Global.PELMEVEL.GraphicsEngine.LineUtil.GetDashStyle(ChartGrid.SubGridLineType)
					End If

					' Truncated the same way as on the X axis, so a range that is not a whole
					' multiple gets no top tick.
					Dim labelSize As SizeF, nSteps As Integer = CInt(Fix((YAxis.MaxValue - YAxis.MinValue) / YAxis.TickSpacing))

					For nStep As Integer = 0 To nSteps
						LineEnd.X = m_Axis.X1.X
						' Each grid line spans the full chart rectangle width, starting from the
						' axis.
						LineStart.X = LineEnd.X + ChartDimensions.m_ChartRectangle.Width

						' Each step moves up by TickSpacing times m_fYScale, because screen Y
						' grows downward.
						LineEnd.Y = m_Axis.Y2.Y - (nStep * YAxis.TickSpacing * m_fYScale)
						LineStart.Y = LineEnd.Y

						'Calculate the top and bottom points for the ticker line
						If YAxis.DrawTickers Then
							If bDrawGrid Then
								GridPt.Y = LineEnd.Y
								' The tick extends to the left of the axis.
								GridPt.X = LineEnd.X - YAxis.TickerSize
								g_obGraphics.DrawLine(TickPen, GridPt, LineEnd)
							End If
						End If

						'As long as the ChartGrid.DrawGrid property is not false then draw
						'the ticker gridline.
						If ChartGrid.DrawGrid Then
							If bDrawGrid Then
								g_obGraphics.DrawLine(GridPen, LineEnd, LineStart)
							End If
						End If

						'If the ChartGrid.SubGridLines property is greater than zero then
						'mark out the points neccessary to start drawing in the sub grid.
						If ChartGrid.DrawSubGrid Then
							If bDrawGrid AndAlso (nStep > 0) Then
								LeftGrid.X = m_Axis.X1.X
								RightGrid.X = LineEnd.X + ChartDimensions.m_ChartRectangle.Width
								LeftGrid.Y = m_Axis.Y2.Y - ((nStep - 1) * YAxis.TickSpacing * m_fYScale)
								RightGrid.Y = LeftGrid.Y

								SubGridPointStart.X = LeftGrid.X
								SubGridPointEnd.X = RightGrid.X

								' The previous tick lies lower on screen, so nDist is positive and
								' the sub-lines step upward. Example: a 30 pixel gap with 2 lines
								' puts them at 10 and 20 above the previous tick.
								Dim nDist As Single = (LeftGrid.Y - LineStart.Y)
								For nSubstep As Integer = 1 To ChartGrid.SubGridLines
									'divides the tick space between the grid lines into the current number
									'of sub steps.
									SubGridPointStart.Y = (LeftGrid.Y - ((nDist * nSubstep) / (ChartGrid.SubGridLines + 1)))
									SubGridPointEnd.Y = SubGridPointStart.Y
									g_obGraphics.DrawLine(SubGridPen, SubGridPointStart, SubGridPointEnd)
								Next nSubstep
							End If
						End If

						If YAxis.DrawTickerLabels Then
							fTickerLabel = ((YAxis.MinValue + (YAxis.TickSpacing * nStep)).ToString())
							labelSize = g_obGraphics.MeasureString(fTickerLabel, YAxis.TickerFont)

							YAxis.m_fMaxAxisTickerLabelHeight = Math.Max(YAxis.m_fMaxAxisTickerLabelHeight, labelSize.Height)
							YAxis.m_fMaxAxisTickerLabelWidth = Math.Max(YAxis.m_fMaxAxisTickerLabelWidth, labelSize.Width)

							' The label is centred vertically on the tick. It moves left by its
							' width plus buffer only when tickers are drawn, and otherwise starts
							' at the axis X.
							LineEnd.Y = (LineEnd.Y - (labelSize.Height / 2))
							If YAxis.DrawTickers Then
								LineEnd.X = (LineEnd.X - labelSize.Width)
								LineEnd.X = (LineEnd.X - YAxis.TickerLabelBuffer)
							End If

							Using sb As New System.Drawing.SolidBrush(YAxis.TickerColor)
								g_obGraphics.DrawString(fTickerLabel, YAxis.TickerFont, sb, LineEnd)
							End Using
						End If '/If YAxis.DrawTickerLabels Then
					Next nStep

				End If '/If YAxis.TickSpacing > 0 Then

				' Drawn after the grid, so the axis line sits on top of it.
				Using ThePen As New Pen(YAxis.AxisColor)
					g_obGraphics.DrawLine(ThePen, m_Axis.Y2, m_Axis.Y1)
				End Using

			Finally
				If (TickPen IsNot Nothing) Then
					TickPen.Dispose()
				End If

				If (GridPen IsNot Nothing) Then
					GridPen.Dispose()
				End If

				If (SubGridPen IsNot Nothing) Then
					SubGridPen.Dispose()
				End If
			End Try
		End Sub

		' Rendering X and Y Axis Labels
		Protected Overrides Sub RenderAxisLabels()
			Using sbX As New SolidBrush(XAxis.Label.Color)
				g_obGraphics.DrawString(XAxis.Label.Text, Me.Axis.Label.Font, sbX, XAxis.m_LabelLocation)
			End Using

			Dim fmtVertical As New StringFormat()
			' These flags make the Y axis title run vertically instead of horizontally.
			fmtVertical.FormatFlags = StringFormatFlags.DirectionRightToLeft Or StringFormatFlags.DirectionVertical
			Using sbY As New SolidBrush(YAxis.Label.Color)
				g_obGraphics.DrawString(YAxis.Label.Text, YAxis.Label.Font, sbY, YAxis.m_LabelLocation, fmtVertical)
			End Using
			fmtVertical.Dispose()
		End Sub
	End Class
End Namespace

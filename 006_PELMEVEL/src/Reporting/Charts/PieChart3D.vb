' Draws each series as a pie with depth by painting it twice. The first pass paints every slice in
' a darker colour on a rectangle shifted down and right by the slice thickness. The second pass
' paints the slices again in their normal colours on the unshifted rectangle, and adds labels.
' Painting the top face last lets it cover most of the dark layer, so reversing the passes would
' bury it. RenderSlice does the brush and outline work for both passes.
Imports System.Drawing.Drawing2D

Namespace Reporting.Charts

	Public Class PieChart3D
		Inherits PieChart
		Friend m_fSliceThickness As Single
		Friend m_fDepthFactor As Single

		Public Sub New(strEvidence As String)
			MyBase.New(strEvidence)
			m_GraphType = PELMEVEL.Reporting.Charts.ChartType.PieChart3D
			m_QuadrantToShow = QuadrantType.Quad1
			' By default the slice thickness is 2% of the bounding square.
			m_fDepthFactor = 0.02F
		End Sub

		Public Property DepthFactor() As Single
			Get
				Return m_fDepthFactor
			End Get
			Set
				m_fDepthFactor = value
			End Set
		End Property

		Protected Overrides Sub DrawData()
			' With a 200 bounding square and a factor of 0.02, the thickness is 4, so both
			' rectangles are 196 wide and the depth one is offset by 4 on each axis.
			m_fSliceThickness = BoundingSquareSize * DepthFactor
			Dim centerTemp As New PointF
			Dim rectTop As New RectangleF
			Dim rectDepth As New RectangleF

			rectDepth.Width = BoundingSquareSize - m_fSliceThickness
			rectTop.Width = rectDepth.Width
			rectDepth.Height = BoundingSquareSize - m_fSliceThickness
			rectTop.Height = rectDepth.Height

			Dim fHBS As Single = BoundingSquareSize / 2.0F
			Dim fHW As Single = rectTop.Width / 2.0F

			Dim dWidthRatio As Single = 0
			Dim dAngleToTrace As Single = 0
			Dim fCurrAngle As Single = 0
			Dim xpos As Single
			Dim ypos As Single
			Dim idx As Int32
			For idx = 0 To m_obDataSeriesNodes.Count - 1
				' Series sit side by side, each starting half the inter-series gap plus idx series
				' widths right of the axis origin.
				dWidthRatio = (m_fActualDistanceBetweenSeries / 2) + (idx * m_fSeriesWidth)
				xpos = m_Axis.Origin.X + dWidthRatio
				ypos = m_Axis.Origin.Y - ChartDimensions.BottomMargin - BoundingSquareSize - (m_fHeightPadding / 2.0F)
				rectTop.X = xpos
				rectTop.Y = ypos
				rectDepth.X = xpos + m_fSliceThickness
				rectDepth.Y = ypos + m_fSliceThickness
				centerTemp.X = xpos + fHW
				' fHW also serves for Y because the top rectangle is square.
				centerTemp.Y = ypos + fHW
				m_SeriesLocations.Add(centerTemp)

				fCurrAngle = StartSliceAngle
				Dim m As ArrayList = m_obSeriesList(idx)
				Dim totalCount As Integer = m.Count
				Dim j As Int32
				For j = 0 To totalCount - 1
					Dim clr As Color = ChartColors.ColorValues(j).Color
					Dim clrDepth As Color = ColorUtil.GetDarkColor(clr, -40)
					Dim o As ChartDataObject = m(j)
					If Not o Is Nothing Then
						' Y is read as a percentage of the circle, so Y = 25 sweeps 90 degrees;
						' Nothing entries are skipped and do not advance the angle.
						dAngleToTrace = (o.Y / 100.0F) * 360
						Me.RenderSlice(fCurrAngle, dAngleToTrace, rectDepth, clrDepth)
						fCurrAngle += dAngleToTrace
					End If
				Next

				fCurrAngle = StartSliceAngle
				For j = 0 To totalCount - 1
					Dim clr As Color = ChartColors.ColorValues(j).Color
					Dim o As ChartDataObject = m(j)
					If Not o Is Nothing Then
						dAngleToTrace = (o.Y / 100.0F) * 360
						Me.RenderSlice(fCurrAngle, dAngleToTrace, rectTop, clr)
						If DataValueText.Draw Then
							RenderDataValueText(o.Y, centerTemp, fHBS, fCurrAngle, dAngleToTrace)
						End If
						If DataLegends.Draw Then
							RenderDataLegendText(DataLegends.m_collLegends.Item(j), centerTemp, fHBS, fCurrAngle, dAngleToTrace)
						End If
						fCurrAngle += dAngleToTrace
					End If
				Next
			Next
		End Sub

		Private Sub RenderSlice(ByVal fStartAngle As Single, ByVal fAngleToTrace As Single, ByVal rect As RectangleF, ByVal clr As Color)
			Dim b As Brush = Nothing

			If Me.PieSliceAttributes.UseGradientColors = True Then
				Dim colorStart As Color = ColorUtil.GetDarkColor(clr, Me.PieSliceAttributes.GradientFactor)
				b = New LinearGradientBrush(rect, colorStart, clr, 0.0F)
				' Makes the blend peak at 70% across the rectangle, running horizontally at angle
				' 0.
				CType(b, LinearGradientBrush).SetSigmaBellShape(0.7F)
			Else
				b = New SolidBrush(clr)
			End If

			g_obGraphics.FillPie(b, rect.X, rect.Y, rect.Width, rect.Height, fStartAngle, fAngleToTrace)
			' The brush is released straight after the fill; the outline pen is scoped separately
			' by Using.
			b.Dispose()

			If Me.PieSliceAttributes.OutlineAttributes.Draw Then
				Using p As New Pen(Me.PieSliceAttributes.OutlineAttributes.Color, Me.PieSliceAttributes.OutlineAttributes.Thickness)
					p.DashStyle = Me.PieSliceAttributes.OutlineAttributes.Style
					g_obGraphics.DrawPie(p, rect.X, rect.Y, rect.Width, rect.Height, fStartAngle, fAngleToTrace)
				End Using
			End If
		End Sub
	End Class
End Namespace

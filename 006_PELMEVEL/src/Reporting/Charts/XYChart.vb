Imports System
Imports System.Drawing

Namespace Reporting.Charts
    ''' <summary>
    ''' The base class for all charts which utilize a cartesian coordinate system.
    ''' </summary>
    Public MustInherit Class XYChart
		Inherits AxialChart

		Friend m_XAxis As New XAxis
		Friend m_YAxis As New YAxis
		Friend m_fXScale As Single				' unit value scale for charts along X axis (e.g. pixels per day)
		Friend m_fYScale As Single				' unit value scale for charts along the Y axis

        ''' <summary>
        ''' Class ctor, sets the evidence WebChart watermark.
        ''' </summary>
        ''' <param name="strEvidence">Watermark which will be on every chart.</param>
    Public Sub New(ByVal strEvidence As String)
			MyBase.New(strEvidence)
		End Sub

        ''' <summary>
        ''' The XAxis of the chart
        ''' </summary>
        Public ReadOnly Property XAxis() As XAxis
            Get
                Return m_XAxis
            End Get
        End Property

        ''' <summary>
        ''' The YAxis of the chart
        ''' </summary>
        Public ReadOnly Property YAxis() As YAxis
            Get
                Return m_YAxis
            End Get
        End Property


        '=================================================================================
        ''' <summary>
        ''' Algorithms which auto-scale the axis (both Y and X) so that each data 'unit' 
        ''' in the chart is distributed in accordance to the graph's dimensions.
        ''' </summary>
        ''' <remarks>
        ''' AutoScale algorithms make the ChartLabel object much more visible and readable.
        ''' </remarks>
        '=================================================================================
        Friend Overloads Overrides Sub DoAutoScale()
			' Order is X, Y, then Z. The min and max data values must already be gathered, since
			' each axis scales from them. The Z step is an empty hook for subclasses.
			AutoScaleXAxis()
			AutoScaleYAxis()
			AutoScaleZAxis()
		End Sub

        ''' <summary>
        ''' Auto scales the x-axis to take up all available space on the axis.
        ''' </summary>
        Friend Overridable Sub AutoScaleXAxis()
			XAxis.AutoScaleAxis(m_fMinXDataValue, m_fMaxXDataValue)
		End Sub

        ''' <summary>
        ''' Auto scales the y-axis to take up all available space on the axis.
        ''' </summary>
        Friend Overridable Sub AutoScaleYAxis()
			YAxis.AutoScaleAxis(m_fMinYDataValue, m_fMaxYDataValue)
		End Sub

		''' <summary>
		''' Auto scales the z-axis to take up all available space on the axis.
		''' </summary>
		Friend Overridable Sub AutoScaleZAxis()
		End Sub

		''' <summary>
		''' The scale of the chart along the x axis (pixels per x series unit)
		''' </summary>
		Protected Sub CalculateXScale()
			' Pixels per data unit, e.g. a 400-pixel wide chart with MinValue 0 and MaxValue 100
			' gives 4. Recompute whenever the axis range or chart rectangle changes.
			Me.m_fXScale = Me.ChartDimensions.m_ChartRectangle.Width / (XAxis.MaxValue - XAxis.MinValue)
		End Sub

		''' <summary>
		''' The scale of the chart along the Y axis (pixels per Y series unit)
		''' </summary>
		Protected Sub CalculateYScale()
			' Same ratio vertically, e.g. 300 pixels high over a range of -50 to 100 gives 2
			' pixels per unit.
			Me.m_fYScale = Me.ChartDimensions.m_ChartRectangle.Height / (YAxis.MaxValue - YAxis.MinValue)
		End Sub

		''' <summary>
		''' Returns the value of the x axis at the intersection of the x and y axis
		''' </summary>
		''' <returns>
		''' The value of the x axis at the intersection of the x and y axis
		''' </returns>
		Friend Function GetXValueAtOrigin() As Single
			Return (XAxis.MinValue)
		End Function

		''' <summary>
		''' Returns the value of the y axis at the intersection of the x and y axis
		''' </summary>
		''' <returns>
		''' The value of the y axis at the intersection of the x and y axis
		''' </returns>
		Friend Function GetYValueAtOrigin() As Single
			Return (YAxis.MinValue)
		End Function

		''' <summary>
		''' Calculates the possible axis locations given the chart's min and max data values
		''' and the existing dimensions.  The calculated axis locations is used to determine
		''' the location of the other chart elements (labels, tickmarks, etc.)
		''' </summary>
		Friend Overrides Sub CalculateAxisLocation()

			' Create the axis coordinates.
			Dim pos_x1 As New PointF
			Dim pos_x2 As New PointF
			Dim pos_y1 As New PointF
			Dim pos_y2 As New PointF
			' A quadrant value not handled below leaves the origin and all four end points at
			' (0,0). Member writes like m_Origin.X only work because m_Origin is a field; a
			' property returning the PointF would give back a copy.
			m_Origin = New PointF
			Dim fYAxisRatio As Single = CType(YAxis.MinValue / (YAxis.MaxValue - YAxis.MinValue), Single)
			Dim fXChartWidth As Single = ChartDimensions.m_ChartRectangle.Width

			' Screen Y grows downward, so the bottom edge is Y + Height. In every case X1 is the
			' left end and X2 the right end of the horizontal axis; Y1 is the top end and Y2 the
			' bottom end of the vertical axis.
			Select Case m_QuadrantToShow
				Case QuadrantType.Quad1
					' the x-axis is along the x values,  the y-axis is in the bottom left
					' hand side of the chart. first quadrant only.
					'----------------------------------------------------
					m_Origin.X = ChartDimensions.LeftMargin
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height
					pos_y1.X = m_Origin.X
					pos_y2.X = m_Origin.X
					pos_x1.X = m_Origin.X
					pos_y2.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_x2.X = pos_x1.X + ChartDimensions.m_ChartRectangle.Width
					pos_x2.Y = pos_x1.Y
					pos_y1.Y = ChartDimensions.TopMargin

				Case QuadrantType.Quad2
					' the x-axis is along the x values,  the y-axis is in the bottom right
					' hand side of the chart. second quadrant only.
					'----------------------------------------------------------------------
					m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height
					pos_x1.X = ChartDimensions.LeftMargin
					pos_y2.Y = m_Origin.Y
					pos_x2.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_y2.X = m_Origin.X
					pos_y1.X = m_Origin.X
					pos_x2.X = m_Origin.X
					pos_y1.Y = ChartDimensions.TopMargin

				Case QuadrantType.Quad3
					' the x-axis is along the x values,  the y-axis is in the upper right
					' hand side of the chart. third quadrant only.
					'-------------------------------------------------------------------------------
					m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y
					pos_x1.X = ChartDimensions.LeftMargin
					pos_y1.Y = m_Origin.Y
					pos_x2.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_y2.X = m_Origin.X
					pos_y1.X = m_Origin.X
					pos_x2.X = m_Origin.X
					pos_y2.Y = pos_y1.Y + ChartDimensions.m_ChartRectangle.Height

				Case QuadrantType.Quad4
					' the x-axis is along the x values,  the y-axis is in the upper left
					' hand side of the chart. fourth quadrant only.
					'---------------------------------------------------------------------
					m_Origin.X = ChartDimensions.m_ChartRectangle.X
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y
					pos_y2.X = m_Origin.X
					pos_y1.X = m_Origin.X
					pos_x1.X = m_Origin.X
					pos_x2.Y = m_Origin.Y
					pos_y1.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_x2.X = pos_x1.X + ChartDimensions.m_ChartRectangle.Width
					pos_y2.Y = pos_y1.Y + ChartDimensions.m_ChartRectangle.Height

				Case QuadrantType.Quad12
					' the x-axis is along the x values,  the y-axis is in the bottom left
					' hand side of the chart.
					'----------------------------------------------------------------------
					If AxisOriginAtZero Then
						m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width * Math.Abs(XAxis.MinValue) / (Math.Abs(XAxis.MaxValue) + Math.Abs(XAxis.MinValue))
					Else
						m_Origin.X = ChartDimensions.m_ChartRectangle.X
					End If
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height
					pos_x1.X = ChartDimensions.m_ChartRectangle.X
					pos_x2.Y = m_Origin.Y
					pos_y2.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_x2.X = pos_x1.X + ChartDimensions.m_ChartRectangle.Width
					pos_y1.X = m_Origin.X
					pos_y2.X = m_Origin.X
					pos_y1.Y = ChartDimensions.m_ChartRectangle.Y

				Case QuadrantType.Quad14
					' the x-axis is along the x values,  the y-axis is in the left
					' hand side of the chart.
					'----------------------------------------------------------------------
					m_Origin.X = ChartDimensions.m_ChartRectangle.X
					' Origin at mid-height, e.g. rectangle Y 20 and height 300 put the horizontal
					' axis at 170.
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height / 2
					pos_y2.X = m_Origin.X
					pos_y1.X = m_Origin.X
					pos_x1.X = m_Origin.X
					pos_x2.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_x2.X = pos_x1.X + ChartDimensions.m_ChartRectangle.Width
					pos_y1.Y = ChartDimensions.m_ChartRectangle.Y
					pos_y2.Y = pos_y1.Y + ChartDimensions.m_ChartRectangle.Height

				Case QuadrantType.Quad23
					' the x-axis is along the x values,  the y-axis is in the right
					' hand side of the chart.
					'-------------------------------------------------------------------
					m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height / 2
					pos_x1.X = ChartDimensions.m_ChartRectangle.X
					pos_x2.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_y2.X = m_Origin.X
					pos_y1.X = m_Origin.X
					pos_x2.X = m_Origin.X
					pos_y1.Y = ChartDimensions.m_ChartRectangle.Y
					pos_y2.Y = pos_y1.Y + ChartDimensions.m_ChartRectangle.Height

				Case QuadrantType.Quad34
					' the x-axis is along the x values,  the y-axis is in the top
					' center of the chart.
					'-------------------------------------------------------------------
					m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width / 2
					' Origin at the top centre, e.g. rectangle X 50 and width 400 put the vertical
					' axis at 250.
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y
					pos_x1.X = ChartDimensions.m_ChartRectangle.X
					pos_y1.Y = m_Origin.Y
					pos_x2.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_y2.X = m_Origin.X
					pos_y1.X = m_Origin.X
					pos_x2.X = pos_x1.X + ChartDimensions.m_ChartRectangle.Width
					pos_y2.Y = pos_y1.Y + ChartDimensions.m_ChartRectangle.Height

				Case QuadrantType.Quad1234
					' Both axes cross at the centre of the chart rectangle.
					m_Origin.X = ChartDimensions.m_ChartRectangle.X + ChartDimensions.m_ChartRectangle.Width / 2
					m_Origin.Y = ChartDimensions.m_ChartRectangle.Y + ChartDimensions.m_ChartRectangle.Height / 2
					pos_x1.X = ChartDimensions.m_ChartRectangle.X
					pos_x2.X = pos_x1.X + ChartDimensions.m_ChartRectangle.Width
					pos_x2.Y = m_Origin.Y
					pos_x1.Y = m_Origin.Y
					pos_y2.X = m_Origin.X
					pos_y1.X = m_Origin.X
					pos_y1.Y = ChartDimensions.m_ChartRectangle.Y
					pos_y2.Y = pos_y1.Y + ChartDimensions.m_ChartRectangle.Height

			End Select

			' A fresh Axis object on each call, so end points from an earlier layout never carry
			' over.
			m_Axis = New Axis
			m_Axis.Origin = m_Origin

			m_Axis.X1 = pos_x1
			m_Axis.X2 = pos_x2

			m_Axis.Y1 = pos_y1
			m_Axis.Y2 = pos_y2

		End Sub

        ''' <summary>
        ''' Calculates the locations of the axis labels (if used).  The text is rotated and
        ''' treated as an image at render time.
        ''' </summary>
        Protected Overrides Sub CalculateAxisLabelLocations()
            If XAxis.DrawLabel Then
                ' Text is measured with the same shared Graphics that later draws it, so that
                ' object must be set before this runs.
                Dim szLabelText As SizeF = ChartElement.g_obGraphics.MeasureString(XAxis.Label.Text, XAxis.Label.Font)

                Dim xLbl As Single = (ChartDimensions.m_ChartRectangle.Width / 2) - (szLabelText.Width / 2) + ChartDimensions.LeftMargin
                XAxis.m_LabelLocation.X = xLbl
                ' Places the label so its bottom sits LabelBuffer above the bottom edge of the
                ' whole chart, not the plot rectangle.
                XAxis.m_LabelLocation.Y = ChartDimensions.Height - (XAxis.LabelBuffer + szLabelText.Height)
            End If

            If YAxis.DrawLabel Then
                Dim szLabelText As SizeF = ChartElement.g_obGraphics.MeasureString(YAxis.Label.Text, YAxis.Label.Font)

                ' The Y label is drawn vertically, so its measured width is its vertical extent.
                ' Centred on the plot, e.g. Y 20, height 300 and text width 80 give 20 + 190 =
                ' 210.
                Dim yLbl As Single = ChartDimensions.m_ChartRectangle.Y + ((ChartDimensions.m_ChartRectangle.Height + szLabelText.Width) / 2)
                ' Likewise, the text height becomes its horizontal extent, so the label starts one
                ' text height plus LabelBuffer from the left edge.
                YAxis.m_LabelLocation.X = szLabelText.Height + YAxis.LabelBuffer
                YAxis.m_LabelLocation.Y = yLbl
            End If
        End Sub


        '=================================================================================
        ''' <summary>
        ''' Renders the labels along both the x and y axis.
        ''' </summary>
        '=================================================================================
        Protected Overrides Sub RenderAxisLabels()
            ' Draw the labels for both the x and y axis
            Using xBrush As New SolidBrush(XAxis.Label.Color)
                g_obGraphics.DrawString(XAxis.Label.Text, XAxis.Label.Font, xBrush, XAxis.m_LabelLocation)
            End Using
            Using sFormat As New StringFormat, yBrush As New SolidBrush(YAxis.Label.Color)
                ' Vertical, right-to-left text matches the swapped width and height used in
                ' CalculateAxisLabelLocations.
                sFormat.FormatFlags = StringFormatFlags.DirectionVertical Or StringFormatFlags.DirectionRightToLeft
                g_obGraphics.DrawString(YAxis.Label.Text, YAxis.Label.Font, yBrush, YAxis.m_LabelLocation, sFormat)
            End Using
        End Sub

    End Class

End Namespace

Namespace Reporting.Charts

    ' <summary>
    '     This class is the base class for all Radial charts. 
    '     It contains fields which are specific to this subclass.
    ' </summary>

    Public MustInherit Class RadialChart : Inherits Chart

#Region " Fields and Initialization "

        Private m_fMinRadialPoint As Single = 0
        Private m_fMaxRadialPoint As Single = 0

        ''' <summary>
        ''' This is the side of the square each pie is drawn in.
        ''' PieChart.CalculateDrawingMeasurements sets it through BoundingSquareSize.
        ''' </summary>
        Friend m_fBoundingSquareSize As Single = 0
        Friend m_fRadialTickerBuffer As Single = 7

        Private m_bDrawDataMarkers As Boolean = False
        Private m_nDataMarkerSize As Single = 8

        ''' <summary>
        ''' The chart starts with all four quadrants and a vertical legend. CalculateQudarantToShow
        ''' later narrows this to Quad1.
        ''' </summary>
        Public Sub New(ByVal strEvidence As String)
            MyBase.New(strEvidence)

            m_QuadrantToShow = Charts.QuadrantType.Quad1234
            m_LegendAlignment = Charts.LegendAlignmentType.Vertical

            ' Every radial chart starts with a RadialGrid.
            m_obGrid = New RadialGrid()
        End Sub

#End Region


#Region " Public Properties "

        ''' <summary>
        ''' Gets or sets the minimum radial point.
        ''' </summary>
        Public Property MinRadialPoint() As Single
            Get
                Return (m_fMinRadialPoint)
            End Get
            Set(ByVal Value As Single)
                m_fMinRadialPoint = Value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the maximum radial point.
        ''' </summary>
        Public Property MaxRadialPoint() As Single
            Get
                Return (m_fMaxRadialPoint)
            End Get
            Set(ByVal Value As Single)
                m_fMaxRadialPoint = Value
            End Set
        End Property

        ''' This property is meant for use by the Print class only.
        Friend Property BoundingSquareSize() As Single
            Get
                Return (m_fBoundingSquareSize)
            End Get
            Set(ByVal Value As Single)
                m_fBoundingSquareSize = Value
            End Set
        End Property

        ''' <summary>
        '''     Represents the amount of padding between the radial ticker and the rest of the chart.
        ''' </summary>
        Public Property RadialTickerBuffer() As Single
            Get
                Return (m_fRadialTickerBuffer)
            End Get
            Set(ByVal Value As Single)
                m_fRadialTickerBuffer = Value
            End Set
        End Property

        ''' <summary>
        '''     Flag indicating whether to draw data markers in the data points.
        ''' </summary>
        Public Property DrawDataMarkers() As Boolean
            Get
                Return (m_bDrawDataMarkers)
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawDataMarkers = Value
            End Set
        End Property

        ''' <summary>
        '''     Represents the size of the data markers.
        ''' </summary>
        Public Property DataMarkerSize() As Single
            Get
                Return (m_nDataMarkerSize)
            End Get
            Set(ByVal Value As Single)
                m_nDataMarkerSize = Value
            End Set
        End Property

#End Region


#Region " Internal Methods "

        ''' <summary>
        ''' This replaces the Quad1234 set in the constructor.
        ''' </summary>
        Friend Overrides Sub CalculateQudarantToShow()
            m_QuadrantToShow = Charts.QuadrantType.Quad1
        End Sub

        ''' <summary>
        '''     This routine calculates the origin and the four ends of the axis for the
        '''     RadialChart.
        ''' </summary>
        Protected Overrides Sub CalculateAxis()
            ' The origin is the bottom-left corner of the margin box in screen coordinates, where
            ' Y grows downward: with Height 300 and BottomMargin 40 it sits at Y 260. The X axis
            ' runs right from the origin by m_iXAxisSpan. The Y axis runs down from TopMargin by
            ' m_iYAxisSpan, so it meets the origin only when that span equals Height minus both
            ' margins.
            Dim x1, x2, y1, y2 As PointF

            x1 = New PointF()
            x2 = New PointF()
            y1 = New PointF()
            y2 = New PointF()
            m_Origin = New PointF()

            ' the axis have to be calculated in accordance with the quadrant that is to be displayed
            ' for a radial chart, there are no negative quadrants, so we just handle quadrant 1
            m_Origin.X = ChartDimensions.LeftMargin
            m_Origin.Y = ChartDimensions.Height - _
                         ChartDimensions.BottomMargin

            ' the origin is the point lying on the X and the Y axis
            x1.X = ChartDimensions.LeftMargin
            x2.X = x1.X + m_iXAxisSpan
            x2.Y = m_Origin.Y
            x1.Y = x2.Y

            y2.X = m_Origin.X
            y1.X = y2.X
            y1.Y = ChartDimensions.TopMargin
            y2.Y = y1.Y + m_iYAxisSpan

            m_Axis.Origin = m_Origin
            m_Axis.X1 = x1
            m_Axis.X2 = x2
            m_Axis.Y1 = y1
            m_Axis.Y2 = y2
        End Sub

        ''' <summary>
        ''' This repeats the computation in CalculateAxis. The two give the same axis only while
        ''' their bodies match.
        ''' </summary>
        Friend Overrides Sub CalculateAxisLocation()
            ' the axis have to be calculated in accordance with the quadrant that is to be displayed
            ' for a radial chart, there are no negative quadrants, so we just handle quadrant 1
            ' as usual, the starting point is the origin
            Dim x1, x2, y1, y2 As PointF

            x1 = New PointF()
            x2 = New PointF()
            y1 = New PointF()
            y2 = New PointF()
            m_Origin = New PointF()

            m_Origin.X = ChartDimensions.LeftMargin
            m_Origin.Y = ChartDimensions.Height - _
                         ChartDimensions.BottomMargin

            ' the origin is the point lying on the X and the Y axis
            x1.X = ChartDimensions.LeftMargin
            x2.X = x1.X + m_iXAxisSpan
            x2.Y = m_Origin.Y
            x1.Y = x2.Y

            y2.X = m_Origin.X
            y1.X = y2.X
            y1.Y = ChartDimensions.TopMargin
            y2.Y = y1.Y + m_iYAxisSpan

            m_Axis.Origin = m_Origin
            m_Axis.X1 = x1
            m_Axis.X2 = x2
            m_Axis.Y1 = y1
            m_Axis.Y2 = y2
        End Sub

        Friend Overrides Sub CalculateMargins()
            If (ChartDimensions.AutoCalculateMargins) Then
            End If
        End Sub

        ' quadrants not applicable for radial charts
        Friend Overrides Sub FixQuadrant()
        End Sub

#End Region

    End Class

    ''' <summary>
    '''     This class represents the Radial grid. It derives
    '''     from the Grid class. Its specialized characteristics
    '''     are illustrated below.
    ''' </summary>
    Public Class RadialGrid : Inherits ChartGrid

        ''' <summary>
        ''' Radial axis labels are drawn by default, 5 pixels from the axis.
        ''' </summary>
        Private m_bDrawRadialAxisLabels As Boolean = True
        Private m_fAxisLabelPaddingFromAxis As Single = 5.0F

        ''' <summary>
        '''     Class constructor
        ''' </summary>
        Friend Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        '''     Gets or sets a flag indicating whether to draw radial axis labels.
        ''' </summary>
        Public Property DrawRadialAxisLabels() As Boolean
            Get
                Return (m_bDrawRadialAxisLabels)
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawRadialAxisLabels = Value
            End Set
        End Property

        ''' <summary>
        '''     Gets or sets the distance to leave the radial axis labels from the radial axis, expressed in pixels.
        ''' </summary>
        Public Property AxisLabelPaddingFromAxis() As Single
            Get
                Return (m_fAxisLabelPaddingFromAxis)
            End Get
            Set(ByVal Value As Single)
                m_fAxisLabelPaddingFromAxis = Value
            End Set
        End Property

    End Class


End Namespace

' The chart engine's enumerations; members and values as the chart classes use them.
Namespace Reporting.Charts

    ''' <summary>
    ''' Members carry no explicit values, so they number from 0 in the order listed (BarChart2D 0
    ''' through XYSplineChart3D 13). Inserting or reordering members changes any stored number.
    ''' </summary>
    Public Enum ChartType
        BarChart2D
        BarChart3D
        ColumnChart2D
        ColumnChart3D
        LineChart2D
        LineChart3D
        PieChart2D
        PieChart3D
        XYLineChart2D
        XYLineChart3D
        XYPointChart2D
        XYPointChart3D
        XYSplineChart2D
        XYSplineChart3D
    End Enum

    Public Enum PointType
        Circle
        Square
        Diamond
        Star
        Cross
        Plus
    End Enum

    Public Enum MarkerType
        Circle
        Square
        Diamond
        Star
        Cross
        Plus
    End Enum

    ''' <summary>
    ''' This is a separate enum from MarkerType with its own set of members, including DISC, and the
    ''' two are not interchangeable by value. CIRCLE is 0, DISC 1, SQUARE 2 and DIAMOND 3, while
    ''' MarkerType.Square is 1.
    ''' </summary>
    Public Enum MARKER_TYPE
        CIRCLE
        DISC
        SQUARE
        DIAMOND
    End Enum

    Public Enum TextDirectionType
        Horizontal
        Vertical
        Diagonal
        Auto
    End Enum

    Public Enum ColorType
        DalmerenColors
        RandomColors
        CustomColors
        SingleColor
    End Enum

    Public Enum CGradientType
        Star
        INSIDE_OUT
        OUTSIDE_IN
    End Enum

    Public Enum LGradientType
        Horizontal
        Vertical
        ForwardDiagonal
        BackwardDiagonal
    End Enum

    ''' <summary>
    ''' LINEAR is the only member, so its value is 0, the default of any field of this type.
    ''' </summary>
    Public Enum GRADIENT_TYPE
        LINEAR
    End Enum

    Public Enum PositionType
        Top
        Bottom
        Left
        Right
        LeftTop
        LeftBottom
        RightTop
        RightBottom
    End Enum

    Public Enum LineType
        NormalSolidLine
        SmallDots
    End Enum

    Public Enum LegendAlignmentType
        Horizontal
        Vertical
    End Enum

    Public Enum Alignment
        Horizontal
        Vertical
    End Enum

    Public Enum CornerType
        Regular
        Rounded
    End Enum

    Public Enum WatermarkType
        Textmark
        Imagemark
        BackGroundImage
    End Enum

    Public Enum WatermarkPositionType
        TopLeft
        TopMiddle
        TopRight
        LeftMiddle
        Center
        RightMiddle
        BottomLeft
        BottomMiddle
        BottomRight
        Custom
    End Enum

    Public Enum WaterMarkRenderPhase
        WaterMarkRenderPrePhase
        WaterMarkRenderPostPhase
    End Enum

    Public Enum TextAlignmentType
        Left
        Centre
        Right
    End Enum

    ''' <summary>Where a legend is drawn; compared with LegendLocationAreaType by value.</summary>
    Public Enum LegendLocationArea
        PlotArea
        Margin
        OutsidePlotArea
    End Enum

    ''' <summary>
    ''' The member order must match LegendLocationArea, because the two are compared by value:
    ''' PlotArea 0, Margin 1, OutsidePlotArea 2 in both.
    ''' </summary>
    Public Enum LegendLocationAreaType
        PlotArea
        Margin
        OutsidePlotArea
    End Enum

    Public Enum ImagePosition
        Center
        Stretch
        Tile
    End Enum

    Public Enum ChartRenderType
        Url
        Stream
    End Enum

    Public Enum ChartImageFormat
        Png
    End Enum

    Public Enum BarColumnType
        Rectangular
        Cylinderical
    End Enum

    ''' <summary>Quadrants of the plot to show: the digits name the quadrants covered.</summary>
    Public Enum QuadrantType
        ''' <summary>
        ''' The implicit values run from Quad1 = 0 through Quad1234 = 8. The single-quadrant members
        ''' come first, then the pairs, then all four.
        ''' </summary>
        Quad1
        Quad2
        Quad3
        Quad4
        Quad12
        Quad14
        Quad23
        Quad34
        Quad1234
    End Enum

    ''' <summary>
    ''' Flags lets the values be combined bitwise; a test such as (value And ScaleLowValue) &lt;&gt;
    ''' 0 picks out one bit.
    ''' </summary>
    <Flags()> _
    Public Enum ScalingAttributes
        ScaleLowValue = 1
        ScaleHighValue = 2
        ''' <summary>
        ''' ScaleAll is 1 Or 2 = 3, so it has both bits set and passes a test for either flag.
        ''' </summary>
        ScaleAll = ScaleLowValue Or ScaleHighValue
    End Enum

End Namespace

Namespace Reporting.Charts.Licensing

    ''' <summary>
    ''' Trial is 0 and Full is 1, so an unset LicType field reads as Trial.
    ''' </summary>
    Public Enum LicType
        Trial
        Full
    End Enum

End Namespace

' The drawing enumerations of PELMEVEL.GraphicsEngine, as the chart classes use them.
Namespace GraphicsEngine

    ''' <summary>
    ''' SolidColor is 0, so a BackgroundType field that was never assigned means a solid fill.
    ''' </summary>
    Public Enum BackgroundType
        SolidColor
        LinearGradient
        ''' <summary>The same as LinearGradient.</summary>
        Gradient = LinearGradient
        ''' <summary>
        ''' Gradient is an alias for LinearGradient (1). CircularGradient continues from it as 2,
        ''' and HatchBrush is 3.
        ''' </summary>
        CircularGradient
        HatchBrush
    End Enum

    Public Enum HatchType
        Cross
        DashedHorizontal
        DashedVertical
        DiagonalBrick
        DiagonalCross
        DottedDiamond
        DottedGrid
        HorizontalBrick
        LargeCheckerBoard
        LargeConfetti
        OutlinedDiamond
        Plaid
        Shingle
        SmallConfetti
        SolidDiamond
        Sphere
        Wave
        Weave
        ZigZag
    End Enum

    Public Enum SmoothingType
        Low
        HighSpeed
        AntiAlias
        High
    End Enum

End Namespace

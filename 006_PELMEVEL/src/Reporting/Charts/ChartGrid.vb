Imports PELMEVEL.GraphicsEngine
Imports System.ComponentModel

Namespace Reporting.Charts

    ' The common chart grid properties and parameters
    Public MustInherit Class ChartGrid
        Inherits ChartElement

        '''<exclude/>
        Private m_bDrawGrid As Boolean
        '''<exclude/>
        Private m_bDrawSubGrid As Boolean
        '''<exclude/>
        Private m_sSubGridLines As Short

        '''<exclude/>
        Private m_GridColor As Color
        '''<exclude/>
        Private m_SubGridColor As Color

        '''<exclude/>
        Private m_GridLineType As LineType
        '''<exclude/>
        Private m_SubGridLineType As LineType

        ''' <summary>
        ''' These values must match the DefaultValue attributes on DrawGrid, DrawSubGrid and
        ''' SubGridLines. The designer persists only values that differ from those attributes, so a
        ''' mismatch would drop or add settings.
        ''' </summary>
        Public Sub New ()
            m_bDrawGrid = True
            m_bDrawSubGrid = False
            ' SubGridLines is a Short, so the count cannot exceed 32767.
            m_sSubGridLines = 1
            ' Colors and line types carry no DefaultValue attribute, so the designer always
            ' persists them. Changing these defaults does not affect charts that were already
            ' saved.
            m_GridColor = Color.Black
            m_SubGridColor = Color.Gray
            m_GridLineType = LineType.NormalSolidLine
            m_SubGridLineType = LineType.SmallDots
        End Sub

        ''' <summary>
        ''' Flag to indicate if grid should be drawn or not
        ''' </summary>
        <Description("Flag to indicate if grid should be drawn or not"), _
            DefaultValue(True)> _
        Public Property DrawGrid() As Boolean
            Get
                Return m_bDrawGrid
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawGrid = Value
            End Set
        End Property

        ''' <summary>
        ''' Flag to indicate if sub grid should be drawn or not
        ''' </summary>
        <Description("Flag to indicate if sub grid should be drawn or not"), _
            DefaultValue(False)> _
        Public Property DrawSubGrid() As Boolean
            Get
                Return m_bDrawSubGrid
            End Get
            Set(ByVal Value As Boolean)
                m_bDrawSubGrid = Value
            End Set
        End Property

        ''' <summary>
        ''' Color for main grid lines
        ''' </summary>
        <Description("Color for main grid lines")> _
        Public Property GridColor() As Color
            Get
                Return m_GridColor
            End Get
            Set(ByVal Value As Color)
                m_GridColor = Value
            End Set
        End Property

        ''' <summary>
        ''' Color for sub grid lines
        '''<exclude/>
        ''' </summary>
        <Description("Color for sub grid lines")> _
        Public Property SubGridColor() As Color
            Get
                Return m_SubGridColor
            End Get
            Set(ByVal Value As Color)
                m_SubGridColor = Value
            End Set
        End Property

        ''' <summary>
        ''' Number of sub grid lines to draw
        ''' </summary>
        <Description("Number of sub grid lines to draw"), _
            DefaultValue(CShort(1))> _
        Public Property SubGridLines() As Short
            Get
                Return m_sSubGridLines
            End Get
            Set(ByVal Value As Short)
                m_sSubGridLines = Value
            End Set
        End Property

        ''' <summary>
        ''' Line type for main grid lines
        ''' </summary>
        <Description("Line type for main grid lines")> _
        Public Property GridLineType() As LineType
            Get
                Return m_GridLineType
            End Get
            Set(ByVal Value As LineType)
                m_GridLineType = Value
            End Set
        End Property

        ''' <summary>
        ''' Line type for sub grid lines
        ''' </summary>
        <Description("Line type for sub grid lines")> _
        Public Property SubGridLineType() As LineType
            Get
                Return m_SubGridLineType
            End Get
            Set(ByVal Value As LineType)
                m_SubGridLineType = Value
            End Set
        End Property

    End Class

End Namespace

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Namespace Reporting.Charts
    '''' <summary>
    ''''		This class provides options for chart dimension settings
    '''' </summary>
    ''''      Once you have added a chart to a windows form or 
    ''''      to a container, you can change at design time as well as at run time 
    ''''      the various values and properties.
    <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class ChartDimensions
        'total height of the chart
        Private m_fHeight As Single
        'Total width of the chart
        Private m_fWidth As Single
        'Left margin
        Private m_fLeftMargin As Single
        'Right margin
        Private m_fRightMargin As Single
        'Top margin
        Private m_fTopMargin As Single
        'Bottom margin
        Private m_fBottomMargin As Single
        ' Automatically calculate margins if " True "
        Private m_bAutoCalculateMargins As Boolean
        'Represents main chart rectangle with boundary defined by margins
        Friend m_ChartRectangle As RectangleF
        'Represents top-left rectangle of chart
        Friend m_TopLeftRectangle As RectangleF
        'Represents top-right rectangle of chart
        Friend m_TopRightRectangle As RectangleF
        'Represents bottom-left rectangle of chart
        Friend m_BottomLeftRectangle As RectangleF
        'Represents bottom-right rectangle of chart
        Friend m_BottomRightRectangle As RectangleF
        'Represents top-middle rectangle of chart
        Friend m_TopMiddleRectangle As RectangleF
        'Represents bottom-middle rectangle of chart
        Friend m_BottomMiddleRectangle As RectangleF
        'Represents right-middle rectangle of chart
        Friend m_RightMiddleRectangle As RectangleF
        'Represents left-middle rectangle of chart
        Friend m_LeftMiddleRectangle As RectangleF
        'Represents center point of chart
        Friend m_ChartCenter As PointF

        '''' <summary>
        ''''		Default constructor. Setups some default values.
        '''' </summary>
        Public Sub New()
            ' With these defaults the margins take 30 + 30 = 60 of the 100 units on each axis,
            ' which leaves 40 between them.
            m_fHeight = 100.0
            m_fWidth = 100.0
            m_fLeftMargin = 30.0
            m_fRightMargin = 30.0
            m_fTopMargin = 30.0
            m_fBottomMargin = 30.0
        End Sub
        '----------------------------------------------------------------------------------
        ''' <summary>
        '''		Height of chart
        ''' </summary>
        '''<returns>Represents height of main chart object</returns> 
		Public Property Height() As Single
			Get
				Return m_fHeight
			End Get
			Set(ByVal Value As Single)
				' There is no range check, so zero or negative heights are stored as given.
				m_fHeight = Value
			End Set
		End Property
        '-----------------------------------------------------------------------------------
        ''' <summary>
        '''		Width of chart
        ''' </summary>
		Public Property Width() As Single
			Get
				Return m_fWidth
			End Get
			Set(ByVal Value As Single)
				' Width is stored as given. Nothing here keeps it larger than LeftMargin +
				' RightMargin.
				m_fWidth = Value
			End Set
		End Property

        ''' <summary>
        ''' If  "True" then Automatically calculate margins 
        ''' </summary>
        Public Property AutoCalculateMargins() As Boolean
            Get
                Return m_bAutoCalculateMargins
            End Get
            Set(ByVal Value As Boolean)
                ' This only stores the flag. This class computes no margins itself, so the four
                ' margin values keep whatever was set.
                m_bAutoCalculateMargins = Value
            End Set
        End Property
        '------------------------------------------------------------------------------
        ''' <summary>
        ''' 		Left side margin
        ''' </summary>
        ''' <remarks> Default is 30.0 </remarks>
        <Description("Left side margin"), _
          DefaultValue(30.0F)> _
        Public Property LeftMargin() As Single
            Get
                Return m_fLeftMargin
            End Get
            Set(ByVal Value As Single)
                ' Margins are stored as given, with no check against Width or Height. For example,
                ' margins of 60 + 60 on a width of 100 leave no space between them.
                m_fLeftMargin = Value
            End Set
        End Property
        '------------------------------------------------------------------------------
        ''' <summary>
        ''' 		Right side margin
        ''' </summary>
        ''' <remarks> Default is 30.0 </remarks>
        <Description("Margin on right side"), DefaultValue(30.0F)> _
        Public Property RightMargin() As Single
            Get
                Return m_fRightMargin
            End Get
            Set(ByVal Value As Single)
                m_fRightMargin = Value
            End Set
        End Property
        '------------------------------------------------------------------------------
        ''' <summary>
        ''' 		Top side margin
        ''' </summary>
        ''' <remarks>Default is 30</remarks>
        <Description("Margin on top side"), _
         DefaultValue(30.0F)> _
        Public Property TopMargin() As Single
            Get
                Return m_fTopMargin
            End Get
            Set(ByVal Value As Single)
                m_fTopMargin = Value
            End Set
        End Property
        '------------------------------------------------------------------------------
        ''' <summary>
        '''		Bottom side margin
        ''' </summary>
        ''' <remarks>Default is 30.0</remarks>
        <Description("Margin on bottom side"), DefaultValue(30.0F)> _
        Public Property BottomMargin() As Single
			Get
				Return m_fBottomMargin
			End Get
			Set(ByVal Value As Single)
				m_fBottomMargin = Value
			End Set
		End Property

        ''' <summary>
        ''' RectangleF is a structure, so callers get a copy. Changing the returned value does not
        ''' move the stored rectangle.
        ''' </summary>
        Friend ReadOnly Property ChartRectangle() As RectangleF
            Get
                Return m_ChartRectangle
            End Get
        End Property
    End Class
End Namespace

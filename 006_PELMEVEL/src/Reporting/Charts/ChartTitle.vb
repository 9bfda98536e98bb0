Imports System.ComponentModel
Imports System.Web.UI
Imports PELMEVEL.GraphicsEngine

Namespace Reporting.Charts

    ''' <summary>
    ''' Base class for a chart title.
    ''' </summary>
    Public MustInherit Class ChartTitle

        Inherits ChartElement

        '''<exclude/>
        Protected m_bDraw As Boolean
        Private m_strTitle As String

        Protected m_bFullWidth As Boolean

        ''' <summary>
        ''' Defaults: drawn, centred text, padding of 2 and a rectangle sized to the text rather
        ''' than the full chart width.
        ''' </summary>
        Public Sub New ()
            m_bDraw = True
            m_bFullWidth = False
            ' Must stay equal to the DefaultValue on Text. The designer persists only values that
            ' differ from that attribute, so a mismatch would store or drop the default title.
            m_strTitle = "Chart Title"
            ' Padding is in the same absolute units as m_fWidth and m_fHeight.
            m_fPadding = 2
            m_TitleAlignment = TextAlignmentType.Centre
        End Sub

        ' The internal width/height/padding are in absolute co-ordinates
        '''<exclude/>
        Friend m_fHeight As Single

        '''<exclude/>
        Friend m_fWidth As Single
        ''' <summary>
        ''' Alignment of the title within its rectangle
        ''' </summary>
        '''<exclude/>
        Friend m_TitleAlignment As TextAlignmentType
        ''' <summary>
        ''' The inner padding within the title rectangle
        ''' </summary>
        '''<exclude/>
        Friend m_fPadding As Single

        ''' <summary>
        ''' Whether the title should be drawn or not
        ''' </summary>
        Public Property Draw() As Boolean
            Get
                Return m_bDraw
            End Get
            Set(ByVal Value As Boolean)
                m_bDraw = Value
            End Set
        End Property

        ''' <summary>
        ''' Text to be displayed on chart
        ''' </summary>
        <Bindable(True), PersistenceMode(PersistenceMode.Attribute), DefaultValue("Chart Title"), NotifyParentProperty(True)> _
        Public Property Text() As String
            Get
                Return m_strTitle
            End Get
            Set(ByVal Value As String)
                m_strTitle = Value
            End Set
        End Property

        ''' <summary>
        ''' Alignment of the text
        ''' </summary>
        <PersistenceMode(PersistenceMode.Attribute), NotifyParentProperty(True), Bindable(True)> _
        Public Property TitleAlignment() As TextAlignmentType
            Get
                Return m_TitleAlignment
            End Get
            Set(ByVal Value As TextAlignmentType)
                m_TitleAlignment = Value
            End Set
        End Property
        ''' <summary>
        ''' Text padding within the boundary rectangle
        ''' </summary>
        Public Property TextPadding() As Single
            Get
                Return m_fPadding
            End Get
            Set(ByVal Value As Single)
                m_fPadding = Value
            End Set
        End Property
        ''' <summary>
        ''' This forces the Chart Title to take the entire width of the chart, along the horizontal axis
        ''' </summary>
        Public Property ChartWidthAsTitleRectangleWidth() As Boolean
            Get
                Return m_bFullWidth
            End Get
            Set(ByVal Value As Boolean)
                ' When True, the title rectangle spans the chart's whole horizontal width whatever
                ' the text length.
                m_bFullWidth = Value
            End Set
        End Property

    End Class

End Namespace

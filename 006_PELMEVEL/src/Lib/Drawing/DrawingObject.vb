Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging


Namespace [Lib].Drawing

    ''' <summary>
    ''' This is the parent of all the drawing objects.
    ''' All objects are subclasses of this one for coding ease.
    ''' </summary>
    Public MustInherit Class DrawingObject

        ''' <summary>
        ''' The fields below are Friend so subclasses in this assembly can set them directly,
        ''' bypassing the properties.
        ''' </summary>
        Private m_strObjectId As String
        Friend m_Rectangle As Rectangle
        Friend m_FillColor As Color = Color.White
        ''' <summary>
        ''' The default is a flag combination, filled and transparent together.
        ''' </summary>
        Friend m_DrawType As RectangleDrawType = RectangleDrawType.Filled Or RectangleDrawType.Transparent
        Friend m_OutlineColor As Color = Color.Black
        Friend m_OutlineStyle As DashStyle = DashStyle.Solid
        ''' <summary>
        ''' Defaults are full level 100 and a one-pixel solid black outline on a white fill.
        ''' </summary>
        Friend m_sTransparencyLevel As Int16 = 100
        Friend m_sOutlineThickness As Int16 = 1
        Friend m_FocusColor As Color = Color.Red
        Friend m_TempColor As Color = Color.YellowGreen
        Private m_bInFocus As Boolean = False

        ' I have to repeat my arguments in each subclass, so I can set
        ' all these from classes that extend this one.
        Friend MustOverride Sub Render(ByVal g As Graphics, _
                         ByVal iZoomFactor As Int32, ByVal scrollPos As Point, _
                         ByVal offsetPt As Point, ByVal bTemp As Boolean)

#Region "Public Methods and Props"
        ''' <summary>
        ''' A unique id for objects in the pipelnen which makes finding them possible.
        ''' If object has a Meta id associated with it, this return value should be the meta id.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ObjectId() As String
            Get
                ' Lookups and hit tests report this id. Nothing here enforces uniqueness, and an
                ' empty id makes a hit look like a miss in ContainsPoint.
                Return m_strObjectId
            End Get
            Set(ByVal Value As String)
                m_strObjectId = Value
            End Set
        End Property

        ' The rectangle or table area for this object
        Public Property Area() As Rectangle
            Get
                Return m_Rectangle
            End Get
            Set(ByVal Value As Rectangle)
                m_Rectangle = Value
            End Set
        End Property

        Public Property FillColor() As Color
            Get
                Return m_FillColor
            End Get
            Set(ByVal Value As Color)
                m_FillColor = Value
            End Set
        End Property

        Public Property OutlineColor() As Color
            Get
                Return m_OutlineColor
            End Get
            Set(ByVal Value As Color)
                m_OutlineColor = Value
            End Set
        End Property

        Public Property OutlineThickness() As Int16
            Get
                Return m_sOutlineThickness
            End Get
            Set(ByVal Value As Int16)
                m_sOutlineThickness = Value
            End Set
        End Property

        Public Property OutlineStyle() As DashStyle
            Get
                Return m_OutlineStyle
            End Get
            Set(ByVal Value As DashStyle)
                m_OutlineStyle = Value
            End Set
        End Property

        Public Property TransparencyLevel() As Int16
            Get
                Return m_sTransparencyLevel
            End Get
            Set(ByVal Value As Int16)
                m_sTransparencyLevel = Value
            End Set
        End Property



        Public Property DrawType() As RectangleDrawType
            Get
                Return m_DrawType
            End Get
            Set(ByVal Value As RectangleDrawType)
                m_DrawType = Value
            End Set
        End Property

        Public Property FocusColor() As Color
            Get
                Return m_FocusColor
            End Get
            Set(ByVal Value As Color)
                m_FocusColor = Value
            End Set
        End Property

        Public Property TempColor() As Color
            Get
                Return m_TempColor
            End Get
            Set(ByVal Value As Color)
                m_TempColor = Value
            End Set
        End Property

        ' Whether or not we're in focus (when it has an outline color AND a fill color drawn on it)
        Public Property InFocus() As Boolean
            Get
                Return m_bInFocus
            End Get
            Set(ByVal Value As Boolean)
                m_bInFocus = Value
            End Set
        End Property

        ''' <summary>
        ''' Given a point, does this DrawingField contain it?
        ''' </summary>
        ''' <param name="pt"></param>
        ''' <returns>Empty string if not, Meta id or id if yes.</returns>
        ''' <remarks></remarks>
        Public Function ContainsPoint(ByVal pt As Point) As String
            ' Rectangle.Contains includes the left and top edges but not the right and bottom. For
            ' an area at X 10 with Width 20, x 10 is inside and x 30 is outside. A miss returns
            ' String.Empty, so callers cannot tell a miss from a hit on an object with an empty
            ' id.
            If m_Rectangle.Contains(pt.X, pt.Y) Then
                Return Me.m_strObjectId
            End If
            Return String.Empty
        End Function
        Public Function ContainsPoint(ByVal x As Int32, ByVal y As Int32) As String
            ' Same edge rule as the Point overload.
            If m_Rectangle.Contains(x, y) Then
                Return Me.m_strObjectId
            End If
            Return String.Empty
        End Function
#End Region

    End Class ' end class
End Namespace

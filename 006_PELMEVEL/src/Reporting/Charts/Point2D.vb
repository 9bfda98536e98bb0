Namespace Reporting.Charts
    ''' <summary>
    ''' Point2D encapsulates the state of a 2D point.
    ''' </summary>
    <Serializable(), System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> _
    Public Class Point2D
        ''' <summary>
        ''' Single fields start at 0, so a point from the default constructor is (0, 0).
        ''' </summary>
        Private m_fX As Single
        Private m_fY As Single

        ''' <summary>
        ''' default constructor
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' constructor argument specifying the coordinates of the point.
        ''' </summary>
        ''' <param name="x">x coordinate of point</param>
        ''' <param name="y">y coordinate of point</param>
        Public Sub New(ByVal x As Single, ByVal y As Single)
            ' Goes through the properties, so any logic added to the setters also applies here.
            Me.X = x
            Me.Y = y
        End Sub

        ''' <summary>
        ''' x coordinate of the point
        ''' </summary>
        Public Property X() As Single
            Get
                Return m_fX
            End Get
            Set(ByVal Value As Single)
                m_fX = Value
            End Set
        End Property

        ''' <summary>
        ''' y coordinate of the point
        ''' </summary>
        Public Property Y() As Single
            Get
                Return m_fY
            End Get
            Set(ByVal Value As Single)
                m_fY = Value
            End Set
        End Property

        ''' <summary>
        ''' converts the Point2D to a PointF
        ''' </summary>
        Public Function ToPointF() As PointF
            ' Returns a new value. Changing the PointF does not change this Point2D.
            Return New PointF(X, Y)
        End Function
    End Class

    ''' <summary>
    ''' Point3D encapsulates the state of a 3D point.
    ''' </summary>
    <Serializable(), System.ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.ExpandableObjectConverter))> _
    Public Class Point3D
        Inherits Point2D
        ''' <summary>
        ''' ToPointF inherits from Point2D and does not carry Z, so converting drops the Z
        ''' coordinate.
        ''' </summary>
        Private m_fZ As Single

        ''' <summary>
        ''' default constructor
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' constructor argument specifying the coordinates of the point.
        ''' </summary>
        ''' <param name="x">x coordinate of point</param>
        ''' <param name="y">y coordinate of point</param>
        ''' <param name="z">z coordinate of point</param>
        Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
            ' X and Y are set by the base constructor before Z is assigned.
            MyBase.New(x, y)
            Me.Z = z
        End Sub

        ''' <summary>
        ''' z coordinate of the point
        ''' </summary>
        Public Property Z() As Single
            Get
                Return m_fZ
            End Get
            Set(ByVal Value As Single)
                m_fZ = Value
            End Set
        End Property
    End Class
End Namespace

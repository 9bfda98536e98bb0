Imports System.IO
Imports System.ComponentModel
Imports System.Web.UI
Imports PELMEVEL.GraphicsEngine
Imports PELMEVEL.Reporting.Charts.Design

Namespace Reporting.Charts

    ''' <summary>
    ''' A class that encapsulates all data for a watermark to be added to chart
    ''' </summary>
    <Serializable(), _
    TypeConverter(GetType(ExpandableObjectConverter)), _
    System.ComponentModel.Designer(GetType(ChartWaterMarkDesigner))> _
    Public Class ChartWatermark

        Inherits ChartElement

        '''<exclude/>
        Private m_bDraw As Boolean
        '''<exclude/>
        Private m_WatermarkType As WatermarkType
        '''<exclude/>
        Private m_PositionType As WatermarkPositionType

        '''<exclude/>
        Private m_strImageFile As String
        '''<exclude/>
        Private m_strText As String
        '''<exclude/>
        Private m_fTransparency As Single
        '''<exclude/>
        Private m_fPoint2D As Point2D
        '''<exclude/>
        Private m_bAlwaysOnTop As Boolean

        ''' <summary>
        ''' m_fPoint2D is created here, so CustomPoint2D is never Nothing. The property is
        ''' read-only, so this one instance stays with the watermark.
        ''' </summary>
        Public Sub New ()
            m_fTransparency = 75
            m_bDraw = True
            ' Must match the DefaultValue(True) on AlwaysOnTop. Otherwise the designer persists
            ' the default as a change.
            m_bAlwaysOnTop = True
            m_fPoint2D = New Point2D
        End Sub

        ''' <summary>
        ''' Whether this watermark should be drawn w/ the chart or not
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
        ''' Watermark can be an image or a text overlay
        ''' </summary>
        Public Property WatermarkType() As WatermarkType
            Get
                Return m_WatermarkType
            End Get
            Set(ByVal Value As WatermarkType)
                m_WatermarkType = Value
            End Set
        End Property

        ''' <summary>
        ''' Back-ward compatibility - to be deprecated
        ''' </summary>
        Public Property WatermarkPositionType() As WatermarkPositionType
            Get
                Return m_PositionType
            End Get
            Set(ByVal Value As WatermarkPositionType)
                m_PositionType = Value
            End Set
        End Property

        ''' <summary>
        ''' Locate and give image file name to be drawn on screen
        ''' </summary>
        Public Property ImageFile() As String
            Get
                Return m_strImageFile
            End Get
            Set(ByVal Value As String)
                m_strImageFile = Value
            End Set
        End Property

        ''' <summary>
        ''' Get (or Set) and give text to be drawn on screen
        ''' </summary>
        Public Property Text() As String
            Get
                Return m_strText
            End Get
            Set(ByVal Value As String)
                m_strText = Value
            End Set
        End Property

        ''' <summary>
        ''' Position of watermark
        ''' </summary>
        <Browsable(True), _
          DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
          NotifyParentProperty(True), _
          PersistenceMode(PersistenceMode.InnerProperty)> _
        Public ReadOnly Property CustomPoint2D() As Point2D
            Get
                Return m_fPoint2D
            End Get
        End Property

        ''' <summary>
        ''' Used for design-time only
        ''' </summary>
        Friend Property CustomPoint() As PointF
            Get
                Return m_fPoint2D.ToPointF()
            End Get
            Set(ByVal Value As PointF)
                ' Copies into the existing Point2D instead of replacing it, so references taken
                ' from CustomPoint2D see the new position.
                m_fPoint2D.X = Value.X
                m_fPoint2D.Y = Value.Y
            End Set
        End Property


        ''' <summary>
        ''' Transparency of watermark
        ''' </summary>
        Public Property Transparency() As Single
            Get
                Return m_fTransparency
            End Get
            Set(ByVal Value As Single)
                m_fTransparency = Value
            End Set
        End Property

        ''' <summary>
        ''' Draw watermark on top of every object
        ''' </summary>
        <DefaultValue(True), Description("Draw water mark on top of every object")> _
        Public Property AlwaysOnTop() As Boolean
            Get
                Return m_bAlwaysOnTop
            End Get
            Set(ByVal Value As Boolean)
                m_bAlwaysOnTop = Value
            End Set
        End Property

        ''' <summary>
        ''' Valid only when the content for the selected type is present: non-empty text for
        ''' Textmark, or a non-empty path to an existing file for BackGroundImage. Any other type is
        ''' never valid.
        ''' </summary>
        Friend Function IsValid() As Boolean

            If (Me.WatermarkType() = WatermarkType.Textmark) Then

                If Not (m_strText Is Nothing) AndAlso String.Empty <> m_strText Then
                    Return True
                End If

            ElseIf (Me.WatermarkType() = WatermarkType.BackGroundImage) Then

                ' File.Exists is evaluated at each call, so a file removed later makes the
                ' watermark invalid. It also returns False for a path the process cannot access.
                If Not (m_strImageFile Is Nothing) AndAlso String.Empty <> m_strImageFile AndAlso File.Exists(m_strImageFile) Then
                    Return True
                End If
            End If

            Return False
        End Function
    End Class
End Namespace

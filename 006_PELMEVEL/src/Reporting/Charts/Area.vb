' Holds the display settings of one chart area: buffer space, text colour, corner style and an
' optional background image. Its constructor is Friend, so only code in this assembly can create
' one. The image path and the flag that turns image drawing on are separate, so setting a path
' alone does not enable drawing.
Imports System
Imports System.Drawing

Namespace Reporting.Charts

Public Class Area
    Inherits ChartElement

    Private m_fBufferSpace As Single
    Private m_TextColor As Color
    Private m_Corner As CornerType
    Private m_bDrawBgImage As Boolean = False
    ''' <summary>
    ''' Nothing until BackgroundImage is set; m_bDrawBgImage stays False on its own.
    ''' </summary>
    Private m_strBgImagePath As String

    ''' <summary>
    ''' Default settings are a buffer of 2, black text and Regular corners.
    ''' </summary>
    Friend Sub New()
        m_fBufferSpace = 2
        m_TextColor = Color.Black
        m_Corner = CornerType.Regular
    End Sub
    Public Property BufferSpace() As Single
        Get
            Return Me.m_fBufferSpace
        End Get
        Set(ByVal Value As Single)
            Me.m_fBufferSpace = Value
        End Set
    End Property
    Public Property TextColor() As Color
        Get
            Return Me.m_TextColor
        End Get
        Set(ByVal Value As Color)
            Me.m_TextColor = Value
        End Set
    End Property
    Public Property Corner() As CornerType
        Get
            Return Me.m_Corner
        End Get
        Set(ByVal Value As CornerType)
            Me.m_Corner = Value
        End Set
    End Property
    Public Property BackgroundImage() As String
        Get
            Return m_strBgImagePath
        End Get
        Set(ByVal Value As String)
            m_strBgImagePath = Value
        End Set
    End Property
    Public Property DrawBackgroundImage() As Boolean
        Get
            Return m_bDrawBgImage
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawBgImage = Value
        End Set
    End Property
End Class
End Namespace

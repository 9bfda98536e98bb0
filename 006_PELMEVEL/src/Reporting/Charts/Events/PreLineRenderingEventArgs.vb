' Carries a line's two values, color, dash style and width to code that runs before the line is
' drawn; the class inherits ChartControlEventArgs. Value1 and Value2 are fixed at construction,
' while LineColor, LineStyle and Size have setters, so a receiver can restyle the line but not
' change its values.
Imports System.Drawing
Imports System.Drawing.Drawing2D


Namespace Reporting.Charts.Events
Public Class PreLineRenderingEventArgs
    Inherits ChartControlEventArgs
#Region "Constructor"
    Public Sub New(ByVal fValue1 As Single, ByVal fValue2 As Single, ByVal fSize As Single, _
    ByVal lineColor As Color, ByVal lineStyle As DashStyle)
        m_fValue1 = fValue1
        m_fValue2 = fValue2
        ' The fSize argument is kept in m_fLineSize and exposed through the Size property.
        m_fLineSize = fSize
        m_LineColor = lineColor
        m_LineStyle = lineStyle
    End Sub
#End Region

#Region "Properties"
    Private m_fValue1 As Single
    Private m_fValue2 As Single
    Private m_LineColor As Color
    Private m_LineStyle As DashStyle
    Private m_fLineSize As Single

    Public ReadOnly Property Value1() As Single
        Get
            Return m_fValue1
        End Get
    End Property

    Public ReadOnly Property Value2() As Single
        Get
            Return m_fValue2
        End Get
    End Property


    Public Property LineColor() As Color
        Get
            Return m_LineColor
        End Get
        Set(ByVal Value As Color)
            m_LineColor = Value
        End Set
    End Property

    Public Property LineStyle() As DashStyle
        Get
            Return m_LineStyle
        End Get
        Set(ByVal Value As DashStyle)
            m_LineStyle = Value
        End Set
    End Property

    Public Property Size() As Single
        Get
            Return m_fLineSize
        End Get
        Set(ByVal Value As Single)
            m_fLineSize = Value
        End Set
    End Property
#End Region
End Class
End Namespace

' Event data passed before a bar is drawn. The value is fixed at construction, while BarColor has
' a setter, so a handler can change the colour it hands back.
Imports System
Imports System.Drawing
Imports PELMEVEL.Reporting.Charts.Commons
Imports PELMEVEL.Reporting.Charts.Events
Imports System.ComponentModel
Imports PELMEVEL.Reporting.Charts.LegendSeriesInfo

Namespace Reporting.Charts.Events

Public Class PreBarRenderingEventArgs
    Inherits ChartControlEventArgs

    Private m_BarColor As Color
    Private m_fValue As Single

    Public Sub New(ByVal fValue As Single, ByVal color As Color)
        m_fValue = fValue
        m_BarColor = color
    End Sub
    Public ReadOnly Property Value() As Single
        Get
            Return m_fValue
        End Get
    End Property
    ''' <summary>
    ''' The only member a handler can change; it starts as the colour given to the constructor.
    ''' </summary>
    Public Property BarColor() As Color
        Get
            Return m_BarColor
        End Get
        Set(ByVal Value As Color)
            m_BarColor = Value
        End Set
    End Property
End Class
End Namespace

' Carries a column's value and color to code that runs before the column is drawn. Value is fixed
' at construction, while ColumnColor has a setter, so a receiver can change the color but not the
' value.
Imports System.Drawing


Namespace Reporting.Charts.Events
Public Class PreColumnRenderingEventArgs
#Region "Constructors"
    Public Sub New(ByVal fValue As Single, ByVal color As Color)
        m_fValue = fValue
        m_Color = color
    End Sub
#End Region

#Region "Private Data Members"
    Private m_Color As Color
    Private m_fValue As Single

#End Region

#Region "Properties"
    Public ReadOnly Property Value() As Single
        Get
            Return m_fValue
        End Get
    End Property

    Public Property ColumnColor() As Color
        Get
            Return m_Color
        End Get
        Set(ByVal Value As Color)
            m_Color = Value
        End Set
    End Property
#End Region
End Class
End Namespace

' Rendering settings for bars or columns. Serializable and exposed through
' ExpandableObjectConverter, so a property grid shows the object as an expandable node with the
' Description texts below. New objects default to Rectangular and no automatic distance.
Imports System
Imports System.ComponentModel

Namespace Reporting.Charts

<System.Serializable(), _
TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class BarColumnAttributes
    Inherits ChartElementAttributes

    Private m_BarColumnType As BarColumnType
    ''' <summary>
    ''' Not set in the constructor, so it is False by default.
    ''' </summary>
    Private m_bAutoCalculateDistance As Boolean
    Public Sub New()
        ' The enum is fully qualified because, inside this class, the bare name BarColumnType
        ' refers to the property of the same name.
        m_BarColumnType = PELMEVEL.Reporting.Charts.BarColumnType.Rectangular
    End Sub
    <Description("Type of bar or column to render")> _
    Public Property BarColumnType() As BarColumnType
        Get
            Return m_BarColumnType
        End Get
        Set(ByVal Value As BarColumnType)
            m_BarColumnType = Value
        End Set
    End Property
    <Description("Calculate distance between column or bar automatically")> _
    Public Property AutoCalculateDistance() As Boolean
        Get
            Return Me.m_bAutoCalculateDistance
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bAutoCalculateDistance = Value
        End Set
    End Property
End Class
End Namespace

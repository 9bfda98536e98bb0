' Stores four independent padding amounts, one for each side of a chart element, as Single values
' with no unit or range enforced. The Description attributes and ExpandableObjectConverter let a
' property grid show them as four labelled sub-properties, and Serializable lets the object be
' serialized with its owner.
Imports System


Namespace Reporting.Charts
<Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public Class ChartElementPadding
    ''' <summary>
    ''' All four start at 0 and accept any value, including negative ones.
    ''' </summary>
    Private m_fLeft As Single
	Private m_fRight As Single
	Private m_fTop As Single
	Private m_fBottom As Single

    <System.ComponentModel.Description("Padding on left of the element")> _
	Public Property Left() As Single
		Get
			Return m_fLeft
		End Get
		Set(ByVal Value As Single)
			m_fLeft = Value
		End Set
    End Property


    <System.ComponentModel.Description("Padding on right of the element")> _
    Public Property Right() As Single
        Get
            Return m_fRight
        End Get
        Set(ByVal Value As Single)
            m_fRight = Value
        End Set
    End Property


    <System.ComponentModel.Description("Padding on top of the element")> _
    Public Property Top() As Single
        Get
            Return m_fTop
        End Get
        Set(ByVal Value As Single)
            m_fTop = Value
        End Set
    End Property


    <System.ComponentModel.Description("Padding on bottom of the element")> _
    Public Property Bottom() As Single
        Get
            Return m_fBottom
        End Get
        Set(ByVal Value As Single)
            m_fBottom = Value
        End Set
    End Property
End Class


End Namespace

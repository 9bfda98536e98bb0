' Wraps a System.Drawing.Color in a reference type that defaults to white and compares by value,
' so one colour can be edited in a property grid and kept in ColorCollection. Equality needs the
' same runtime type and equal Color values, and the hash comes from that same Color, so equal
' instances hash alike.
Namespace Reporting.Charts
<Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public Class DalmerenColor
    Private m_Color As System.Drawing.Color

    Public Sub New()
        m_Color = System.Drawing.Color.White
    End Sub

    Public Sub New(ByVal color As System.Drawing.Color)
        m_Color = color
    End Sub

	Public Property Color() As System.Drawing.Color
		Get
			Return m_Color
		End Get
		Set(ByVal Value As System.Drawing.Color)
			m_Color = Value
		End Set
	End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
            Return False
        End If

        ' Color's own comparison also checks name and known-colour state, so Color.Red and
        ' Color.FromArgb(255, 0, 0) count as different here.
        If Me.m_Color <> CType(obj, DalmerenColor).Color Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return m_Color.GetHashCode()
    End Function
End Class

End Namespace

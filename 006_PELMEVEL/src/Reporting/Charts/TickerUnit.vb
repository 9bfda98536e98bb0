' Pairs a tick step value with its format and orders units by Value alone, which the ArrayList
' Sort and BinarySearch calls in TickerUnitCollection rely on.
Namespace Reporting.Charts
	Friend Class TickerUnit
		Implements IComparable
		Private m_dValue As Double
		Private m_strFormat As String

		Friend Sub New(ByVal dValue As Double, ByVal strFormat As String)
			m_dValue = dValue
			m_strFormat = strFormat
		End Sub
		Friend Property Value() As Double
			Get
				Return m_dValue
			End Get
			Set(ByVal Value As Double)
				m_dValue = Value
			End Set
		End Property

		Friend Property Format() As String
			Get
				Return m_strFormat
			End Get
			Set
				m_strFormat = value
			End Set
		End Property

		''' <summary>
		''' Equal values compare as 0 whatever their formats, and any other type throws
		''' ArgumentException.
		''' </summary>
		Public Function CompareTo(obj As Object) As Int32 Implements IComparable.CompareTo
			If TypeOf obj Is TickerUnit Then
				Dim o As TickerUnit = TryCast(obj, TickerUnit)
				Return Me.m_dValue.CompareTo(o.Value)
			Else
				Throw New ArgumentException("object is not a ticker unit")
			End If
		End Function
	End Class
End Namespace

' Event argument pairing a field identifier string with a point. Both are set in the constructor
' and exposed only through read-only properties, so handlers can read them but not change them.
Namespace WebScan.Lib.Controls

	Public Class MouseOnMarkedFieldEventArgs
		Inherits EventArgs

		' Variables
		Private m_strFieldId As String
		Private m_location As Point

		Public Sub New(ByVal strFieldId As String, ByVal loc As Point)
			m_strFieldId = strFieldId
			m_location = loc
		End Sub

#Region "Public key"

		' Properties
		Public ReadOnly Property FieldId() As String
			Get
				Return m_strFieldId
			End Get
		End Property

		Public ReadOnly Property Location() As Point
			Get
				Return m_location
			End Get
		End Property

#End Region

	End Class

End Namespace

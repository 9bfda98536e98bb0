' Event argument carrying a field's rectangle, name and sample value. All three are fixed in the
' constructor and exposed only through read-only properties.
Namespace WebScan.Lib.Controls
	Public Class AddFieldEventArgs
		Inherits EventArgs

		' Variables
		Private m_rcField As Rectangle
		Private m_strFieldName As String
		Private m_strFieldSampleValue As String

		Public Sub New(ByVal rc As Rectangle, ByVal sField As String, ByVal sValue As String)
			m_rcField = rc
			m_strFieldName = sField
			m_strFieldSampleValue = sValue
		End Sub

#Region "Public key"

		' Properties

		Public ReadOnly Property Field() As Rectangle
			Get
				Return m_rcField
			End Get
		End Property

		Public ReadOnly Property FieldName() As String
			Get
				Return m_strFieldName
			End Get
		End Property

		''' <summary>
		''' Returns the sample value passed in as sValue, not a value read back from the rectangle.
		''' </summary>
		Public ReadOnly Property FieldValue() As String
			Get
				Return m_strFieldSampleValue
			End Get
		End Property

#End Region

	End Class
End Namespace

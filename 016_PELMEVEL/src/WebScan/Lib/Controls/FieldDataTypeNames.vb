' Maps each OcrFieldDataType value to a display name taken from the project resources, maps a name
' back to its type, and picks an icon index for each type. The constructor fills one Hashtable
' keyed by the enum value. GetDataTypeName looks up by that key, while GetDataType scans the
' values, so reverse lookup only works cleanly while the names stay distinct. GetImageIndex does
' not use the table at all.
Imports PELMEVEL.WebScan.TemplateManagement

Namespace WebScan.Lib.Controls
	Public Class FieldDataTypeNames
		Private m_objDataTypeNames As Hashtable
		Public Sub New()
			Intialize()
		End Sub

		Public ReadOnly Property DataTypeNames() As Hashtable
			Get
				Return m_objDataTypeNames
			End Get
		End Property

		''' <summary>
		''' Adds seven entries. Hashtable.Add throws on a duplicate key, so each enum value can
		''' appear only once here.
		''' </summary>
		Private Sub Intialize()
			m_objDataTypeNames = New Hashtable
			m_objDataTypeNames.Add(OcrFieldDataType.Text, My.Resources.SF4EA1E821316E248415D394742187A08)
			m_objDataTypeNames.Add(OcrFieldDataType.DateTime, My.Resources.SA2EAF1C94BFA)
            m_objDataTypeNames.Add(OcrFieldDataType.Currency, My.Resources.S9BA4FE82137B3)
            m_objDataTypeNames.Add(OcrFieldDataType.Decimal, My.Resources.S551B6DD1919FE)
            m_objDataTypeNames.Add(OcrFieldDataType.Numeric, My.Resources.S52535F8109C6C)
            m_objDataTypeNames.Add(OcrFieldDataType.MultiLineText, My.Resources.S65881E16C3B42)
            m_objDataTypeNames.Add(OcrFieldDataType.Image, My.Resources.SACB9AAF0D8637)
		End Sub

		''' <summary>
		''' Does a linear, case-insensitive scan of the stored names and returns the key of the
		''' first match. Hashtable enumeration order is unspecified, so if two names compared equal,
		''' either key could come back. A name that matches nothing throws ArgumentException.
		''' </summary>
		Public Function GetDataType(ByVal strName As String) As OcrFieldDataType
			Dim it As IDictionaryEnumerator = m_objDataTypeNames.GetEnumerator
			While (it.MoveNext)
				If String.Compare(strName, it.Value.ToString, True) = 0 Then
					Return CType(it.Key, OcrFieldDataType)
				End If
			End While
			Throw New ArgumentException("Invalid name specified", "Name")
		End Function

		''' <summary>
		''' A type missing from the table yields an empty string instead of an exception.
		''' </summary>
		Public Function GetDataTypeName(ByVal dataType As OcrFieldDataType) As String
			Dim s As Object = m_objDataTypeNames.Item(dataType)
			If Not s Is Nothing Then
				Return CType(s, String)
			End If
			Return String.Empty
		End Function

		''' <summary>
		''' Decimal and Numeric share index 7. Text and any value not listed fall through to index
		''' 3.
		''' </summary>
		Public Function GetImageIndex(ByVal obDataType As OcrFieldDataType) As Integer
			Select Case obDataType
				Case OcrFieldDataType.MultiLineText
					Return 4
				Case OcrFieldDataType.DateTime
					Return 6
				Case OcrFieldDataType.Currency
					Return 5
				Case OcrFieldDataType.Image
					Return 8
				Case OcrFieldDataType.Decimal, OcrFieldDataType.Numeric
					Return 7
				Case Else
					Return 3
			End Select
		End Function

	End Class
End Namespace

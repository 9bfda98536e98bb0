' Template object for a table: the constructor marks it TableField and creates an empty column
' collection exposed read-only. CreateXmlNode defers to the base, so only the shared settings are
' written and the columns are not.
Namespace WebScan.TemplateManagement

	Public Class OcrTemplateTable
		Inherits OcrTemplateObject
		Private m_objColumns As OcrTemplateColumnCollection
		Public Sub New()
			MyBase.New()
			MyBase.m_FieldType = OcrFieldType.TableField
			m_objColumns = New OcrTemplateColumnCollection
		End Sub
		Public ReadOnly Property Columns() As OcrTemplateColumnCollection
			Get
				Return m_objColumns
			End Get
		End Property

		''' <summary>
		''' Supplies no root element for the base CreateXmlNode; it returns Nothing.
		''' </summary>
		Friend Overrides Function CreateThisRootElement(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlElement
			Return Nothing
		End Function
		Public Overrides Function CreateXmlNode(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
			Return MyBase.CreateXmlNode(obDoc)
		End Function
	End Class
End Namespace

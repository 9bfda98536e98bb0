' Template object for a single non-table field: the constructor marks it IndividualField, and its
' XML root element is "ocrfield".
Namespace WebScan.TemplateManagement
	Public Class OcrTemplateField
		Inherits OcrTemplateObject

		Public Sub New()
			MyBase.New()
			m_FieldType = OcrFieldType.IndividualField
		End Sub

		Friend Overrides Function CreateThisRootElement(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlElement
			Return obDoc.CreateElement("ocrfield")
		End Function

	End Class

End Namespace

' Serialises field regions into one "ocrfieldregions" element, one child per region in list order.
' A region whose CreateXmlNode returns Nothing is left out, and every item must cast to
' OcrTemplateFieldRegion.
Namespace WebScan.TemplateManagement
	Public Class OcrTemplateFieldRegionCollection
		Inherits OcrTemplateRegionCollection

		Public Overrides Function CreateXmlNode(ByVal obXmlDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
			Dim obRootNode As System.Xml.XmlElement = obXmlDoc.CreateElement("ocrfieldregions")
			Dim obField As OcrTemplateFieldRegion
			Dim obFieldNode As System.Xml.XmlNode
			For Each obFieldUnn As Object In MyBase.List
				obField = CType(obFieldUnn, OcrTemplateFieldRegion)
				obFieldNode = obField.CreateXmlNode(obXmlDoc)
				If (Not obFieldNode Is Nothing) Then
					obRootNode.AppendChild(obFieldNode)
				End If
			Next
			Return obRootNode
		End Function

	End Class

End Namespace

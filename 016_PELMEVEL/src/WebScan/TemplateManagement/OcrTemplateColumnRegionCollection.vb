' Collection of column regions built on the shared region collection base. Add accepts only column
' regions. GetAnchorColumnCount counts the regions whose ColumnField is an anchor. CreateXmlNode
' writes each item under an "ocrfieldregions" element, leaving out items whose node is Nothing.
Namespace WebScan.TemplateManagement

	Public Class OcrTemplateColumnRegionCollection
		Inherits OcrTemplateRegionCollection


		Public Shadows Function Add(ByVal value As OcrTemplateColumnRegion) As Integer
			Return MyBase.List.Add(value)
		End Function

		''' <summary>
		''' Every item's ColumnField must be non-Nothing, or reading IsAnchor throws. An empty
		''' collection returns 0.
		''' </summary>
		Public Function GetAnchorColumnCount() As Integer
			Dim iAnchorFlds As Integer = 0
			Dim obField As OcrTemplateColumnRegion
			For Each obField In MyBase.List
				If obField.ColumnField.IsAnchor Then
					iAnchorFlds += 1
				End If
			Next
			Return iAnchorFlds
		End Function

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

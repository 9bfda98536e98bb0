' Image region collection that writes its items under an "ocrimageregions" element and keeps
' region names unique when adding.
Namespace WebScan.TemplateManagement

	Public Class OcrTemplateImageRegionCollection
		Inherits OcrTemplateRegionCollection

		Public Overrides Function CreateXmlNode(ByVal obXmlDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
			Dim nodeImageRgns As System.Xml.XmlElement = obXmlDoc.CreateElement("ocrimageregions")

			For Each obImageRgn As OcrTemplateImageRegion In MyBase.List
				Dim obImageRgnNode As System.Xml.XmlNode = obImageRgn.CreateXmlNode(obXmlDoc)
				If Not obImageRgnNode Is Nothing Then
					nodeImageRgns.AppendChild(obImageRgnNode)
				End If
			Next

			Return nodeImageRgns
		End Function

		''' <summary>
		''' Uses the base Find on the region's name. If a region with that name is already present,
		''' nothing is added and -1 is returned instead of an index.
		''' </summary>
		Public Shadows Function Add(ByVal obRgn As OcrTemplateImageRegion) As Integer
			If Find(obRgn.TemplateRegionProperties.Name) Is Nothing Then
				Return MyBase.Add(obRgn)
			End If

			Return -1
		End Function

	End Class
End Namespace

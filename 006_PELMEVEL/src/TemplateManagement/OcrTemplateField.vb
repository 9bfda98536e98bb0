' Template object that writes itself under an "ocrfield" XML element and marks itself an
' individual field by setting the inherited field type when constructed.
Namespace TemplateManagement

Public Class OcrTemplateField
    Inherits OcrTemplateObject


#Region " Overridden Methods "


    Friend Overrides Function CreateThisRootElement(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlElement
        Return obDoc.CreateElement("ocrfield")
    End Function

#End Region

#Region " Public Constructor "

    Public Sub New()
        MyBase.New()

        Me.m_FieldType = OcrFieldType.IndividualField
    End Sub

#End Region

End Class

End Namespace

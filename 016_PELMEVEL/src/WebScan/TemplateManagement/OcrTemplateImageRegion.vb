' A template region that owns one image field, created with the region. For XML it supplies an
' "ocrimageregion" root element and uses the image field's own CreateXmlNode output as its content
' node.
Imports System.Xml


Namespace WebScan.TemplateManagement
Public Class OcrTemplateImageRegion
    Inherits OcrTemplateRegion

    Private m_ImageField As New OcrTemplateImageField

    Public Sub New()
        MyBase.New()

    End Sub

    Public ReadOnly Property ImageRegionField() As OcrTemplateImageField
        Get
            Return m_ImageField
        End Get
    End Property

    Friend Overrides Function CreateThisXmlNode(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Return Me.m_ImageField.CreateXmlNode(obDoc)
    End Function

    Friend Overrides Function CreateThisRootElement(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlElement
        Return obDoc.CreateElement("ocrimageregion")
    End Function

End Class
End Namespace

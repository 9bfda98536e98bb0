' Pairs the inherited region data with one image field created in the constructor, and fills in
' the base region's two XML hooks.
Option Explicit On
Option Strict On

Imports System.Xml

Namespace TemplateManagement
    Public Class OcrTemplateImageRegion
        Inherits OcrTemplateRegion

        Private m_RegionField As OcrTemplateImageField

        Public Sub New()
            m_RegionField = New OcrTemplateImageField
        End Sub

        ' Template Region Field
        Public ReadOnly Property ImageRegionField() As OcrTemplateImageField
            Get
                Return m_RegionField
            End Get
        End Property

        ''' <summary>
        ''' Delegates the node body to the image field, while the root element hook returns a new
        ''' ocrimageregion element.
        ''' </summary>
        Friend Overrides Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            Return m_RegionField.CreateXmlNode(obDoc)
        End Function

        Friend Overrides Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
            Return obDoc.CreateElement("ocrimageregion")
        End Function
    End Class
End Namespace

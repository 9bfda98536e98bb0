Option Explicit On
Option Strict On

Imports System.Xml

Namespace TemplateManagement
    ''' <summary>
    ''' Region that carries one OcrTemplateField, saved under an ocrfieldregion element.
    ''' </summary>
    Public Class OcrTemplateFieldRegion
        Inherits OcrTemplateRegion

        Private m_RegionField As OcrTemplateField

        ' Field names of the table columns a template marks (product lines).
        Public Const ProductIdName As String = "ProductId"
        Public Const DescriptionName As String = "Description"
        Public Const QuantityName As String = "Quantity"
        Public Const PriceName As String = "Price"
        Public Const VATName As String = "VAT"
        Public Const SumName As String = "Sum"
        Public Const VATPercentageName As String = "VATPercentage"

        Public Sub New()
            m_RegionField = New OcrTemplateField
        End Sub

        ' Template Region Field
        Public ReadOnly Property RegionField() As OcrTemplateField
            Get
                Return m_RegionField
            End Get
        End Property

        ' Load root data
        Public Overrides Sub Load(ByVal obRegionNode As XmlNode)
            ' Call base method to load base data
            MyBase.Load(obRegionNode)

            ' Load field data
            '   Get field section
            Dim strXPath As String = "ocrfield"
            ' The XPath is relative, so ocrfield must be a direct child of the region node.
            Dim obFieldNode As XmlNode = obRegionNode.SelectSingleNode(strXPath)
            ' Without an ocrfield child, the field keeps the values it was constructed with.
            If Not obFieldNode Is Nothing Then
                ' Load the field node
                m_RegionField.Load(obFieldNode)
            End If

        End Sub

        Friend Overrides Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            Return m_RegionField.CreateXmlNode(obDoc)
        End Function

        Friend Overrides Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
            Return obDoc.CreateElement("ocrfieldregion")
        End Function

    End Class
End Namespace

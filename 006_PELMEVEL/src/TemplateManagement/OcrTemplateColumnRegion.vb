Imports PELMEVEL.Xml
Imports System.Xml

Namespace TemplateManagement

    ''' <summary>OCR template Table Column region 
    ''' Contains data about the region
    ''' Used in OcrTemplateTableRegion as a column in the table layout
    ''' <item>Column (field) properties (name, data type)</item>
    ''' <item>Region location and size</item>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OcrTemplateColumnRegion
        Inherits OcrTemplateFieldRegion

#Region "class members"
        Private m_bIsAnchor As Boolean
        Private m_obColumnField As OcrTemplateColumn
#End Region

        ''' <summary>
        ''' This form leaves IsAnchor False until Load or the property sets it.
        ''' </summary>
        Public Sub New()
            m_obColumnField = New OcrTemplateColumn
        End Sub

        Public Sub New(ByVal bIsAnchor As Boolean)
            m_bIsAnchor = bIsAnchor
            m_obColumnField = New OcrTemplateColumn
        End Sub

#Region "class properties"

        Public ReadOnly Property ColumnField() As OcrTemplateColumn
            Get
                Return m_obColumnField
            End Get
        End Property

        Public Property IsAnchor() As Boolean
            Get
                Return m_bIsAnchor
            End Get
            Set(ByVal Value As Boolean)
                m_bIsAnchor = Value
            End Set
        End Property

#End Region

        Friend Overrides Function CreateThisRootElement(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlElement
            Return obDoc.CreateElement("ocrcolumnregion")
        End Function

        ''' <summary>Adds the remaining portion of the field xml to output node</summary>
        ''' <param name="obDoc"></param>
        ''' <remarks></remarks>
        Friend Overrides Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            Dim obXmlNode As XmlNode
            obXmlNode = RegionField.CreateXmlNode(obDoc)

            Dim obXmlAttributeNode As XmlElement 'this is a child tag that holds the field properties and control values
            ' The anchor element goes inside the field node, not beside it. Load reads it back
            ' from the ocrfield child of the region node.
            obXmlAttributeNode = obDoc.CreateElement("anchor") 'actuall field attribute item
            obXmlAttributeNode.InnerText = IIf(Me.IsAnchor, "1", "0") 'this value is the control value property
            obXmlNode.AppendChild(obXmlAttributeNode) 'add anchor item to field node

            Return obXmlNode
        End Function

#Region "Xml Data model"
        ''' <summary>Replaces the region fields in this class with one extracted from a xml node</summary>
        ''' <param name="obRegionNode">Xml node for this region</param>
        ''' <remarks></remarks>
        Public Overrides Sub Load(ByVal obRegionNode As XmlNode)
            ' Base data loads first. Without an ocrfield child the method returns early, and
            ' IsAnchor and the column field keep their current values.
            MyBase.Load(obRegionNode)


            Dim strNodePath As String = "ocrfield"
            Dim obFieldRootNode As XmlNode = obRegionNode.SelectSingleNode(strNodePath)
            If obFieldRootNode Is Nothing = True Then
                Return
            End If
            ' The anchor flag and the column field are both read from the same ocrfield node.
            m_bIsAnchor = PELMEVEL.Xml.XmlUtil.GetNodeValue_Bool(obFieldRootNode, "anchor", False)
            m_obColumnField.Load(obFieldRootNode)

        End Sub

#End Region

    End Class
End Namespace

' Template column that adds an anchor flag to OcrTemplateField and carries it through XML. Saving
' appends an anchor element holding 1 or 0 after the base content, and loading reads it back after
' the base has loaded.
Imports System.Xml

Imports PELMEVEL.WebScan
Imports PELMEVEL.WebScan.Xml

Namespace WebScan.TemplateManagement
  
    Public Class OcrTemplateColumn
        Inherits OcrTemplateField

        Sub New()
            MyBase.new()
        End Sub
        Sub New(ByVal bIsAnchor As Boolean)
            MyBase.New()
            m_bIsAnchor = bIsAnchor
        End Sub

        Public Property IsAnchor() As Boolean
            Get
                Return m_bIsAnchor
            End Get
            Set(ByVal Value As Boolean)
                m_bIsAnchor = Value
            End Set
        End Property
        ''' <summary>
        ''' Names this type's XML element ocrcolumnfield.
        ''' </summary>
        Friend Overrides Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
            Return obDoc.CreateElement("ocrcolumnfield")
        End Function
        Public Overrides Sub Load(ByVal obTopNode As System.Xml.XmlNode)
            MyBase.Load(obTopNode)
            ' False is passed as the fallback for when no anchor value is read.
            m_bIsAnchor = XmlUtil.GetNodeValue_Bool(obTopNode, "anchor", False)
        End Sub
        Public Overrides Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            Dim obNode As XmlNode = MyBase.CreateXmlNode(obDoc)

            Dim obChildNode As XmlElement = obDoc.CreateElement("anchor")
            obChildNode.InnerText = If(IsAnchor = True, "1", "0")

            obNode.AppendChild(obChildNode)
            Return obNode
        End Function
        Private m_bIsAnchor As Boolean


    End Class
End Namespace

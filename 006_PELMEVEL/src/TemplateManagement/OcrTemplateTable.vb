' Two template types: OcrTemplateTable, a table-type template object that holds a column
' collection, and OcrTemplateColumn, a field that adds an anchor flag and reads and writes it as
' an "anchor" child of an "ocrcolumnfield" element.
Imports System.Xml
Imports PELMEVEL.Xml
Imports PELMEVEL.Common

Namespace TemplateManagement
    Public Class OcrTemplateTable
        Inherits OcrTemplateObject
        Private m_Columns As OcrTemplateColumnCollection

        Public Sub New()
            MyBase.FieldType = OcrFieldType.TableField
            m_Columns = New OcrTemplateColumnCollection()
        End Sub

        Public ReadOnly Property Columns() As OcrTemplateColumnCollection
            Get
                Return m_Columns
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing rather than an element; CreateXmlNode below adds nothing of its own to
        ''' the base result.
        ''' </summary>
        Friend Overrides Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
            Return Nothing
        End Function

        Public Overrides Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            Return MyBase.CreateXmlNode(obDoc)
        End Function

    End Class

    ''' <summary>
    ''' typed column for tables
    ''' </summary>
    Public Class OcrTemplateColumn
        Inherits OcrTemplateField
        Private m_bIsAnchor As Boolean

        ''' <summary>
        ''' Without an argument, the anchor flag keeps its default of False.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal bIsAnchor As Boolean)
            Me.m_bIsAnchor = bIsAnchor
        End Sub

        Public Property IsAnchor() As Boolean
            Get
                Return Me.m_bIsAnchor
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bIsAnchor = Value
            End Set
        End Property

        Friend Overrides Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
            Return obDoc.CreateElement("ocrcolumnfield")
        End Function

        Public Overrides Sub Load(ByVal obTopNode As XmlNode)
            MyBase.Load(obTopNode)
            ' A missing "anchor" node loads as False, so column XML without it reads as a
            ' non-anchor column.
            Me.m_bIsAnchor = XmlUtil.GetNodeValue_Bool(obTopNode, "anchor", False)
        End Sub

        Public Overrides Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            Dim nodeTop As XmlNode = MyBase.CreateXmlNode(obDoc)
            Dim nodeAnchor As XmlElement = obDoc.CreateElement("anchor")
            ' The flag is appended as "1" or "0" after the base content, in the "anchor" child
            ' that Load reads back.
            nodeAnchor.InnerText = If(Me.IsAnchor, "1", "0")
            nodeTop.AppendChild(nodeAnchor)
            Return nodeTop
        End Function
    End Class

End Namespace

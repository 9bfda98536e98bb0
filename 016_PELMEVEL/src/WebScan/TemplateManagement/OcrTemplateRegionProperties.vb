' Holds the name and active flag of a template region, and loads and saves them as children of an
' "ocrregionproperties" XML element, with the flag stored as "1" or "0".
Imports System.Xml

Imports PELMEVEL.WebScan.Xml

Namespace WebScan.TemplateManagement

    Public Class OcrTemplateRegionProperties

        Private msName As String

        ''' <summary>
        ''' A new object starts active, but Load passes "0" as the default for "active", so the flag
        ''' becomes False when Load is used.
        ''' </summary>
        Private mbActive As Boolean = True

        '================================================================================
        ' Properties
        '================================================================================

        Public Property Active() As Boolean
            Get
                Return Me.mbActive
            End Get
            Set(ByVal inActive As Boolean)
                Me.mbActive = inActive
            End Set
        End Property


        Public Property Name() As String
            Get
                Return Me.msName
            End Get
            Set(ByVal value As String)
                Me.msName = value
            End Set
        End Property

        '================================================================================
        ' Methods
        '================================================================================

        Public Sub Load(ByVal obPropNode As XmlNode)
            If obPropNode Is Nothing Then
                Throw New ArgumentException("Invalid region property node", "RegionProperties")
            End If
            Me.Name = XmlUtil.GetNodeValue_String(obPropNode, "name", String.Empty)
            Dim ssActive As String = XmlUtil.GetNodeValue_String(obPropNode, "active", "0")
            ' Only the exact text "0" means inactive; any other value, such as "false", makes the
            ' region active.
            Me.Active = (ssActive <> "0")
        End Sub


        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            If obDoc Is Nothing Then
                Throw New ArgumentNullException("Document", "Source xml document is empty")
            End If

            Dim obPropNode As XmlElement = obDoc.CreateElement("ocrregionproperties")

            Dim obNode As XmlElement = obDoc.CreateElement("name")
            obNode.InnerText = Me.Name
            obPropNode.AppendChild(obNode)

            obNode = obDoc.CreateElement("active")
            ' Writes "1" or "0" so that the comparison with "0" in Load reads the flag back
            ' unchanged.
            obNode.InnerText = If(Me.Active, "1", "0")
            obPropNode.AppendChild(obNode)

            Return obPropNode

        End Function

    End Class

End Namespace

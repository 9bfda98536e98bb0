' Holds a table region's name, table end line text and active flag, and saves them under an
' "ocrregionproperties" element. This is the same tag the plain region properties use, with an
' extra "tableendline" child. Load and CreateXmlNode use the same child names, and the active flag
' follows the same "1"/"0" rule as the plain region properties.
Imports System.Xml

Imports PELMEVEL.WebScan.Xml

Namespace WebScan.TemplateManagement

    Public Class OcrTemplateTableRegionProperties

        Private msName As String

        ''' <summary>
        ''' Stored and written as plain text; nothing in this class reads or checks its content.
        ''' </summary>
        Private msTableEndLine As String

        ''' <summary>
        ''' Starts as True, though Load passes "0" as the default for "active", so reading the flag
        ''' turns it False.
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

        Public Property TableEndLine() As String
            Get
                Return Me.msTableEndLine
            End Get
            Set(ByVal value As String)
                Me.msTableEndLine = value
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
            ' Passes an empty string as the default, so TableEndLine is an empty string rather
            ' than Nothing when Load uses the default.
            Me.TableEndLine = XmlUtil.GetNodeValue_String(obPropNode, "tableendline", String.Empty)
            Dim ssActive As String = XmlUtil.GetNodeValue_String(obPropNode, "active", "0")
            ' Any text other than exactly "0" counts as active, as in the plain region properties.
            Me.Active = (ssActive <> "0")
        End Sub


        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            If obDoc Is Nothing Then
                Throw New ArgumentNullException("Document", "Source xml document is empty")
            End If

            ' The element name is shared with OcrTemplateRegionProperties, so the tag alone does
            ' not tell the two apart; only the "tableendline" child does.
            Dim obPropNode As XmlElement = obDoc.CreateElement("ocrregionproperties")

            Dim obNode As XmlElement = obDoc.CreateElement("name")
            obNode.InnerText = Me.Name
            obPropNode.AppendChild(obNode)

            obNode = obDoc.CreateElement("tableendline")
            obNode.InnerText = Me.TableEndLine
            obPropNode.AppendChild(obNode)

            obNode = obDoc.CreateElement("active")
            ' "1" or "0" matches the comparison with "0" in Load.
            obNode.InnerText = If(Me.Active, "1", "0")
            obPropNode.AppendChild(obNode)

            Return obPropNode

        End Function

    End Class

End Namespace

' Models a table area of an OCR template: its properties (name, end-of-table text, active flag),
' its location on the page, and an ordered list of column regions, with conversion to and from
' XML. Load reads the properties and location through TemplateDocumentStructure paths, then builds
' one OcrTemplateColumnRegion for each ocrcolumnregion element. CreateXmlNode writes the reverse:
' an ocrtableregion element holding a properties block, a location block and an ocrcolumnregions
' block that each column fills through its own CreateXmlNode. OcrTemplateTableRegionProperties
' reads and writes the properties block.
Imports PELMEVEL.Xml
Imports System.Xml

Namespace TemplateManagement
    ''' <summary>OCR template Table region
    ''' Contains data about the region
    ''' <item>Table properties (table name)</item>
    ''' <item>Table column layout (list of table columns)</item>
    ''' <item>Region location and size</item>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OcrTemplateTableRegion

#Region "class members"
        Private m_obTable As OcrTemplateTable
        ''' <summary>
        ''' Column regions in document order. Only Load fills this collection, by appending, and
        ''' CreateThisXmlNode writes the columns in the same order.
        ''' </summary>
        Private m_obColumnRegions As OcrTemplateColumnRegionCollection
        Private m_RegionProperies As OcrTemplateTableRegionProperties
        ''' <summary>
        ''' The location starts at all zeros and keeps those values if the region node has no
        ''' location block.
        ''' </summary>
        Private m_RegionLocation As OcrTemplateRegionLocation
#End Region

        ''' <summary>Default constructor</summary>
        ''' <remarks></remarks>
        Public Sub New()
            m_obTable = New OcrTemplateTable
            m_RegionProperies = New OcrTemplateTableRegionProperties
            m_RegionLocation = New OcrTemplateRegionLocation
            m_obColumnRegions = New OcrTemplateColumnRegionCollection
        End Sub

        ''' <summary>Region column information</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TableField() As OcrTemplateTable
            Get
                Return m_obTable
            End Get
        End Property

        ''' <summary>List of region column regions</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ColumnRegions() As OcrTemplateColumnRegionCollection
            Get
                Return m_obColumnRegions
            End Get
        End Property

        ''' <summary>Region properties</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TemplateRegionProperties() As OcrTemplateTableRegionProperties
            Get
                Return m_RegionProperies
            End Get
        End Property

        ''' <summary>Region location on the document</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property RegionLocation() As OcrTemplateRegionLocation
            Get
                Return m_RegionLocation
            End Get
        End Property

#Region "Xml Data handler"

        ''' <summary>Loads region properties from xml</summary>
        ''' <param name="obParentNode"></param>
        ''' <remarks></remarks>
        Private Sub LoadRegionProperties(ByVal obParentNode As XmlNode)
            Dim strNodePath As String = TemplateDocumentStructure.TableRegionPropertiesPath
            Dim obRegionPropNode As XmlNode = obParentNode.SelectSingleNode(strNodePath)
            ' A missing properties block is not an error; the current values stay, which for a new
            ' object means Name is Nothing and Active is True.
            If obRegionPropNode Is Nothing = False Then
                m_RegionProperies.Load(obRegionPropNode)
            End If
        End Sub

        ''' <summary>Loads region location from xml</summary>
        ''' <param name="obParentNode"></param>
        ''' <remarks></remarks>
        Private Sub LoadRegionLocation(ByVal obParentNode As XmlNode)
            Dim strNodePath As String = TemplateDocumentStructure.TableRegionLocationPath
            Dim obRegionLocNode As XmlNode = obParentNode.SelectSingleNode(strNodePath)
            If obRegionLocNode Is Nothing = False Then
                m_RegionLocation.Load(obRegionLocNode)
            End If
        End Sub

#End Region

#Region "OcrTemplateRegion Members"

        ''' <summary>
        ''' This has the same name and role as the MustOverride member of OcrTemplateRegion, but
        ''' this class does not inherit from it. It is an ordinary Friend method that CreateXmlNode
        ''' below calls.
        ''' </summary>
        Friend Function CreateThisRootElement(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlElement
            Return obDoc.CreateElement("ocrtableregion")
        End Function

        Friend Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            ' The wrapper is written even when there are no columns. The result is an empty
            ' ocrcolumnregions element, which Load reads back as zero columns.
            Dim obColumnRegionsRoot As XmlNode = obDoc.CreateElement("ocrcolumnregions")

            Dim obColumnRegionXmlNode As XmlNode 'this node is a seperator for child data nodes so child nodes create it themselves
            ' Each column writes its own ocrcolumnregion element, including its anchor flag stored
            ' as 1 or 0 inside its field node.
            For Each obColumnRegion As OcrTemplateColumnRegion In m_obColumnRegions
                obColumnRegionXmlNode = obColumnRegion.CreateXmlNode(obDoc)
                obColumnRegionsRoot.AppendChild(obColumnRegionXmlNode) 'add column item to root
            Next
            Return obColumnRegionsRoot
        End Function

#End Region

#Region "Xml data model"
        ''' <summary>Loads the region from xml data</summary>
        ''' <param name="obTableNode"></param>
        ''' <remarks></remarks>
        Public Sub Load(ByVal obTableNode As XmlNode)
            ' A Nothing node throws before any property, location or column is touched.
            If obTableNode Is Nothing = True Then
                Throw New ArgumentException("Invalid region node", "RegionNode")
            End If

            LoadRegionProperties(obTableNode)
            LoadRegionLocation(obTableNode)

            ' These two paths are literal names relative to the table node, unlike the properties
            ' and location paths from TemplateDocumentStructure. They must match the element names
            ' CreateThisXmlNode writes.
            Dim strNodePath As String = "ocrcolumnregions"
            Dim obRootNode As XmlNode = obTableNode.SelectSingleNode(strNodePath)
            ' When there is no column block, no columns are added; properties and location have
            ' already been loaded by this point.
            If obRootNode Is Nothing = True Then
                Return
            End If
            strNodePath = "ocrcolumnregion"
            Dim obColumnRegionNodes As XmlNodeList = obRootNode.SelectNodes(strNodePath)

            ' Columns are appended without clearing the collection first, so calling Load twice on
            ' one instance keeps the earlier columns as well. OcrTemplateDocument loads each table
            ' into a new instance.
            For Each obColumnRegionNode As XmlNode In obColumnRegionNodes
                ' A new column starts with IsAnchor False. Its Load sets the flag from the anchor
                ' element under ocrfield and leaves it unchanged when there is no ocrfield child.
                Dim obColumnRegion As OcrTemplateColumnRegion = New OcrTemplateColumnRegion()
                obColumnRegion.Load(obColumnRegionNode)
                m_obColumnRegions.Add(obColumnRegion)
            Next
        End Sub

        ''' <summary>Copies the region data to xml</summary>
        ''' <remarks></remarks>
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            Dim obRoot As XmlElement = CreateThisRootElement(obDoc)
            Dim obXmlNode As XmlNode
            obXmlNode = m_RegionProperies.CreateXmlNode(obDoc)
            obRoot.AppendChild(obXmlNode)
            obXmlNode = m_RegionLocation.CreateXmlNode(obDoc)
            obRoot.AppendChild(obXmlNode)
            ' CreateThisXmlNode in this class never returns Nothing, so the check always passes
            ' and the column block is always the third child of the root.
            obXmlNode = CreateThisXmlNode(obDoc)
            If obXmlNode Is Nothing = False Then
                obRoot.AppendChild(obXmlNode)
            End If
            Return obRoot
        End Function

#End Region

    End Class

    ''' <summary>Class holding Template table region properties data</summary>
    ''' <remarks></remarks>
    Public Class OcrTemplateTableRegionProperties


#Region "class members"
        Private m_strName As String
        Private m_strTableEndLine As String
        ''' <summary>
        ''' Starts True for a new object, but Load always sets it from the XML, where a missing
        ''' active element reads as "0" and turns it False.
        ''' </summary>
        Private m_bActive As Boolean = True
#End Region

#Region "class properties"

        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Active() As Boolean
            Get
                Return m_bActive
            End Get
            Set(ByVal Value As Boolean)
                m_bActive = Value
            End Set
        End Property


        ''' <summary>Region name</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property

        ''' <summary>Text in table footer after which the table ends.
        ''' Usually it's the word 'total'</summary>
        ''' <value>Footer word</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TableEndLine() As String
            Get
                Return m_strTableEndLine
            End Get
            Set(ByVal Value As String)
                m_strTableEndLine = Value
            End Set
        End Property

#End Region


#Region "XML Data model"
        ''' <summary>Loads region properties from xml</summary>
        ''' <param name="obPropNode">Source xml properties node</param>
        ''' <remarks></remarks>
        Public Sub Load(ByVal obPropNode As XmlNode)
            If obPropNode Is Nothing = True Then
                Throw New ArgumentException("Invalid region property node", "RegionProperties")
            End If
            ' Missing name or tableendline elements load as empty strings, not Nothing.
            Me.Name = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obPropNode, "name", String.Empty)
            Me.TableEndLine = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obPropNode, "tableendline", String.Empty)

            ' The test is an exact string comparison, so any text other than "0" counts as active;
            ' "1" or "yes" give True, while "0" or an absent element give False.
            Dim m_strActive As String = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obPropNode, "active", "0")
            Me.Active = (m_strActive <> "0")
        End Sub


        ''' <summary>Saves the properties back to xml</summary>
        ''' <param name="obDoc"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            If obDoc Is Nothing = True Then
                Throw New ArgumentNullException("Document", "Source xml document is empty")
            End If
            ' Uses the same element name as the plain region properties block, with a tableendline
            ' child added between name and active.
            Dim obRootNode As XmlElement = obDoc.CreateElement("ocrregionproperties")

            Dim obXmlNode As XmlElement = obDoc.CreateElement("name")
            obXmlNode.InnerText = Me.Name 'set the value here
            obRootNode.AppendChild(obXmlNode)

            obXmlNode = obDoc.CreateElement("tableendline")
            ' An empty TableEndLine is written as an empty element, which Load reads back as an
            ' empty string.
            obXmlNode.InnerText = Me.TableEndLine
            obRootNode.AppendChild(obXmlNode)

            obXmlNode = obDoc.CreateElement("active")
            obXmlNode.InnerText = IIf(Me.Active = True, "1", "0") 'store as 0 (false) and 1 (true)
            obRootNode.AppendChild(obXmlNode)

            Return obRootNode
        End Function

#End Region

    End Class


End Namespace

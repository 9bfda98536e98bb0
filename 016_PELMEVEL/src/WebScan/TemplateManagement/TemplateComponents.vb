Imports PELMEVEL.WebScan.Xml.XmlUtil
Imports PELMEVEL.WebScan.Structures
Imports System.Collections
Imports System.Drawing
Imports System.Xml

Namespace WebScan.TemplateManagement

    ''' <summary>
    ''' OCR template region with field.
    ''' </summary>
    Public Class OcrTemplateFieldRegion
        Inherits OcrTemplateRegion

        ''' <summary>
        ''' Created in the constructor and never replaced, so RegionField is never Nothing.
        ''' </summary>
        Private _regionField As OcrTemplateField
        Public Sub New()
            _regionField = New OcrTemplateField()
        End Sub

        Public ReadOnly Property RegionField() As OcrTemplateField
            Get
                Return _regionField
            End Get
        End Property

        Public Overrides Sub Load(ByVal obRegionNode As XmlNode)
            MyBase.Load(obRegionNode)

            'Start parsing recognition field node.
            Dim strNodeName As String = "ocrfield"
            ' If the region has no "ocrfield" child, RegionField keeps its default values.
            Dim descrNode As XmlNode = obRegionNode.SelectSingleNode(strNodeName)
            If (descrNode IsNot Nothing) Then
                _regionField.Load(descrNode)
            End If
        End Sub

        ''' <summary>
        ''' The base CreateXmlNode appends this node after the properties and location nodes.
        ''' </summary>
        Friend Overrides Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            Return _regionField.CreateXmlNode(obDoc)
        End Function

        Friend Overrides Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
            Return obDoc.CreateElement("ocrfieldregion")
        End Function


    End Class

#Region "COLLECTIONS of Regions and common stuff"

    ''' <summary>
    ''' Abstract class for generic collection of regions.
    ''' </summary>
    Public MustInherit Class OcrTemplateRegionCollection
        Inherits System.Collections.CollectionBase

        ''' <summary>
        ''' Created XML node for this collection.
        ''' </summary>
        ''' <param name="obDoc">Master XML document.</param>
        ''' <returns>Created XML node.</returns>
        Public MustOverride Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode

        ''' <summary>
        ''' Searches field region by name.
        ''' </summary>
        ''' <returns>Found object or null.</returns>
        Public Function FindTemplateRegion(ByVal strRegionFieldName As String) As OcrTemplateRegion
            ' Each item is cast to OcrTemplateRegion while looping, so an item of any other type
            ' raises InvalidCastException.
            For Each obReg As OcrTemplateRegion In List
                ' The name match ignores case and uses the invariant culture. The first match
                ' wins, so a later region with a duplicate name is never returned.
                If String.Compare(obReg.TemplateRegionProperties.Name, strRegionFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return obReg
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Searches table region object by name.
        ''' </summary>
        ''' <returns>Found object or null.</returns>
        Public Function FindTemplateTableRegion(ByVal strRegionFieldName As String) As OcrTemplateTableRegion
            For Each obReg As OcrTemplateTableRegion In List
                If String.Compare(obReg.TemplateRegionProperties.Name, strRegionFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return obReg
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Searches column region object by name.
        ''' </summary>
        ''' <returns>Found object or null.</returns>
        Public Function FindTemplateColumnRegion(ByVal strFieldName As String) As OcrTemplateColumnRegion
            ' Every item must be an OcrTemplateColumnRegion. Any other item makes the loop throw
            ' InvalidCastException before a match is found.
            For Each obReg As OcrTemplateColumnRegion In List
                If String.Compare(obReg.TemplateRegionProperties.Name, strFieldName, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return obReg
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Searches field region by name.
        ''' </summary>
        ''' <returns>Found object or null.</returns>
        Public Function Find(ByVal strRegionFieldName As String) As OcrTemplateRegion
            Return FindTemplateRegion(strRegionFieldName)
        End Function

        ''' <summary>
        ''' Aggregates all region rectangles in the collection.
        ''' </summary>
        ''' <returns>Array of rectangles from the collection.</returns>
        Public Function GetRegionRectangles() As ArrayList
            Dim arrRects As New ArrayList
            For Each region As OcrTemplateRegion In List
                ' One rectangle is added per region in list order, so index i of the result
                ' belongs to Item(i).
                arrRects.Add(region.RegionLocation.GetRegionRectangle)
            Next
            Return arrRects
        End Function

        Public ReadOnly Property IsReadOnly As Boolean
            Get
                Return List.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Read-write indexer.
        ''' </summary>
        ''' <param name="index">Integer index.</param>
        Default Public Property Item(ByVal index As Integer) As OcrTemplateRegion
            Get
                ' Throws InvalidCastException if the stored item is not an OcrTemplateRegion.
                Return DirectCast(List(index), OcrTemplateRegion)
            End Get
            Set(ByVal value As OcrTemplateRegion)
                List(index) = value
            End Set
        End Property

        ''' <summary>
        ''' Inserts an object to the collection.
        ''' </summary>
        ''' <param name="index">Position.</param>
        ''' <param name="value">Region object.</param>
        Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateRegion)
            List.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Removes the specified region from the collection.
        ''' </summary>
        ''' <param name="value">Region to be removed.</param>
        Public Sub Remove(ByVal value As OcrTemplateRegion)
            Dim objTestRegion As OcrTemplateRegion = Find(value.TemplateRegionProperties.Name)
            If Not objTestRegion Is Nothing Then
                If List.Contains(value) Then objTestRegion = value
                List.Remove(objTestRegion)
            End If
        End Sub

        ''' <summary>
        ''' Checks whether the collection contains the specified region.
        ''' </summary>
        ''' <param name="value">Region to check.</param>
        ''' <returns>True if region is present in the collection.</returns>
        Public Function Contains(ByVal value As OcrTemplateRegion) As Boolean
            ' Matching is by name, not by reference. A different object with the same name,
            ' ignoring case, counts as present.
            For Each obReg As OcrTemplateRegion In List
                If String.Compare(obReg.TemplateRegionProperties.Name, value.TemplateRegionProperties.Name, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Finds position of the specified region in the collection.
        ''' </summary>
        ''' <param name="value">Region name to check.</param>
        ''' <returns>Index in the collection or -1.</returns>
        Public Function IndexOf(ByVal value As OcrTemplateRegion) As Integer
            ' Starts at -1 so that the first item yields 0.
            Dim nIndex As Integer = -1
            For Each obReg As OcrTemplateRegion In List
                nIndex += 1
                If String.Compare(obReg.TemplateRegionProperties.Name, value.TemplateRegionProperties.Name, True, System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                    Return nIndex
                End If
            Next
            Return (-1)
        End Function

        ''' <summary>
        ''' Adds a new region to the collection.
        ''' </summary>
        ''' <param name="value">Region object.</param>
        ''' <returns>Index position of added region.</returns>
        Public Function Add(ByVal value As OcrTemplateRegion) As Integer
            ' No duplicate-name check is made. Find, Contains and IndexOf then only see the first
            ' region with a given name.
            Return List.Add(value)
        End Function

        ''' <summary>
        ''' Delegates all the collection behaviour to internal list.
        ''' </summary>
        Public ReadOnly Property IsFixedSize() As Boolean
            Get
                Return List.IsFixedSize
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean
            Get
                Return List.IsSynchronized
            End Get
        End Property

        Public Overloads Sub CopyTo(ByVal array As System.Array, ByVal index As Integer)
        End Sub

        Public ReadOnly Property SyncRoot() As Object
            Get
                Return List.SyncRoot
            End Get
        End Property

        ''' <summary>
        ''' Default constructor is protected.
        ''' </summary>
        Protected Sub New()
        End Sub

    End Class

#End Region

#Region "BASE OCR REGIONS COMMON TO ALL DOCUMENT TYPES"

    ''' <summary>
    ''' Top level table region class. Defines essential features common to all types 
    ''' of regions: image, table, field etc.
    ''' </summary>
    Public MustInherit Class OcrTemplateRegion
        ' Template predefined region properties.
        Private _regionProperties As New OcrTemplateRegionProperties

        ' Template region rectangle.
        Private _regionLocation As New OcrTemplateRegionLocation

        ''' <summary>
        ''' Supplies the element name that wraps this region's XML.
        ''' </summary>
        Friend MustOverride Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement

        ''' <summary>
        ''' Supplies the subtype's own child node. Nothing is allowed and means no extra child is
        ''' written.
        ''' </summary>
        Friend MustOverride Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode

        Public Sub New()
        End Sub

        ''' <summary> Properties of template Region. </summary>
        Public ReadOnly Property TemplateRegionProperties() As OcrTemplateRegionProperties
            Get
                Return _regionProperties
            End Get
        End Property

        ''' <summary> Template region rectangle. </summary>
        Public ReadOnly Property RegionLocation() As OcrTemplateRegionLocation
            Get
                Return _regionLocation
            End Get
        End Property

        ''' <summary>
        ''' Properties and location are loaded into the existing objects, so references returned
        ''' earlier by TemplateRegionProperties and RegionLocation stay valid.
        ''' </summary>
        Public Overridable Sub Load(ByVal obRegionNode As XmlNode)
            If obRegionNode Is Nothing Then
                Throw New ArgumentException("Invalid region node", "RegionNode")
            End If

            ' A missing properties or location child leaves that part at its current values.
            LoadRegionProperties(obRegionNode)
            LoadRegionLocation(obRegionNode)
        End Sub

        ''' <summary> 
        ''' Loads region properties from the internal XML node into this object. 
        ''' </summary>
        Private Sub LoadRegionProperties(ByVal obParentNode As XmlNode)
            Dim strNodeName As String = Cnsts.NodeOcrRegionProperties
            Dim descrNode As XmlNode = obParentNode.SelectSingleNode(strNodeName)
            If descrNode IsNot Nothing Then
                _regionProperties.Load(descrNode)
            End If
        End Sub

        ''' <summary> 
        ''' Loads region location from the internal XML node into this object.
        ''' </summary>
        Private Sub LoadRegionLocation(ByVal obParentNode As XmlNode)
            Dim strNodeName As String = Cnsts.NodeOcrRegionLocation
            Dim descrNode As XmlNode = obParentNode.SelectSingleNode(strNodeName)
            If descrNode IsNot Nothing Then
                _regionLocation.Load(descrNode)
            End If
        End Sub

        ''' <summary>
        ''' Forms XML node which represents this object.
        ''' </summary>
        ''' <param name="obDoc">XML Document object.</param>
        ''' <returns>Xml Node containing region data.</returns>
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            'Create the root node.
            Dim obRootNode As XmlElement = CreateThisRootElement(obDoc)

            'Add properties sub-node.
            Dim obSubNode As XmlNode = _regionProperties.CreateXmlNode(obDoc)
            ' Child order is properties, then location, then the node from the subtype.
            obRootNode.AppendChild(obSubNode)
            'Add location sub-node.
            obSubNode = _regionLocation.CreateXmlNode(obDoc)
            obRootNode.AppendChild(obSubNode)

            'Add this object's sub-nodes.
            Dim obThisNode As XmlNode = CreateThisXmlNode(obDoc)
            If (obThisNode IsNot Nothing) Then
                obRootNode.AppendChild(obThisNode)
            End If

            Return obRootNode
        End Function

    End Class

#End Region

#Region "TABLE AND COLUMN REGIONS"

    ''' <summary>
    ''' Table region class.
    ''' </summary>
    Public Class OcrTemplateTableRegion
        ''' <summary>
        ''' This class does not derive from OcrTemplateRegion. Its properties, location, Load and
        ''' CreateXmlNode repeat the base logic, so changes to region loading or saving must also be
        ''' made here.
        ''' </summary>
        Private _tableField As New OcrTemplateTable

        ''' <summary> Table regions collection. </summary>
        Private _columnRegionCollection As New OcrTemplateColumnRegionCollection

        ''' <summary> Properties of the region. </summary>
        Private _regionProperties As New OcrTemplateTableRegionProperties

        ''' <summary> Table region location. </summary>
        Private _regionLocation As New OcrTemplateRegionLocation

        Public Sub New()
        End Sub

        ''' <summary> Table recognition field. </summary>
        Public ReadOnly Property TableField() As OcrTemplateTable
            Get
                Return _tableField
            End Get
        End Property

        ''' <summary> Table regions collection. </summary>
        Public ReadOnly Property ColumnRegions() As OcrTemplateColumnRegionCollection
            Get
                Return _columnRegionCollection
            End Get
        End Property

        ''' <summary> Properties of the region. </summary>
        Public ReadOnly Property TemplateRegionProperties() As OcrTemplateTableRegionProperties
            Get
                Return _regionProperties
            End Get
        End Property

        ''' <summary> Table region location. </summary>
        Public ReadOnly Property RegionLocation() As OcrTemplateRegionLocation
            Get
                Return _regionLocation
            End Get
        End Property

        ''' <summary> 
        ''' Loads region properties from the internal XML node into this object. 
        ''' </summary>
        Private Sub LoadRegionProperties(ByVal obParentNode As XmlNode)
            Dim strNodeName As String = Cnsts.NodeOcrRegionProperties
            Dim descrNode As XmlNode = obParentNode.SelectSingleNode(strNodeName)
            If descrNode IsNot Nothing Then
                _regionProperties.Load(descrNode)
            End If
        End Sub

        ''' <summary> 
        ''' Loads region location from the internal XML node into this object.
        ''' </summary>
        Private Sub LoadRegionLocation(ByVal obParentNode As XmlNode)
            Dim strNodeName As String = Cnsts.NodeOcrRegionLocation
            Dim descrNode As XmlNode = obParentNode.SelectSingleNode(strNodeName)
            If descrNode IsNot Nothing Then
                _regionLocation.Load(descrNode)
            End If
        End Sub

        Friend Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
            Return obDoc.CreateElement("ocrtableregion")
        End Function

        Friend Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            ' An "ocrcolumnregions" element is always returned, even with no columns, so the check
            ' in CreateXmlNode always appends it.
            Dim totalColumnsNode As XmlNode = obDoc.CreateElement("ocrcolumnregions")

            ' Columns are written in collection order and read back in document order, so their
            ' order survives a save and reload.
            For Each obColumnRegion As OcrTemplateColumnRegion In _columnRegionCollection
                Dim obRegionNode As XmlNode = obColumnRegion.CreateXmlNode(obDoc)
                totalColumnsNode.AppendChild(obRegionNode)
            Next

            Return totalColumnsNode
        End Function

        Public Sub Load(ByVal obTableNode As XmlNode)
            If obTableNode Is Nothing Then
                Throw New ArgumentException("Invalid region node", "RegionNode")
            End If

            LoadRegionProperties(obTableNode)
            LoadRegionLocation(obTableNode)

            'Find column collection node.
            Dim strNodeName As String = "ocrcolumnregions"
            ' These element names must stay equal to the ones written by CreateThisXmlNode and by
            ' OcrTemplateColumnRegion.CreateThisRootElement.
            Dim totalColumnsNode As XmlNode = obTableNode.SelectSingleNode(strNodeName)
            If totalColumnsNode Is Nothing Then
                ' A table with no column section loads with an empty column collection.
                Exit Sub
            End If

            strNodeName = "ocrcolumnregion"
            Dim regNodes As XmlNodeList = totalColumnsNode.SelectNodes(strNodeName)
            For Each regNode As XmlNode In regNodes
                Dim obColumnRegion As New OcrTemplateColumnRegion
                obColumnRegion.Load(regNode)
                _columnRegionCollection.Add(obColumnRegion)
            Next
        End Sub

        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            'Create the root node.
            Dim obRootNode As XmlElement = CreateThisRootElement(obDoc)

            'Add properties sub-node.
            Dim obSubNode As XmlNode = _regionProperties.CreateXmlNode(obDoc)
            obRootNode.AppendChild(obSubNode)
            'Add location sub-node.
            obSubNode = _regionLocation.CreateXmlNode(obDoc)
            obRootNode.AppendChild(obSubNode)

            'Add this object's sub-nodes.
            Dim obThisNode As XmlNode = CreateThisXmlNode(obDoc)
            If Not obThisNode Is Nothing Then
                obRootNode.AppendChild(obThisNode)
            End If

            Return obRootNode
        End Function

    End Class

    ''' <summary>
    ''' Column region class.
    ''' </summary>
    Public Class OcrTemplateColumnRegion
        Inherits OcrTemplateFieldRegion

        ''' <summary>
        ''' False unless set through the constructor, the property or Load.
        ''' </summary>
        Private _isAnchor As Boolean
        Private _columnField As New OcrTemplateColumn

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Lets a column be marked as an anchor when it is created.
        ''' </summary>
        Public Sub New(ByVal bIsAnchor As Boolean)
            _isAnchor = bIsAnchor
        End Sub

        Public ReadOnly Property ColumnField() As OcrTemplateColumn
            Get
                Return _columnField
            End Get
        End Property

        ''' <summary> Column region may work as anchor. </summary>
        Public Property IsAnchor() As Boolean
            Get
                Return _isAnchor
            End Get
            Set(ByVal Value As Boolean)
                _isAnchor = Value
            End Set
        End Property

        Friend Overrides Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
            Return obDoc.CreateElement("ocrcolumnregion")
        End Function

        Friend Overrides Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            ' The anchor flag is written as an "anchor" child inside the field node, as "1" or
            ' "0", not as a separate child of the region.
            Dim obRegionFieldNode As XmlNode = RegionField.CreateXmlNode(obDoc)
            Dim obAnchorNode As XmlElement = obDoc.CreateElement("anchor")
            obAnchorNode.InnerText = If(IsAnchor, "1", "0")
            obRegionFieldNode.AppendChild(obAnchorNode)

            Return obRegionFieldNode
        End Function

        Public Overrides Sub Load(ByVal obRegionNode As XmlNode)
            ' MyBase.Load has already filled RegionField from this same "ocrfield" node.
            MyBase.Load(obRegionNode)

            Dim strNodeName As String = "ocrfield"
            Dim regFieldNode As XmlNode = obRegionNode.SelectSingleNode(strNodeName)
            If Not regFieldNode Is Nothing Then
                ' The anchor flag is read from the "ocrfield" child, where CreateThisXmlNode
                ' writes it. If there is no "ocrfield" child, the flag keeps its current value.
                _isAnchor = GetNodeValue_Bool(regFieldNode, "anchor", False)
                ' ColumnField is filled from the same node as RegionField. Saving writes
                ' RegionField plus the anchor element.
                _columnField.Load(regFieldNode)
            End If
        End Sub
    End Class

#End Region

End Namespace

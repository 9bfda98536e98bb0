' Keeps an ordered list of OcrGroup objects behind typed and IList members and ties it to an XML
' parent node. Load remembers that parent node and appends one group per group child element.
' DeleteGroup later edits that same node, so it only does anything after Load. CreateXmlNode
' writes the groups under a new groups element. Find and DeleteGroup match names regardless of
' case, and Contains, IndexOf and Remove rely on OcrGroup.Equals, which also compares names only.
Imports System.Collections
Imports System.Xml
Imports System
Imports System.Data.OleDb


Namespace WebScan.TemplateManagement

	Public Class OcrGroupCollection
		Implements IList, ICollection, IEnumerable

#Region "Members"
		''' <summary>
		''' The typed indexer, Find and CreateXmlNode cast each item to OcrGroup, so anything stored
		''' through the IList members must be an OcrGroup too.
		''' </summary>
		Private m_ItemArray As New ArrayList()
		''' <summary>
		''' Set by Load and used by DeleteGroup to remove matching elements from the loaded XML.
		''' </summary>
		Private m_obParentNode As XmlNode
#End Region

#Region "Public Methods"
		''' <summary>
		''' Existing items are not cleared, so calling Load twice without Clear lists each group
		''' twice.
		''' </summary>
		Public Sub Load(ByVal obParentNode As XmlNode)
			Me.m_obParentNode = obParentNode
			Dim obGroupNodes As XmlNodeList = obParentNode.SelectNodes("group")
			If (obGroupNodes Is Nothing) Then Return
			For Each obGroupNode As XmlNode In obGroupNodes
				Dim obGroup As OcrGroup = New OcrGroup()
				obGroup.Load(obGroupNode)
				Me.m_ItemArray.Add(obGroup)
			Next
		End Sub

		Public Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode
			Dim obGroupsNode As XmlElement = obXmlDoc.CreateElement("groups")
			For Each obGroup As OcrGroup In m_ItemArray
				Dim obGroupNode As XmlNode = obGroup.CreateXmlNode(obXmlDoc)
				' A group that yields no node is left out rather than appended.
				If (obGroupNode IsNot Nothing) Then
					obGroupsNode.AppendChild(obGroupNode)
				End If
			Next
			Return obGroupsNode
		End Function

		''' <summary>
		''' Returns the first group whose name matches sName regardless of case, or Nothing when
		''' none does.
		''' </summary>
		Public Function Find(ByVal sName As String) As OcrGroup
			For Each obGroup As OcrGroup In m_ItemArray
				If (String.Compare(obGroup.Name, sName, True) = 0) Then
					Return obGroup
				End If
			Next
			Return Nothing
		End Function
		''' <summary>
		''' Returns without touching the list when no parent node was loaded. Otherwise it removes
		''' every group element whose name matches obClient's, regardless of case. It then removes
		''' from the list the first group that equals obClient by name.
		''' </summary>
		Public Sub DeleteGroup(ByVal obClient As OcrGroup)
			If (Me.m_obParentNode Is Nothing) Then Return
			Dim sTag As String
			sTag = "group"
			Dim obGroupNodes As XmlNodeList = Me.m_obParentNode.SelectNodes(sTag)
			If (obGroupNodes Is Nothing) Then Return
			' The matched nodes are copied into an ArrayList first, so removing children from the
			' parent does not disturb the node list being iterated.
			Dim obNodeArray As New ArrayList()
			For Each obNode As XmlNode In obGroupNodes
				obNodeArray.Add(obNode)
			Next
			For Each obGroupNode As XmlNode In obNodeArray
				Dim obGroup As OcrGroup = New OcrGroup
				' Each element is parsed as a full group, documents included, only so its name can
				' be compared.
				obGroup.Load(obGroupNode)
				If (String.Compare(obGroup.Name, obClient.Name, True) = 0) Then
					Me.m_obParentNode.RemoveChild(obGroupNode)
				End If
			Next
			Me.Remove(obClient)
		End Sub
#End Region

#Region "IList Members"

		Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
			Get
				Return m_ItemArray.IsReadOnly
			End Get
		End Property

		''' <summary>
		''' The getter casts the stored object to OcrGroup; an index outside 0 to Count - 1 throws
		''' from the underlying ArrayList.
		''' </summary>
		Default Public Property Item(ByVal index As Integer) As OcrGroup
			Get
				Return CType(m_ItemArray.Item(index), OcrGroup)
			End Get
			Set(ByVal Value As OcrGroup)
				m_ItemArray.Item(index) = Value
			End Set
		End Property

		''' <summary>
		''' These IList implementations are private and untyped, so a caller holding only an IList
		''' reference can pass any object through them.
		''' </summary>
		Private Property Item1(ByVal index As Integer) As Object Implements IList.Item
			Get
				Return m_ItemArray.Item(index)
			End Get
			Set(ByVal Value As Object)
				m_ItemArray.Item(index) = Value
			End Set
		End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
			m_ItemArray.RemoveAt(index)
		End Sub

		Private Sub Insert1(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
			m_ItemArray.Insert(index, value)
		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As OcrGroup)
			m_ItemArray.Insert(index, value)
		End Sub

		Private Sub Remove1(ByVal value As Object) Implements IList.Remove
			m_ItemArray.Remove(value)
		End Sub

		Public Sub Remove(ByVal value As OcrGroup)
			m_ItemArray.Remove(value)
		End Sub

		Private Function Contains1(ByVal value As Object) As Boolean Implements IList.Contains
			Return m_ItemArray.Contains(value)
		End Function

		Public Function Contains(ByVal value As OcrGroup) As Boolean
			Return m_ItemArray.Contains(value)
		End Function

		Public Sub Clear() Implements IList.Clear
			m_ItemArray.Clear()
		End Sub

		Private Function IndexOf1(ByVal value As Object) As Integer Implements IList.IndexOf
			Return m_ItemArray.IndexOf(value)
		End Function

		Public Function IndexOf(ByVal value As OcrGroup) As Integer
			Return m_ItemArray.IndexOf(value)
		End Function

		Private Function Add1(ByVal value As Object) As Integer Implements IList.Add
			Return m_ItemArray.Add(value)
		End Function

		Public Function Add(ByVal value As OcrGroup) As Integer
			Return m_ItemArray.Add(value)
		End Function

		Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
			Get
				Return m_ItemArray.IsFixedSize
			End Get
		End Property

#End Region

#Region "ICollection Members"

		Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
			Get
				Return m_ItemArray.IsSynchronized
			End Get
		End Property

		Public ReadOnly Property Count() As Integer Implements ICollection.Count
			Get
				Return m_ItemArray.Count
			End Get
		End Property

		''' <summary>
		''' Copies the stored references in list order into the target array, starting at index.
		''' </summary>
		Public Sub CopyTo(ByVal [array] As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
			m_ItemArray.CopyTo([array], index)
		End Sub

		Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
			Get
				Return m_ItemArray.SyncRoot
			End Get
		End Property

#End Region

#Region "IEnumerable Members"

		Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
			Return m_ItemArray.GetEnumerator
		End Function

#End Region

	End Class
End Namespace

' Holds OcrGroup objects in an ArrayList and keeps a link to the XML element they were loaded
' from. Load remembers the parent node and builds one OcrGroup from each "group" child.
' CreateXmlNode writes the groups back out under a new "groups" element. DeleteGroup removes the
' matching "group" children from the remembered node and then drops the object from the list. The
' IList and ICollection members forward to the ArrayList, with typed public overloads beside
' private untyped interface implementations.
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Xml
Namespace TemplateManagement

Public Class OcrGroupCollection
    Implements IList, ICollection

    Private m_Objects As ArrayList = New ArrayList
    ''' <summary>
    ''' This is set by Load and is needed by DeleteGroup. Before Load runs, DeleteGroup does
    ''' nothing.
    ''' </summary>
    Private m_obCollectionNode As XmlNode

    Public Sub Load(ByVal obParentNode As XmlNode)
        m_obCollectionNode = obParentNode
        Dim obSelectedNodes As XmlNodeList
        ' Only direct children named "group" are selected. Groups nested deeper in the document
        ' are not loaded.
        obSelectedNodes = obParentNode.SelectNodes("group")
        ' If no nodes were selected then do nothing
        If obSelectedNodes Is Nothing Then
            Return
        End If

        ' Groups are added in document order, so the list index matches the order of the "group"
        ' elements at load time.
        For Each obChildNode As XmlNode In obSelectedNodes
            Dim obGroup As New OcrGroup()
            obGroup.Load(obChildNode)
            m_Objects.Add(obGroup)
        Next obChildNode
    End Sub
    Public Function CreateXmlNode(ByVal obXmlDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim obXmlNode As System.Xml.XmlElement = obXmlDoc.CreateElement("groups")
        For Each obGroup As OcrGroup In m_Objects
            Dim obChildXmlNode As XmlNode = obGroup.CreateXmlNode(obXmlDoc)
            ' A group that returns Nothing from CreateXmlNode is skipped rather than appended as
            ' an empty child.
            If (Not obChildXmlNode Is Nothing) Then
                obXmlNode.AppendChild(obChildXmlNode)
            End If
        Next obGroup
        Return obXmlNode
    End Function

    Public Function Find(ByVal sName As String) As OcrGroup
        For Each obGroup As OcrGroup In m_Objects
            Dim obChildGroup As OcrGroup = obGroup
            ' The comparison ignores case and returns the first match, so "Invoices" and
            ' "INVOICES" find the same group.
            If (String.Compare(obChildGroup.Name, sName, True) = 0) Then
                Return obChildGroup
            End If
        Next obGroup
        Return Nothing
    End Function
    ''' <summary>
    ''' XML nodes are matched by name, ignoring case, while the list entry is removed by object
    ''' equality. Both parts run only when a collection node was recorded by Load.
    ''' </summary>
    Public Sub DeleteGroup(ByVal obClient As OcrGroup)
        If m_obCollectionNode Is Nothing Then
            Return
        End If
        ' it is assumed that clients are  children of thier node
        Dim sChildrenXPath As String = "group"
        Dim obNodes As XmlNodeList = m_obCollectionNode.SelectNodes(sChildrenXPath)
        If (obNodes Is Nothing) Then
            Return
        End If
        Dim obMatchingNodes As ArrayList = New ArrayList
        For Each obClientNode As XmlNode In obNodes
            ' Each XML child is loaded into a temporary OcrGroup only to read its name. Every
            ' child with a matching name is removed, not just the first.
            Dim obChildClient As OcrGroup = New OcrGroup()
            obChildClient.Load(obClientNode)
            If (String.Compare(obChildClient.Name, obClient.Name, True) = 0) Then
                obMatchingNodes.Add(obClientNode)
            End If
        Next obClientNode
        ' Nodes are collected during the scan and removed afterwards, so the node list being
        ' enumerated is not changed inside its own loop.
        For Each obMatchingNode As XmlNode In obMatchingNodes
            m_obCollectionNode.RemoveChild(obMatchingNode)
        Next obMatchingNode
        ' This resolves to the typed Remove overload and removes the first list entry equal to
        ' obClient. If no entry is equal, the list is left unchanged.
        Remove(obClient)
    End Sub


    Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' This is reachable only through the IList interface and accepts any object. The typed Item
    ''' below is the public indexer.
    ''' </summary>
    Private Property IList_Item(ByVal index As Integer) As Object Implements IList.Item
        Get
            Return m_Objects(index)
        End Get
        Set(ByVal Value As Object)
            m_Objects(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' An entry stored through the untyped IList members must still be an OcrGroup to pass the
    ''' conversion made by this getter.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As OcrGroup
        Get
            Return m_Objects(index)
        End Get
        Set(ByVal Value As OcrGroup)
            m_Objects(index) = Value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub

    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
        m_Objects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrGroup)
        m_Objects.Insert(index, value)
    End Sub

    Private Sub Remove(ByVal value As Object) Implements IList.Remove
        m_Objects.Remove(value)
    End Sub

    Public Sub Remove(ByVal value As OcrGroup)
        m_Objects.Remove(value)
    End Sub

    Private Function Contains(ByVal value As Object) As Boolean Implements IList.Contains
        Return m_Objects.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrGroup) As Boolean
        Return m_Objects.Contains(value)
    End Function

    Public Overloads Sub Clear() Implements IList.Clear
        m_Objects.Clear()
    End Sub

    Private Function IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As OcrGroup) As Integer
        Return m_Objects.IndexOf(value)
    End Function

    ''' <summary>
    ''' The untyped Add is reachable only through IList. Both overloads return the index of the new
    ''' entry, which OcrGroupMgr.AddGroup checks for being 0 or more.
    ''' </summary>
    Private Function Add(ByVal value As Object) As Integer Implements IList.Add
        Return m_Objects.Add(value)
    End Function

    Public Function Add(ByVal value As OcrGroup) As Integer
        Return m_Objects.Add(value)
    End Function


    Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
        Get
            Return m_Objects.IsFixedSize
        End Get
    End Property


    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return m_Objects.IsSynchronized
        End Get
    End Property


    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return m_Objects.Count
        End Get
    End Property

    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
        m_Objects.CopyTo(array, index)
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return m_Objects.SyncRoot
        End Get
    End Property

    ''' <summary>
    ''' Enumeration walks the ArrayList directly, so adding or removing groups during a For Each
    ''' over the collection makes the enumerator throw.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator
    End Function


End Class
End Namespace

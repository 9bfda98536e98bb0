' Holds DocumentPage objects in insertion order behind the non-generic IList and ICollection
' interfaces, forwarding every member to one private ArrayList, and adds a lookup of a page by its
' image file path. Typed public overloads serve direct callers, while private explicit
' implementations take Object for IList callers. Both reach the same list, so the typed indexer
' and Find convert whatever was stored back to DocumentPage.
Namespace DocumentLib
<Serializable()> Public Class DocumentPageCollection
	Implements IList, ICollection, IEnumerable
	' local collection
    Private m_Objects As New ArrayList

    ''' <summary>
    ''' Linear search that returns the first page whose ImageFilePath equals sPathName ignoring case
    ''' (String.Compare with ignoreCase True, current culture), so "C:\Scans\A.TIF" matches
    ''' "c:\scans\a.tif". Paths are compared only as text, so a relative and an absolute form of the
    ''' same file do not match. Returns Nothing when no page matches or the list is empty.
    ''' </summary>
    Public Function Find(ByVal sPathName As String) As DocumentPage
        Dim page As DocumentPage
        For Each page In m_Objects
            If String.Compare(page.ImageFilePath, sPathName, True) = 0 Then
                Return page
            End If
        Next

        Return Nothing
    End Function

    ' ---------------------------------------
    ' IList Interface
    Public ReadOnly Property [IsReadOnly]() As Boolean Implements IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property

    Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me.m_Objects(index)
        End Get
        Set(ByVal Value As Object)
            Me.m_Objects(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero-based. An index below 0, or at or beyond Count, raises ArgumentOutOfRangeException from
    ''' the ArrayList.
    ''' </summary>
    Public Default Property Item(ByVal index As Integer) As DocumentPage
        Get
            Return m_Objects(index)
        End Get
        Set(ByVal Value As DocumentPage)
            Me.m_Objects(index) = Value
        End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub

    Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        m_Objects.Insert(index, value)
    End Sub

    ''' <summary>
    ''' An index equal to Count appends; every later page shifts up by one, which changes its index.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As DocumentPage)
        m_Objects.Insert(index, value)
    End Sub

    Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        m_Objects.Remove(value)
    End Sub

    ''' <summary>
    ''' Matches by Equals and removes only the first occurrence; a page that is not in the list is
    ''' ignored.
    ''' </summary>
    Public Sub Remove(ByVal value As DocumentPage)
        m_Objects.Remove(value)
    End Sub

    Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_Objects.Contains(value)
    End Function

    Public Function Contains(ByVal value As DocumentPage) As Boolean
        Return m_Objects.Contains(value)
    End Function

    Public Sub Clear() Implements IList.Clear
        m_Objects.Clear()
    End Sub

    Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function

    Public Function IndexOf(ByVal value As DocumentPage) As Integer
        Return m_Objects.IndexOf(value)
    End Function

    Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return m_Objects.Add(value)
    End Function

    ''' <summary>
    ''' Returns the index the page received, always the previous Count.
    ''' </summary>
    Public Function Add(ByVal value As DocumentPage) As Integer
        Return m_Objects.Add(value)
    End Function

    ' End IList Interface
    ' --------------------------------------
    ' --------------------------------------
    ' ICollection interface

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
        m_Objects.CopyTo(array, index)
    End Sub

    Public ReadOnly Property [IsFixedSize]() As Boolean Implements IList.IsFixedSize
        Get
            Return m_Objects.IsFixedSize
        End Get
    End Property

    Public ReadOnly Property [IsSynchronized]() As Boolean Implements ICollection.IsSynchronized
        Get
            Return m_Objects.IsSynchronized
        End Get
    End Property

    Public ReadOnly Property [Count]() As Integer Implements ICollection.Count
        Get
            Return m_Objects.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator()
    End Function

    Public ReadOnly Property [SyncRoot]() As Object Implements ICollection.SyncRoot
        Get
            Return m_Objects.SyncRoot
        End Get
    End Property
    ' End ICollection interface
    ' ---------------------------------------
End Class

End Namespace

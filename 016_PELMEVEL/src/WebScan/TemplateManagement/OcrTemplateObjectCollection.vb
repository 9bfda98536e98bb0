' A general list of OcrTemplateObject items over an ArrayList. The public members are typed, the
' Object-based IList members are Private and reachable only through an IList reference, and every
' call forwards directly to the ArrayList.
Namespace WebScan.TemplateManagement
Public Class OcrTemplateObjectCollection
    Implements IList
    ''' <summary>
    ''' Declared Friend, so other code in the assembly can read or change the items directly,
    ''' bypassing the typed members; anything added that way may not be an OcrTemplateObject and
    ''' would then fail the indexer's cast.
    ''' </summary>
    Friend m_Objects As New ArrayList

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return m_Objects.IsReadOnly
        End Get
    End Property
    Private Property ListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_Objects(index)
        End Get
        Set(ByVal value As Object)
            m_Objects(index) = value
        End Set
    End Property
    ''' <summary>
    ''' The default indexer is zero-based and throws for an index outside 0 to Count - 1.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As OcrTemplateObject
        Get
            Return CType(m_Objects(index), OcrTemplateObject)
        End Get
        Set(ByVal value As OcrTemplateObject)
            m_Objects(index) = value
        End Set
    End Property
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub
    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        m_Objects.Insert(index, value)
    End Sub
    ''' <summary>
    ''' index may be Count, which appends.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateObject)
        m_Objects.Insert(index, value)
    End Sub
    Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        m_Objects.Remove(value)
    End Sub
    ''' <summary>
    ''' Removes the first item equal to value, if any; a missing item is ignored without error.
    ''' </summary>
    Public Sub Remove(ByVal value As OcrTemplateObject)
        m_Objects.Remove(value)
    End Sub
    Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_Objects.Contains(value)
    End Function
    ''' <summary>
    ''' Calls Equals on each stored item, so the result follows whatever equality OcrTemplateObject
    ''' defines.
    ''' </summary>
    Public Function Contains(ByVal value As OcrTemplateObject) As Boolean
        Return m_Objects.Contains(value)
    End Function
    Public Sub Clear() Implements System.Collections.IList.Clear
        m_Objects.Clear()
    End Sub
    Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function
    ''' <summary>
    ''' Gives the zero-based position of the first equal item, or -1.
    ''' </summary>
    Public Function IndexOf(ByVal value As OcrTemplateObject) As Integer
        Return m_Objects.IndexOf(value)
    End Function
    Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return m_Objects.Add(value)
    End Function
    ''' <summary>
    ''' Appends and returns the new item's index; the same object may be added more than once.
    ''' </summary>
    Public Function Add(ByVal value As OcrTemplateObject) As Integer
        Return m_Objects.Add(value)
    End Function
    ''' <summary>
    ''' False for an ArrayList created with New, so adds and removes are allowed.
    ''' </summary>
    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return m_Objects.IsFixedSize
        End Get
    End Property
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return m_Objects.IsSynchronized
        End Get
    End Property
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_Objects.Count
        End Get
    End Property
    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        m_Objects.CopyTo(array, index)
    End Sub
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return m_Objects.SyncRoot
        End Get
    End Property
    ''' <summary>
    ''' Yields items in stored order; changing the list while enumerating makes the enumerator
    ''' throw.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator()
    End Function
End Class
End Namespace

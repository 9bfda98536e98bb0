' Keeps OcrTemplateTable items in a private ArrayList and exposes them as a typed list. The
' Object-based IList members are Private, so only callers casting to IList use them, and those put
' no type restriction on what gets stored.
Namespace WebScan.TemplateManagement
Public Class OcrTemplateTableCollection
    Implements IList
    ''' <summary>
    ''' Private, so items reach it only through this class's members.
    ''' </summary>
    Private m_Objects As New ArrayList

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
    ''' Reading casts to OcrTemplateTable, so an item of another type stored through IList throws
    ''' InvalidCastException here.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As OcrTemplateTable
        Get
            Return CType(m_Objects(index), OcrTemplateTable)
        End Get
        Set(ByVal value As OcrTemplateTable)
            m_Objects(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Shifts later items down one place; a bad index throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub
    Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        m_Objects.Insert(index, value)
    End Sub
    ''' <summary>
    ''' Inserting at index Count adds the table at the end.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateTable)
        m_Objects.Insert(index, value)
    End Sub
    Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        m_Objects.Remove(value)
    End Sub
    ''' <summary>
    ''' Only the first equal table is removed; a table that is not present causes no error.
    ''' </summary>
    Public Sub Remove(ByVal value As OcrTemplateTable)
        m_Objects.Remove(value)
    End Sub
    Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return m_Objects.Contains(value)
    End Function
    ''' <summary>
    ''' Relies on the Equals of the stored items.
    ''' </summary>
    Public Function Contains(ByVal value As OcrTemplateTable) As Boolean
        Return m_Objects.Contains(value)
    End Function
    ''' <summary>
    ''' Drops every table, so Count becomes 0.
    ''' </summary>
    Public Sub Clear() Implements System.Collections.IList.Clear
        m_Objects.Clear()
    End Sub
    Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Return m_Objects.IndexOf(value)
    End Function
    Public Function IndexOf(ByVal value As OcrTemplateTable) As Integer
        Return m_Objects.IndexOf(value)
    End Function
    Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Return m_Objects.Add(value)
    End Function
    ''' <summary>
    ''' Returns the position given to the table, which equals Count before the call.
    ''' </summary>
    Public Function Add(ByVal value As OcrTemplateTable) As Integer
        Return m_Objects.Add(value)
    End Function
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
    ''' <summary>
    ''' The number of tables stored, duplicates included.
    ''' </summary>
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_Objects.Count
        End Get
    End Property
    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        m_Objects.CopyTo(array, index)
    End Sub
    ''' <summary>
    ''' Lock on this object around access from more than one thread, because the list is not
    ''' synchronized.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return m_Objects.SyncRoot
        End Get
    End Property
    ''' <summary>
    ''' Enumerates in stored order; the enumerator becomes invalid once the list is modified.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_Objects.GetEnumerator()
    End Function
End Class
End Namespace

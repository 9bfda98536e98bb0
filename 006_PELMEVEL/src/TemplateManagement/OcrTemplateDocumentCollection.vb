Option Explicit On 


Namespace TemplateManagement
''' <summary>
''' A list backed by an ArrayList. The typed members are public and the untyped IList members are
''' private, so only code working through IList can store other object types. Any such item makes
''' Find and Item throw InvalidCastException.
''' </summary>
Public Class OcrTemplateDocumentCollection
    Implements IList

    'Place to hold the objects
    Private m_Objects As New ArrayList

    'Return the object with a certain document name
    Public Function Find(ByVal strDocName As String) As OcrTemplateDocument
        ' A linear scan in which the first match wins; later items with the same document name are
        ' never returned.
        For Each obOcrTemplateDocument As OcrTemplateDocument In m_Objects
            ' The comparison ignores case using the current culture. An item whose
            ' TemplateDocumentProperties or Document is Nothing throws here.
            If 0 = String.Compare(obOcrTemplateDocument.TemplateDocumentProperties.Document.Name, strDocName, True) Then
                Return obOcrTemplateDocument
            End If
        Next

        Return Nothing
    End Function

#Region " COLLECTION ITEM ENUMERABLE"

    'IList interfaces
    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            ' The backing ArrayList is writable, so this is False.
            IsReadOnly = m_Objects.IsReadOnly()
        End Get
    End Property

    ''' <summary>
    ''' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            IList_Item = m_Objects(index)
        End Get
        Set(ByVal Value As Object)
            m_Objects(index) = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------
    '  Item
    '
    '  Set or get an object in the collection.  
    '
    '  Index:     Integer       The index of an object.  A system.ArgumentOutOfRangeException is raised if the 
    '                           index does not exist in the collection.
    '
    '---------------------------------------------------------------------------------------------
    Default Public Property Item(ByVal index As Integer) As OcrTemplateDocument
        Get
            Item = CType(m_Objects(index), OcrTemplateDocument)
        End Get
        Set(ByVal Value As OcrTemplateDocument)
            m_Objects(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Later items shift down by one, so their indexes change.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        m_Objects.RemoveAt(index)
    End Sub

    '---------------------------------------------------------------------------------------------
    '  Insert
    '
    '  Insert an object into the collection.  
    '
    '  index:     Integer       The position at which the object is inserted.
    '
    '---------------------------------------------------------------------------------------------
    Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        ' The index may equal Count, which appends the item.
        m_Objects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateDocument)
        m_Objects.Insert(index, value)
    End Sub

    '---------------------------------------------------------------------------------------------
    '  Remove
    '
    '  Remove an object from the collection.  
    '
    '  value:     Object       The object to be removed.  Nothing happens if the 
    '                         object does not exist in the collection.
    '
    '---------------------------------------------------------------------------------------------
    Private Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        ' Only the first item that Equals the value is removed; nothing happens if none matches.
        m_Objects.Remove(value)
    End Sub

    Public Sub Remove(ByVal value As OcrTemplateDocument)
        m_Objects.Remove(value)
    End Sub

    Private Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        IList_Contains = m_Objects.Contains(value)
    End Function

    Public Function Contains(ByVal value As OcrTemplateDocument) As Boolean
        Contains = m_Objects.Contains(value)
    End Function

    '---------------------------------------------------------------------------------------------
    '  Clear
    '
    '  Clear all objects from the collection.  
    '
    '---------------------------------------------------------------------------------------------
    Public Sub Clear() Implements System.Collections.IList.Clear
        m_Objects.Clear()
    End Sub

    Private Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        IList_IndexOf = m_Objects.IndexOf(value)
    End Function

    '---------------------------------------------------------------------------------------------
    '  IndexOf
    '
    '  Get the position of an object in the collection.
    '
    '  Object:          Object       The object to search for.
    '
    '  Returns:         Integer      Either 0 or greater if the object is found, -1 if not found.
    '---------------------------------------------------------------------------------------------
    Public Function IndexOf(ByVal value As OcrTemplateDocument) As Integer
        IndexOf = m_Objects.IndexOf(value)
    End Function

    '---------------------------------------------------------------------------------------------
    '  Add
    '
    '  Add an object in the collection.  
    '
    '  Object:          Object       The object to add.
    '
    '---------------------------------------------------------------------------------------------
    Private Overloads Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        ' Returns the zero-based index of the new item, which is the old Count.
        IList_Add = m_Objects.Add(value)
    End Function


    Public Overloads Function Add(ByVal value As OcrTemplateDocument) As Integer
        Add = m_Objects.Add(value)
    End Function

#End Region

#Region "COLLECTION ENUMERATOR"

    '---------------------------------------------------------------------------------------------
    '  GetEnumerator
    '
    '  Get a Visual Basic IEnumerator for the collection.  
    '
    '
    '  Returns:         IEnumerator      A collection Enumerator
    '
    '---------------------------------------------------------------------------------------------
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' The ArrayList enumerator throws InvalidOperationException if the list changes during
        ' enumeration.
        GetEnumerator = m_Objects.GetEnumerator
    End Function

#End Region

#Region "COLLECTION INTERFACES"

    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            IsFixedSize = m_Objects.IsFixedSize
        End Get
    End Property

    ''' <summary>
    ''' The backing ArrayList is not synchronized; callers sharing the list across threads must lock
    ''' SyncRoot.
    ''' </summary>
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            IsSynchronized = m_Objects.IsSynchronized
        End Get
    End Property

    '---------------------------------------------------------------------------------------------
    '  Count
    '
    '  Return the number of objects in the collection.  
    '
    '
    '  Returns:         Integer      The number of objects in the collection.
    '
    '---------------------------------------------------------------------------------------------
    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Count = m_Objects.Count
        End Get
    End Property

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        ' Throws if the array is too small to hold Count items from index onward.
        m_Objects.CopyTo(array, index)
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            SyncRoot = m_Objects.SyncRoot
        End Get
    End Property

#End Region


End Class
End Namespace

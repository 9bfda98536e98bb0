' Holds Batch objects in an ArrayList and exposes them through the non-generic IList, ICollection
' and IEnumerable interfaces, with typed public members for Batch alongside. The Object-typed
' IList members are private explicit implementations reached only through an interface reference.
' The public Add, Insert, Remove, Contains, IndexOf and indexer take Batch. Every member forwards
' directly to the same list, so order, duplicates, Nothing and equality all behave as in
' ArrayList.
Namespace DocumentLib
''' <summary>
''' Being serializable, it serializes the wrapped ArrayList and every object stored in it.
''' </summary>
<Serializable()> Public Class BatchCollection
  Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

  ''' <summary>
  ''' Created with the instance and never reassigned here, so IsReadOnly and IsFixedSize report a
  ''' plain ArrayList's values, both False.
  ''' </summary>
  Private m_Objects As System.Collections.ArrayList = New System.Collections.ArrayList

  Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
    Get
      Return m_Objects.IsReadOnly
    End Get
  End Property

  ''' <summary>
  ''' The setter stores any object with no type check.
  ''' </summary>
  Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
    Get
      Return m_Objects.Item(index)
    End Get
    Set(ByVal Value As Object)
      m_Objects.Item(index) = Value
    End Set
  End Property

  ''' <summary>
  ''' Casts on read, so a value that is not a Batch, stored through the IList members, throws
  ''' InvalidCastException here. An index outside 0 to Count-1 throws ArgumentOutOfRangeException.
  ''' </summary>
  Default Public Property Item(ByVal index As Integer) As Batch
    Get
      Return CType(m_Objects.Item(index), Batch)
    End Get
    Set(ByVal Value As Batch)
      m_Objects.Item(index) = Value
    End Set
  End Property

  Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
    m_Objects.RemoveAt(index)
  End Sub

  Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
    m_Objects.Insert(index, value)
  End Sub

  Public Sub Insert(ByVal index As Integer, ByVal value As Batch)
    m_Objects.Insert(index, value)
  End Sub

  ''' <summary>
  ''' Removes only the first equal entry; a value that is not present is ignored.
  ''' </summary>
  Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
    m_Objects.Remove(value)
  End Sub

  Public Sub Remove(ByVal value As Batch)
    m_Objects.Remove(value)
  End Sub

  Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
    Return m_Objects.Contains(value)
  End Function

  Public Function Contains(ByVal value As Batch) As Boolean
    Return m_Objects.Contains(value)
  End Function

  Public Sub Clear() Implements System.Collections.IList.Clear
    m_Objects.Clear()
  End Sub

  Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
    Return m_Objects.IndexOf(value)
  End Function

  ''' <summary>
  ''' Returns -1 when the batch is absent.
  ''' </summary>
  Public Function IndexOf(ByVal value As Batch) As Integer
    Return m_Objects.IndexOf(value)
  End Function

  Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
    Return m_Objects.Add(value)
  End Function

  ''' <summary>
  ''' Returns the index the batch was appended at. Duplicates and Nothing are accepted.
  ''' </summary>
  Public Function Add(ByVal value As Batch) As Integer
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

  Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
    Get
      Return m_Objects.Count
    End Get
  End Property

  Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
    m_Objects.CopyTo(array, index)
  End Sub

  Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
    Get
      Return m_Objects.SyncRoot
    End Get
  End Property

  ''' <summary>
  ''' Enumerates the live list, so changing the collection during For Each makes the enumerator
  ''' throw on its next step.
  ''' </summary>
  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return m_Objects.GetEnumerator()
  End Function
End Class
End Namespace

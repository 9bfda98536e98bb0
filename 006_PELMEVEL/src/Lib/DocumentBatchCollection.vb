' Keeps DocumentBatch objects in a private ArrayList and exposes them through IList, with strongly
' typed members beside explicit untyped interface members. The typed Add, Remove and Contains
' match batches by HeaderId, so the typed Add refuses a second batch with an existing HeaderId.
' The untyped IList members and both IndexOf overloads use the ArrayList's own Equals-based
' matching and do no such check. Instances can only be created from inside the assembly.
Option Strict On

Namespace [Lib]
  'Purpose: Contains a collection of DocumentBatch objects.
  Public Class DocumentBatchCollection
    Implements IList, ICollection, IEnumerable

    ''' <summary>
    ''' Backing store for every member; all reads, writes and enumeration pass straight through to
    ''' it.
    ''' </summary>
    Private m_Objects As ArrayList

    'Purpose: Constructor
    Friend Sub New()
      m_Objects = New ArrayList()
    End Sub

    ' Implement IList
    ' ---------------------------------------------------------------
    Public ReadOnly Property IsReadOnly() As Boolean Implements _
     System.Collections.IList.IsReadOnly
      Get
        Return m_Objects.IsReadOnly
      End Get
    End Property

    Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements _
        System.Collections.IList.Item
      Get
        Return m_Objects.Item(index)
      End Get
      Set(ByVal Value As Object)
        m_Objects(index) = Value
      End Set
    End Property

    'This is the strongly typed item property.
    Default Public Property Item(ByVal index As Integer) As DocumentBatch
      Get
        ' Throws InvalidCastException if the slot holds something else, which the untyped IList
        ' setter, Insert and Add allow.
        Return CType(m_Objects(index), DocumentBatch)
      End Get
      Set(ByVal Value As DocumentBatch)
        m_Objects(index) = Value
      End Set
    End Property

    Public Sub RemoveAt(ByVal index As Integer) Implements _
     IList.RemoveAt
      m_Objects.RemoveAt(index)
    End Sub

    Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements _
        System.Collections.IList.Insert
      m_Objects.Insert(index, value)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal value As DocumentBatch)
      m_Objects.Insert(index, value)
    End Sub


    Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements _
        System.Collections.IList.Remove
      m_Objects.Remove(value)
    End Sub

    ''' <summary>
    ''' Removes only the first batch whose HeaderId equals value.HeaderId; with no match the list is
    ''' left unchanged.
    ''' </summary>
    Public Sub Remove(ByVal value As DocumentBatch)
      For Each batch As DocumentBatch In m_Objects
        If batch.HeaderId = value.HeaderId Then
          m_Objects.Remove(batch)
          ' Returning right after the removal is needed, because continuing the For Each over a
          ' changed ArrayList would throw.
          Return
        End If
      Next
    End Sub

    Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements _
        System.Collections.IList.Contains
      Return m_Objects.Contains(value)
    End Function

    ''' <summary>
    ''' Matches on HeaderId, not identity: a different DocumentBatch object with the same HeaderId
    ''' counts as contained.
    ''' </summary>
    Public Function Contains(ByVal value As DocumentBatch) As Boolean
      For Each batch As DocumentBatch In m_Objects
        If batch.HeaderId = value.HeaderId Then
          Return True
        End If
      Next
      Return False
    End Function

    Public Sub Clear() Implements _
        IList.Clear
      m_Objects.Clear()
    End Sub

    Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements _
        System.Collections.IList.IndexOf
      Return m_Objects.IndexOf(value)
    End Function

    ''' <summary>
    ''' Unlike Contains, this uses the ArrayList's Equals matching, so a separate object with the
    ''' same HeaderId can yield -1.
    ''' </summary>
    Friend Function IndexOf(ByVal value As DocumentBatch) As Integer
      Return m_Objects.IndexOf(value)
    End Function

    Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements _
        System.Collections.IList.Add
      Return m_Objects.Add(value)
    End Function

    ''' <summary>
    ''' Returns the new index, or -1 without adding when a batch with the same HeaderId is already
    ''' present; on an empty list, adding HeaderId 7 twice gives 0 and then -1.
    ''' </summary>
    Public Function Add(ByVal value As DocumentBatch) As Integer
      If (Not Contains(value)) Then
        Return m_Objects.Add(value)
      Else
        Return -1
      End If
    End Function

    Public ReadOnly Property IsFixedSize() As Boolean Implements _
        IList.IsFixedSize
      Get
        Return m_Objects.IsFixedSize
      End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements _
        ICollection.IsSynchronized
      Get
        Return m_Objects.IsSynchronized
      End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements _
        ICollection.Count
      Get
        Return m_Objects.Count
      End Get
    End Property

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements _
        ICollection.CopyTo
      m_Objects.CopyTo(array, index)
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements _
        ICollection.SyncRoot
      Get
        Return m_Objects.SyncRoot
      End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements _
        IEnumerable.GetEnumerator
      Return m_Objects.GetEnumerator
    End Function

  End Class
End Namespace

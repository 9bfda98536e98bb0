' Wraps a private ArrayList so callers get a list typed to Document while the class still
' satisfies the non-generic IList and ICollection contracts. Each member forwards straight to the
' ArrayList. The untyped interface members are private explicit implementations, so code holding
' the class itself sees only the Document overloads, while code holding an IList reference reaches
' the Object versions. Items keep insertion order unless Insert is used, and duplicates are kept.
Namespace DocumentLib
<Serializable()> Public Class DocumentCollection
	Implements IList, ICollection, IEnumerable
	' local collection
	Private m_Objects As New ArrayList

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
	''' Reading converts the stored Object to Document. An item placed through the untyped IList
	''' members that is not a Document therefore fails here, not when it was added.
	''' </summary>
	Public Default Property Item(ByVal index As Integer) As Document
		Get
			Return m_Objects(index)
		End Get
		Set(ByVal Value As Document)
			Me.m_Objects(index) = Value
		End Set
	End Property

	Public Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
		m_Objects.RemoveAt(index)
	End Sub

	Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
		m_Objects.Insert(index, value)
	End Sub

	Public Sub Insert(ByVal index As Integer, ByVal value As Document)
		m_Objects.Insert(index, value)
	End Sub

	Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
		m_Objects.Remove(value)
	End Sub

	''' <summary>
	''' Matches by Equals and removes only the first equal entry; a document that is not in the list
	''' is ignored.
	''' </summary>
	Public Sub Remove(ByVal value As Document)
		m_Objects.Remove(value)
	End Sub

	Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
		Return m_Objects.Contains(value)
	End Function

	Public Function Contains(ByVal value As Document) As Boolean
		Return m_Objects.Contains(value)
	End Function

	Public Sub Clear() Implements IList.Clear
		m_Objects.Clear()
	End Sub

	Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
		Return m_Objects.IndexOf(value)
	End Function

	''' <summary>
	''' Returns the first matching zero-based index, or -1 when the document is absent.
	''' </summary>
	Public Function IndexOf(ByVal value As Document) As Integer
		Return m_Objects.IndexOf(value)
	End Function

	Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
		Return m_Objects.Add(value)
	End Function

	''' <summary>
	''' Returns the zero-based index the document was stored at, which always equals Count before
	''' the call.
	''' </summary>
	Public Function Add(ByVal value As Document) As Integer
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

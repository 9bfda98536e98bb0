' Keeps OcrEngineResultImage objects in one private ArrayList and exposes it through IList,
' ICollection and IEnumerable. Most IList members exist twice: a private explicit implementation
' taking Object for callers holding the interface, and a public overload typed to
' OcrEngineResultImage. Both forward to the same ArrayList. The constructor also points the
' inherited m_obList field at that ArrayList, so base-class code and this class work on one list.
Option Strict On


Namespace OcrResults
	<Serializable()> Public Class OcrEngineResultImageCollection
		Inherits OcrEngineResultObjectCollection
		Implements IList, ICollection, IEnumerable

#Region "IList Members"

#Region "member"
		Private m_Objects As ArrayList
#End Region

#Region "construction logic"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' constructor
		''' </summary>
		''' ----------------------------------------------------------------------------
		Public Sub New()
			' The ArrayList has to exist before the next line, otherwise m_obList would be set to
			' Nothing.
			m_Objects = New ArrayList
			' Shares the reference, not a copy, so an item added through either field is seen
			' through the other.
			m_obList = m_Objects
		End Sub 'New
#End Region			'construction logic

		Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
			Get
				Return m_Objects.IsReadOnly
			End Get
		End Property

		''' <summary>
		''' Interface indexer that accepts any Object. A non-image stored here makes the typed Item
		''' getter throw InvalidCastException at its DirectCast.
		''' </summary>
		Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
			Get
				Return m_Objects(index)
			End Get
			Set(ByVal Value As Object)
				m_Objects(index) = Value
			End Set
		End Property

		''' <summary>
		''' ArrayList index rules apply: an index below 0 or not less than Count throws
		''' ArgumentOutOfRangeException.
		''' </summary>
		Public Default Property Item(ByVal index As Integer) As OcrEngineResultImage
			Get
				Return DirectCast(m_Objects(index), OcrEngineResultImage)
			End Get
			Set(ByVal Value As OcrEngineResultImage)
				m_Objects(index) = Value
			End Set
		End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
			m_Objects.RemoveAt(index)
		End Sub 'RemoveAt

		''' <summary>
		''' Like the untyped indexer, this lets any object into the list.
		''' </summary>
		Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
			m_Objects.Insert(index, value)
		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultImage)
			m_Objects.Insert(index, value)
		End Sub 'Insert

		Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
			m_Objects.Remove(value)
		End Sub

		''' <summary>
		''' Removes the first element equal to value and does nothing when none matches.
		''' </summary>
		Public Sub Remove(ByVal value As OcrEngineResultImage)
			m_Objects.Remove(value)
		End Sub 'Remove

		Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
			Return m_Objects.Contains(value)
		End Function

		Public Function Contains(ByVal value As OcrEngineResultImage) As Boolean
			Return m_Objects.Contains(value)
		End Function 'Contains

		Public Sub Clear() Implements System.Collections.IList.Clear
			m_Objects.Clear()
		End Sub 'Clear

		Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
			Return m_Objects.IndexOf(value)
		End Function

		''' <summary>
		''' Returns -1 when value is not present.
		''' </summary>
		Public Function IndexOf(ByVal value As OcrEngineResultImage) As Integer
			Return m_Objects.IndexOf(value)
		End Function 'IndexOf

		Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
			Return m_Objects.Add(value)
		End Function

		''' <summary>
		''' Returns the new item's position, which is the old Count: adding to a list of 2 items
		''' returns 2.
		''' </summary>
		Public Function Add(ByVal value As OcrEngineResultImage) As Integer
			Return m_Objects.Add(value)
		End Function 'Add

		''' <summary>
		''' The ArrayList is a plain one, so this and IsReadOnly report False.
		''' </summary>
		Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
			Get
				Return m_Objects.IsFixedSize
			End Get
		End Property

#End Region			'IList Members

#Region "ICollection Members"

		''' <summary>
		''' The list is not synchronized; callers sharing it across threads can lock SyncRoot.
		''' </summary>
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
		End Sub 'CopyTo

		Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
			Get
				Return m_Objects.SyncRoot
			End Get
		End Property

#End Region			'ICollection Members

#Region "IEnumerable Members"

		''' <summary>
		''' The ArrayList enumerator throws InvalidOperationException if the list changes during a
		''' For Each.
		''' </summary>
		Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
			Return m_Objects.GetEnumerator()
		End Function 'IEnumerator()

#End Region			'IEnumerable Members

	End Class
End Namespace

' Option Compare Text makes the string comparisons in this file ignore case.
Option Compare Text

Namespace InvoiceLib
	''' <summary>
	''' Typed list of OcrSearchKeyword backed by an ArrayList. The untyped IList members are private
	''' and pass straight to the list. The public typed Add rejects keywords that Contains reports
	''' as present and returns -1. Typed Remove matches by ID text. The Friend constructor limits
	''' creation to this assembly.
	''' </summary>
	Public Class OcrSearchKeywordCollection
		Implements IList, ICollection, IEnumerable
		Private m_Objects As New ArrayList

		Friend Sub New()
		End Sub

		''' <summary>
		''' Uses the default comparer, so every stored element must implement IComparable or the
		''' sort throws.
		''' </summary>
		Public Sub Sort()
			m_Objects.Sort()
		End Sub
#Region "IList Implementation"
		Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
			Get
				Return m_Objects.IsReadOnly
			End Get
		End Property

		''' <summary>
		''' This IList path stores any object unchecked. The typed indexer then fails its cast when
		''' reading such an item.
		''' </summary>
		Private Property PrivateItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
			Get
				Return m_Objects.Item(index)
			End Get
			Set(ByVal value As Object)
				m_Objects.Item(index) = value
			End Set
		End Property

		Default Public Property Item(ByVal index As Integer) As OcrSearchKeyword
			Get
				Return CType(m_Objects.Item(index), OcrSearchKeyword)
			End Get
			Set(ByVal Value As OcrSearchKeyword)
				m_Objects.Item(index) = Value
			End Set
		End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
			m_Objects.RemoveAt(index)
		End Sub

		Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
			m_Objects.Insert(index, value)
		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As OcrSearchKeyword)
			m_Objects.Insert(index, value)
		End Sub

		Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
			m_Objects.Remove(value)
		End Sub

		''' <summary>
		''' Return right after removal is required: changing the ArrayList mid-enumeration would
		''' break the loop's next step. With no match the list is unchanged.
		''' </summary>
		Public Sub Remove(ByVal value As OcrSearchKeyword)
			For Each obj As OcrSearchKeyword In m_Objects
				If obj.ID.ToString = value.ID.ToString Then
					m_Objects.Remove(obj)
					Return
				End If
			Next
		End Sub

		Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
			Return m_Objects.Contains(value)
		End Function

		''' <summary>
		''' Duplicate rule: field name, type text and format all equal. ID is ignored.
		''' </summary>
		Public Function Contains(ByVal value As OcrSearchKeyword) As Boolean
			For Each obj As OcrSearchKeyword In m_Objects
				If obj.FieldName = value.FieldName Then
					If obj.Type.ToString = value.Type.ToString Then
						If obj.Format = value.Format Then
							Return True
						End If
					End If
				End If
			Next
			Return False
		End Function

		Public Sub Clear() Implements System.Collections.IList.Clear
			m_Objects.Clear()
		End Sub

		Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
			Return m_Objects.IndexOf(value)
		End Function

		''' <summary>
		''' Uses ArrayList's Equals-based search, not the field rule of Contains, so a field-equal
		''' but distinct keyword can give -1.
		''' </summary>
		Friend Function IndexOf(ByVal value As OcrSearchKeyword) As Integer
			Return m_Objects.IndexOf(value)
		End Function

		''' <summary>
		''' Skips the duplicate check done by the public Add.
		''' </summary>
		Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
			Return m_Objects.Add(value)
		End Function

		''' <summary>
		''' The first keyword in an empty list returns 0, and adding a field-equal keyword
		''' afterwards returns -1 without storing it.
		''' </summary>
		Public Function Add(ByVal value As OcrSearchKeyword) As Integer
			If Contains(value) = False Then
				Return (m_Objects.Add(value))
			End If

			Return -1
		End Function

		Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
			Get
				Return m_Objects.IsFixedSize
			End Get
		End Property

#End Region

#Region "IEnumerable Implementation"
		''' <summary>
		''' The ArrayList enumerator becomes invalid if the list changes during enumeration.
		''' </summary>
		Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
			Return m_Objects.GetEnumerator
		End Function
#End Region

#Region "ICollection Implementation"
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
#End Region
	End Class
End Namespace

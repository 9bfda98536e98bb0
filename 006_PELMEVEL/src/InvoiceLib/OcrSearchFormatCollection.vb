' Keeps OcrSearchFormat items in an ArrayList. The typed Add rejects an item whose FieldName, Type
' and Format match an existing one, ignoring case, and returns -1. The typed Remove matches by ID
' instead, and Insert does no duplicate check. The private IList members forward to the ArrayList
' directly.
Option Strict Off
Option Explicit On


Namespace InvoiceLib

	<Serializable()> Public Class OcrSearchFormatCollection
		Implements IList, ICollection, IEnumerable

		Private m_Objects As ArrayList

		''' <summary>
		''' Friend, so instances can only be created inside this assembly.
		''' </summary>
		Friend Sub New()
			MyBase.New()
			m_Objects = New ArrayList
		End Sub

		''' <summary>
		''' Uses the ArrayList's default comparer. The items must be comparable, or Sort throws
		''' InvalidOperationException.
		''' </summary>
		Public Sub Sort()
			m_Objects.Sort()
		End Sub

#Region "   IList Interface"

		Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
			Get
				Return m_Objects.IsReadOnly
			End Get
		End Property

		Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
			Get
				Return m_Objects.Item(index)
			End Get
			Set(ByVal Value As Object)
				m_Objects.Item(index) = Value
			End Set
		End Property

		Default Public Overloads Property Item(ByVal index As Integer) As OcrSearchFormat
			Get
				Return CType(m_Objects.Item(index), OcrSearchFormat)
			End Get
			Set(ByVal Value As OcrSearchFormat)
				m_Objects.Item(index) = Value
			End Set
		End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
			m_Objects.RemoveAt(index)
		End Sub

		Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
			m_Objects.Insert(index, value)
		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As OcrSearchFormat)
			' No duplicate check, unlike Add, so Insert can place a second item with the same
			' field, type and format.
			m_Objects.Insert(index, value)
		End Sub

		Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
			m_Objects.Remove(value)
		End Sub

		''' <summary>
		''' Compares the IDs as text and removes only the first match. A Nothing value throws when
		''' it reads value.ID.
		''' </summary>
		Public Sub Remove(ByVal value As OcrSearchFormat)
			Dim item As OcrSearchFormat
			For Each item In m_Objects
				If String.Compare(item.ID.ToString, value.ID.ToString, True) = 0 Then
					m_Objects.Remove(item)
					Exit For
				End If
			Next
		End Sub

		Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
			Return m_Objects.Contains(value)
		End Function

		''' <summary>
		''' The key is FieldName, Type and Format, compared without regard to case. ID plays no part
		''' here, although Remove uses only ID.
		''' </summary>
		Public Function Contains(ByVal value As OcrSearchFormat) As Boolean
			Dim item As OcrSearchFormat
			For Each item In m_Objects
				If String.Compare(item.FieldName, value.FieldName, True) = 0 Then
					If String.Compare(item.Type.ToString, value.Type.ToString, True) = 0 Then
						If String.Compare(item.Format, value.Format, True) = 0 Then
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
		''' Returns the position found by the ArrayList's Equals lookup, or -1.
		''' </summary>
		Friend Function IndexOf(ByVal value As OcrFirmInfo) As Integer
			Return m_Objects.IndexOf(value)
		End Function

		Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
			Return m_Objects.Add(value)
		End Function

		Public Function Add(ByVal value As OcrSearchFormat) As Integer
			' Returns the new index, or -1 when a matching field, type and format already exist.
			If Not Contains(value) Then Return m_Objects.Add(value)
			Return -1
		End Function

#End Region

#Region "   ICollection Interface"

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

#End Region

#Region "   IEnumerable Interface"

		Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
			Return m_Objects.GetEnumerator
		End Function

#End Region

	End Class
End Namespace

' Keeps AddressField items in an ArrayList and treats Zipcode as their key. The typed Find,
' FindRow, Contains, IndexOf and Remove compare zipcodes, while the private IList members forward
' to the ArrayList, which compares by Equals. The typed Insert skips a zipcode that is already
' present, but Add does not, so duplicates can enter through Add.
Option Strict Off
Option Explicit On

#Region "Imports"
Imports PELMEVEL.Util
#End Region

Namespace InvoiceLib

	''' <summary>
	''' Collection of all address fields
	''' </summary>
	<Serializable()> Friend Class AddressFieldCollection
		Implements IList, ICollection, IEnumerable


		Private m_Objects As New ArrayList


		''' <summary>
		''' find an address field given its zipcode
		''' </summary>
		Public Function Find(ByVal val As String) As AddressField
			' Returns the first item whose Zipcode equals val, or Nothing. Because VB treats
			' Nothing and "" as equal, a Nothing val also matches an empty zipcode.
			For Each item As AddressField In m_Objects
				If item.Zipcode = val Then Return item
			Next
			Return Nothing
		End Function


		''' <summary>
		''' Same zipcode match as Find, but returns the position, or -1 when nothing matches.
		''' </summary>
		Public Function FindRow(ByVal val As String) As Integer
			Dim ct As Integer

			For ct = 0 To m_Objects.Count - 1
				Dim item As AddressField = CType(m_Objects(ct), AddressField)
				If item.Zipcode = val Then Return ct
			Next

			Return -1
		End Function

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

		Default Public Overloads Property Item(ByVal index As Integer) As AddressField
			Get
				Return CType(m_Objects.Item(index), AddressField)
			End Get
			Set(ByVal Value As AddressField)
				m_Objects.Item(index) = Value
			End Set
		End Property

		Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
			m_Objects.RemoveAt(index)
		End Sub

		Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
			m_Objects.Insert(index, value)
		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As AddressField)
			' If the zipcode is already present, nothing is inserted and no error is raised.
			If Not Me.Contains(value) Then m_Objects.Insert(index, value)
		End Sub

		Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
			m_Objects.Remove(value)
		End Sub

		''' <summary>
		''' Removes only the first item with a matching zipcode. Passing Nothing throws when it
		''' reads value.Zipcode.
		''' </summary>
		Public Sub Remove(ByVal value As AddressField)
			For Each item As AddressField In m_Objects
				If item.Zipcode = value.Zipcode Then
					m_Objects.Remove(item)
					Exit For
				End If
			Next
		End Sub

		Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
			Return m_Objects.Contains(value)
		End Function

		''' <summary>
		''' Matches by zipcode, not by reference, so a different object with the same zipcode counts
		''' as contained.
		''' </summary>
		Public Function Contains(ByVal value As AddressField) As Boolean
			For Each item As AddressField In m_Objects
				If item.Zipcode = value.Zipcode Then
					Return True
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

		Public Function IndexOf(ByVal value As AddressField) As Integer
			Dim index As Integer = -1
			For Each item As AddressField In m_Objects
				' The counter is raised before the test, so the first item reports 0.
				index += 1
				If item.Zipcode = value.Zipcode Then
					Return index
				End If
			Next
			Return -1
		End Function

		Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
			Return m_Objects.Add(value)
		End Function

		Public Function Add(ByVal value As AddressField) As Integer
			' Unlike Insert, Add does not check for a duplicate zipcode and returns the new index.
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

		''' <summary>
		''' Copies the items one by one from the given index. Each element is cast to AddressField,
		''' so an object of another type added through IList throws InvalidCastException here.
		''' </summary>
		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
			Dim i As Integer = index
			For Each item As AddressField In m_Objects
				array.SetValue(item, i)
				i += 1
			Next
		End Sub

		Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
			Get
				Return m_Objects.SyncRoot
			End Get
		End Property

		Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
			Return m_Objects.GetEnumerator
		End Function

	End Class
End Namespace

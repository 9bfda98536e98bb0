' Keys FieldValue objects by their Name in a Hashtable; enumeration yields the values in hashtable
' order, and Undo resets each field's current value to its original.
Namespace BLL
	Public Class FieldValueCollection
		Implements IEnumerable

		Private ht As New Hashtable

		Public Sub Add(ByVal fieldValue As FieldValue)
			' Hashtable.Add throws ArgumentException when a field with the same name is already
			' present.
			ht.Add(fieldValue.Name, fieldValue)
		End Sub

		Default Public ReadOnly Property Item(ByVal key As String) As FieldValue
			Get
				' An unknown key returns Nothing.
				Return DirectCast(ht(key), FieldValue)
			End Get
		End Property

		Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
			Return ht.Values.GetEnumerator()
		End Function

		Public Sub Undo()
			For Each fieldValue As FieldValue In Me
				fieldValue.Undo()
			Next
		End Sub

	End Class
End Namespace

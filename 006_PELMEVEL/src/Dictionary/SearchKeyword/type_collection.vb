' Groups Word_Collection objects by Types key and forwards lookups and insertions to the
' collection for the requested type. Add creates the per-type collection on first use. Each
' FindFormat overload returns Nothing when the type has no collection yet, so callers must handle
' Nothing as well as whatever Word_Collection returns.
Imports PELMEVEL
Namespace Global.Dictionary.SearchKeyword
	Friend Class Type_Collection
		Inherits System.Collections.Generic.Dictionary(Of Types, Word_Collection)
		Implements IDisposable

		Public Sub Dispose() Implements IDisposable.Dispose

			' Loops over a copied key list because removing entries while enumerating Keys
			' directly would invalidate the enumerator.
			For Each type As Types In New System.Collections.Generic.List(Of Types)(Keys)
				' The per-type collection is disposed only if it implements IDisposable, but it is
				' cleared and removed either way.
				Dim disposable As IDisposable = TryCast(Me(type), IDisposable)
				If disposable IsNot Nothing Then disposable.Dispose()
				Me(type).Clear()
				Me.Remove(type)
			Next

		End Sub

		Public Function FindFormat(ByVal type As Types, ByVal words As UInteger, ByVal fieldname As String) As SKeyword()

			Dim wla As Word_Collection = Nothing

			If TryGetValue(type, wla) Then

				Return wla.FindFormat(words, fieldname)

			End If

			Return Nothing

		End Function

		Public Function FindFormat(ByVal type As Types, ByVal fieldname As String) As SKeyword()

			Dim wla As Word_Collection = Nothing

			If TryGetValue(type, wla) Then

				Return wla.FindFormat(fieldname)

			End If

			Return Nothing
		End Function

		Public Function FindFormat(ByVal type As Types, ByVal minWords As UInteger, ByVal maxWords As UInteger, ByVal fieldname As String) As SKeyword()

			Dim wla As Word_Collection = Nothing

			If TryGetValue(type, wla) Then

				Return wla.FindFormat(minWords, maxWords, fieldname)

			End If

			Return Nothing
		End Function

		Public Overloads Sub Add(ByVal type As Types, ByVal words As UInteger, ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean)

			Dim wla As Word_Collection = Nothing

			' The first Add for a type creates and registers its Word_Collection, and later calls
			' reuse it.
			If Not TryGetValue(type, wla) Then

				wla = New Word_Collection

				MyBase.Add(type, wla)

			End If

			wla.Add(words, fieldname, format, isNumeric)

		End Sub

	End Class
End Namespace

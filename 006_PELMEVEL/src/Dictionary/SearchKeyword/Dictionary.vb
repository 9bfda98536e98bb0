Imports PELMEVEL
Imports System.Collections.Generic

Namespace Global.Dictionary.SearchKeyword

	''' <summary>
	''' A collection that supports a number of field with specific format
	''' </summary>
	Friend Class Fieldname_Collection

		Inherits System.Collections.Generic.Dictionary(Of String, Format_Collection)
		Implements IDisposable


#Region " Find "

		''' <summary>Search the collection for a given fieldname</summary>
		Public Overloads Function FindFormat( _
				 ByVal fieldname As String) As SKeyword()

			' letters
			fieldname = fieldname.ToLower

			Dim typeCollection As Format_Collection = Nothing

			' Add stores the name as given, but this lookup lowercases it, so only names added in
			' lower case can be found.
			If Me.TryGetValue(fieldname, typeCollection) Then
				Return typeCollection.ToArray
			Else
				' An unknown name yields Nothing, not an empty array.
				Return Nothing
			End If

		End Function 'Find

#End Region 'Find


#Region " Add "

		''' <summary>
		''' Add a item to the dictionary
		''' </summary>
		''' <param name="fieldname">Fieldname</param>
		''' <param name="format">Format</param>
		Public Overloads Sub Add( _
				ByVal fieldname As String, _
				ByVal format As String, _
				ByVal isNumeric As Boolean)

			Dim targetFormatCollection As Format_Collection = Nothing

			' The inner collection is created with the first format for a name, and later formats
			' for that name are appended to it.
			If Not Me.TryGetValue(fieldname, targetFormatCollection) Then
				' the dictionary does not have this Keyword
				targetFormatCollection = New Format_Collection()

				Me.Add(fieldname, targetFormatCollection)
			End If

			targetFormatCollection.Add( _
			  New SKeyword(format, isNumeric))

		End Sub 'Add

#End Region 'Add


#Region " Reset "

		''' <summary> Remove all references. </summary>
		Public Overloads Sub Dispose() Implements IDisposable.Dispose

			' The keys are copied first because removing entries from a Dictionary while
			' enumerating its Keys throws InvalidOperationException.
			For Each fieldname As String In New List(Of String)(Me.Keys)
				Me(fieldname).Clear()
				Me.Remove(fieldname)
			Next

		End Sub


#End Region  'Reset

	End Class

	''' <summary>
	''' A collection that supports a number of fields 
	''' with specific lengths. 
	''' It allows queries for fields with a specific length and type.
	''' </summary>
	Friend Class FieldnameLength_Collection

		Inherits System.Collections.Generic.Dictionary(Of _
			UInt32, Type_Collection)
		Implements IDisposable


#Region " Find "

		''' <summary>Search the collection for a given amount 
		''' of columns and the specific type</summary>
		Public Overloads Function FindFormat(ByVal length As UInt32, _
					 ByVal type As Types, _
					 ByVal words As UInt32, _
					 ByVal fieldname As String) _
			 As SKeyword()

			Dim typeCollection As Type_Collection = Nothing

			' Nothing is returned when no format has this length, while the other overloads return
			' an empty array.
			If Me.TryGetValue(length, typeCollection) Then
				Return typeCollection.FindFormat(type, words, fieldname)
			Else
				Return Nothing
			End If

		End Function 'FindFormat

		''' <summary>
		''' Walks lengths from maxLength down to minLength, so formats for longer lengths come
		''' first. If minLength exceeds maxLength the loop never runs and the result is empty.
		''' </summary>
		Public Overloads Function FindFormat(ByVal minLength As UInt32, _
				ByVal maxLength As UInt32, _
				ByVal type As Types, _
				ByVal words As UInt32, _
				ByVal fieldname As String) As SKeyword()

			Dim formatList As New List(Of SKeyword)
			Dim typeCollection As Type_Collection = Nothing
			Dim fmts() As SKeyword

			While (maxLength >= minLength)
				If Me.TryGetValue(maxLength, typeCollection) Then
					fmts = typeCollection.FindFormat(type, 0UI, words, fieldname)
					If fmts IsNot Nothing Then
						formatList.AddRange(fmts)
					End If
				End If
				If maxLength = 0UI Then Exit While
				maxLength -= 1UI
			End While

			Dim keywordArr() As SKeyword = formatList.ToArray
			Return keywordArr

		End Function

		''' <summary>
		''' Every element of fieldLength must be a boxed UInt32, because DirectCast throws
		''' InvalidCastException for a boxed Integer or any other type. Results follow list order,
		''' and a length listed twice adds its formats twice.
		''' </summary>
		Public Overloads Function FindFormat(ByVal fieldLength As ArrayList, _
				ByVal type As Types, _
				ByVal fieldname As String) As SKeyword()

			Dim formatList As New List(Of SKeyword)
			Dim typeCollection As Type_Collection = Nothing
			Dim fmts() As SKeyword

			For index As Integer = 0 To fieldLength.Count - 1
				If Me.TryGetValue(DirectCast(fieldLength(index), UInt32), typeCollection) Then
					fmts = typeCollection.FindFormat(type, fieldname)
					If fmts IsNot Nothing Then
						formatList.AddRange(fmts)
					End If
				End If
			Next

			Dim keywordArr() As SKeyword = formatList.ToArray
			Return keywordArr

		End Function

		''' <summary>
		''' Same walk as above, from longest to shortest length, but no word count is passed on.
		''' </summary>
		Public Overloads Function FindFormat(ByVal minLength As UInt32, _
				ByVal maxLength As UInt32, _
				ByVal type As Types, _
				ByVal fieldname As String) As SKeyword()

			Dim formatList As New List(Of SKeyword)
			Dim typeCollection As Type_Collection = Nothing
			Dim fmts() As SKeyword

			While (maxLength >= minLength)
				If Me.TryGetValue(maxLength, typeCollection) Then
					fmts = typeCollection.FindFormat(type, fieldname)
					If fmts IsNot Nothing Then
						formatList.AddRange(fmts)
					End If
				End If
				If maxLength = 0UI Then Exit While
				maxLength -= 1UI
			End While

			Dim keywordArr() As SKeyword = formatList.ToArray
			Return keywordArr

		End Function


#End Region 'Find


#Region " Add "

		''' <summary>
		''' Add a item to the dictionary
		''' </summary>
		''' <param name="words">Amount of words</param>
		''' <param name="type">Type of field</param>
		''' <param name="fieldname">Fieldname</param>
		''' <param name="format">Format</param>
		Public Overloads Sub Add(ByVal length As UInt32, _
				ByVal type As Types, ByVal words As UInt32, _
				ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean)

			Dim typeCollection As Type_Collection = Nothing

			' The collection for a length is created with its first format, so a length only
			' becomes a key once a format exists for it.
			If Not Me.TryGetValue(length, typeCollection) Then
				' the dictionary does not have this amount of columns
				typeCollection = New Type_Collection()

				Me.Add(length, typeCollection)
			End If

			typeCollection.Add(type, words, fieldname, format, isNumeric)

		End Sub 'Add

#End Region 'Add


#Region " Reset "

		''' <summary> Remove all references. </summary>
		Public Overloads Sub Dispose() Implements IDisposable.Dispose

			For Each length As UInt32 In New List(Of UInt32)(Me.Keys)
				Me(length).Clear()
				Me.Remove(length)
			Next

		End Sub


#End Region  'Reset

	End Class


	''' <summary>
	''' Dictionary of search keywords, organised by fieldname length.
	''' </summary>
	Public Class Dictionary_SearchKeyword

		Implements IDisposable

		''' <summary>
		''' Dispose sets this to Nothing, so Add and FindFormat throw NullReferenceException after
		''' disposal. A second Dispose does nothing.
		''' </summary>
		Private collection As New FieldnameLength_Collection()


#Region " Reset "

		''' <summary> Remove all references. </summary>
		Public Sub Dispose() Implements IDisposable.Dispose

			If collection IsNot Nothing Then
				collection.Dispose()
				collection = Nothing
			End If

		End Sub

#End Region  'Reset


#Region " Add "

		''' <summary>
		''' Add a item to the dictionary
		''' </summary>
		Public Sub Add(ByVal fieldnameLength As UInt32, _
				ByVal type As Types, ByVal words As UInt32, _
				ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean)

			collection.Add(fieldnameLength, type, words, fieldname, format, isNumeric)

		End Sub 'Add

#End Region 'Add


#Region " Find "

		Public Function FindFormat(ByVal fieldnameLength As UInt32, _
				ByVal type As Types, _
				ByVal words As UInt32, _
				ByVal fieldname As String) As SKeyword()

			Return collection.FindFormat(fieldnameLength, type, words, fieldname)

		End Function

		Public Function FindFormat(ByVal fieldnameLength As ArrayList, _
				ByVal type As Types, _
				ByVal fieldname As String) As SKeyword()

			Return collection.FindFormat(fieldnameLength, type, fieldname)

		End Function

		Public Function FindFormat(ByVal fieldnameMinLength As UInt32, _
				ByVal fieldnameMaxLength As UInt32, _
				ByVal type As Types, _
				ByVal fieldname As String) As SKeyword()

			Return collection.FindFormat(fieldnameMinLength, fieldnameMaxLength, type, fieldname)

		End Function

		Public Function FindFormat(ByVal fieldnameMinLength As UInt32, _
				ByVal fieldnameMaxLength As UInt32, _
				ByVal type As Types, _
				ByVal words As UInt32, _
				ByVal fieldname As String) As SKeyword()

			Return collection.FindFormat(fieldnameMinLength, fieldnameMaxLength, type, words, fieldname)

		End Function

#End Region 'Find

	End Class


End Namespace

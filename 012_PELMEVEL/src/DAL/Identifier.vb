Namespace DAL

	''' <summary>
	''' A name in a statement, like a table or column name.  Dotted names are split into their parts.
	''' </summary>
	Public Class Identifier
		Inherits Literal
		Implements IToken

		Private mobjList As TokenList

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="text">The name, optionally with dots.</param>
		Public Sub New(ByVal text As String)
			MyBase.New(text)
			Dim parts() As String
			' A Nothing text makes Split throw. "a.b.c" becomes the list a, ".", b, ".", c once
			' the trailing dot is removed, and a name without dots keeps the list Nothing.
			parts = text.Split("."c)
			If parts.GetLength(0) > 1 Then
				mobjList = New TokenList
				For Each part As String In parts
					' Each part contains no dot, so its own list stays Nothing and the split goes
					' only one level deep.
					mobjList.Add(New Identifier(part))
					mobjList.Add(New Keyword("."))
				Next
				mobjList.RemoveAt(mobjList.Count - 1)
			End If
		End Sub		'New

		''' <summary>
		''' Gets the parts of a dotted name.
		''' </summary>
		Protected ReadOnly Property List() As TokenList
			Get
				Return mobjList
			End Get
		End Property

		''' <summary>
		''' Get the token's token list.
		''' </summary>
		''' <returns>The token's token list.</returns>
		Private Function GetList() As TokenList Implements IToken.GetList
			Return mobjList
		End Function		'GetList

	End Class		'Identifier

End Namespace

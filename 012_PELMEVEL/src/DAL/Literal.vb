Namespace DAL

	''' <summary>
	''' A literal piece of text in a statement.
	''' </summary>
	Public Class Literal
		Implements IToken

		''' <summary>
		''' The text may be any string, including Nothing, and ToString returns it unchanged.
		''' </summary>
		Private mstrText As String

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="text">The literal text.</param>
		Public Sub New(ByVal text As String)
			mstrText = text
		End Sub		'New

		''' <summary>
		''' Gets or sets the literal text.
		''' </summary>
		Public Property Text() As String
			Get
				Return mstrText
			End Get
			Set(ByVal Value As String)
				mstrText = Value
			End Set
		End Property

		''' <summary>
		''' Returns the literal text.
		''' </summary>
		Public Overrides Function ToString() As String
			Return mstrText
		End Function		'ToString

		''' <summary>
		''' Get the token's token list.
		''' </summary>
		''' <returns>Nothing, a literal has no token list.</returns>
		Private Function GetList() As TokenList Implements IToken.GetList
			' A literal has no parts, so it returns no list.
			Return Nothing
		End Function		'GetList

	End Class		'Literal

End Namespace

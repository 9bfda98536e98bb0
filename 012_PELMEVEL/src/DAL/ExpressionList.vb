Namespace DAL

	''' <summary>
	''' List of expressions delimited by commas.  For example, a list of columns.
	''' </summary>
	''' <remarks>This is an auxiliary class only, and is not instantiated on its own.</remarks>
	Public Class ExpressionList : Implements IToken

		''' <summary>
		''' The list holds the expressions with ", " literals between them. GetList hands out this
		''' same list, not a copy.
		''' </summary>
		Private mobjList As New TokenList

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <remarks>Creates empty list.</remarks>
		Public Sub New()
			' Do nothing.
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="expression">Initial expression.</param>
		Public Sub New(ByVal expression As IToken)
			mobjList.Add(expression)
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="expressions">The initial list of expressions.</param>
		Public Sub New(ByVal expressions() As IToken)
			' The array must have at least one element, or expressions(0) throws; the first item
			' goes in without a separator.
			Me.New(expressions(0))
			For i As Integer = 1 To expressions.GetUpperBound(0)
				Me.Add(expressions(i))
			Next
		End Sub		'New

		''' <summary>
		''' Gets the expression list.
		''' </summary>
		Protected ReadOnly Property List() As TokenList
			Get
				Return mobjList
			End Get
		End Property

		''' <summary>
		''' Adds another expression to the end of the list.
		''' </summary>
		''' <param name="expression">The new expression to add.</param>
		Public Function Add(ByVal expression As IToken) As ExpressionList
			' A separator goes in only before the second and later expressions, so there is never
			' a leading or trailing comma. The method returns Me so calls can be chained.
			If mobjList.Count > 0 Then mobjList.Add(New Literal(", "))
			mobjList.Add(expression)
			Return Me
		End Function		'Add

		''' <summary>
		''' Get the token's token list.
		''' </summary>
		''' <returns>The token's token list.</returns>
		Private Function GetList() As TokenList Implements IToken.GetList
			Return mobjList
		End Function		'GetList

	End Class		'ExpressionList

End Namespace

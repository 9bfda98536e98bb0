Namespace DAL

	''' <summary>
	''' Condition checking if value is not between two other values.
	''' </summary>
	Public Class ConditionNotBetween

		Inherits ConditionBase

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="columnNameA">The table column name that will be checked.</param>
		''' <param name="columnNameB">Column name to the range to check the first column in.</param>
		''' <param name="columnNameC">Upper column name to range to check the first column in.</param>
		Public Sub New(ByVal columnNameA As String, ByVal columnNameB As String, ByVal columnNameC As String)
			' String arguments become Identifiers, so dotted column names are split into their
			' parts.
			Me.New(New Identifier(columnNameA), New Identifier(columnNameB), New Identifier(columnNameC))
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="columnNameA">The table column name that will be checked.</param>
		''' <param name="expressionB">Constant to the range to check the first column in.</param>
		''' <param name="expressionC">Upper constant to range to check the first column in.</param>
		Public Sub New(ByVal columnNameA As String, ByVal expressionB As IToken, ByVal expressionC As IToken)
			Me.New(New Identifier(columnNameA), expressionB, expressionC)
		End Sub		'New

		''' <summary>
		''' Constructor.
		''' </summary>
		''' <param name="expressionA">First column or other expression to check against.</param>
		''' <param name="expressionB">Constant to the range to check the first column in.</param>
		''' <param name="expressionC">Upper constant to range to check the first column in.</param>
		Public Sub New(ByVal expressionA As IToken, ByVal expressionB As IToken, ByVal expressionC As IToken)
			' This builds "A not between B and C". The SQL range is inclusive, so values equal to
			' B or C do not match, and if B is greater than C every non-null A matches.
			List.Add(expressionA)
			List.Add(New Keyword(" not between "))
			List.Add(expressionB)
			List.Add(New Keyword(" and "))
			List.Add(expressionC)
		End Sub			'New

	End Class		'ConditionNotBetween

End Namespace

' Base for sort tokens kept in a TokenList; And appends a line break, a comma and the other sort,
' then returns Me for chaining, with no parentheses.
Namespace DAL
    Public MustInherit Class SortBase : Implements IToken
        Private _tokenList As New TokenList

        Protected Sub New()
        End Sub

        Protected ReadOnly Property List() As TokenList
            Get
                Return _tokenList
            End Get
        End Property

		Private Function GetImplementedList() As TokenList Implements IToken.GetList
			Return List
		End Function

        Public Function [And](ByVal condition As SortBase) As SortBase

            List.Add(New Keyword("" + vbCrLf + ", "))
            List.Add(condition)
            Return Me

        End Function

        ''' <summary>
        ''' Returns the live list, so changes by the caller alter this sort.
        ''' </summary>
        Public Function GetTokenList() As TokenList
            Return _tokenList
        End Function
	End Class
End Namespace

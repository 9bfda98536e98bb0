' Base for SQL condition tokens kept in a TokenList. And and Or change the condition in place and
' return Me, so calls chain and each call wraps everything built so far in parentheses.
Namespace DAL
    Public MustInherit Class ConditionBase : Implements IToken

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

        Public Function [And](ByVal condition As ConditionBase) As ConditionBase
            If Not condition Is Nothing Then
                ' For a list "a = b", And with "c = d" gives " (a = b", a line break, "and c = d)
                ' "; a Nothing argument leaves the list unchanged.
                List.Insert(0, New Keyword(" ("))
                List.Add(New Keyword(vbCrLf + "and "))
                List.Add(condition)
                List.Add(New Keyword(") "))
            End If
            Return Me
        End Function

        Public Function [Or](ByVal condition As ConditionBase) As ConditionBase
            If Not condition Is Nothing Then
                List.Insert(0, New Keyword(" ("))
                List.Add(New Keyword(vbCrLf + "or "))
                List.Add(condition)
                List.Add(New Keyword(") "))
            End If
            Return Me
        End Function


		''' <summary>
		''' Returns the same list instance, so changes made by the caller change the condition
		''' itself.
		''' </summary>
		Public Function GetTokenList() As TokenList
			Return _tokenList
		End Function

	End Class
End Namespace

' Builds the select list of a query. Every Add overload funnels into Add(IToken, Identifier),
' which writes a comma separator after the first item and " as alias" when an alias is given.
' Distinct, Top and DistinctTop share list index 1, the slot right after the select keyword passed
' to the base, for their modifier keyword.
Imports System

Namespace DAL
	Public Class SelectClause : Inherits ClauseBase

		Friend Sub New(ByVal statement As StatementBase)
			MyBase.New(New Keyword("select "), statement)
		End Sub

		' without alias

		Public Function Add(ByVal columnName As String) As SelectClause
			' CType(Nothing, Identifier) picks the Identifier overload; a bare Nothing would be
			' ambiguous with the String overload.
			Return Add(New Identifier(columnName), CType(Nothing, Identifier))
		End Function

		Public Function Add(ByVal expression As IToken) As SelectClause
			Return Add(expression, CType(Nothing, Identifier))
		End Function

		' with alias

		Public Function Add(ByVal columnName As String, ByVal columnAlias As String) As SelectClause
			Return Add(New Identifier(columnName), New Identifier(columnAlias))
		End Function

        Public Function Add(ByVal expression As IToken, ByVal columnAlias As String) As SelectClause
            Return Add(expression, New Identifier(columnAlias))
        End Function

		' with alias object

		Public Function Add(ByVal expression As IToken, ByVal columnAlias As Identifier) As SelectClause
			' Empty tracks whether an item exists yet, so only the second and later items get a
			' leading ", ".
			If Not Empty Then
				List.Add(New Keyword(", "))
			End If
			List.Add(expression)
			If Not columnAlias Is Nothing Then
				' The alias is appended right after the expression, giving for example "price as
				' p".
				List.Add(New Keyword(" as ")).Add(columnAlias)
			End If
			Empty = False
			Return Me
		End Function

		' Add astrix (*) for all columns

		Public Function AddAstrix() As SelectClause
			Add(New Keyword("*"), CType(Nothing, Identifier))

            Return Me
        End Function

        ''' <summary>
        ''' Writes "t.*" directly, not through Add, but keeps the same separator and Empty handling.
        ''' </summary>
        Public Function AddAstrix(ByVal tableNameOrAlias As String) As SelectClause
            If Not Empty Then
                List.Add(New Keyword(", "))
            End If
            List.Add(New Identifier(tableNameOrAlias))
            List.Add(New Keyword(".*"))

            Empty = False
            Return Me
        End Function

		' Add min and max

		Public Function AddMin(ByVal fieldName As String) As SelectClause
			' The field name is put raw into the keyword text; AddMin("Price", "p") yields
			' "min(Price) as p".
			Add(New Keyword("min(" + fieldName + ")"), CType(Nothing, Identifier))

            Return Me
        End Function

        Public Function AddMin(ByVal fieldName As String, ByVal columnAlias As String) As SelectClause
            Add(New Keyword("min(" + fieldName + ")"), New Identifier(columnAlias))

            Return Me
        End Function

		Public Function AddMax(ByVal fieldName As String) As SelectClause
			Add(New Keyword("max(" + fieldName + ")"), CType(Nothing, Identifier))

            Return Me
        End Function

        Public Function AddMax(ByVal fieldName As String, ByVal columnAlias As String) As SelectClause
            Add(New Keyword("max(" + fieldName + ")"), New Identifier(columnAlias))

            Return Me
        End Function

        ' Add count(*)

        Public Function AddCount() As SelectClause
			Add(New Keyword("count(*)"), CType(Nothing, Identifier))

			Return Me
		End Function

		Public Function AddCount(ByVal tableNameOrAlias As String) As SelectClause
            Add(New Keyword("count(*)"), CType(Nothing, Identifier))

            Empty = False
            Return Me
        End Function

		' Add distinct

        Private _distinct As Boolean

		Public Property Distinct() As Boolean
			Get
				Return _distinct
			End Get
			Set(ByVal Value As Boolean)
				' The keyword is inserted only when switching on and removed only when switching
				' off, so setting the same value twice does not add or remove a second keyword.
				If Value AndAlso Not Distinct Then
                    List.Insert(1, New Keyword("distinct "))
                End If
                If Not Value AndAlso Distinct Then
                    List.RemoveAt(1)
                End If
                _distinct = Value
			End Set
		End Property

        'top, shared by Top and DistinctTop
        Private _top As String

        'to Distinct TOP
        Public Property DistinctTop() As String
            Get
                Return _top

            End Get
            Set(ByVal Value As String)
                Try
                    ' If a distinct or top keyword already sits at index 1, it is removed so the
                    ' new one replaces it; the Try ignores the exception when the list has no such
                    ' entry.
                    If _distinct OrElse _top IsNot Nothing Then List.RemoveAt(1)
                Catch
                    'Je krijgt een fout als de lijst niet gevuld is
                End Try
                List.Insert(1, New Keyword("distinct TOP " + Value.ToString + " "))
                ' _top keeps "TOP n " without "distinct", so the Top getter returns the same text
                ' after either setter.
                _top = "TOP " + Value.ToString + " "
            End Set
        End Property

        'top 
        Public Property Top() As String
            Get
                Return _top

            End Get
            Set(ByVal Value As String)
                Try
                    If _distinct OrElse _top IsNot Nothing Then List.RemoveAt(1)
                Catch
                    'Je krijgt een fout als de lijst niet gevuld is
                End Try
                ' Setting Top to "10" puts "TOP 10 " right after the select keyword.
                List.Insert(1, New Keyword("" + "TOP " + Value.ToString + " "))
                _top = "TOP " + Value.ToString + " "
            End Set
        End Property
    End Class
End Namespace

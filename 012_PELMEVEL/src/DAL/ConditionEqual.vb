' Builds an equality condition "A = B" from column names or tokens; string arguments become
' Identifiers. When B is a Constant holding DBNull, it emits "A is null " instead, because SQL "=
' null" never matches.
Option Explicit On
Option Strict On

Imports System

Namespace DAL
	Public Class ConditionEqual : Inherits ConditionBase

		Public Sub New(ByVal columnNameA As String, ByVal columnNameB As String)
			Me.New(New Identifier(columnNameA), New Identifier(columnNameB))
		End Sub

		Public Sub New(ByVal columnNameA As String, ByVal expressionB As IToken)
			Me.New(New Identifier(columnNameA), expressionB)
		End Sub

		Public Sub New(ByVal expressionA As IToken, ByVal columnNameB As String)
			Me.New(expressionA, New Identifier(columnNameB))
		End Sub

		Public Sub New(ByVal expressionA As IToken, ByVal expressionB As IToken)
			List.Add(expressionA)
			Dim constant As Constant = TryCast(expressionB, Constant)
            ' Only a Constant whose value is DBNull.Value takes this path; any other token, or a
            ' Constant holding Nothing, produces " = ".
            If Not constant Is Nothing AndAlso constant.Value Is DBNull.Value Then
                List.Add(New Keyword(" is null "))
            Else
                List.Add(New Keyword(" = "))
                List.Add(expressionB)
            End If
		End Sub

	End Class
End Namespace

' Represents a literal value token with an optional name. GetList returns Nothing, unlike the
' list-based tokens, and ToString gives the value's text.
Option Strict On
Option Explicit On

Namespace DAL
    Public Class Constant : Implements IToken

        Private _name As String
        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

        Private _value As Object
        Public ReadOnly Property Value() As Object
            Get
                Return _value
            End Get
        End Property

        Public Sub New(ByVal value As Object)
            _value = value
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            _name = name
            _value = value
        End Sub

		Public Overrides Function ToString() As String
			' Value must not be Nothing here, since ToString is called on it.
			Return _value.ToString()
		End Function

		Public Function GetList() As TokenList Implements IToken.GetList
			Return Nothing
		End Function
	End Class
End Namespace

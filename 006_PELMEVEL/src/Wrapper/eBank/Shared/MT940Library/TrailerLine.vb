' Holds one trailer line's text, fixed at construction and exposed read-only.
Namespace Wrapper.eBank.Shared.MT940Library
    Public Class TrailerLine
        Private mLine As String

        Public ReadOnly Property Text() As String
            Get
                Return mLine
            End Get
        End Property

        Public Sub New(ByVal line As String)
            mLine = line
        End Sub
    End Class
End Namespace

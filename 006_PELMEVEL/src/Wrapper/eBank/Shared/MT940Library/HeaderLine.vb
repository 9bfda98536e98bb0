' Wraps one header line of text, stored exactly as given to the constructor and returned unchanged
' by Text, with no parsing or validation.
Namespace Wrapper.eBank.Shared.MT940Library
Public Class HeaderLine

#Region "Members"

  Private mLine As String

#End Region

#Region "Constructors"

  Public Sub New(ByVal line As String)
    Me.mLine = line
  End Sub

#End Region

#Region "Functions"

#End Region

#Region "Properties"

  ''' <summary>
  ''' Gets the line text.
  ''' </summary>
  Public ReadOnly Property Text() As String
    Get
      Return Me.mLine
    End Get
  End Property

#End Region

End Class
End Namespace

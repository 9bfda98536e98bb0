' Wraps one string array exposed through ValueToBeReplaced and does nothing beyond storing and
' returning that array reference.
Namespace Engine.DocEngine.Classes
Public Class OCRCharacterConversion
    Dim _ValueToBeReplaced() As String

    Public Property ValueToBeReplaced() As String()
        Get
            Return _ValueToBeReplaced
        End Get
        Set(ByVal value As String())
            _ValueToBeReplaced = value
        End Set
    End Property

    Public Sub New()

    End Sub
End Class
End Namespace

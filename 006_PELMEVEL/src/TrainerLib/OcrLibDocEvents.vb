' An empty class whose constructor only calls Object's constructor; it holds no state.
Namespace TrainerLib
Public Class OcrLibDocEvents

    Public Sub New()
        MyBase.New()

    End Sub

End Class
End Namespace

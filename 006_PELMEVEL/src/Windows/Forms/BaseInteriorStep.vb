' Partial class whose constructor only calls InitializeComponent.
Namespace Windows.Forms
Partial Public Class BaseInteriorStep

    Public Sub New()

        InitializeComponent()

    End Sub

End Class
End Namespace

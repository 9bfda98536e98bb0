' Event data naming the property that changed; the name is set at construction and is read-only.
Namespace BLL

Public Class PropertyChangedEventArgs
    Inherits EventArgs

    Public Sub New(ByVal name As String)
        MyBase.New()
        Me._PropertyName = name
    End Sub

    Private _PropertyName As String
    Public ReadOnly Property PropertyName() As String
        Get
            Return Me._PropertyName
        End Get
    End Property
End Class

End Namespace

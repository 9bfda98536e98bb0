' Holds one pair name that ConcatenatorTransformer looks up within each group and appends in
' collection order.
Namespace Wrapper.eBank.Shared.ConcatenatorProcessor
Public Class Field

    Private mName As String

    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal value As String)
            mName = value
        End Set
    End Property

    Public Sub New(ByVal name As String)
        mName = name
    End Sub

End Class
End Namespace

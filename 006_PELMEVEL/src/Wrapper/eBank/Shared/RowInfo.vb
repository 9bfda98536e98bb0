' Read-only pairing of a sign and a name; both are fixed at construction, and no code shown here
' can change them.
Namespace Wrapper.eBank.Shared
Public Class RowInfo
    Private mSign As String
    Private mName As String
    Public ReadOnly Property Sign() As String
        Get
            Return mSign
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property

    ''' <summary>
    ''' Arguments are stored as given, so Nothing is kept as Nothing.
    ''' </summary>
    Public Sub New(ByVal sign As String, ByVal name As String)
        mSign = sign
        mName = name
    End Sub

End Class
End Namespace

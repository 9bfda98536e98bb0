' Holds the header and trailer lines that MT940Writer places around each statement; both
' collections start empty and are filled through the read-only properties.
Namespace Wrapper.eBank.Shared
Public Class WriterConfiguration

#Region " Constructor "
    Public Sub New()
        'Do nothing
    End Sub
#End Region

#Region " Properties "
    Private mHeaders As New HeaderLineCollection
    Public ReadOnly Property Headers() As HeaderLineCollection
        Get
            Return mHeaders
        End Get
    End Property

    Private mTrailers As New TrailerLineCollection
    Public ReadOnly Property Trailers() As TrailerLineCollection
        Get
            Return mTrailers
        End Get
    End Property

#End Region
End Class
End Namespace

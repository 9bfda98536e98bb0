' Mutable holder for a row's key and name, both settable through properties after construction.
Imports PELMEVEL.Wrapper.eBank.Shared.NVP

Namespace Wrapper.eBank.Shared.ScanXml
Public Class Row
    Private mRowKey As String
    Private mRowName As String

    Public Property Key() As String
        Get
            Return mRowKey
        End Get
        Set(ByVal value As String)
            mRowKey = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mRowName
        End Get
        Set(ByVal value As String)
            mRowName = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves Key and Name as Nothing until the caller assigns them.
    ''' </summary>
    Public Sub New()

    End Sub


End Class
End Namespace

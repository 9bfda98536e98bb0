' Holds only a name, which must be supplied to the single constructor and can be changed
' afterwards.
Option Strict On
Namespace Wrapper.eBank.Shared.MT940Library
Public Class Line
    Dim mName As String

    Public Property Name() As String
        Get
            Return Me.mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property

    Public Sub New(ByVal name As String)
        mName = name
    End Sub
End Class
End Namespace

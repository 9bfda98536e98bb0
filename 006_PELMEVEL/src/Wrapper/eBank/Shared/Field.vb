' Holds a named string value; the name can be given at construction or set later, and the value
' stays Nothing until assigned.
Namespace Wrapper.eBank.Shared
Public Class Field
    Dim mName As String
    Dim mValue As String

    Public Property Name() As String
        Get
            Return Me.mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return Me.mValue
        End Get
        Set(ByVal Value As String)
            Me.mValue = Value
        End Set
    End Property

    Public Sub New()
        'Do Nothing
    End Sub

    ''' <summary>
    ''' Sets only the name; Value is left as Nothing.
    ''' </summary>
    Public Sub New(ByVal name As String)
        mName = name
    End Sub
End Class
End Namespace

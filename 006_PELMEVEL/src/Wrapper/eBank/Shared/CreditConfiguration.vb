' Holds four strings that are fixed when the object is built and can only be read afterwards,
' since every field is private and each property has only a getter.
Namespace Wrapper.eBank.Shared
Public Class CreditConfiguration
    Private mNvpGroupingName As String
    Private mCreditNVPName As String
    Private mCreditValue As String
    Private mStandardAccount As String
    Public ReadOnly Property NvpGroupingName As String
        Get
            Return mNvpGroupingName
        End Get
    End Property

    Public ReadOnly Property CreditNVPName As String
        Get
            Return mCreditNVPName
        End Get
    End Property

    Public ReadOnly Property CreditValue As String
        Get
            Return mCreditValue
        End Get
    End Property

    Public ReadOnly Property StandardAccount As String
        Get
            Return mStandardAccount
        End Get
    End Property

    ''' <summary>
    ''' Stores each argument exactly as given, with no checks, so Nothing or empty strings are
    ''' accepted and returned unchanged by the matching property.
    ''' </summary>
    Public Sub New(nvpGroupingName As String, creditNVPName As String, creditValue As String, standardAccount As String)
        mNvpGroupingName = nvpGroupingName
        mCreditNVPName = creditNVPName
        mCreditValue = creditValue
        mStandardAccount = standardAccount
    End Sub

End Class
End Namespace

' Holds the argument objects for invoice-library events, together with the delegate types that
' carry them to handlers. Each argument class is a plain holder: private fields with defaults,
' exposed through get/set properties, with no validation or logic. DossierId is the only read-only
' property, so any code holding one of these objects can change the rest of its values. Only
' OcrLibDossierEventArgs is marked serializable.
Namespace InvoiceLib
    ''' <summary>
    ''' With Serializable, every field is serialized, including the VAT ArrayList, so anything
    ''' stored in that list must itself be serializable.
    ''' </summary>
    <Serializable()> Public Class OcrLibDossierEventArgs
        ''' <summary>
        ''' Starts as the string "-1", not an empty string, and both constructors keep that value.
        ''' </summary>
        Private m_sFirmID As String = "-1"
        Private m_sDossierId As String = ""
        Private m_sVATNbr As String = ""
        Private m_sPhone As String = ""
        Private m_sAccountNbr As String = ""
        Private m_sSpecial As String = ""
        ''' <summary>
        ''' Despite the ob prefix, this field holds a String, like the other fields in this class.
        ''' </summary>
        Private m_obFirmTemplateDS As String = ""
        Private m_sKvkNumber As String = ""
        Private m_sInternetAddress As String = ""
        Private m_sCustomer As String = ""
        ''' <summary>
        ''' Each instance gets its own empty list, so two argument objects never share VAT
        ''' percentages unless the setter assigns the same list to both.
        ''' </summary>
        Private m_obVATPercentages As ArrayList = New ArrayList
        ''' <summary>
        ''' This constructor leaves the dossier id as "", and because DossierId has no setter it
        ''' stays "" for the object's whole life.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' The field initializers have already run by now, so every assignment except the dossier
        ''' id sets a value the field already holds; a fresh ArrayList replaces the one the
        ''' initializer created.
        ''' </summary>
        Public Sub New(ByVal sDossierId As String)
            Me.m_sFirmID = "-1"
            Me.m_sDossierId = sDossierId
            Me.m_sVATNbr = ""
            Me.m_sPhone = ""
            Me.m_sAccountNbr = ""
            Me.m_sSpecial = ""
            Me.m_obFirmTemplateDS = ""
            Me.m_sKvkNumber = ""
            Me.m_sInternetAddress = ""
            Me.m_sCustomer = ""
            Me.m_obVATPercentages = New ArrayList
        End Sub

        Public Property KvkNumber() As String
            Get
                Return Me.m_sKvkNumber
            End Get
            Set(ByVal Value As String)
                Me.m_sKvkNumber = Value
            End Set
        End Property

        Public Property InternetAddress() As String
            Get
                Return Me.m_sInternetAddress
            End Get
            Set(ByVal Value As String)
                Me.m_sInternetAddress = Value
            End Set
        End Property

        ''' <summary>
        ''' DossierId can only be set through the constructor that takes sDossierId.
        ''' </summary>
        ReadOnly Property DossierId() As String
            Get
                Return Me.m_sDossierId
            End Get
        End Property

        Property FirmID() As String
            Get
                Return Me.m_sFirmID
            End Get
            Set(ByVal Value As String)
                Me.m_sFirmID = Value
            End Set
        End Property


        Public Property VATNumber() As String
            Get
                Return Me.m_sVATNbr
            End Get
            Set(ByVal Value As String)
                Me.m_sVATNbr = Value
            End Set
        End Property

        Public Property PhoneNumber() As String
            Get
                Return Me.m_sPhone
            End Get
            Set(ByVal Value As String)
                Me.m_sPhone = Value
            End Set
        End Property

        Public Property AccountNumber() As String
            Get
                Return Me.m_sAccountNbr
            End Get
            Set(ByVal Value As String)
                Me.m_sAccountNbr = Value
            End Set
        End Property

        Public Property CustomerNumber() As String
            Get
                Return Me.m_sCustomer
            End Get
            Set(ByVal Value As String)
                Me.m_sCustomer = Value
            End Set
        End Property
        Public Property Special() As String
            Get
                Return Me.m_sSpecial
            End Get
            Set(ByVal Value As String)
                Me.m_sSpecial = Value
            End Set
        End Property

        Public Property FirmTemplateDS() As String
            Get
                Return Me.m_obFirmTemplateDS
            End Get
            Set(ByVal Value As String)
                Me.m_obFirmTemplateDS = Value
            End Set
        End Property
        ''' <summary>
        ''' The getter returns the stored list itself, not a copy, so callers that add to it change
        ''' this object's contents. The setter replaces the reference and accepts Nothing.
        ''' </summary>
        Public Property VATPercentages() As ArrayList
            Get
                Return Me.m_obVATPercentages
            End Get
            Set(ByVal Value As ArrayList)
                Me.m_obVATPercentages = Value
            End Set
        End Property
    End Class

    Public Class OcrLibSearchEventArgs
        Private m_obSearchFormatDS As System.Data.DataTable = Nothing
        ''' <summary>
        ''' Unlike its neighbours, this field has no initializer, but a reference field defaults to
        ''' Nothing anyway, so all five tables start as Nothing until a setter assigns one.
        ''' </summary>
        Private m_obSearchGrpFormatDS As System.Data.DataTable
        Private m_obDocumentLanguageDS As System.Data.DataTable = Nothing
        Private m_obTemplateFieldDS As System.Data.DataTable = Nothing
        Private m_obTemplateTableColumnDS As System.Data.DataTable = Nothing

        Public Sub New()

        End Sub

        Public Property SearchFormatDS() As System.Data.DataTable
            Get
                Return Me.m_obSearchFormatDS
            End Get
            Set(ByVal Value As System.Data.DataTable)
                Me.m_obSearchFormatDS = Value
            End Set
        End Property

        Public Property SearchGrpFormatDS() As System.Data.DataTable
            Get
                Return Me.m_obSearchGrpFormatDS
            End Get
            Set(ByVal Value As System.Data.DataTable)
                Me.m_obSearchGrpFormatDS = Value
            End Set
        End Property

        Public Property DocumentLanguageDS() As System.Data.DataTable
            Get
                Return Me.m_obDocumentLanguageDS
            End Get
            Set(ByVal Value As System.Data.DataTable)
                Me.m_obDocumentLanguageDS = Value
            End Set
        End Property

        Public Property TemplateFieldDS() As System.Data.DataTable
            Get
                Return Me.m_obTemplateFieldDS
            End Get
            Set(ByVal Value As System.Data.DataTable)
                Me.m_obTemplateFieldDS = Value
            End Set
        End Property

        Public Property TemplateTableColumnDS() As System.Data.DataTable
            Get
                Return Me.m_obTemplateTableColumnDS
            End Get
            Set(ByVal Value As System.Data.DataTable)
                Me.m_obTemplateTableColumnDS = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Only the type, bank account, firm id and credit flag are supplied at construction. HasFirm
    ''' and HasInvoice start False, and FirstBankAccount and LedgerCode start as "" until set.
    ''' </summary>
    Public Class OcrLibBankAccountEventArgs
        Private m_bHasFirm As Boolean
        Private m_bHasInvoice As Boolean
        Private m_bIsCredit As Boolean
        Private m_sType As String = ""
        ''' <summary>
        ''' The firm id is an Integer here, while the dossier arguments hold it as a String; it
        ''' defaults to -1 in both.
        ''' </summary>
        Private m_iFirmId As Integer = -1
        Private m_sBankAccount As String = ""
        Private m_sFirstBankAccount As String = ""
        Private m_sLedgerCode As String = ""

        ''' <summary>
        ''' The constructor stores the four arguments as given, without checks, so an empty or
        ''' Nothing string passes straight through to the properties.
        ''' </summary>
        Public Sub New(ByVal sType As String, ByVal sBankAccount As String, ByVal iFirmId As Integer, ByVal bIsCredit As Boolean)
            Me.m_sType = sType
            Me.m_sBankAccount = sBankAccount
            Me.m_iFirmId = iFirmId
            Me.m_bIsCredit = bIsCredit
        End Sub

        ''' <summary>
        ''' Exposes the sType value passed to the constructor under a different name; setting it
        ''' overwrites that value.
        ''' </summary>
        Public Property ActionType() As String
            Get
                Return Me.m_sType
            End Get
            Set(ByVal Value As String)
                Me.m_sType = Value
            End Set
        End Property

        Public Property FirmId() As Integer
            Get
                Return Me.m_iFirmId
            End Get
            Set(ByVal Value As Integer)
                Me.m_iFirmId = Value
            End Set
        End Property

        Public Property BankAccount() As String
            Get
                Return Me.m_sBankAccount
            End Get
            Set(ByVal Value As String)
                Me.m_sBankAccount = Value
            End Set
        End Property

        Public Property LedgerCode() As String
            Get
                Return Me.m_sLedgerCode
            End Get
            Set(ByVal Value As String)
                Me.m_sLedgerCode = Value
            End Set
        End Property

        Public Property FirstBankAccount() As String
            Get
                Return Me.m_sFirstBankAccount
            End Get
            Set(ByVal Value As String)
                Me.m_sFirstBankAccount = Value
            End Set
        End Property

        Public Property HasInvoice() As Boolean
            Get
                Return Me.m_bHasInvoice
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bHasInvoice = Value
            End Set
        End Property

        Public Property HasFirm() As Boolean
            Get
                Return Me.m_bHasFirm
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bHasFirm = Value
            End Set
        End Property

        Public Property IsCredit() As Boolean
            Get
                Return Me.m_bIsCredit
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bIsCredit = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries two tables, KeywordDS and SearchKeywordDS, which both start as Nothing and are only
    ''' ever assigned through their setters.
    ''' </summary>
    Public Class OcrLibSearchKeywordEventArgs
        Private m_obKeywordDS As System.Data.DataTable = Nothing
        Private m_obSearchKeywordDS As System.Data.DataTable = Nothing

        Public Sub New()

        End Sub

        Public Property KeywordDS() As System.Data.DataTable
            Get
                Return Me.m_obKeywordDS
            End Get
            Set(ByVal Value As System.Data.DataTable)
                Me.m_obKeywordDS = Value
            End Set
        End Property

        Public Property SearchKeywordDS() As System.Data.DataTable
            Get
                Return Me.m_obSearchKeywordDS
            End Get
            Set(ByVal Value As System.Data.DataTable)
                Me.m_obSearchKeywordDS = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Has no members besides an empty constructor, so creating one carries no state.
    ''' </summary>
    Public Class OcrLibEvents

        Public Sub New()

        End Sub
    End Class
End Namespace

Namespace InvoiceLib
    ''' <summary>
    ''' Each delegate pairs a sender Object with one argument class, so a handler must match the
    ''' exact argument type of the event it subscribes to.
    ''' </summary>
    Public Delegate Sub OcrLibSearchEventHandler(ByVal sender As Object, ByVal e As OcrLibSearchEventArgs)
    Public Delegate Sub OcrLibFirmEventHandler(ByVal sender As Object, ByVal e As OcrLibFirmEventArgs)
    Public Delegate Sub OcrLibDossierEventHandler(ByVal sender As Object, ByVal e As OcrLibDossierEventArgs)
    Public Delegate Sub OcrLibSearchKeywordEventHandler(ByVal sender As Object, ByVal e As OcrLibSearchKeywordEventArgs)
    Public Delegate Sub OcrLibBankAccountEventHandler(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)
End Namespace

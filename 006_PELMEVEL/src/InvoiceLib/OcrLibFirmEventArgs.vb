' Carries a firm's identifying values together with format, template and recognition details, and
' is marked Serializable so instances can be serialized with all their fields. One constructor
' fills the identifier strings (special, VAT, phone, account, customer, KvK and internet address).
' Another sets the firm name and the update and new flags, and the parameterless one leaves every
' field at its initializer. IsUpdate and IsNew can only be set through the name-and-flags
' constructor, while every other value can be changed later through its property.
#Region " Using "

Imports System
Imports PELMEVEL.InvoiceLib

#End Region 'Using

Namespace InvoiceLib

    <Serializable()> Public Class OcrLibFirmEventArgs
        Private m_iCount As Integer
        Private m_bProcessLines As Boolean
        Private m_obFirmFormatDS As DataTable
        Private m_bIsUpdate As Boolean
        Private m_bIsNew As Boolean
        ''' <summary>
        ''' Holds "-1" until FirmID is set; the name-and-flags constructor assigns the same value
        ''' again.
        ''' </summary>
        Private m_sFirmId As String = "-1"

        Private m_sTemplateFile As String = ""


        ''' <summary>
        ''' Leaves every field at its initializer: strings empty, FirmID "-1", FirmCount zero, both
        ''' flags False and FirmFormatDS Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Private m_sFirmName As String = ""
        Private m_sVATNbr As String = ""
        Private m_sPhone As String = ""
        Private m_sAccountNbr As String = ""
        Private m_sCustomerNbr As String = ""
        Private m_sSpecial As String = ""
        Private m_KvkNumber As String = ""
        Private m_InternetAddress As String = ""
        Private m_FCLayoutName As String = ""
        Private m_sRecognizedValue As String = ""
        Private m_sRecognizedType As String = ""
        Private m_sCompanyWebInfo As String = ""

        ''' <summary>
        ''' Stores the identifier values exactly as given, with no trimming or Nothing checks;
        ''' FirmName, FirmID and the flags keep their defaults, so IsUpdate and IsNew read False.
        ''' </summary>
        Public Sub New(ByVal sSpecial As String, ByVal sVATNbr As String, ByVal sPhone As String, _
                       ByVal sAccountNbr As String, ByVal sCustomerNbr As String, ByVal sKvkNumber As String, ByVal InternetAddress As String)

            m_sSpecial = sSpecial
            m_sVATNbr = sVATNbr
            m_sPhone = sPhone
            m_sAccountNbr = sAccountNbr
            m_sCustomerNbr = sCustomerNbr
            m_KvkNumber = sKvkNumber
            m_InternetAddress = InternetAddress

            ' Explicitly resets the format table, template string and web info to the same values
            ' their declarations give them.
            m_obFirmFormatDS = Nothing
            m_obFirmTemplateDS = ""
            m_sCompanyWebInfo = ""
        End Sub

        ''' <summary>
        ''' Sets only the name, count and flags; the identifier strings keep their empty defaults.
        ''' </summary>
        Public Sub New(ByVal sFirmName As String, ByVal bIsUpdate As Boolean, ByVal bIsNew As Boolean)
            m_sFirmId = "-1"
            m_iCount = 0
            m_sFirmName = sFirmName
            m_bIsUpdate = bIsUpdate
            m_bIsNew = bIsNew

        End Sub

#Region " Properties "

        Public Property FirmName() As String
            Get
                Return m_sFirmName
            End Get
            Set(ByVal Value As String)
                m_sFirmName = Value
            End Set
        End Property

        Public Property Special() As String
            Get
                Return m_sSpecial
            End Get
            Set(ByVal Value As String)
                m_sSpecial = Value
            End Set
        End Property

        Public Property KvkNumber() As String
            Get
                Return m_KvkNumber
            End Get
            Set(ByVal Value As String)
                m_KvkNumber = Value
            End Set
        End Property

        Public Property InternetAddress() As String
            Get
                Return m_InternetAddress
            End Get
            Set(ByVal Value As String)
                m_InternetAddress = Value
            End Set
        End Property

        Public Property FCLayoutName() As String
            Get
                Return m_FCLayoutName
            End Get
            Set(ByVal Value As String)
                m_FCLayoutName = Value
            End Set
        End Property

        Public Property RecognizedValue() As String
            Get
                Return m_sRecognizedValue
            End Get
            Set(ByVal Value As String)
                m_sRecognizedValue = Value
            End Set
        End Property

        Public Property RecognizedType() As String
            Get
                Return m_sRecognizedType
            End Get
            Set(ByVal Value As String)
                m_sRecognizedType = Value
            End Set
        End Property

        Public Property VATNumber() As String
            Get
                Return m_sVATNbr
            End Get
            Set(ByVal Value As String)
                m_sVATNbr = Value
            End Set
        End Property

        Public Property PhoneNumber() As String
            Get
                Return m_sPhone
            End Get
            Set(ByVal Value As String)
                m_sPhone = Value
            End Set
        End Property

        Public Property AccountNumber() As String
            Get
                Return m_sAccountNbr
            End Get
            Set(ByVal Value As String)
                m_sAccountNbr = Value
            End Set
        End Property

        Public Property CustomerNumber() As String
            Get
                Return m_sCustomerNbr
            End Get
            Set(ByVal Value As String)
                m_sCustomerNbr = Value
            End Set
        End Property

        ''' <summary>
        ''' Keeps the caller's table reference; Nothing unless a caller sets it.
        ''' </summary>
        Public Property FirmFormatDS() As DataTable
            Get
                Return m_obFirmFormatDS
            End Get
            Set(ByVal Value As DataTable)
                m_obFirmFormatDS = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds a string, not a table; it starts empty and the identifier constructor resets it to
        ''' empty.
        ''' </summary>
        Private m_obFirmTemplateDS As String = ""
        Public Property FirmTemplateDS() As String
            Get
                Return m_obFirmTemplateDS
            End Get
            Set(ByVal Value As String)
                m_obFirmTemplateDS = Value
            End Set
        End Property

        Public Property CompanyWebInfo() As String
            Get
                Return m_sCompanyWebInfo
            End Get
            Set(ByVal Value As String)
                m_sCompanyWebInfo = Value
            End Set
        End Property


        Public Property TemplateFile() As String
            Get
                Return m_sTemplateFile
            End Get
            Set(ByVal Value As String)
                m_sTemplateFile = Value
            End Set
        End Property

        Public Property ProcessLines() As Boolean
            Get
                Return m_bProcessLines
            End Get

            Set(ByVal Value As Boolean)
                m_bProcessLines = Value
            End Set
        End Property

        ''' <summary>
        ''' Fixed at construction, so it is True only when the name-and-flags constructor was given
        ''' True.
        ''' </summary>
        Public ReadOnly Property IsUpdate() As Boolean
            Get
                Return m_bIsUpdate
            End Get
        End Property

        Public ReadOnly Property IsNew() As Boolean
            Get
                Return m_bIsNew
            End Get
        End Property

        ''' <summary>
        ''' Starts at zero, and the name-and-flags constructor also sets zero.
        ''' </summary>
        Public Property FirmCount() As Integer
            Get
                Return m_iCount
            End Get
            Set(ByVal Value As Integer)
                m_iCount = value
            End Set
        End Property

        Public Property FirmID() As String
            Get
                Return m_sFirmId
            End Get
            Set(ByVal Value As String)
                m_sFirmId = value
            End Set
        End Property

#End Region 'Properties

    End Class

End Namespace

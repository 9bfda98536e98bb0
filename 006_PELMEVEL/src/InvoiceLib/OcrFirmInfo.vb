' Holds one supplier firm's identity data and its invoice-recognition template, which is a format
' string and a keyword string per invoice field, plus fields that other code in the assembly reads
' and writes directly. A firm is filled from a database DataRow in two ways. The DataRow
' constructor reads the identity, contact, template-file and layout columns. LoadTemplateFirm
' reads the template formats and keywords and then decides m_bHasTemplate. The two paths take ID
' from different columns, so which one runs last decides ID. Firms are ordered by Name, ignoring
' case, through the typed CompareTo.
Option Strict On
Imports PELMEVEL.Wrapper

Namespace InvoiceLib
Public Class OcrFirmInfo
    Implements System.IComparable
    'Template part
    'Firm's infos
    Friend m_bProcessLines As Boolean
    Friend m_bMultipleVATPercentage As Boolean
    ''' <summary>
    ''' Assigned only at the end of LoadTemplateFirm, so it stays False on a firm built any other
    ''' way until that method has run.
    ''' </summary>
    Friend m_bHasTemplate As Boolean
    Friend m_bIsNewPage As Boolean
    'Recognition percentage if there is a suspect word in FC Api
    Friend m_iSuspectPercentage As Decimal
    ''' <summary>
    ''' Reads "-1" until it is replaced, either by the ID column in the DataRow constructor or by
    ''' ExtSupplierId in LoadTemplateFirm.
    ''' </summary>
    Private m_lId As String = "-1"
    ''' <summary>
    ''' Filled only by the DataRow constructor, from the ExtSupplierId column; LoadTemplateFirm
    ''' leaves it unchanged.
    ''' </summary>
    Private m_lOwnerId As String = ""
    Private m_strName As String = ""
    Private m_strVat As String = ""
    Private m_strPhone As String = ""
    Private m_strAccountNumber As String = ""
    Private m_strCustomerNumber As String = ""
    Private m_strTemplateXmlFile As String = ""
    Private m_sCompanyWebInfo As String = ""
    Private m_sRecognizedValue As String = ""
    Private m_sRecognizedType As String = ""
    Private m_obTemplateXmlStream As String = ""
    'Firm's VAT percentage (list separated by ,)
    Friend m_strVATPercentage As String = ""

    'Firm's invoice (reference) formats
    Friend m_strFormat_Reference As String = ""
    Friend m_strFormat_Reference2 As String = ""
    Friend m_strFormat_Analytical_Number As String = ""
    Friend m_strFormat_InvoiceNumber As String = ""
    Friend m_strFormat_InvoicePONumber As String = ""
    Friend m_strFormat_InvoiceOrderNumber As String = ""
    ''' <summary>
    ''' LoadTemplateFirm does not assign this field, yet it is part of the m_bHasTemplate test,
    ''' where it counts only if other code has set it beforehand.
    ''' </summary>
    Friend m_strFormat_InvoiceOrderNumber_year As String = ""
    ''' <summary>
    ''' Loaded by LoadTemplateFirm but left out of the m_bHasTemplate test, so a row whose only
    ''' non-empty value is this format still yields m_bHasTemplate False.
    ''' </summary>
    Friend m_strFormat_TypeVAT As String = ""
    ''' <summary>
    ''' Neither loader in this class assigns this field, and it is not part of the m_bHasTemplate
    ''' test.
    ''' </summary>
    Friend m_strFormat_InvoiceTransferCurrency As String = ""
    Friend m_strFormat_InvoiceCustomerNumber As String = ""
    Friend m_strFormat_InvoiceInternetAddress As String = ""
    Friend m_strFormat_InvoiceKvkNumber As String = ""
    Friend m_strFormat_PaymentReference As String = ""


    'Firm's invoice (reference) keywords
    Friend m_strKeyword_Reference As String = ""
    Friend m_strKeyword_Reference2 As String = ""
    ''' <summary>
    ''' Loaded by LoadTemplateFirm but not part of the m_bHasTemplate test, so on its own it never
    ''' makes a firm count as having a template.
    ''' </summary>
    Friend m_strKeyword_Analytical_Number As String = ""
    Friend m_strKeyword_InvoiceNumber As String = ""
    Friend m_strKeyword_InvoicePONumber As String = ""
    Friend m_strKeyword_InvoiceOrderNumber As String = ""
    Friend m_strKeyword_InvoiceCustomerNumber As String = ""
    Friend m_strKeyword_InvoiceKvkNumber As String = ""
    Friend m_strKeyword_InvoiceInternetAddress As String = ""
    Friend m_strKeyword_InvoiceOrderNumber_year As String = ""

    'Firm's invoice Currency , Date, deliverynote, paymentreference keywords
    Friend m_strKeyword_InvoiceCurrency As String = ""
    Friend m_strKeyword_InvoiceDeliveryNote As String = ""
    Friend m_strKeyword_InvoiceDate As String = ""
    ''' <summary>
    ''' No column feeds this field in LoadTemplateFirm; it enters the m_bHasTemplate test with
    ''' whatever value other code gave it, which is "" by default.
    ''' </summary>
    Friend m_strKeyword_DueDate As String = ""
    Friend m_strKeyword_PaymentReference As String = ""
    Friend m_strKeyword_Language As String = ""

    Friend m_strKeyword_Deposit As String = ""
    Friend m_strKeyword_DepositBack As String = ""
    Friend m_strKeyword_Points As String = ""
    'FC Layout name
    Friend m_sFCLayoutName As String = ""
    ''' <summary>
    ''' Starts True on every new instance; nothing in this class changes it.
    ''' </summary>
    Friend m_bIsInvoice As Boolean = True

    ''' <summary>
    ''' Neither loader fills any field from here through m_strInvoiceTransfCurrency; two of them are
    ''' exposed publicly, through SupplierID and KvkNumber.
    ''' </summary>
    Friend m_strSupplierID As String = ""
    Friend m_strInvoiceType As String = ""
    Friend m_strReference As String = ""
    Friend m_strReference2 As String = ""
    Friend m_strAnalytical_Number As String = ""
    Friend m_strInvoiceNumber As String = ""
    Friend m_strInvoicePONumber As String = ""
    Friend m_strInvoiceOrderNumber As String = ""
    Friend m_strInvoiceCustomerNumber As String = ""
    Friend m_strInvoiceKvkNumber As String = ""
    Friend m_strInvoiceInternetAddress As String = ""
    Friend m_strInvoiceCurrency As String = ""
    Friend m_strInvoiceDeliveryNote As String = ""
    Friend m_strInvoiceDate As String = ""
    Friend m_strDueDate As String = ""
    Friend m_strPaymentReference As String = ""
    Friend m_strDeposit As String = ""
    Friend m_strDepositBack As String = ""
    Friend m_strPoints As String = ""
    Friend m_strInvoiceOrderNumber_year As String = ""
    Friend m_strInvoiceTransfCurrency As String = ""
    ''' <summary>
    ''' Every instance starts with NL until other code assigns a language.
    ''' </summary>
    Friend m_obLanguage As Wrapper.Defines.DocumentLanguage = Wrapper.Defines.DocumentLanguage.NL
    'Keywords
    Friend m_sKeyword As String = ""
    Friend m_rcKeyword As Rectangle = Nothing


    ''' <summary>
    ''' Leaves every field at its declared default: ID "-1", strings "", flags False except
    ''' m_bIsInvoice True, and language NL.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Fills only identity, contact, template-file and layout-name data. The template formats and
    ''' keywords stay "" and m_bHasTemplate stays False until LoadTemplateFirm runs on a row that
    ''' has template columns.
    ''' </summary>
    Public Sub New(ByVal dr As DataRow)
        '/!\ As soon as a property is added/deleted/altered, mind revising the following code /!\

        ID = dr("ID").ToString()
        Dim oDbHelper As New PELMEVEL.Util.DbUtil
        ' ExtSupplierId goes to OwnerID here, while LoadTemplateFirm puts the same column into ID.
        OwnerID = dr("ExtSupplierId").ToString()
        ' The remaining columns are read through DbUtil.GetRowValue_String instead of the direct
        ' indexer used for ID and OwnerID.
        Name = oDbHelper.GetRowValue_String(dr, "firm_name")
        VatNumber = oDbHelper.GetRowValue_String(dr, "firm_vatnumber")
        AccountNumber = oDbHelper.GetRowValue_String(dr, "firm_accountnumber")
        Phone = oDbHelper.GetRowValue_String(dr, "firm_phone")
        TemplateXmlFile = oDbHelper.GetRowValue_String(dr, "firm_template_xml")
        FCLayoutName = oDbHelper.GetRowValue_String(dr, "firm_FCLayoutName")
    End Sub
    ''' <summary>
    ''' Overwrites only ID, Name, TemplateXmlFile, the VAT percentage list and the template formats
    ''' and keywords. VatNumber, Phone, AccountNumber, OwnerID and FCLayoutName keep their earlier
    ''' values. Calling it after the DataRow constructor therefore adds the template to the identity
    ''' data, but it replaces ID with ExtSupplierId.
    ''' </summary>
    Public Sub LoadTemplateFirm(ByVal dr As DataRow)
        '/!\ As soon as a property is added/deleted/altered, mind revising the following code /!\
        Dim oDbHelper As New PELMEVEL.Util.DbUtil
        m_lId = oDbHelper.GetRowValue_String(dr, "ExtSupplierId")
        m_strName = oDbHelper.GetRowValue_String(dr, "firm_name")
        m_strTemplateXmlFile = oDbHelper.GetRowValue_String(dr, "firm_template_xml")
        m_strVATPercentage = oDbHelper.GetRowValue_String(dr, "firm_vatpercentage")


        'Invoice (reference) formats
        m_strFormat_Reference = oDbHelper.GetRowValue_String(dr, "Firm_Format_Reference")
        m_strFormat_Reference2 = oDbHelper.GetRowValue_String(dr, "Firm_Format_Reference2")
        m_strFormat_Analytical_Number = oDbHelper.GetRowValue_String(dr, "Firm_Format_Analytical_Number")
        m_strFormat_InvoiceNumber = oDbHelper.GetRowValue_String(dr, "Firm_Format_InvoiceNumber")
        m_strFormat_InvoicePONumber = oDbHelper.GetRowValue_String(dr, "Firm_Format_InvoicePONumber")
        m_strFormat_InvoiceOrderNumber = oDbHelper.GetRowValue_String(dr, "Firm_Format_InvoiceOrderNumber")
        m_strFormat_TypeVAT = oDbHelper.GetRowValue_String(dr, "Firm_Format_TypeVAT")
        m_strFormat_InvoiceCustomerNumber = oDbHelper.GetRowValue_String(dr, "Firm_Format_InvoiceCustomerNumber")
        m_strFormat_InvoiceKvkNumber = oDbHelper.GetRowValue_String(dr, "Firm_Format_InvoiceKvkNumber")
        m_strFormat_InvoiceInternetAddress = oDbHelper.GetRowValue_String(dr, "Firm_Format_InvoiceInternetAddress")
        m_strFormat_PaymentReference = oDbHelper.GetRowValue_String(dr, "Firm_Format_PaymentReference")


        'Invoice (reference) keywords
        m_strKeyword_Reference = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_Reference")
        m_strKeyword_Reference2 = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_Reference2")
        m_strKeyword_Analytical_Number = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_Analytical_Number")
        m_strKeyword_InvoiceNumber = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceNumber")
        m_strKeyword_InvoicePONumber = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoicePONumber")
        m_strKeyword_InvoiceOrderNumber = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceOrderNumber")
        m_strKeyword_InvoiceCustomerNumber = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceCustomerNumber")
        m_strKeyword_InvoiceInternetAddress = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceInternetAddress")
        m_strKeyword_InvoiceKvkNumber = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceKvkNumber")
        m_strKeyword_InvoiceCurrency = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceCurrency")
        m_strKeyword_InvoiceDeliveryNote = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceDeliveryNote")
        m_strKeyword_InvoiceDate = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceDate")
        m_strKeyword_PaymentReference = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_PaymentReference")
        m_strKeyword_Language = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_Language")
        m_strKeyword_Deposit = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_Deposit")
        m_strKeyword_DepositBack = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_DepositBack")
        m_strKeyword_Points = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_Points")

        m_strKeyword_InvoiceOrderNumber_year = oDbHelper.GetRowValue_String(dr, "Firm_Keyword_InvoiceOrderNumber_year")

        ' Must stay after every assignment above, because it reads the freshly loaded strings. The
        ' result is True when any listed string is non-empty. A row with only
        ' Firm_Keyword_InvoiceDate filled gives Not(False) = True, and a row with all listed
        ' values empty gives Not(True) = False. VB's And evaluates every operand, which does no
        ' harm with plain comparisons.
        m_bHasTemplate = Not (m_strFormat_Reference = "" _
                And m_strFormat_Reference2 = "" _
                And m_strFormat_Analytical_Number = "" _
                And m_strFormat_InvoiceNumber = "" _
                And m_strFormat_InvoicePONumber = "" _
                And m_strFormat_InvoiceOrderNumber = "" _
                And m_strFormat_InvoiceCustomerNumber = "" _
                And m_strFormat_InvoiceKvkNumber = "" _
                And m_strFormat_InvoiceInternetAddress = "" _
                And m_strFormat_PaymentReference = "" _
                And m_strFormat_InvoiceOrderNumber_year = "" _
                And m_strKeyword_Reference = "" _
                        And m_strKeyword_Reference2 = "" _
                And m_strKeyword_InvoiceNumber = "" _
                And m_strKeyword_InvoicePONumber = "" _
                And m_strKeyword_InvoiceOrderNumber = "" _
                And m_strKeyword_InvoiceCustomerNumber = "" _
                And m_strKeyword_InvoiceKvkNumber = "" _
                        And m_strKeyword_InvoiceInternetAddress = "" _
                And m_strKeyword_InvoiceCurrency = "" _
                And m_strKeyword_InvoiceDeliveryNote = "" _
                And m_strKeyword_InvoiceDate = "" _
                            And m_strKeyword_DueDate = "" _
                And m_strKeyword_PaymentReference = "" _
                And m_strKeyword_Language = "" _
                            And m_strKeyword_Deposit = "" _
                            And m_strKeyword_DepositBack = "" _
                            And m_strKeyword_Points = "" _
                            And m_strKeyword_InvoiceOrderNumber_year = "")

    End Sub

    Public Property ID() As String
        Get
            Return m_lId
        End Get
        Set(ByVal Value As String)
            m_lId = Value
        End Set
    End Property

    Public Property OwnerID() As String
        Get
            Return m_lOwnerId
        End Get
        Set(ByVal Value As String)
            m_lOwnerId = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes m_strInvoiceKvkNumber, the field that no loader fills, not the KvK format
    ''' or KvK keyword fields.
    ''' </summary>
    Public Property KvkNumber() As String
        Get
            Return m_strInvoiceKvkNumber
        End Get
        Set(ByVal Value As String)
            m_strInvoiceKvkNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes m_strFormat_InvoiceInternetAddress, the same field LoadTemplateFirm fills
    ''' from Firm_Format_InvoiceInternetAddress. Setting this property therefore replaces the loaded
    ''' template format, and a later LoadTemplateFirm call overwrites it again.
    ''' </summary>
    Public Property InternetAddress() As String
        Get
            Return m_strFormat_InvoiceInternetAddress
        End Get
        Set(ByVal Value As String)
            m_strFormat_InvoiceInternetAddress = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by m_strSupplierID, which neither loader assigns, so it reads "" until it is set.
    ''' </summary>
    Public Property SupplierID() As String
        Get
            Return m_strSupplierID
        End Get
        Set(ByVal Value As String)
            m_strSupplierID = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property
    Public Property VatNumber() As String
        Get
            Return m_strVat
        End Get
        Set(ByVal Value As String)
            m_strVat = Value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return m_strPhone
        End Get
        Set(ByVal Value As String)
            m_strPhone = Value
        End Set
    End Property

    Public Property AccountNumber() As String
        Get
            Return m_strAccountNumber
        End Get
        Set(ByVal Value As String)
            m_strAccountNumber = Value
        End Set
    End Property

    Public Property CustomerNumber() As String
        Get
            Return m_strCustomerNumber
        End Get
        Set(ByVal Value As String)
            m_strCustomerNumber = Value
        End Set
    End Property
    Public Property TemplateXmlFile() As String
        Get
            Return m_strTemplateXmlFile
        End Get
        Set(ByVal Value As String)
            m_strTemplateXmlFile = Value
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


    ''' <summary>
    ''' Filled from firm_FCLayoutName by the DataRow constructor only; LoadTemplateFirm does not
    ''' touch it.
    ''' </summary>
    Public Property FCLayoutName() As String
        Get
            Return m_sFCLayoutName
        End Get
        Set(ByVal Value As String)
            m_sFCLayoutName = Value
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

    ''' <summary>Can be added if the template XML file is stored in DB instead of FS</summary>
    Public Property TemplateXmlStream() As String
        Get
            Return m_obTemplateXmlStream
        End Get
        Set(ByVal Value As String)
            m_obTemplateXmlStream = Value
        End Set
    End Property
    Private Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Throw New NotImplementedException()
    End Function
    ''' <summary>
    ''' Compares Name case-insensitively: "abc" against "ABC" gives 0, and "abc" against "abd" gives
    ''' a negative number. An obFirm of Nothing throws when obFirm.Name is read. A Name of Nothing
    ''' is allowed on either side, because String.Compare orders Nothing before any string.
    ''' </summary>
    Public Function CompareTo(ByVal obFirm As OcrFirmInfo) As Integer
        Return String.Compare(Name, obFirm.Name, True)
    End Function

End Class
End Namespace

Imports System.Data
Imports System.Collections.Specialized

Namespace InvoiceLib
''' <summary>
''' Holds one supplier's invoice formats and keywords. A sorted list of these is ordered by Name,
''' case-insensitively. Name stays Nothing unless set, and Nothing sorts before any text.
''' </summary>
Public Class OcrFirmFormat
    Implements IComparable

#Region "Property Members"
    ''' <summary>
    ''' Backing field for ID. It stays 0 unless a caller sets it. The row constructor fills it by
    ''' parsing the ID column's text, and nothing in this class reads it again.
    ''' </summary>
    Private m_nID As Integer
    Private m_strFirmId As String
    ''' <summary>
    ''' Backing field for Name. CompareTo reads this value and nothing else, and neither constructor
    ''' assigns it, so sorting only produces a meaningful order after callers have set it on every
    ''' instance.
    ''' </summary>
    Private m_strName As String
    Private m_strVatNumber As String
    Private m_strPhone As String
    Private m_strAccountNumber As String
    ''' <summary>
    ''' Kept as raw text. Nothing in this class parses or checks it, so whether it is well-formed
    ''' XML matters only to the code that reads TemplateXml.
    ''' </summary>
    Private m_strTemplateXml As String
    ''' <summary>
    ''' Kept as text exactly as stored and never converted to a number here. An empty string from
    ''' the row constructor means the column was absent or null, not zero.
    ''' </summary>
    Private m_strVatPercentage As String
    Private m_bMultipleVatPercentage As Boolean ' can firm have multiple VATs on one invoice?
    ''' <summary>
    ''' The Format fields pair one-for-one with Keyword fields for reference, reference2, analytical
    ''' number, invoice number, PO number, order number, customer number and payment reference.
    ''' SetFormatsInProperOrder rewrites only the invoice-number pair, so every other pair keeps the
    ''' order it was given.
    ''' </summary>
    Private m_strFormatReference As String
    Private m_strFormatReference2 As String
    Private m_strFormatAnalyticalNumber As String
    ''' <summary>
    ''' Can hold several entries separated by '|'. Their order is only rearranged, longest first,
    ''' when SetFormatsInProperOrder runs.
    ''' </summary>
    Private m_strFormatInvoiceNumber As String
    Private m_strFormatInvoicePoNumber As String
    Private m_strFormatInvoiceOrderNumber As String
    Private m_strFormatInvoiceCustomerNumber As String
    Private m_strFormatPaymentReference As String
    Private m_strKeywordReference As String
    Private m_strKeywordReference2 As String
    Private m_strKeywordAnalyticalNumber As String
    ''' <summary>
    ''' Also a '|' separated list. SetFormatsInProperOrder sorts it separately from
    ''' FormatInvoiceNumber.
    ''' </summary>
    Private m_strKeywordInvoiceNumber As String
    Private m_strKeywordInvoicePoNumber As String
    Private m_strKeywordInvoiceOrderNumber As String
    Private m_strKeywordInvoiceCustomerNumber As String
    Private m_strKeywordPaymentReference As String
    ''' <summary>
    ''' The invoice date, due date, currency and delivery note keywords have no matching Format
    ''' field. They are plain text that this class stores but never interprets.
    ''' </summary>
    Private m_strKeywordInvoiceDate As String
    Private m_strKeywordInvoiceDueDate As String
    Private m_strKeywordInvoiceCurrency As String
    Private m_strKeywordInvoiceDeliveryNote As String
    Private m_strKeywordLanguage As String
    Private m_strKeywordDeposit As String
    Private m_strKeywordDepositBack As String
    Private m_strKeywordPoints As String
    Private m_strKeywordTableLine As String
#End Region


    ''' <summary>
    ''' After this constructor every string property is Nothing, ID is 0 and MultipleVatPercentage
    ''' is False. A caller must set FormatInvoiceNumber and KeywordInvoiceNumber before calling
    ''' SetFormatsInProperOrder, and Name before sorting.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each value is assigned through a property setter, and those setters only store the value.
    ''' Because a missing optional column becomes an empty string, a misspelled or renamed column
    ''' name below fails silently, leaving that property blank instead of raising an error.
    ''' </summary>
    Public Sub New(ByVal dr As DataRow)
        ' ID is required. DBNull or a non-numeric value makes Integer.Parse throw, and a missing
        ' column throws from the row indexer. ExtSupplierId gives an empty string for DBNull but
        ' also throws when the column is missing.
        ID = Integer.Parse(dr("ID").ToString())
        FirmID = dr("ExtSupplierId").ToString()
        ' A fresh helper is created for every row, used only for the reads below and not kept on
        ' the object.
        Dim util As New PELMEVEL.Util.DbUtil()

        ' The remaining columns go through GetRowValue_String, which gives an empty string for
        ' DBNull or a missing column. Every format and keyword is therefore non-Nothing after this
        ' constructor. Name, VatNumber, Phone, AccountNumber and MultipleVatPercentage are not
        ' read from the row.
        TemplateXml = util.GetRowValue_String(dr, "firm_template_xml")
        VatPercentage = util.GetRowValue_String(dr, "firm_vatpercentage")
        FormatReference = util.GetRowValue_String(dr, "Firm_Format_Reference")
        FormatReference2 = util.GetRowValue_String(dr, "Firm_Format_Reference2")
        FormatAnalyticalNumber = util.GetRowValue_String(dr, "Firm_Format_Analytical_Number")
        FormatInvoiceNumber = util.GetRowValue_String(dr, "Firm_Format_InvoiceNumber")
        FormatInvoicePoNumber = util.GetRowValue_String(dr, "Firm_Format_InvoicePoNumber")
        FormatInvoiceOrderNumber = util.GetRowValue_String(dr, "Firm_Format_InvoiceOrderNumber")
        FormatInvoiceCustomerNumber = util.GetRowValue_String(dr, "Firm_Format_InvoiceCustomerNumber")
        FormatPaymentReference = util.GetRowValue_String(dr, "Firm_Format_PaymentReference")
        KeywordReference = util.GetRowValue_String(dr, "Firm_Keyword_Reference")
        KeywordReference2 = util.GetRowValue_String(dr, "Firm_Keyword_Reference2")
        KeywordAnalyticalNumber = util.GetRowValue_String(dr, "Firm_Keyword_Analytical_Number")
        KeywordInvoiceNumber = util.GetRowValue_String(dr, "Firm_Keyword_InvoiceNumber")
        KeywordInvoicePoNumber = util.GetRowValue_String(dr, "Firm_Keyword_InvoicePoNumber")
        KeywordInvoiceOrderNumber = util.GetRowValue_String(dr, "Firm_Keyword_InvoiceOrderNumber")
        KeywordInvoiceCustomerNumber = util.GetRowValue_String(dr, "Firm_Keyword_InvoiceCustomerNumber")
        KeywordInvoiceDate = util.GetRowValue_String(dr, "Firm_Keyword_InvoiceDate")
        KeywordInvoiceDueDate = util.GetRowValue_String(dr, "Firm_Keyword_InvoiceDueDate")
        KeywordInvoiceCurrency = util.GetRowValue_String(dr, "Firm_Keyword_InvoiceCurrency")
        KeywordInvoiceDeliveryNote = util.GetRowValue_String(dr, "Firm_Keyword_InvoiceDeliveryNote")
        KeywordPaymentReference = util.GetRowValue_String(dr, "Firm_Keyword_PaymentReference")

        ' These keyword columns have no Format counterparts and are read the same way as the block
        ' above. An absent column leaves the matching property as an empty string.
        KeywordLanguage = util.GetRowValue_String(dr, "Firm_Keyword_Language")
        KeywordDeposit = util.GetRowValue_String(dr, "Firm_Keyword_Deposit")
        KeywordDepositBack = util.GetRowValue_String(dr, "Firm_Keyword_DepositBack")
        KeywordPoints = util.GetRowValue_String(dr, "Firm_Keyword_Points")
        KeywordTableLine = util.GetRowValue_String(dr, "Firm_Keyword_TableLine")


    End Sub

#Region "Properties"

    Public Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public Property FirmID() As String
        Get
            Return m_strFirmId
        End Get
        Set(ByVal Value As String)
            m_strFirmId = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing Name on an object that already sits in a sorted collection leaves that collection
    ''' out of order until it is sorted again, because CompareTo depends on this value alone.
    ''' </summary>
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
            Return m_strVatNumber
        End Get
        Set(ByVal Value As String)
            m_strVatNumber = Value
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

    Public Property TemplateXml() As String
        Get
            Return m_strTemplateXml
        End Get
        Set(ByVal Value As String)
            m_strTemplateXml = Value
        End Set
    End Property


    Public Property VatPercentage() As String
        Get
            Return m_strVatPercentage
        End Get
        Set(ByVal Value As String)
            m_strVatPercentage = Value
        End Set
    End Property

    ''' <summary>
    ''' No row column feeds this value, so it stays False after either constructor unless a caller
    ''' sets it.
    ''' </summary>
    Public Property MultipleVatPercentage() As Boolean
        Get
            Return m_bMultipleVatPercentage
        End Get
        Set(ByVal Value As Boolean)
            m_bMultipleVatPercentage = Value
        End Set
    End Property

    Public Property FormatReference() As String
        Get
            Return m_strFormatReference
        End Get
        Set(ByVal Value As String)
            m_strFormatReference = Value
        End Set
    End Property

    Public Property FormatReference2() As String
        Get
            Return m_strFormatReference2
        End Get
        Set(ByVal Value As String)
            m_strFormatReference2 = Value
        End Set
    End Property

    Public Property FormatAnalyticalNumber() As String
        Get
            Return m_strFormatAnalyticalNumber
        End Get
        Set(ByVal Value As String)
            m_strFormatAnalyticalNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the value unchanged. Any longest-first order exists only right after
    ''' SetFormatsInProperOrder, and assigning a new value here discards it.
    ''' </summary>
    Public Property FormatInvoiceNumber() As String
        Get
            Return m_strFormatInvoiceNumber
        End Get
        Set(ByVal Value As String)
            m_strFormatInvoiceNumber = Value
        End Set
    End Property

    Public Property FormatInvoicePoNumber() As String
        Get
            Return m_strFormatInvoicePoNumber
        End Get
        Set(ByVal Value As String)
            m_strFormatInvoicePoNumber = Value
        End Set
    End Property

    Public Property FormatInvoiceOrderNumber() As String
        Get
            Return m_strFormatInvoiceOrderNumber
        End Get
        Set(ByVal Value As String)
            m_strFormatInvoiceOrderNumber = Value
        End Set
    End Property

    Public Property FormatInvoiceCustomerNumber() As String
        Get
            Return m_strFormatInvoiceCustomerNumber
        End Get
        Set(ByVal Value As String)
            m_strFormatInvoiceCustomerNumber = Value
        End Set
    End Property

    Public Property FormatPaymentReference() As String
        Get
            Return m_strFormatPaymentReference
        End Get
        Set(ByVal Value As String)
            m_strFormatPaymentReference = Value
        End Set
    End Property

    Public Property KeywordReference() As String
        Get
            Return m_strKeywordReference
        End Get
        Set(ByVal Value As String)
            m_strKeywordReference = Value
        End Set
    End Property

    Public Property KeywordReference2() As String
        Get
            Return m_strKeywordReference2
        End Get
        Set(ByVal Value As String)
            m_strKeywordReference2 = Value
        End Set
    End Property

    Public Property KeywordAnalyticalNumber() As String
        Get
            Return m_strKeywordAnalyticalNumber
        End Get
        Set(ByVal Value As String)
            m_strKeywordAnalyticalNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the value unchanged, and longest-first order is restored only by calling
    ''' SetFormatsInProperOrder again.
    ''' </summary>
    Public Property KeywordInvoiceNumber() As String
        Get
            Return m_strKeywordInvoiceNumber
        End Get
        Set(ByVal Value As String)
            m_strKeywordInvoiceNumber = Value
        End Set
    End Property

    Public Property KeywordInvoicePoNumber() As String
        Get
            Return m_strKeywordInvoicePoNumber
        End Get
        Set(ByVal Value As String)
            m_strKeywordInvoicePoNumber = Value
        End Set
    End Property

    Public Property KeywordInvoiceOrderNumber() As String
        Get
            Return m_strKeywordInvoiceOrderNumber
        End Get
        Set(ByVal Value As String)
            m_strKeywordInvoiceOrderNumber = Value
        End Set
    End Property

    Public Property KeywordInvoiceCustomerNumber() As String
        Get
            Return m_strKeywordInvoiceCustomerNumber
        End Get
        Set(ByVal Value As String)
            m_strKeywordInvoiceCustomerNumber = Value
        End Set
    End Property

    Public Property KeywordPaymentReference() As String
        Get
            Return m_strKeywordPaymentReference
        End Get
        Set(ByVal Value As String)
            m_strKeywordPaymentReference = Value
        End Set
    End Property

    Public Property KeywordInvoiceDate() As String
        Get
            Return m_strKeywordInvoiceDate
        End Get
        Set(ByVal Value As String)
            m_strKeywordInvoiceDate = Value
        End Set
    End Property

    Public Property KeywordInvoiceDueDate() As String
        Get
            Return m_strKeywordInvoiceDueDate
        End Get
        Set(ByVal Value As String)
            m_strKeywordInvoiceDueDate = Value
        End Set
    End Property

    Public Property KeywordInvoiceCurrency() As String
        Get
            Return m_strKeywordInvoiceCurrency
        End Get
        Set(ByVal Value As String)
            m_strKeywordInvoiceCurrency = Value
        End Set
    End Property

    Public Property KeywordInvoiceDeliveryNote() As String
        Get
            Return m_strKeywordInvoiceDeliveryNote
        End Get
        Set(ByVal Value As String)
            m_strKeywordInvoiceDeliveryNote = Value
        End Set
    End Property


    Public Property KeywordLanguage() As String
        Get
            Return m_strKeywordLanguage
        End Get
        Set(ByVal Value As String)
            m_strKeywordLanguage = Value
        End Set
    End Property

    Public Property KeywordDeposit() As String
        Get
            Return m_strKeywordDeposit
        End Get
        Set(ByVal Value As String)
            m_strKeywordDeposit = Value
        End Set
    End Property

    Public Property KeywordPoints() As String
        Get
            Return m_strKeywordPoints
        End Get
        Set(ByVal Value As String)
            m_strKeywordPoints = Value
        End Set
    End Property


    Public Property KeywordDepositBack() As String
        Get
            Return m_strKeywordDepositBack
        End Get
        Set(ByVal Value As String)
            m_strKeywordDepositBack = Value
        End Set
    End Property

    Public Property KeywordTableLine() As String
        Get
            Return m_strKeywordTableLine
        End Get
        Set(ByVal Value As String)
            m_strKeywordTableLine = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Rewrites FormatInvoiceNumber and KeywordInvoiceNumber as pipe-separated lists ordered
    ''' longest entry first; no other list is touched. Both must be non-Nothing because Split is
    ''' called on them. The row constructor ensures this, the parameterless one does not.
    ''' </summary>
    Public Sub SetFormatsInProperOrder()
        ' Split always returns at least one element. For an empty string it returns a single empty
        ' entry, so myList becomes {""}, the rebuild gives "|", and TrimEnd turns that into "".
        Dim formats As String() = FormatInvoiceNumber.Split(New [Char]() {"|"c})
        ' Holds the entries in descending length order while they are inserted one by one, which
        ' makes this an insertion sort. Its cost grows with the square of the entry count, which
        ' only matters for long lists.
        Dim myList As New StringCollection()

        ' Entries are taken in their original order. That order decides ties, because an entry
        ' never moves ahead of an earlier entry of the same length.
        For i As Integer = 0 To formats.Length - 1
            Dim str As String = formats(i)
            Dim found As Boolean = False
            ' The list is always in descending length order, so the first entry shorter than str
            ' is the right place to insert it. For the first entry the list is empty, this loop
            ' does not run, and the entry is added at the end.
            For k As Integer = 0 To myList.Count - 1
                ' Each entry goes in front of the first shorter one, else at the end, so entries
                ' of equal length keep their original order. Example: AB|ABCD|X|CD becomes
                ' ABCD|AB|CD|X.
                If str.Length > (myList(k)).Length Then
                    myList.Insert(k, str)
                    found = True
                    Exit For
                End If
            Next
            ' Reached when no current entry is shorter than str. Appending keeps the list
            ' descending, and it also places str after any earlier entries of equal length.
            If Not found Then
                myList.Add(str)
            End If
        Next

        ' Duplicates are kept. Empty entries, as from A||B or a trailing pipe, sort last and are
        ' then dropped, so A||B becomes A|B and an empty list stays empty.
        FormatInvoiceNumber = ""
        ' Lengths count every character, spaces included, because entries are not trimmed. " AB"
        ' therefore counts as 3 and sorts ahead of "XY".
        For Each str As String In myList
            ' Each entry is followed by a pipe. For the list ABCD, AB, CD, X this builds
            ' "ABCD|AB|CD|X|", and the TrimEnd below then removes the final pipe.
            FormatInvoiceNumber += str + "|"
        Next

        ' TrimEnd strips every trailing pipe, not only the one added last, which is what removes
        ' the empty entries sorted to the end.
        FormatInvoiceNumber = FormatInvoiceNumber.TrimEnd(New [Char]() {"|"c})

        ' KeywordInvoiceNumber
        Dim keywords As String() = KeywordInvoiceNumber.Split(New [Char]() {"|"c})
        ' The keywords are ordered by their own lengths, independently of the format list. After
        ' sorting, the two lists keep no positional link between an entry in one and the entry at
        ' the same position in the other.
        Dim myListKey As New StringCollection()

        ' The same insertion order as for the formats. Ties keep the original keyword order.
        For i As Integer = 0 To keywords.Length - 1
            Dim str As String = keywords(i)
            Dim found As Boolean = False
            ' The same descending-length scan. An empty myListKey skips this loop and falls
            ' through to Add.
            For k As Integer = 0 To myListKey.Count - 1
                ' Same ordering rule as for the formats above.
                If str.Length > (myListKey(k)).Length Then
                    myListKey.Insert(k, str)
                    found = True
                    Exit For
                End If
            Next
            ' Appending keeps the list in descending length order, as at the matching step for the
            ' formats.
            If Not found Then
                myListKey.Add(str)
            End If
        Next

        ' This is reset only after Split has already read the old value, so the original text is
        ' gone from here on and only the sorted list can rebuild it.
        KeywordInvoiceNumber = ""
        For Each str As String In myListKey
            KeywordInvoiceNumber += str + "|"
        Next

        ' The TrimEnd also collapses a list made only of separators. "||" splits into three empty
        ' entries, rebuilds as "|||", and trims to "".
        KeywordInvoiceNumber = KeywordInvoiceNumber.TrimEnd(New [Char]() {"|"c})

    End Sub

    ''' <summary>
    ''' This implementation is Private, so code holding an OcrFirmFormat calls the typed CompareTo
    ''' directly. Non-generic sorts that use the default comparer, such as ArrayList.Sort, reach the
    ''' typed method through this one.
    ''' </summary>
    Private Function IComparable_CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' An argument that is not an OcrFirmFormat throws InvalidCastException. Nothing passes the
        ' cast and then throws when its Name is read.
        Return CompareTo(CType(obj, OcrFirmFormat))
    End Function

    ''' <summary>
    ''' String.Compare with ignoreCase set to True uses the current culture, so the sort order can
    ''' change with the thread's culture. A Nothing argument throws NullReferenceException when its
    ''' Name is read. For example, "alpha" against "Beta" gives a negative result, and "ABC" against
    ''' "abc" gives 0.
    ''' </summary>
    Public Function CompareTo(ByVal obFirmFormat As OcrFirmFormat) As Integer
        ' Compares by Name only, ignoring case, so two formats for different firms with the same
        ' name compare equal.
        Return String.Compare(Name, obFirmFormat.Name, True)
    End Function

End Class
End Namespace

' Holds one number read from an invoice page together with where it was found (page, line,
' rectangle), its OCR suspect percentage, sign, currency text and flags for the table and transfer
' parts. It only stores and returns values, with no checks or conversion between them.
Namespace InvoiceLib

  Public Class CalcNumberField

    Private m_iLineNumber As Integer
    Private m_iPageNumber As Integer
    ''' <summary>
    ''' Kept as Decimal with no range enforced, so whatever a caller sets is returned unchanged.
    ''' </summary>
    Private m_iSuspectPercentage As Decimal
    Private m_bIsSpecial As Boolean
    Private m_bIsInTransferPart As Boolean
    Private m_bIsInTablePart As Boolean
    ''' <summary>
    ''' Not set in the constructor, so a new field starts as the zero member: Currency/Amount for
    ''' the type and Positive for the sign.
    ''' </summary>
    Private m_FieldType As FldType
    Private m_FieldSign As FldSign
    ''' <summary>
    ''' Starts as the empty rectangle at (0,0) with zero width and height.
    ''' </summary>
    Private m_rc As System.Drawing.Rectangle = New System.Drawing.Rectangle()
    ''' <summary>
    ''' Value and CurrencyType start as empty strings, not Nothing, but their setters store Nothing
    ''' if given it.
    ''' </summary>
    Private m_sValue As String = ""
    Private m_sCurrencyType As String = ""

    Public Enum FldSign As Integer
      Positive = 0
      Negative = 1
      Unknown = 2
    End Enum

    ''' <summary>
    ''' Currency and Amount share the value 0, so once stored they cannot be told apart, and a
    ''' FieldType compared to either one matches both.
    ''' </summary>
    Public Enum FldType As Integer
      Currency = 0
      Amount = 0
      Percentage = 1
      Numeric = 2
    End Enum

    ''' <summary>
    ''' Only the value text is reset here; every other field keeps its initializer or type default.
    ''' </summary>
    Public Sub New()
      m_sValue = ""
    End Sub

    Public Property OCRSuspectPercentage() As Decimal
      Get
        Return m_iSuspectPercentage
      End Get
      Set(ByVal value As Decimal)
        m_iSuspectPercentage = value
      End Set
    End Property

    Public Property PageNumber() As Integer
      Get
        Return m_iPageNumber
      End Get
      Set(ByVal value As Integer)
        m_iPageNumber = value
      End Set
    End Property

    Public Property LineNumber() As Integer
      Get
        Return m_iLineNumber
      End Get
      Set(ByVal value As Integer)
        m_iLineNumber = value
      End Set
    End Property

    Public Property Rectangle() As System.Drawing.Rectangle
      Get
        Return m_rc
      End Get
      Set(ByVal value As System.Drawing.Rectangle)
        m_rc = value
      End Set
    End Property

    Public Property Value() As String
      Get
        Return m_sValue
      End Get
      Set(ByVal value As String)
        m_sValue = value
      End Set
    End Property

    Public Property IsSpecial() As Boolean
      Get
        Return m_bIsSpecial
      End Get
      Set(ByVal value As Boolean)
        m_bIsSpecial = value
      End Set
    End Property

    Public Property IsInTablePart() As Boolean
      Get
        Return m_bIsInTablePart
      End Get
      Set(ByVal value As Boolean)
        m_bIsInTablePart = value
      End Set
    End Property

    Public Property IsInTransferPart() As Boolean
      Get
        Return m_bIsInTransferPart
      End Get
      Set(ByVal value As Boolean)
        m_bIsInTransferPart = value
      End Set
    End Property

    Public Property FieldType() As FldType
      Get
        Return m_FieldType
      End Get
      Set(ByVal value As FldType)
        m_FieldType = value
      End Set
    End Property

    Public Property FieldSign() As FldSign
      Get
        Return m_FieldSign
      End Get
      Set(ByVal value As FldSign)
        m_FieldSign = value
      End Set
    End Property

    Public Property CurrencyType() As String
      Get
        Return m_sCurrencyType
      End Get
      Set(ByVal value As String)
        m_sCurrencyType = value
      End Set
    End Property

  End Class

End Namespace

' Describes one total line of an invoice table, tied to a VAT code or percentage and to the table
' and row it came from. InvoiceTableTotalPerVATCollection reads these fields to look lines up, sum
' them and mark them. The IsTemporary and IsReadyToVerify flags decide which of its lookups and
' sums include a line.
Namespace InvoiceLib

Friend Class InvoiceTableTotalPerVAT
  ''' <summary>
  ''' Despite the integer-style prefix this holds a Decimal, so totals keep their fractional
  ''' amounts.
  ''' </summary>
  Private m_iTotal As Decimal
  Private m_iSeqNbr As Integer
  Private m_iTabNbr As Integer
  Private m_sVATCode As String
  Private m_sVATPerc As String
  Private m_bIsTemporary As Boolean
  Private m_bIsReadyToVerify As Boolean
  Private m_bIsSuspected As Boolean

  ''' <summary>
  ''' TableNbr and RowNbr locate the OCR table row that SumTotalsByPriceAndQuantity reads quantity
  ''' and price from.
  ''' </summary>
  Public Property TableNbr() As Integer
    Get
      Return m_iTabNbr
    End Get
    Set(ByVal Value As Integer)
      m_iTabNbr = Value
    End Set
  End Property
  Public Property RowNbr() As Integer
    Get
      Return m_iSeqNbr
    End Get
    Set(ByVal Value As Integer)
      m_iSeqNbr = Value
    End Set
  End Property

  Public Property Total() As Decimal
    Get
      Return m_iTotal
    End Get
    Set(ByVal Value As Decimal)
      m_iTotal = Value
    End Set
  End Property

  Public Property VATCode() As String
    Get
      Return m_sVATCode
    End Get
    Set(ByVal Value As String)
      m_sVATCode = Value
    End Set
  End Property
  ''' <summary>
  ''' Kept as text, so FindVATPerc and ExitsVATPerc compare it as an exact string and not as a
  ''' number.
  ''' </summary>
  Public Property VATPercentage() As String
    Get
      Return m_sVATPerc
    End Get
    Set(ByVal Value As String)
      m_sVATPerc = Value
    End Set
  End Property
  ''' <summary>
  ''' Temporary lines are excluded from FindTotal, CountVATCodes and SumVATCodeTotals, and only they
  ''' are summed by SumTempTotals.
  ''' </summary>
  Public Property IsTemporary() As Boolean
    Get
      Return m_bIsTemporary
    End Get
    Set(ByVal Value As Boolean)
      m_bIsTemporary = Value
    End Set
  End Property

  ''' <summary>
  ''' Set on temporary lines by DeleteLine. FindTotal then skips a line carrying it.
  ''' </summary>
  Public Property IsReadyToVerify() As Boolean
    Get
      Return m_bIsReadyToVerify
    End Get
    Set(ByVal Value As Boolean)
      m_bIsReadyToVerify = Value
    End Set
  End Property

  Public Property IsSuspected() As Boolean
    Get
      Return m_bIsSuspected
    End Get
    Set(ByVal Value As Boolean)
      m_bIsSuspected = Value
    End Set
  End Property

End Class

End Namespace

' Holds the extracted number fields in three collections, one each for currency, plain numeric and
' percentage values, plus a flag for horizontal total lines. There is no logic here. Each property
' reads or replaces its backing field directly, and the fields have no initializer, so a list
' keeps its type's default value until a caller assigns one.
Imports System
Imports PELMEVEL.OcrResults

Namespace InvoiceLib

Friend Class AmountsPercList
  Private m_obCurrencyList As CalcNumberFieldCollection
  Private m_obNumericList As CalcNumberFieldCollection
  Private m_obPercentageList As CalcNumberFieldCollection
  ''' <summary>
  ''' Only stored and returned here. Its meaning is set by whatever code assigns and reads
  ''' HorzTotalLines.
  ''' </summary>
  Private m_bHorzTotalLines As Boolean


  Public Property CurrencyList() As CalcNumberFieldCollection
    Get
      Return m_obCurrencyList
    End Get
    Set(ByVal Value As CalcNumberFieldCollection)
      m_obCurrencyList = Value
    End Set
  End Property
  Public Property NumericList() As CalcNumberFieldCollection
    Get
      Return m_obNumericList
    End Get
    Set(ByVal Value As CalcNumberFieldCollection)
      m_obNumericList = Value
    End Set
  End Property
  Public Property PercentageList() As CalcNumberFieldCollection
    Get
      Return m_obPercentageList
    End Get
    Set(ByVal Value As CalcNumberFieldCollection)
      m_obPercentageList = Value
    End Set
  End Property
  Public Property HorzTotalLines() As Boolean
    Get
      Return m_bHorzTotalLines
    End Get
    Set(ByVal Value As Boolean)
      m_bHorzTotalLines = Value
    End Set
  End Property
End Class

End Namespace

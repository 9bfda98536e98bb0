' Holds the state of one document in a batch: its dossier and header IDs, an untyped invoice
' header object, OCR processing results, language, flags, and layout, image, firm and XML strings.
' Every member is a plain get/set over its own field, with no checks. The constructor is Friend,
' so only code in this assembly can create a batch.
Imports PELMEVEL.Wrapper

Namespace [Lib]
Public Class DocumentBatch

#Region " Private Members "

  Private m_iScanDocType As Integer
  Private m_iDocType As Integer
  Private m_iHeaderId As Integer
  Private m_iDossierId As Integer
  Private m_oHeader As Object
  ''' <summary>
  ''' Created with the object, so Results is never Nothing unless a caller sets it so.
  ''' </summary>
  Private m_procResults As New PELMEVEL.OcrResults.OcrEngineProcessingResults
  Private m_lang As Wrapper.Defines.DocumentLanguage
  Private bSetBookDate As Boolean
  Private m_bIsInvoicing As Boolean
  Private m_sFCLayoutName As String
  Private m_sImageFilename As String
  Private m_sFirmName As String
  Private m_sXML As String

#End Region

#Region " Constructors "

  Friend Sub New()
  End Sub

#End Region

#Region " Public "

  Public Property DossierId() As Integer
    Get
      Return m_iDossierId
    End Get
    Set(ByVal Value As Integer)
      m_iDossierId = Value
    End Set
  End Property

  Public Property HeaderId() As Integer
    Get
      Return m_iHeaderId
    End Get
    Set(ByVal Value As Integer)
      m_iHeaderId = Value
    End Set
  End Property

  ''' <summary>
  ''' Typed as Object, so callers must cast to whatever header type they stored.
  ''' </summary>
  Public Property InvoiceHeader() As Object
    Get
      Return m_oHeader
    End Get
    Set(ByVal Value As Object)
      m_oHeader = Value
    End Set
  End Property

  Public Property Results() As PELMEVEL.OcrResults.OcrEngineProcessingResults
    Get
      Return m_procResults
    End Get
    Set(ByVal Value As PELMEVEL.OcrResults.OcrEngineProcessingResults)
      m_procResults = Value
    End Set
  End Property

  ''' <summary>
  ''' Reads and writes m_iDocType. ScanDocType keeps its own separate field.
  ''' </summary>
  Public Property ReturnValue() As Integer
    Get
      Return m_iDocType
    End Get
    Set(ByVal Value As Integer)
      m_iDocType = Value
    End Set
  End Property

  Public Property ScanDocType() As Integer
    Get
      Return m_iScanDocType
    End Get
    Set(ByVal Value As Integer)
      m_iScanDocType = Value
    End Set
  End Property

  Public Property Language() As Defines.DocumentLanguage
    Get
      Return m_lang
    End Get
    Set(ByVal Value As Defines.DocumentLanguage)
      m_lang = Value
    End Set
  End Property

  ''' <summary>
  ''' Backed by bSetBookDate and holds only the flag, with no date value.
  ''' </summary>
  Public Property BookDate() As Boolean
    Get
      Return bSetBookDate
    End Get
    Set(ByVal Value As Boolean)
      bSetBookDate = Value
    End Set
  End Property

  Public Property IsInvoicing() As Boolean
    Get
      Return m_bIsInvoicing
    End Get
    Set(ByVal Value As Boolean)
      m_bIsInvoicing = Value
    End Set
  End Property

  Public Property FCLayoutName() As String
    Get
      Return m_sFCLayoutName
    End Get
    Set(ByVal Value As String)
      m_sFCLayoutName = Value
    End Set
  End Property

  Public Property ImageFilename() As String
    Get
      Return m_sImageFilename
    End Get
    Set(ByVal Value As String)
      m_sImageFilename = Value
    End Set
  End Property

  Public Property FirmName() As String
    Get
      Return m_sFirmName
    End Get
    Set(ByVal Value As String)
      m_sFirmName = Value
    End Set
  End Property

  Public Property XML() As String
    Get
      Return m_sXML
    End Get
    Set(ByVal Value As String)
      m_sXML = Value
    End Set
  End Property

#End Region

End Class
End Namespace

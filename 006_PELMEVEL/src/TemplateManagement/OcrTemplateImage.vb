' Holds an OCR template image's source, a file path or a stream, with a source-type selector, plus
' Boolean flags describing the page; it only stores values and does no validation or processing.
Namespace TemplateManagement

Public Class OcrTemplateImage

  ''' <summary>
  ''' Starts empty rather than Nothing, so reading ImageFile before it is set returns an empty
  ''' string.
  ''' </summary>
  Private m_strImageFile As String = String.Empty
  ''' <summary>
  ''' Only the reference is kept; this class neither opens nor disposes the stream.
  ''' </summary>
  Private m_ImageStream As System.IO.Stream
  Private m_bIsLandscape As Boolean
  Private m_bNeedToDeskew As Boolean
  Private m_bDegraded As Boolean
  Private m_bContainsImages As Boolean
  Private m_bTexturedBackground As Boolean
  ''' <summary>
  ''' Defaults to DiskFile until ImageSourceType is set.
  ''' </summary>
  Private m_ImageSourceType As ImageSourceType = ImageSourceType.DiskFile

  Public Property ImageFile() As String
    Get
      Return m_strImageFile
    End Get
    Set(ByVal Value As String)
      m_strImageFile = Value
    End Set
  End Property

  Public Property ImageStream() As System.IO.Stream
    Get
      Return m_ImageStream
    End Get
    Set(ByVal Value As System.IO.Stream)
      ' Setting a stream leaves ImageSourceType unchanged, so keeping the two consistent is up to
      ' the caller.
      m_ImageStream = Value
    End Set
  End Property

  Public Property ImageSourceType() As ImageSourceType
    Get
      Return m_ImageSourceType
    End Get
    Set(ByVal Value As ImageSourceType)
      m_ImageSourceType = Value
    End Set
  End Property

  ''' <summary>
  ''' This and the other flags default to False and are stored exactly as given.
  ''' </summary>
  Public Property Degraded() As Boolean
    Get
      Return m_bDegraded
    End Get
    Set(ByVal Value As Boolean)
      m_bDegraded = Value
    End Set
  End Property

  Public Property Landscape() As Boolean
    Get
      Return m_bIsLandscape
    End Get
    Set(ByVal Value As Boolean)
      m_bIsLandscape = Value
    End Set
  End Property

  Public Property NeedToDeskew() As Boolean
    Get
      Return m_bNeedToDeskew
    End Get
    Set(ByVal Value As Boolean)
      m_bNeedToDeskew = Value
    End Set
  End Property

  Public Property TexturedBackground() As Boolean
    Get
      Return m_bTexturedBackground
    End Get
    Set(ByVal Value As Boolean)
      m_bTexturedBackground = Value
    End Set
  End Property

  Public Property ContainsImages() As Boolean
    Get
      Return m_bContainsImages
    End Get
    Set(ByVal Value As Boolean)
      m_bContainsImages = Value
    End Set
  End Property
End Class
End Namespace

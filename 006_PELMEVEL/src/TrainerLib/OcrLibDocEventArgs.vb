' Defines two event-argument classes and a delegate for document-type events.
' OcrLibDocumentEventArgs starts with an empty DocumentTypeCollection, a DocumentType holding only
' the given id and an empty template file, and a ReadAll flag. OcrLibDocTypeEventArgs carries a
' document type as a plain string. Neither class inherits EventArgs.
Imports PELMEVEL.DoumentLib
Imports PELMEVEL.DAL
Namespace TrainerLib
Public Class OcrLibDocumentEventArgs
    Private m_obDocTypes As DocumentTypeCollection
    Private m_obDocType As DocumentType
    Private m_bReadAll As Boolean


    ''' <summary>
    ''' The id is typed Object and stored as-is in DocumentTypeId. The template file is set to "" so
    ''' it starts empty.
    ''' </summary>
    Public Sub New(ByVal sDocTypeId As Object, ByVal bReadAll As Boolean)
        m_obDocTypes = New DocumentTypeCollection
        m_obDocType = New DocumentType
        m_obDocType.DocumentTypeId = sDocTypeId
        m_obDocType.TemplateXmlFile = ""
        m_bReadAll = bReadAll
    End Sub

    Public Property ReadAll() As Boolean
        Get
            Return m_bReadAll
        End Get
        Set(ByVal Value As Boolean)
            m_bReadAll = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts Nothing, which replaces the empty collection created in the constructor.
    ''' </summary>
    Public Property DocumentTypes() As DocumentTypeCollection
        Get
            Return Me.m_obDocTypes
        End Get
        Set(ByVal Value As DocumentTypeCollection)
            Me.m_obDocTypes = Value
        End Set
    End Property

    Public Property DocumentType() As DocumentType
        Get
            Return Me.m_obDocType
        End Get
        Set(ByVal Value As DocumentType)
            Me.m_obDocType = Value
        End Set
    End Property
End Class

Public Class OcrLibDocTypeEventArgs
    Private m_obDocType As String
    Public Sub New(ByVal sDocType As String)
        m_obDocType = sDocType
    End Sub

    Public Property DocumentType() As String
        Get
            Return Me.m_obDocType
        End Get
        Set(ByVal Value As String)
            Me.m_obDocType = Value
        End Set
    End Property
End Class
End Namespace

Namespace TrainerLib
    ''' <summary>
    ''' Handler signature for events that carry an OcrLibDocumentEventArgs.
    ''' </summary>
    Public Delegate Sub OCRLibDocumentEventHandler(ByVal sender As Object, ByVal e As OcrLibDocumentEventArgs)
End Namespace

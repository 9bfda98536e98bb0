Namespace TrainerLib
Public Class DocumentType

    ''' <summary>
    ''' Typed as Object so any key type fits. No uniqueness is checked here.
    ''' </summary>
    Private _DocumentTypeId As Object
    ''' <summary>
    ''' Gets/Sets the unique key that refers to a DocumentType
    ''' </summary>
    ''' <value></value>
    Public Property DocumentTypeId() As Object
        Get
            Return _DocumentTypeId
        End Get
        Set(ByVal value As Object)
            _DocumentTypeId = value
        End Set
    End Property

    Private _tempFile As String
    ''' <summary>
    ''' Gets/sets the absolute path to an XML file representing the template for this DocumentType
    ''' </summary>
    ''' <value></value>
    Public Property TemplateXmlFile() As String
        Get
            Return _tempFile
        End Get
        Set(ByVal value As String)
            ' Stored as given. The path is not checked or resolved here.
            _tempFile = value
        End Set
    End Property

    Private _selKeywords As String
    ''' <summary>
    '''  Gets/sets the keywords that are to be selected by document engine in a documenttype
    ''' </summary>
    ''' <value></value>
    Public Property SelectKeywords() As String
        Get
            Return _selKeywords
        End Get
        Set(ByVal value As String)
            ' Stored as one string. No splitting or parsing happens in this class.
            _selKeywords = value
        End Set
    End Property

    Private _NotselKeywords As String
    ''' <summary>
    '''  Gets/sets the keywords that are to be deselected by document engine in a documenttype
    ''' </summary>
    ''' <value></value>
    Public Property NotSelectKeywords() As String
        Get
            Return _NotselKeywords
        End Get
        Set(ByVal value As String)
            _NotselKeywords = value
        End Set
    End Property

    Public Sub New()

    End Sub

End Class
End Namespace

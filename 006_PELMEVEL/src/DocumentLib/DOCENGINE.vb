' Holds a simple serializable object model for scanned work: a batch owns a collection of
' documents, and each document owns a collection of pages. Each owning class creates its
' collection in its constructor and exposes it only through a read-only property. The collection
' is therefore never Nothing and cannot be swapped, though its contents can be changed freely.
' Apart from these collections, the classes are plain property bags with no validation.
Option Explicit On 

Namespace DocumentLib
    ''' <summary>
    ''' Because the class is marked Serializable, binary serialization of a Batch also needs
    ''' DocumentCollection, and every object stored in it, to be serializable.
    ''' </summary>
    <Serializable()> Public Class Batch
        Private m_Docs As DocumentCollection
        Public Sub New()
            m_Docs = New DocumentCollection
        End Sub

        Public ReadOnly Property Documents() As DocumentCollection
            Get
                Return m_Docs
            End Get
        End Property

        Private m_sName As String = ""
        Public Property BatchName() As String
            Get
                Return m_sName
            End Get
            Set(ByVal Value As String)
                m_sName = Value
            End Set
        End Property

        Private m_sDocType As String = ""
        Public Property DocType() As String
            Get
                Return m_sDocType
            End Get
            Set(ByVal Value As String)
                m_sDocType = Value
            End Set
        End Property

        Private m_sPath As String = ""
        Public Property BatchPath() As String
            Get
                Return m_sPath
            End Get
            Set(ByVal value As String)
                m_sPath = value
            End Set
        End Property

        ''' <summary>
        ''' HasError and ErrorMessage are set independently and nothing here keeps them consistent,
        ''' so code that records an error has to set both itself.
        ''' </summary>
        Private m_bHasError As Boolean
        Private m_sErrMsg As String = ""
        Public Property ErrorMessage() As String
            Get
                Return m_sErrMsg
            End Get
            Set(ByVal value As String)
                m_sErrMsg = value
            End Set
        End Property
        Public Property HasError() As Boolean
            Get
                Return m_bHasError
            End Get
            Set(ByVal value As Boolean)
                m_bHasError = value
            End Set
        End Property
    End Class

    <Serializable()> Public Class Document
        Private m_Pages As DocumentPageCollection
        Public Sub New()
            m_Pages = New DocumentPageCollection
        End Sub

        Public ReadOnly Property DocumentPages() As DocumentPageCollection
            Get
                Return m_Pages
            End Get
        End Property

        Private m_sName As String = ""
        Public Property DocumentName() As String
            Get
                Return m_sName
            End Get
            Set(ByVal Value As String)
                m_sName = Value
            End Set
        End Property

        Private m_sPath As String = ""
        Public Property FilePath() As String
            Get
                Return m_sPath
            End Get
            Set(ByVal value As String)
                m_sPath = value
            End Set
        End Property

    End Class

    <Serializable()> Public Class DocumentPage

        ''' <summary>
        ''' Pages default to number 1 and any Int32 is accepted, so numbering is left entirely to
        ''' the code that builds the pages.
        ''' </summary>
        Private m_sPageNumber As Int32 = 1
        Public Property PageNumber() As Int32
            Get
                Return m_sPageNumber
            End Get
            Set(ByVal Value As Int32)
                m_sPageNumber = Value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the string fields elsewhere in this file, this one has no initializer, so a new
        ''' page's ImageFilePath is Nothing rather than an empty string.
        ''' </summary>
        Private m_sImageFilePath As String
        Public Property ImageFilePath() As String
            Get
                Return m_sImageFilePath
            End Get
            Set(ByVal value As String)
                m_sImageFilePath = value
            End Set
        End Property

        Private m_bSkipPage As Boolean
        Public Property SkipPage() As Boolean
            Get
                Return m_bSkipPage
            End Get
            Set(ByVal value As Boolean)
                m_bSkipPage = value
            End Set
        End Property

    End Class
End Namespace

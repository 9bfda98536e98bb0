' Carries one document's details between the code that raises a document event and its handlers:
' name, id, template file, recognized value and type, a keyword table and two flags. The class is
' marked Serializable, so every field must stay serializable. The parameterless constructor relies
' on field defaults, while the three-argument constructor sets the name and the IsUpdate and IsNew
' flags and resets the count to zero.
Imports System.Data
Namespace DoumentLib
<Serializable()> _
Public Class OcrLibDocEventArgs
    Private m_iCount As Integer
    ''' <summary>
    ''' Neither constructor assigns this, so it starts as "-1" and changes only through DocumentID.
    ''' </summary>
    Private m_sDocId As String = "-1"
    Private m_sTemplateFile As String = ""
    Private m_sDocName As String = ""
    Private m_sRecognizedValue As String = ""
    Private m_sRecognizedType As String = ""
    ''' <summary>
    ''' Stays Nothing until DocKeywordDS is set, so handlers must check it before reading rows.
    ''' </summary>
    Private m_obSearchKeywordDS As DataTable
    Private m_bIsUpdate As Boolean
    Private m_bIsNew As Boolean
    ''' <summary>
    ''' Despite its name this holds a String, not a table, and defaults to empty.
    ''' </summary>
    Private m_obDocTemplateDS As String = ""
    ''' <summary>
    ''' Leaves both flags False and the count at 0, so IsUpdate and IsNew can never be True for
    ''' objects built this way.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' This is the only place the flags can be set, because IsUpdate and IsNew have no setters.
    ''' </summary>
    Public Sub New(ByVal sDocName As String, ByVal bIsUpdate As Boolean, ByVal bIsNew As Boolean)
        m_iCount = 0
        m_sDocName = sDocName
        m_bIsUpdate = bIsUpdate
        m_bIsNew = bIsNew
    End Sub
    Public Property DocName() As String
        Get
            Return m_sDocName
        End Get
        Set(ByVal Value As String)
            m_sDocName = Value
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

    Public Property DocKeywordDS() As DataTable
        Get
            Return m_obSearchKeywordDS
        End Get
        Set(ByVal Value As DataTable)
            m_obSearchKeywordDS = Value
        End Set
    End Property

    Public Property DocTemplateDS() As String
        Get
            Return m_obDocTemplateDS
        End Get
        Set(ByVal Value As String)
            m_obDocTemplateDS = Value
        End Set
    End Property

    Public Property TemplateFile() As String
        Get
            Return Me.m_sTemplateFile
        End Get
        Set(ByVal Value As String)
            Me.m_sTemplateFile = Value
        End Set
    End Property

    Public ReadOnly Property IsUpdate() As Boolean
        Get
            Return m_bIsUpdate
        End Get
    End Property
    Public ReadOnly Property IsNew() As Boolean
        Get
            Return m_bIsNew
        End Get
    End Property

    ''' <summary>
    ''' Zero after either constructor; a caller must set it explicitly.
    ''' </summary>
    Public Property DocCount() As Integer
        Get
            Return m_iCount
        End Get
        Set(ByVal Value As Integer)
            m_iCount = Value
        End Set
    End Property

    Public Property DocumentID() As String
        Get
            Return m_sDocId
        End Get
        Set(ByVal Value As String)
            m_sDocId = Value
        End Set
    End Property
End Class
End Namespace

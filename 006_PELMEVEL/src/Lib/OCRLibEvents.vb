' Declares the event-argument classes and matching delegate types the OCR library uses to report
' processing progress, page work, document changes, per-field value clean-up and wage lookups.
' Most classes have several constructors, and each fills only the fields its event needs and
' leaves the rest at their defaults, so a handler should read only the properties that belong to
' the event it receives. Some properties are writable, such as FieldValue and FieldSuspect, which
' lets a handler pass values back through the same object.
Imports System
Imports PELMEVEL.OcrResults


Namespace [Lib]
''' <summary>
''' This argument used in event RuleProcessed
''' </summary>
''' <remarks></remarks>
Public Class OCRLibProcessingEventArgs

    ''' <summary>
    ''' Current step number as given by the raiser; MaxSteps is fixed at 12 for every instance, so
    ''' progress reads as Step out of 12.
    ''' </summary>
    Private m_iStep As Integer
    Private m_iMaxSteps As Integer = 12

    Public Sub New(ByVal _iStep As Integer)
        m_iStep = _iStep
    End Sub

    Public ReadOnly Property [Step]() As Integer
        Get
            Return m_iStep
        End Get
    End Property

    Public ReadOnly Property MaxSteps() As Integer
        Get
            Return m_iMaxSteps
        End Get
    End Property

End Class

''' <summary>
''' This argument used in wages events
''' </summary>
''' <remarks></remarks>

#Region "Wages"
''' <summary>
''' Carries either an industry type and number or two untyped objects, depending on the constructor.
''' Fields the chosen constructor does not set keep their defaults: IndustryType -1 and an empty
''' Number after the object constructor, and Nothing for both objects after the other one.
''' </summary>
Public Class WagesEventArgs
    Private m_oRow As DataRow
    Private _wageConversionList As DataTable
    Private _object1 As Object
    Private _object2 As Object

    Private m_iIndustryType As Integer = -1
    Private m_sNbr As String = ""
    Public Sub New(ByVal iIndustryType As Integer, ByVal sNbr As String)
        m_iIndustryType = iIndustryType
        m_sNbr = sNbr
    End Sub

    Public Sub New(ByVal object1 As Object, ByVal object2 As Object)
        _object1 = object1
        _object2 = object2
    End Sub

    Public ReadOnly Property Object1() As Object
        Get
            Return _object1
        End Get
    End Property

    Public ReadOnly Property Object2() As Object
        Get
            Return _object2
        End Get
    End Property

    Public ReadOnly Property IndustryType() As Integer
        Get
            Return m_iIndustryType
        End Get
    End Property

    Public ReadOnly Property Number() As String
        Get
            Return m_sNbr
        End Get
    End Property

    ''' <summary>
    ''' ConvRow and WageConversionList are set by neither constructor, so they stay Nothing until
    ''' someone assigns them.
    ''' </summary>
    Public Property ConvRow() As DataRow
        Get
            Return m_oRow
        End Get
        Set(ByVal Value As DataRow)
            m_oRow = Value
        End Set
    End Property

    Public Property WageConversionList() As DataTable
        Get
            Return Me._wageConversionList
        End Get
        Set(ByVal Value As DataTable)
            Me._wageConversionList = Value
        End Set
    End Property

End Class
#End Region

''' <summary>
''' This argument used in Field events(OcrFieldValue, InvoiceByAddress)
''' </summary>
''' <remarks></remarks>

Public Class OcrLibFieldValueEventArgs

    Public Enum OcrFieldEventType
        FieldCleanup
        InvoiceCleanup
        FieldIsSupect
    End Enum

    ''' <summary>
    ''' Used as out or ref parameter. LibEngine expects changes in property FieldValue on exit event.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_iType As OcrFieldEventType
    Private m_iDataType As OcrEngineResultFieldDataType
    Private m_sName As String
    Private m_sField1 As String
    Private m_sField2 As String
    Private m_bSuspect As Boolean

    ''' <summary>
    ''' Both value fields start as the same string: FieldValue is the editable copy and OcrValue
    ''' keeps the text as passed in, so the two can be compared after a handler changes FieldValue.
    ''' </summary>
    Public Sub New(ByVal iType As OcrLibFieldValueEventArgs.OcrFieldEventType, _
        ByVal sName As String, ByVal sField As String, ByVal iDataType As OcrEngineResultFieldDataType)

        m_iType = iType
        m_sName = sName
        m_sField1 = sField
        m_sField2 = sField
        m_iDataType = iDataType
        m_bSuspect = False
    End Sub

    ''' <summary>
    ''' Suspect-check form: the event type is always FieldIsSupect, the name is empty, and the two
    ''' strings are kept apart, so FieldValue returns sField1 and OcrValue returns sField2.
    ''' </summary>
    Public Sub New(ByVal sField1 As String, ByVal sField2 As String, _
        ByVal iDataType As OcrEngineResultFieldDataType)

        m_iType = OcrFieldEventType.FieldIsSupect
        m_sName = ""
        m_sField1 = sField1
        m_sField2 = sField2
        m_iDataType = iDataType
        m_bSuspect = False
    End Sub

    Public ReadOnly Property EventType() As OcrFieldEventType
        Get
            Return (m_iType)
        End Get
    End Property

    Public ReadOnly Property FieldName() As String
        Get
            Return (m_sName)
        End Get
    End Property

    Public ReadOnly Property OcrValue() As String
        Get
            ' Returns the second stored string, which the FieldValue setter never changes.
            Return (m_sField2)
        End Get
    End Property

    Public Property FieldValue() As String
        Get
            Return m_sField1
        End Get
        Set(ByVal Value As String)
            m_sField1 = Value
        End Set
    End Property

    Public ReadOnly Property DataType() As OcrEngineResultFieldDataType
        Get
            Return (m_iDataType)
        End Get
    End Property

    ''' <summary>
    ''' Starts False from both constructors and changes only when someone sets it.
    ''' </summary>
    Public Property FieldSuspect() As Boolean
        Get
            Return (m_bSuspect)
        End Get
        Set(ByVal bSuspect As Boolean)
            m_bSuspect = bSuspect
        End Set
    End Property
End Class

''' <summary>
''' This argument used in events RecognizePages, SavePages, CleanupPages
''' </summary>
''' <remarks></remarks>
Public Class OcrLibDocPagesEventArgs

    Private m_oPages As OcrEngineDocumentPageCollection
    Private m_iPagesCount As Integer
    Private m_iRecognizedPagesCount As Integer
    Private m_sHeaderId As String = ""
    Private m_sFileName As String = ""
    Private m_sErrorMessage As String = ""
    ' Can be PreProcess, Prepare, Result 
    Private m_sType As String = "Result"

    ''' <summary>
    ''' Used for OCRPagesDone, PagesLoaded, PagesRecognized, PagesCleanup events
    ''' </summary>
    ''' <param name="oPages"></param>
    ''' <param name="sHeaderId"></param>
    ''' <param name="sType">LoadDocument, DeterminationDone </param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sType As String, ByVal oPages As OcrEngineDocumentPageCollection, _
        ByVal sHeaderId As String, ByVal sFileName As String, ByVal sErrorMessage As String)
        ' A missing page collection is replaced with an empty one, so DocumentPages is never
        ' Nothing for objects made with this constructor.
        If oPages Is Nothing Then
            oPages = New OcrEngineDocumentPageCollection
        End If
        m_sType = sType
        m_oPages = oPages
        m_sErrorMessage = sErrorMessage
        m_sFileName = sFileName
        m_sHeaderId = sHeaderId
    End Sub

    ''' <summary>
    ''' Used for OnPageRecognized event
    ''' </summary>
    ''' <param name="sType"></param>
    ''' <param name="iRecognizedPagesCount"></param>
    ''' <param name="iPagesCount"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sType As String, ByVal iRecognizedPagesCount As Integer, _
        ByVal iPagesCount As Integer)

        ' This progress form sets no pages, so DocumentPages stays Nothing, and the header id,
        ' file name and error message keep their empty-string defaults.
        m_sType = sType
        m_iPagesCount = iPagesCount
        m_iRecognizedPagesCount = iRecognizedPagesCount
    End Sub

    Public ReadOnly Property TypeAction() As String
        Get
            Return (m_sType)
        End Get
    End Property

    Public ReadOnly Property DocumentPages() As OcrEngineDocumentPageCollection
        Get
            Return (m_oPages)
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return (m_sErrorMessage)
        End Get
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return (m_sFileName)
        End Get
    End Property

    Public ReadOnly Property ID() As String
        Get
            Return (m_sHeaderId)
        End Get
    End Property

    Public ReadOnly Property RecognizedPagesCount() As Integer
        Get
            Return (m_iRecognizedPagesCount)
        End Get
    End Property

    Public ReadOnly Property PagesCount() As Integer
        Get
            Return (m_iPagesCount)
        End Get
    End Property

End Class

''' <summary>
''' This argument used in all document events.
''' </summary>
''' <remarks></remarks>
Public Class DocumentEventArgs
    Private m_oDocInfo As DocumentBatch
    Private m_oPageCollection As OcrEngineDocumentPageCollection
    Private m_iHeaderId As Integer = -1
    Private m_sType As String = ""
    ''' <summary>
    ''' DocumentId defaults to -1 and DocInfo to Nothing, and each constructor sets only one of
    ''' them, so DocumentId reads -1 after this batch constructor unless it is set later.
    ''' </summary>
    Public Sub New(ByVal sType As String, ByVal oDocInfo As DocumentBatch)
        m_oDocInfo = oDocInfo
        m_sType = sType
    End Sub
    Public Sub New(ByVal sType As String, ByVal iHeaderId As Integer)
        m_iHeaderId = iHeaderId
        m_sType = sType
    End Sub

    Public ReadOnly Property TypeName() As String
        Get
            Return m_sType
        End Get
    End Property

    Public Property DocumentId() As Integer
        Get
            Return m_iHeaderId
        End Get
        Set(ByVal Value As Integer)
            m_iHeaderId = Value
        End Set
    End Property

    Public Property DocInfo() As DocumentBatch
        Get
            Return m_oDocInfo
        End Get
        Set(ByVal Value As DocumentBatch)
            m_oDocInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' Neither constructor sets the page collection, so it is Nothing until assigned through this
    ''' property.
    ''' </summary>
    Public Property DocPageCollection() As OcrEngineDocumentPageCollection
        Get
            Return (m_oPageCollection)
        End Get
        Set(ByVal Value As OcrEngineDocumentPageCollection)
            m_oPageCollection = Value
        End Set
    End Property

End Class

Public Class OcrLibEvents

End Class

End Namespace

Namespace [Lib]
    ''' <summary>
    ''' Delegate signatures for the events, each pairing a sender with one of the argument classes
    ''' above.
    ''' </summary>
    Public Delegate Sub OcrLibFieldValueEventHandler(ByVal sender As Object, ByVal e As OcrLibFieldValueEventArgs)
    Public Delegate Sub OcrLibDocPagesEventHandler(ByVal sender As Object, ByVal e As OcrLibDocPagesEventArgs)
    Public Delegate Sub OCRLibProcessingEventHandler(ByVal sender As Object, ByVal e As OCRLibProcessingEventArgs)
    Public Delegate Sub DocumentEventHandler(ByVal sender As Object, ByVal e As DocumentEventArgs)
    Public Delegate Sub WagesEventHandler(ByVal sender As Object, ByVal e As WagesEventArgs)
End Namespace

' Holds the identifying and configuration data of one dossier as a plain property bag. Each
' property reads and writes its own backing field with no validation or side effects, and nothing
' here loads or saves the data.
Imports PELMEVEL.Tools.Enums
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System
Imports System.Data

Namespace [Lib]
  ''' <summary>
  ''' A new instance has empty strings for its text properties, -1 for both identifiers, purchase
  ''' mode on, an empty VAT percentage list, and no lookup tables until they are assigned.
  ''' </summary>
  Public Class DossierInfo

#Region "Members"
        Private m_sName As String = ""
        ''' <summary>
        ''' Both identifiers start at -1 instead of the Integer default of 0, so an unset Id or
        ''' FirmId reads as -1.
        ''' </summary>
        Private m_iFirmId As Integer = -1
        Private m_iDossierId As Integer = -1
        Private m_sVATNumber As String = ""
        Private m_sAccountNumber As String = ""
        Private m_sPhoneNumber As String = ""
        Private m_sInternet As String = ""
        ''' <summary>
        ''' Starts True, while IsInvoicing starts False. The two flags are stored independently, and
        ''' nothing here keeps them consistent.
        ''' </summary>
        Private m_bIsPurchase As Boolean = True
        ''' <summary>
        ''' Created per instance, so VATPercentages is not Nothing unless a caller assigns Nothing.
        ''' The list is untyped, so readers and writers must agree on its element type.
        ''' </summary>
        Private m_sVATPercentages As New ArrayList
        ''' <summary>
        ''' DocType and ScanDocType default to 0 and are stored without range checks.
        ''' </summary>
        Private m_iDocType As Integer
        Private m_iScanDocType As Integer
        Private m_bIsInvoicing As Boolean
        ''' <summary>
        ''' The four DataTable fields stay Nothing until they are set, so readers must check for
        ''' Nothing before use.
        ''' </summary>
        Private m_oSearchFormatDS As DataTable
        Private m_oSearchGrpFormatDS As DataTable
        Private m_oKeywordDS As DataTable
        Private m_oSearchKeywordDS As DataTable
#End Region 'Members 

#Region "Properties"

        Public Property CompanyName() As String
            Get
                Return m_sName
            End Get
            Set(ByVal Value As String)
                m_sName = Value
            End Set
        End Property

        Public Property FirmId() As Integer
            Get
                Return m_iFirmId
            End Get
            Set(ByVal Value As Integer)
                m_iFirmId = Value
            End Set
        End Property

        Public Property Id() As Integer
            Get
                Return m_iDossierId
            End Get
            Set(ByVal Value As Integer)
                m_iDossierId = Value
            End Set
        End Property

        Public Property VATNumber() As String
            Get
                Return m_sVATNumber
            End Get
            Set(ByVal Value As String)
                m_sVATNumber = Value
            End Set
        End Property

        Public Property AccountNumber() As String
            Get
                Return m_sAccountNumber
            End Get
            Set(ByVal Value As String)
                m_sAccountNumber = Value
            End Set
        End Property

        Public Property PhoneNumber() As String
            Get
                Return m_sPhoneNumber
            End Get
            Set(ByVal Value As String)
                m_sPhoneNumber = Value
            End Set
        End Property

        Public Property Internet() As String
            Get
                Return m_sInternet
            End Get
            Set(ByVal Value As String)
                m_sInternet = Value
            End Set
        End Property

        Public Property IsPurchase() As Boolean
            Get
                Return m_bIsPurchase
            End Get
            Set(ByVal Value As Boolean)
                m_bIsPurchase = Value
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

        Public Property DocType() As Integer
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

        ''' <summary>
        ''' The getter hands out the stored list itself, so Add or Remove through it changes this
        ''' object's percentages. The setter replaces the reference.
        ''' </summary>
        Public Property VATPercentages() As ArrayList
            Get
                Return m_sVATPercentages
            End Get
            Set(ByVal Value As ArrayList)
                m_sVATPercentages = Value
            End Set
        End Property

        ''' <summary>
        ''' Each DataTable property stores and returns the caller's table reference, so changes to
        ''' that table are visible through every holder of it.
        ''' </summary>
        Public Property SearchFormatDS() As DataTable
            Get
                Return m_oSearchFormatDS
            End Get
            Set(ByVal Value As DataTable)
                m_oSearchFormatDS = Value
            End Set
        End Property

        Public Property SearchGrpFormatDS() As DataTable
            Get
                Return m_oSearchGrpFormatDS
            End Get
            Set(ByVal Value As DataTable)
                m_oSearchGrpFormatDS = Value
            End Set
        End Property

        Public Property KeywordDS() As DataTable
            Get
                Return m_oKeywordDS
            End Get
            Set(ByVal Value As DataTable)
                m_oKeywordDS = Value
            End Set
        End Property

        Public Property SearchKeywordDS() As DataTable
            Get
                Return m_oSearchKeywordDS
            End Get
            Set(ByVal Value As DataTable)
                m_oSearchKeywordDS = Value
            End Set
        End Property

#End Region 'Properties 
    End Class
End Namespace

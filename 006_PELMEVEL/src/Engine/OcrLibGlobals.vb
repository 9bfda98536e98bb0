' Holds the lookup tables the OCR engine reads during recognition: search and group formats,
' static and dynamic keywords, document languages, and template field and column tables. Each Load
' method uses a DataTable passed in by the caller when one is given. Otherwise it falls back to an
' XML file under the DB folder of the startup path, so that path must be resolved before any Load
' call. GetDocKeywords and GetAllDocKeywords read the keyword table lazily, loading it from XML on
' first use when LoadKeywords or DocKeywordDS has not filled it, and return keyword rows ordered
' by SeqNumber. Building an instance also removes week-old files from a temp subfolder.
#Region " Imports "

Imports System.Diagnostics
Imports System.IO
Imports Dictionary
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Engine.DocEngine.DB
Imports Dictionary.SearchFormat
Imports Dictionary.SearchKeyword
Imports PELMEVEL.InvoiceLib

#End Region

Namespace Engine
    Partial Public Class OcrLibGlobals
        Inherits OcrWrapperGlobals


#Region " Fields "

        ''' <summary>
        ''' Shared by every instance of the class, so a value set through one instance is seen by
        ''' all.
        ''' </summary>
        Friend Shared g_sLicenseKey As String

#End Region

#Region " Fields "

        ''' <summary>
        ''' These three number-field collections start as Nothing and are exposed unchanged through
        ''' CurrencyList, NumericList and PercentageList.
        ''' </summary>
        Private m_obCurrencyList As CalcNumberFieldCollection
        Private m_obNumericList As CalcNumberFieldCollection
        Private m_obPercentageList As CalcNumberFieldCollection

        ''' <summary>
        ''' Backs VertTotalLinesCount and starts at zero.
        ''' </summary>
        Private m_iVertTotalLinesCount As Integer

        ''' <summary>
        ''' Rebuilt by LoadSearchFormats, either from a supplied table or from TSearchFormat.xml,
        ''' and then filled for one language.
        ''' </summary>
        Private m_obSearchFormat As TSearchFormatDS

        ' Dictionary for Group Format
        Private m_obGrpSearchFormat As TSearchFormatDS

#End Region

#Region " Public Types "


#End Region

#Region " Member Variables "

        Private m_bIsStandardOrderNumber As Boolean = True

        ''' <summary>
        ''' Backs Pagewidth; this width applies until a caller sets another.
        ''' </summary>
        Private m_iPagewidth As Integer = 1664

        ''' <summary>
        ''' Backs IsHorizontalPercList and defaults to True.
        ''' </summary>
        Private m_bHorzTotalLines As Boolean = True

        ''' <summary>
        ''' The field initializer runs before the constructor body, so for web use this desktop
        ''' folder is replaced; changing it later through StartupPath redirects only the loads made
        ''' after the change.
        ''' </summary>
        Friend m_sStartupPath As String = System.Windows.Forms.Application.StartupPath()

        ''' <summary>
        ''' Shared flag, False until set, and visible to all instances.
        ''' </summary>
        Friend Shared g_bTemplateLoaded As Boolean


#End Region

#Region " Properties "

        Private m_obFirmFormat As DataTable
        ''' <summary>
        ''' Like every table setter here, this stores the caller's reference as given, without
        ''' copying it.
        ''' </summary>
        Public Property FirmFormatDS() As DataTable
            Get
                Return m_obFirmFormat
            End Get
            Set(ByVal Value As DataTable)
                m_obFirmFormat = Value
            End Set
        End Property

        ''' <summary>
        ''' LoadSearchFormats replaces this wholesale, so a value set here is lost on the next load.
        ''' </summary>
        Public Property SearchFormatDS() As TSearchFormatDS
            Get
                Return m_obSearchFormat
            End Get
            Set(ByVal Value As TSearchFormatDS)
                m_obSearchFormat = Value
            End Set
        End Property

        ''' <summary>
        ''' LoadSearchFormats overwrites this only when a group table is passed, so a value set here
        ''' survives a load made without one.
        ''' </summary>
        Public Property SearchGrpFormatDS() As TSearchFormatDS
            Get
                Return m_obGrpSearchFormat
            End Get
            Set(ByVal Value As TSearchFormatDS)
                m_obGrpSearchFormat = Value
            End Set
        End Property

        Private m_obDocTypeFormat As DataTable
        Public Property DocTypeFormatDS() As DataTable
            Get
                Return m_obDocTypeFormat
            End Get
            Set(ByVal Value As DataTable)
                m_obDocTypeFormat = Value
            End Set
        End Property

        Private m_obKeyword As DataTable
        ''' <summary>
        ''' LoadKeywords and both GetDocKeywords methods read and fill this same field, so setting a
        ''' table here makes the Get methods skip their XML fallback.
        ''' </summary>
        Public Property DocKeywordDS() As DataTable
            Get
                Return m_obKeyword
            End Get
            Set(ByVal Value As DataTable)
                m_obKeyword = Value
            End Set
        End Property

        Private m_obSearchKeyword As TSearchKeywordDS
        ''' <summary>
        ''' Replaced by either LoadSearchKeywords overload.
        ''' </summary>
        Public Property SearchKeywordDS() As TSearchKeywordDS
            Get
                Return m_obSearchKeyword
            End Get
            Set(ByVal Value As TSearchKeywordDS)
                m_obSearchKeyword = Value
            End Set
        End Property

        Private m_obTemplateFieldDS As DataTable
        Private m_obDocTemplateFieldDS As DataTable
        Private m_obDocTemplateTableColumnDS As DataTable
        Private m_obTemplateTableColumnDS As DataTable

        Private m_obDocumentLanguageDS As DataTable
        Public Property DocumentLanguageDS() As DataTable
            Get
                Return m_obDocumentLanguageDS
            End Get
            Set(ByVal Value As DataTable)
                m_obDocumentLanguageDS = Value
            End Set
        End Property

        ''' <summary>
        ''' Filled together with TemplateFieldDS by LoadTemplateField.
        ''' </summary>
        Public Property TemplateTableColumnDS() As DataTable
            Get
                Return m_obTemplateTableColumnDS
            End Get
            Set(ByVal Value As DataTable)
                m_obTemplateTableColumnDS = Value
            End Set
        End Property

        Public Property TemplateFieldDS() As DataTable
            Get
                Return m_obTemplateFieldDS
            End Get
            Set(ByVal Value As DataTable)
                m_obTemplateFieldDS = Value
            End Set
        End Property

        ''' <summary>
        ''' Filled together with DocTemplateTableColumnDS by LoadDocTemplateField.
        ''' </summary>
        Public Property DocTemplateFieldDS() As DataTable
            Get
                Return m_obDocTemplateFieldDS
            End Get
            Set(ByVal Value As DataTable)
                m_obDocTemplateFieldDS = Value
            End Set
        End Property

        Public Property DocTemplateTableColumnDS() As DataTable
            Get
                Return m_obDocTemplateTableColumnDS
            End Get
            Set(ByVal Value As DataTable)
                m_obDocTemplateTableColumnDS = Value
            End Set
        End Property

        Public Property IsStandardOrderNumber() As Boolean
            Get
                Return m_bIsStandardOrderNumber
            End Get
            Set(ByVal Value As Boolean)
                m_bIsStandardOrderNumber = Value
            End Set
        End Property

        ' Default page width is for A4 paper size
        Public Property Pagewidth() As Integer
            Get
                Return m_iPagewidth
            End Get
            Set(ByVal Value As Integer)
                m_iPagewidth = value
            End Set
        End Property

        Public Property VertTotalLinesCount() As Integer
            Get
                Return m_iVertTotalLinesCount
            End Get
            Set(ByVal Value As Integer)
                m_iVertTotalLinesCount = Value
            End Set
        End Property

        Public Property IsHorizontalPercList() As Boolean
            Get
                Return m_bHorzTotalLines
            End Get
            Set(ByVal Value As Boolean)
                m_bHorzTotalLines = Value
            End Set
        End Property

        Public Property CurrencyList() As CalcNumberFieldCollection
            Get
                Return m_obCurrencyList
            End Get

            Set(ByVal Value As CalcNumberFieldCollection)
                m_obCurrencyList = Value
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

        Public Property NumericList() As CalcNumberFieldCollection
            Get
                Return m_obNumericList
            End Get
            Set(ByVal Value As CalcNumberFieldCollection)
                m_obNumericList = Value
            End Set
        End Property

        Public Property StartupPath() As String
            Get
                Return m_sStartupPath
            End Get
            Set(ByVal Value As String)
                m_sStartupPath = Value
            End Set
        End Property

        Friend Shared g_sDevLicKey As String = "1002515804180275841099679431"

#End Region

#Region " Methods "

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Name:     LoadSearchFormats
        ' Inputs:   none
        ' Outputs:  none
        ' Purpose:  Load the search formats from XML to internal list
        ' Date  :   Jan 2005
        '
        '
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Public Sub LoadSearchFormats(ByVal sLanguage As String, ByVal obSearchFormatDS As DataTable, ByVal obGrpSearchFormatDS As DataTable)
            ' Fallback path, read only when no search-format table is passed in.
            Dim oFileName As String = Me.m_sStartupPath & "/DB/TSearchFormat.xml"

            If Not obSearchFormatDS Is Nothing Then
                m_obSearchFormat = New TSearchFormatDS(obSearchFormatDS)
            Else
                m_obSearchFormat = New TSearchFormatDS(oFileName)
            End If
            ' Runs for either source, so the language filter applies to caller tables and file
            ' data alike.
            m_obSearchFormat.FillDictionary(sLanguage, m_obSearchFormat.tSearchDS._TSearchFormat)


            ' Group formats come only from a caller's table and have no XML fallback; without one
            ' the group dictionary keeps its earlier value, which is Nothing if nothing filled it
            ' before.
            If Not obGrpSearchFormatDS Is Nothing Then
                m_obGrpSearchFormat = New TSearchFormatDS(obGrpSearchFormatDS, True)
                m_obGrpSearchFormat.FillGrpDictionary(m_obGrpSearchFormat.tSearchDS._TSearchFormat)
            End If
        End Sub

        ' Loads not only dynamic keywords but also fixed keywords
        ' KEEP THIS!!! IT IS LOADING THE STATIC DICTIONARY
        Public Sub LoadKeywords(ByVal sDocType As String, ByVal obKeyword As DataTable)
            ' A supplied table wins, and TKeyword.xml is read only when it is Nothing.
            If (obKeyword Is Nothing) Then
                Dim sKeywordFileName As String
                Dim view As DataView

                sKeywordFileName = m_sStartupPath & "/DB/TKeyword.xml"

                Dim oKeywordFile As New PELMEVEL.Engine.DocEngine.DB.TKeyword
                ' A missing file ends the call silently and leaves any earlier keyword table in
                ' place.
                If Not System.IO.File.Exists(sKeywordFileName) Then Exit Sub

                oKeywordFile.ReadXml(sKeywordFileName)
                ' Copy detaches the first table from the typed dataset so it can be stored alone;
                ' rows for every doc type are kept, and filtering by type happens when keywords
                ' are fetched.
                m_obKeyword = oKeywordFile.Tables(0).Copy
                view = New DataView(m_obKeyword, String.Format("DocType='{0}'", sDocType), Nothing, DataViewRowState.CurrentRows)
            Else
                ' The caller's table is kept by reference, so later changes to it show up here.
                m_obKeyword = obKeyword
            End If

        End Sub

        ' KEEP THIS!!! IT IS LOADING THE DYNAMIC DICTIONARY
        Public Sub LoadSearchKeywords( _
            ByVal sDocType As String, _
             ByVal sLanguage As String, _
             ByVal obSearchKeywordDS As DataTable)

            ' Same XML fallback as the single-argument overload below.
            Dim oFileName As String = Me.m_sStartupPath & "/DB/TSearchKeyword.xml"

            If Not obSearchKeywordDS Is Nothing Then
                m_obSearchKeyword = New TSearchKeywordDS(obSearchKeywordDS)
            Else
                m_obSearchKeyword = New TSearchKeywordDS(oFileName)
            End If
            ' Builds the dictionary for sDocType and sLanguage, whereas the single-argument
            ' overload passes only the table.
            m_obSearchKeyword.FillDictionary(sDocType, sLanguage, m_obSearchKeyword.tSearchDS._TSearchKeyword)

        End Sub

        ' gets all dynamic keywords eventually for a given language
        Public Sub LoadSearchKeywords(ByVal obSearchKeywordDS As DataTable)

            Dim oFileName As String = Me.m_sStartupPath & "/DB/TSearchKeyword.xml"

            If Not obSearchKeywordDS Is Nothing Then
                m_obSearchKeyword = New TSearchKeywordDS(obSearchKeywordDS)
            Else
                m_obSearchKeyword = New TSearchKeywordDS(oFileName)
            End If
            ' No doc type or language is passed, so the dictionary is built from the whole keyword
            ' table.
            m_obSearchKeyword.FillDictionary(m_obSearchKeyword.tSearchDS._TSearchKeyword)

        End Sub

        ''' <summary>
        ''' Returns False only when no table is supplied and TDocumentLanguage.xml does not exist;
        ''' the stored language table is then left unchanged.
        ''' </summary>
        Public Function LoadDocumentLanguages(ByVal obDocumentLanguageDS As DataTable) As Boolean

            Dim sDocumentLanguageFileName As String
            Dim oDocumentLanguageFile As PELMEVEL.Engine.InvEngine.DB.TDocumentLanguage
            oDocumentLanguageFile = New PELMEVEL.Engine.InvEngine.DB.TDocumentLanguage
            sDocumentLanguageFileName = Me.m_sStartupPath & "/DB/TDocumentLanguage.xml"

            If Not obDocumentLanguageDS Is Nothing Then
                m_obDocumentLanguageDS = obDocumentLanguageDS
            Else
                If Not System.IO.File.Exists(sDocumentLanguageFileName) Then Return False
                oDocumentLanguageFile.ReadXml(sDocumentLanguageFileName)
                m_obDocumentLanguageDS = oDocumentLanguageFile.Tables(0).Copy
            End If
            Return True
        End Function

        ''' <summary>
        ''' The caller's data is used only when both tables are supplied; if either is Nothing, both
        ''' are read from TTemplateField.xml and a lone supplied table is ignored.
        ''' </summary>
        Public Function LoadTemplateField(ByVal obInvoiceFieldDS As DataTable, ByVal obInvoiceTableColumnDS As DataTable) As Boolean

            Dim sInvoiceFieldFileName As String
            Dim oInvoiceFieldFile As TTemplateFields
            oInvoiceFieldFile = New TTemplateFields
            sInvoiceFieldFileName = Me.m_sStartupPath & "/DB/TTemplateField.xml"

            If Not obInvoiceFieldDS Is Nothing AndAlso Not obInvoiceTableColumnDS Is Nothing Then
                m_obTemplateFieldDS = obInvoiceFieldDS
                m_obTemplateTableColumnDS = obInvoiceTableColumnDS
            Else
                ' Returning False leaves both stored tables unchanged.
                If Not File.Exists(sInvoiceFieldFileName) Then Return False
                oInvoiceFieldFile.ReadXml(sInvoiceFieldFileName)
                ' In this file, index 0 holds the fields and index 1 the table columns.
                m_obTemplateFieldDS = oInvoiceFieldFile.Tables(0).Copy
                m_obTemplateTableColumnDS = oInvoiceFieldFile.Tables(1).Copy
            End If
            Return True
        End Function

        ''' <summary>
        ''' Follows the same both-or-neither rule as LoadTemplateField, with TDocTemplateField.xml
        ''' as the fallback.
        ''' </summary>
        Public Function LoadDocTemplateField(ByVal obDocFieldDS As DataTable, ByVal obDocTableColumnDS As DataTable) As Boolean

            Dim sDocFieldFileName As String
            Dim oDocFieldFile As TDocTemplateFields
            oDocFieldFile = New TDocTemplateFields
            sDocFieldFileName = Me.m_sStartupPath & "/DB/TDocTemplateField.xml"

            If Not obDocFieldDS Is Nothing AndAlso Not obDocTableColumnDS Is Nothing Then
                m_obDocTemplateFieldDS = obDocFieldDS
                m_obDocTemplateTableColumnDS = obDocTableColumnDS
            Else
                If Not File.Exists(sDocFieldFileName) Then Return False
                oDocFieldFile.ReadXml(sDocFieldFileName)
                ' This file's order is the reverse of TTemplateField.xml: index 1 holds the fields
                ' and index 0 the table columns.
                m_obDocTemplateFieldDS = oDocFieldFile.Tables(1).Copy
                m_obDocTemplateTableColumnDS = oDocFieldFile.Tables(0).Copy
            End If
            Return True
        End Function

        ' Returns list of Results for keywords
        ' The keywords are sorted by SeqNumber so that calculated fields may be processed correctly
        ' OcrResults list can only be created by the Results Manager
        Friend Function GetDocKeywords(ByVal sDocType As String, ByRef obResults As OcrResults.OcrEngineDocProcessingResults, ByVal bHaveMultiValue As Boolean, ByVal sDBPath As String) As ArrayList
            Dim view As DataView
            Dim dbFile As PELMEVEL.Engine.DocEngine.DB.TKeyword
            Dim obKeywords As DataTable

            ' sDocType must not be Nothing, since Trim is called on it; a blank or whitespace-only
            ' type becomes "All", which the filter below lowercases to "all".
            If sDocType.Trim() = "" Then sDocType = "All"

            ' Lazy load: only when no keyword table is cached is one read, here from TKeywords.xml
            ' under sDBPath rather than the startup path's DB folder, and the copy is cached for
            ' later calls.
            If (Me.DocKeywordDS Is Nothing) Then
                dbFile = New PELMEVEL.Engine.DocEngine.DB.TKeyword
                dbFile.ReadXml(sDBPath & "/TKeywords.xml")
                Me.DocKeywordDS = dbFile.Tables(0).Copy
            End If
            obKeywords = Me.DocKeywordDS

            ' Compares DocType with the lowercased type and IsHaveMultiValue with the text True or
            ' False, which VB produces when concatenating a Boolean; rows come back sorted by
            ' SeqNumber. Example: "Invoice" and False give DocType = 'invoice' and
            ' IsHaveMultiValue = 'False'.
            view = New DataView(obKeywords, "DocType = '" & sDocType.ToLower & "' and IsHaveMultiValue = '" & bHaveMultiValue & "'", "SeqNumber", DataViewRowState.CurrentRows)

            Dim list As New ArrayList
            If view Is Nothing Then Return list

            Dim i As Integer
            Try
                ' Each keyword is registered in obResults as an empty memo field with an empty
                ' rectangle and zero before it joins the list, so the results gain one placeholder
                ' per returned keyword, in SeqNumber order.
                Dim oDocMgr As New PELMEVEL.DocumentLib.OcrDocFieldMgr
                For i = 0 To view.Count - 1
                    Dim oKeyword As New DocEngine.DB.OcrKeyword(view(i).Row)

                    oDocMgr.AddResultField(oKeyword.FieldName, OcrResults.OcrEngineResultFieldDataType.OCRDataTypeMemo, "", New Rectangle, 0, obResults)
                    list.Add(oKeyword)
                Next i
            Catch ex As Exception
                ' Any failure is traced and rethrown wrapped, so the caller gets no partial list;
                ' fields already added to obResults are not removed here.
                Trace.WriteLine("ERROR: GetDocKeywords - " & ex.Message)
                Throw New System.ApplicationException("Failed to get list of keyword names", ex)
            End Try
            Return list
        End Function

        ' Gets all added keywords
        Public Function GetAllDocKeywords(ByVal oMgr As [Lib].OcrFieldMgr, ByVal sDocType As String) As ArrayList
            Dim view As DataView
            Dim dbFile As PELMEVEL.Engine.DocEngine.DB.TKeyword
            Dim obKeywords As DataTable

            ' Same blank-type handling as GetDocKeywords, but the type is not lowercased below.
            If sDocType.Trim() = "" Then sDocType = "All"

            ' Lazy load from TKeyword.xml under the startup path's DB folder, caching the copy in
            ' DocKeywordDS.
            If (Me.DocKeywordDS Is Nothing) Then
                dbFile = New PELMEVEL.Engine.DocEngine.DB.TKeyword
                dbFile.ReadXml(Me.m_sStartupPath & "/DB/TKeyword.xml")
                Me.DocKeywordDS = dbFile.Tables(0).Copy
            End If
            obKeywords = Me.DocKeywordDS

            ' Unlike GetDocKeywords, this ignores IsHaveMultiValue and registers no result fields;
            ' it only wraps each matching row, ordered by SeqNumber.
            view = New DataView(obKeywords, "DocType = '" & sDocType & "'", "SeqNumber", DataViewRowState.CurrentRows)

            Dim list As New ArrayList
            If view Is Nothing Then Return list

            Dim i As Integer
            Try
                For i = 0 To view.Count - 1
                    Dim oKeyword As New DocEngine.DB.OcrKeyword(view(i).Row)

                    list.Add(oKeyword)
                Next i
            Catch ex As Exception
                Trace.WriteLine("ERROR: GetDocKeywords - " & ex.Message)
                Throw New System.ApplicationException("Failed to get whole list of keyword names", ex)
            End Try
            Return list
        End Function

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Cleans up not needed files
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Private Sub CleanupFiles(ByVal sRootPath As String)

            ' GetFiles lists only the top level of sRootPath, so subfolders and their contents are
            ' left alone.
            For Each sFileName As String In System.IO.Directory.GetFiles(sRootPath)

                Dim oFileInfo As New System.IO.FileInfo(sFileName)

                Dim dLastWriteTime As DateTime = oFileInfo.LastWriteTime

                ' Compares calendar dates only: a file last written eight days ago is deleted,
                ' while one written exactly seven days ago, at any time of day, is kept.
                If dLastWriteTime.Date < DateTime.Today.AddDays(-7).Date Then

                    Try
                        ' Resetting the attributes and the read-only flag first lets Delete remove
                        ' files that would otherwise refuse it.
                        oFileInfo.Attributes = IO.FileAttributes.Normal
                        oFileInfo.IsReadOnly = False
                        oFileInfo.Delete()
                    Catch
                        Continue For
                    End Try

                End If
            Next
        End Sub


        ''' <summary>
        ''' The startup path is resolved first, because every Load method builds its file paths from
        ''' it. Then files older than a week are deleted from this library's own subfolder of the
        ''' user's temp folder.
        ''' </summary>
        Public Sub New(ByVal bUsedInWeb As Boolean)
            ' HttpContext.Current is Nothing outside a web request, so with bUsedInWeb True the
            ' object must be created while a request is being handled; the web path appends /Bin
            ' to the application root.
            m_sStartupPath = If(bUsedInWeb, System.Web.HttpContext.Current.Server.MapPath("~") & "/Bin", System.Windows.Forms.Application.StartupPath)
            ' delete all files older than a week from this library's subfolder of the temp folder
            CleanupFiles(IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath, "PELMEVEL")).FullName)
        End Sub

#End Region


    End Class
End Namespace

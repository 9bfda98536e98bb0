' The OcrEngine class drives an OCR base engine for document recognition and invoice field
' extraction. Every constructor except the parameterless one funnels into InitEngine. InitEngine
' builds the per-instance OcrLibGlobals, creates the Temp and DB folders, stores the license key
' in a shared field and activates the license. The resulting activation flag gates Initialize and
' GetOcrResultPage. The Friend On... methods relay events from helper classes to subscribers,
' while the field-value handler writes cleaned values and suspect flags back into the event
' arguments. FindFirmID and _calcReferencePoint run the invoice-specific search and the page
' reference-point calculation on recognized pages.
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.Image
Imports PELMEVEL.Engine
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.OcrResults
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.TrainerLib
Imports System.Runtime.InteropServices

Namespace [Lib]

	Partial Public NotInheritable Class OcrEngine
		Inherits OcrEngineBase
		Implements IDisposable
		Const DEFAULT_IMG_HEIGHT As Single = 2339

		''' <summary>
		''' Holds StartupPath, the loaded search formats and the order-number setting for this
		''' instance. InitEngine replaces it, so anything written to it before InitEngine runs is
		''' lost.
		''' </summary>
		Dim m_oLibGlobals As OcrLibGlobals
		Dim m_counter As Integer
		Dim m_bProcessTableByTemplate As Boolean
		''' <summary>
		''' Instance copy of the activation result taken in ActivateEngine. The shared wrapper flag
		''' is overwritten by each newly activated engine, but this field keeps the value this
		''' instance saw.
		''' </summary>
		Dim m_bIsActivated As Boolean

        'Plain data
        Dim m_oDocInfoList As New DocumentBatchCollection

		Dim m_obInvoiceFirm As InvoiceFirm
		Dim m_obDocumentUtil As DocumentUtil

		''' <summary>
		''' Starts as DutchNetherlands. Field cleanup and the search-format language code in
		''' FindFirmID both read it.
		''' </summary>
		Dim m_obLanguage As DocumentLanguage = DocumentLanguage.DutchNetherlands

		Dim m_emType As OcrEngineType

		Dim m_obTemplateDoc As OcrTemplateDocument
		Dim m_ProcessingResults As OcrEngineProcessingResults
		Dim m_strDimensionsDocPath As String

		Dim yDiff As Single = 1
		Dim xDiff As Single = 1


		''' <summary>
		''' Ansi marshals both .NET strings as single-byte ANSI strings for the native PDF2TXT
		''' export, and its integer status is returned unchanged.
		''' </summary>
		Private Declare Ansi Function Pdf2Txt1 Lib "pdf2txt.dll" Alias "PDF2TXT" (ByVal pdfFileName As String, ByVal txtFileName As String) As Integer
		Private Declare Ansi Sub SetPageSeparator1 Lib "pdf2txt.dll" Alias "SetPageSeparator" (ByVal pageSeparator As String)

		''' <summary>
		''' InitEngine is not called here, so no folders are created, no license key is stored and
		''' no activation happens. With type _UNKNOWN, GetOcrResultPage rejects this instance at its
		''' first check.
		''' </summary>
		Public Sub New()
			m_oLibGlobals = New OcrLibGlobals(False)
			m_obInvoiceFirm = New InvoiceFirm
			m_obDocumentUtil = New DocumentUtil
			m_emType = OcrEngineType._UNKNOWN
			MyBase.EngineType = m_emType
		End Sub 'New

        ''' <summary>
        ''' These overloads differ only in which arguments they fix. The defaults are no trial, an
        ''' empty root path (keeps the default StartupPath), FREngine and not used in web.
        ''' </summary>
        Public Sub New(ByVal sLicKey As String)
            InitEngine(sLicKey, False, "", OcrEngineType.FREngine, False)
        End Sub

		Public Sub New(ByVal sLicKey As String, ByVal bUsedInWeb As Boolean)
			InitEngine(sLicKey, False, "", OcrEngineType.FREngine, bUsedInWeb)
		End Sub

		''' <summary>
		''' Used in PELMEVEL update tool
		''' </summary>
		''' <param name="sLicKey"></param>
		''' <param name="iOrdernumbertype">0 = invoice year IJJJ; 1= standard YYYY-J-XXXXXX</param>
        Public Sub New(ByVal sLicKey As String, ByVal iOrdernumbertype As Integer)
            ' InitEngine must run first because it creates m_oLibGlobals; setting
            ' IsStandardOrderNumber before it would dereference Nothing.
            InitEngine(sLicKey, False, "", OcrEngineType.FREngine, False)
            ' An order number type of 1 sets IsStandardOrderNumber to 1, and any other value sets
            ' it to 0.
            m_oLibGlobals.IsStandardOrderNumber = If(iOrdernumbertype = 1, 1, 0)
        End Sub

		Public Sub New(ByVal sLicKey As String, ByVal emType As OcrEngineType)
			InitEngine(sLicKey, False, "", emType, False)
		End Sub

		Public Sub New(ByVal sLicKey As String, ByVal emType As OcrEngineType, ByVal bUsedInWeb As Boolean)
			InitEngine(sLicKey, False, "", emType, bUsedInWeb)
		End Sub

		''' <param name="bTrialVersion"></param>
		''' <param name="emType"></param>
		Public Sub New(ByVal sLicKey As String, ByVal bTrialVersion As Boolean, ByVal emType As OcrEngineType)
            InitEngine(sLicKey, bTrialVersion, "", emType, False)
        End Sub

		Public Sub New(ByVal sLicKey As String, ByVal sRootPath As String)
			InitEngine(sLicKey, False, sRootPath, OcrEngineType.FREngine, False)
		End Sub

		Public Sub New(ByVal sLicKey As String, ByVal sRootPath As String, ByVal bUsedInWeb As Boolean)
			InitEngine(sLicKey, False, sRootPath, OcrEngineType.FREngine, bUsedInWeb)
		End Sub

		''' <param name="bTrialVersion"></param>
		Public Sub New(ByVal sLicKey As String, ByVal bTrialVersion As Boolean, ByVal sRootPath As String)
			InitEngine(sLicKey, bTrialVersion, sRootPath, OcrEngineType.FREngine, False)
		End Sub

		''' <param name="emType"></param>
		Public Sub New(ByVal sLicKey As String, ByVal sRootPath As String, ByVal emType As OcrEngineType)
			InitEngine(sLicKey, False, sRootPath, emType, False)
		End Sub

		''' <param name="emType"></param>
		Public Sub New(ByVal sLicKey As String, ByVal sRootPath As String, ByVal emType As OcrEngineType, ByVal bUsedInWeb As Boolean)
			InitEngine(sLicKey, False, sRootPath, emType, bUsedInWeb)
		End Sub

		''' <param name="bTrialVersion"></param>
		''' <param name="emType"></param>
		Public Sub New(ByVal sLicKey As String, ByVal bTrialVersion As Boolean, ByVal sRootPath As String, ByVal emType As OcrEngineType)
			InitEngine(sLicKey, bTrialVersion, sRootPath, emType, False)
		End Sub

		''' <param name="sLicKey"></param>
		Private Sub InitEngine(ByVal sLicKey As String, ByVal bTrialVersion As Boolean, ByVal sRootPath As String, ByVal emType As OcrEngineType, ByVal bUsedInWeb As Boolean)
			m_oLibGlobals = New OcrLibGlobals(bUsedInWeb)
            ' VB string comparison treats Nothing as equal to "", so a Nothing root path also
            ' keeps the default StartupPath.
            If sRootPath <> "" Then
                m_oLibGlobals.StartupPath = sRootPath
            End If

			m_obInvoiceFirm = New InvoiceFirm
			m_obDocumentUtil = New DocumentUtil

			m_emType = emType

            MyBase.EngineType = emType

            InitializeProcessing()

            OcrLibGlobals.g_sLicenseKey = sLicKey

			' The Boolean result is discarded here; callers learn the outcome only through
			' m_bIsActivated-guarded methods.
			Call ActivateEngine(bTrialVersion)
		End Sub 'InitEngine

		Public Property Document() As OcrTemplateDocument
			Get
				Return m_obTemplateDoc
			End Get
			Set(ByVal Value As OcrTemplateDocument)
				m_obTemplateDoc = Value
			End Set
		End Property 'Document

		Public Property ProcessingResults() As OcrEngineProcessingResults
			Get
				Return m_ProcessingResults
			End Get
			Set(ByVal Value As OcrEngineProcessingResults)
				m_ProcessingResults = Value
			End Set
		End Property 'ProcessingResults

		Public Property RecordedDimensionsDocument() As String
			Get
				Return m_strDimensionsDocPath
			End Get
			Set(ByVal Value As String)
				m_strDimensionsDocPath = Value
			End Set
		End Property 'RecordedDimensionsDocument

		Public Property RecordRecognitionDimensions() As Boolean
			Get
				Return m_bRecordRecognitionDimensions
			End Get
			Set(ByVal Value As Boolean)
				m_bRecordRecognitionDimensions = Value
			End Set
		End Property 'RecordRecognitionDimensions

		Dim m_bRecordRecognitionDimensions As Boolean

		Friend Event OcrLibFieldValue As OcrLibFieldValueEventHandler
		Public Event OcrLibDocPages As OcrLibDocPagesEventHandler
		Public Event OcrLibSearch As OcrLibSearchEventHandler
		Public Event OcrLibSearchKeyword As OcrLibSearchKeywordEventHandler
		Public Event OcrLibProcessing As OCRLibProcessingEventHandler
		Public Event DocumentInfo As DocumentEventHandler

		Public ReadOnly Property InvoiceFirm() As InvoiceFirm
			Get
				Return m_obInvoiceFirm
			End Get
		End Property 'InvoiceFirm

		Public ReadOnly Property DocumentUtil() As DocumentUtil
			Get
				Return m_obDocumentUtil
			End Get
		End Property 'DocumentUtil

		''' <summary>
		''' Raising OCR Engine OcrLibFieldValue event from class
		''' </summary>
		''' <param name="e"></param>
		Friend Sub OnOcrLibFieldValue(ByVal e As OcrLibFieldValueEventArgs)
			RaiseEvent OcrLibFieldValue(Me, e)
		End Sub 'OnOcrLibFieldValue

		''' <summary>
		''' A new OcrFieldMgr is made per call. Results are written into e, so the code that raised
		''' the event reads the cleaned value or suspect flag from the same args after RaiseEvent
		''' returns. Event types other than the three handled leave e unchanged. FieldCleanup uses
		''' the engine language, invoice cleanup keys on the field name instead, and the suspect
		''' check compares the raw OCR value with the current field value.
		''' </summary>
		Friend Sub OnOcrLibFieldValue(ByVal sender As Object, ByVal e As OcrLibFieldValueEventArgs)
			Dim obMgr As New PELMEVEL.Lib.OcrFieldMgr

			Select Case e.EventType
				Case OcrLibFieldValueEventArgs.OcrFieldEventType.FieldCleanup
					' Cleanup the element
					e.FieldValue = obMgr.CleanupField(e.FieldValue, e.DataType, m_obLanguage)
				Case OcrLibFieldValueEventArgs.OcrFieldEventType.InvoiceCleanup
					Dim obInvoiceMgr As New PELMEVEL.TrainerLib.InvoiceFieldMgr
					e.FieldValue = obInvoiceMgr.CleanupField(e.FieldName, e.FieldValue)
				Case OcrLibFieldValueEventArgs.OcrFieldEventType.FieldIsSupect
					e.FieldSuspect = obMgr.IsFieldSuspect(e.OcrValue, e.FieldValue, e.DataType)
			End Select
		End Sub 'OnOcrLibFieldValue

		''' <summary>
		''' We do not use the keywords array in the event  
		''' </summary>
		''' <param name="e"></param>
		Friend Sub OnOcrLibDocPages(ByVal e As OcrLibDocPagesEventArgs)
			RaiseEvent OcrLibDocPages(Me, e)
		End Sub 'OnOcrLibDocPages

		Friend Sub OnOcrLibSearch(ByVal e As OcrLibSearchEventArgs)
			RaiseEvent OcrLibSearch(Me, e)

		End Sub

		Friend Sub OnOcrLibSearchKeyword(ByVal e As OcrLibSearchKeywordEventArgs)
			RaiseEvent OcrLibSearchKeyword(Me, e)
		End Sub

		Friend Sub OnOcrLibProcessing(ByVal e As OCRLibProcessingEventArgs)
			RaiseEvent OcrLibProcessing(Me, e)
		End Sub

		Friend Sub OnDocumentInfo(ByVal e As DocumentEventArgs)
			RaiseEvent DocumentInfo(Me, e)
		End Sub

		'Activate the SDK license
        Private Function ActivateEngine(ByVal bTrialVersion As Boolean) As Boolean
            ' The shared flag is written first and then copied, so both hold the same value right
            ' after activation.
            OcrWrapperGlobals.g_bActivated = MyBase.ActivateLicense(OcrLibGlobals.g_sLicenseKey, False)
            m_bIsActivated = OcrWrapperGlobals.g_bActivated

            Return OcrWrapperGlobals.g_bActivated

		End Function 'ActivateEngine

		''' <param name="sFirmId"></param>
		''' <param name="sInvoiceType"></param>
		''' <param name="sDocumentId"></param>
		Private Sub AddOnlyKeyFields(ByVal sFirmId As String, ByVal sInvoiceType As String, ByVal sDocumentId As Object, ByVal bIsInvoice As Boolean)
			Dim obMgr As New PELMEVEL.Lib.OcrFieldMgr
			ProcessingResults = New OcrEngineProcessingResults

            Dim Local As OcrEngineProcessingResults

			ProcessingResults.Fields.Clear()

			Local = ProcessingResults

			If bIsInvoice Then
				obMgr.AddResultField(OcrFieldNames.FirmIDField, OcrEngineResultFieldDataType.Firm, sFirmId, 0, Local)
				obMgr.AddResultField(OcrFieldNames.InvoiceTypeField, OcrEngineResultFieldDataType.Text, sInvoiceType, 0, Local)
			Else
				obMgr.AddResultField(OcrFieldNames.DocumentIDField, OcrEngineResultFieldDataType.Text, sDocumentId.ToString, 0, Local)
			End If

		End Sub 'AddOnlyKeyFields

		''' <param name="sType"></param>
		''' <param name="sImageFile"></param>
		''' <param name="sExportFile"></param>
		Public Function ExportImageToFile(ByVal sType As [String], ByVal sImageFile As String, ByVal sExportFile As String) As Boolean
			Return MyBase._exportImageToFile(sType, sImageFile, sExportFile)
		End Function 'ExportImageToFile

		Public Function HasHardwareToken() As Boolean
			Return MyBase._hasHardwareToken
		End Function 'HasHardwareToken

		Public Function HasLicense() As Boolean
			' An empty collection means no license. Otherwise only the first entry's IsActivated
			' decides the answer, and any further entries are ignored.
			Dim obLicenseFields As LicenseFieldCollection = MyBase._getTokenLicInfo(True)
			If obLicenseFields.Count = 0 Then
				Return False
			End If
			Return CType(obLicenseFields.Item(0), LicenseField).IsActivated
		End Function 'HasLicense

		Public Function GetTokenLicInfo() As LicenseFieldCollection
			Return MyBase._getTokenLicInfo(False)
		End Function 'GetTokenLicInfo

		''' <param name="AppPath"></param>
		''' <param name="DBPath"></param>
		''' <param name="TempFolder"></param>
		Private Function Initialize(ByVal AppPath As String, ByVal DBPath As String, ByVal TempFolder As String) As Boolean
			'Check if the SDK is activated
            If Not (m_bIsActivated) Then Throw New OcrEngineNotInitializedException(OcrErrorTexts.LicenseNotActivated)

			'Make an log entry
			Trace.WriteLine(OcrErrorTexts.TemplateEditorLog, OcrErrorTexts.Initialize)
			' The paths are traced before validation so a rejected path still appears in the log.
			Dim strText As String = String.Format(OcrErrorTexts.PathTempFolder, AppPath, DBPath, TempFolder)
			Trace.WriteLine(strText, OcrErrorTexts.Paths)

			'Validate the input arguments
			If AppPath = String.Empty OrElse AppPath.Length = 0 Then
				' Also reached for Nothing, because VB equality treats Nothing as String.Empty and
				' OrElse then skips the Length test. Validation stops at the first bad path, in
				' the order application, DB, then temp.
				Trace.WriteLine(OcrErrorTexts.EmptyPath, OcrErrorTexts.Exception)
				Throw New ArgumentException(OcrErrorTexts.EmptyPath, OcrErrorTexts.PathApp)
			ElseIf Not System.IO.Directory.Exists(AppPath) Then
				Trace.WriteLine(OcrErrorTexts.InvalidPath, OcrErrorTexts.Exception)
				Throw New ArgumentException(OcrErrorTexts.InvalidPath, OcrErrorTexts.PathApp)
			End If


			' The DB folder gets the same two checks: empty or Nothing first, then existence on
			' disk.
			If DBPath = String.Empty OrElse DBPath.Length = 0 Then
				Trace.WriteLine(OcrErrorTexts.EmptyDBPath, OcrErrorTexts.Exception)
				Throw New ArgumentException(OcrErrorTexts.EmptyDBPath, OcrErrorTexts.PathDB)
			ElseIf Not System.IO.Directory.Exists(DBPath) Then
				Trace.WriteLine(OcrErrorTexts.InvalidDBPath, OcrErrorTexts.Exception)
				Throw New ArgumentException(OcrErrorTexts.InvalidDBPath, OcrErrorTexts.PathDB)
			End If

			' The temp folder is checked last, in the same empty-then-exists order.
			If TempFolder = String.Empty OrElse TempFolder.Length = 0 Then
				Trace.WriteLine(OcrErrorTexts.EmptyTempPath, OcrErrorTexts.Exception)
				Throw New ArgumentException(OcrErrorTexts.EmptyTempPath, OcrErrorTexts.PathTemp)
			ElseIf Not System.IO.Directory.Exists(TempFolder) Then
				Throw New ArgumentException(OcrErrorTexts.InvalidTempPath, OcrErrorTexts.PathTemp)
			End If

			' Make an log entry
			Trace.WriteLine(OcrErrorTexts.Success, OcrErrorTexts.Initialize)

			' Every failure above is reported by an exception, so True is the only value returned.
			Return True

		End Function 'Initialize

		''' <summary>
		''' Paths are plain concatenations of StartupPath and the folder constants, with no
		''' separator inserted. Directory.CreateDirectory also creates missing parent folders, and
		''' existing folders are left as they are.
		''' </summary>
		Private Sub InitializeProcessing()
			' Make sure the Temp directory exists
			Dim strTempDir As String = m_oLibGlobals.StartupPath & OcrFileNames.FolderTemp

            If Not System.IO.Directory.Exists(strTempDir) Then
                System.IO.Directory.CreateDirectory(strTempDir)
            End If

			Dim strDBDir As String = m_oLibGlobals.StartupPath & OcrFileNames.FolderDb

            If Not System.IO.Directory.Exists(strDBDir) Then
                System.IO.Directory.CreateDirectory(strDBDir)
            End If
                             
        End Sub 'InitializeProcessing

		''' <param name="obPages"></param>
		''' <param name="sDossierId"></param>
		''' <param name="bIsPurchase"></param>
		''' <param name="obResults"></param>
		Public Sub FindFirmID(ByVal obPages As OcrEngineDocumentPageCollection, ByVal sDossierId As String, ByVal bIsPurchase As Boolean, ByRef obResults As OcrEngineProcessingResults)
			' first get the language of the doc
			GetDocumentLanguage(obPages)
			' The args start empty; a subscriber to OcrLibSearch is expected to fill
			' SearchFormatDS, and the same dataset is passed for both format parameters. The
			' language lookup has to run first because GetLanguageCode reads m_obLanguage.
			Dim args As New OcrLibSearchEventArgs()

			OnOcrLibSearch(args)

			m_oLibGlobals.LoadSearchFormats(GetLanguageCode(m_obLanguage), args.SearchFormatDS, args.SearchFormatDS)

			' obResults is passed on ByRef, so InvoiceFirm can fill or replace the caller's
			' results object.
			m_obInvoiceFirm.FindFirmID(m_oLibGlobals, m_obLanguage, obPages, sDossierId, bIsPurchase, obResults)

		End Sub 'FindFirmID

		''' <param name="sImageFile"></param>
		Public Function GetOcrResultPage(ByVal sImageFile As String) As OcrEngineDocumentPageCollection
			' The checks run in the order type, file extension, activation, folder initialization.
			' Only the last two dispose the engine with an empty path before throwing.
			If m_emType <> OcrEngineType.FREngine Then
				Throw New OcrEngineImageReadException("Type does not exists (Should be FREngine)")
			End If
			If Not IsValidFileExt(System.IO.Path.GetExtension(sImageFile)) Then
				Throw New OcrEngineImageReadException("Image does not exists")
			End If
			If Not m_bIsActivated Then
				_dispose("")
				Throw New OcrEngineNotInitializedException("Could not activate OCR Engine")
			End If
			' These paths use "/" separators appended to StartupPath.
			Dim DBPath As String = m_oLibGlobals.StartupPath + "/DB"
			Dim TempFolder As String = m_oLibGlobals.StartupPath + "/Temp"
			If Not Initialize(m_oLibGlobals.StartupPath, DBPath, TempFolder) Then
				_dispose("")
				Throw New OcrEngineNotInitializedException("OCR Engine Initialization failed")
			End If
            Dim obImage As New ImageEngine(OcrLibGlobals.g_sDevLicKey, OcrEngineType._UNKNOWN)

			obImage.GetImageSize(sImageFile)
			Dim resultsPage As OcrEngineDocumentPageCollection = Nothing
			' The engine is disposed with the image path once recognition ends, also when it
			' throws, before the pages are returned.
			Try
				' Recognition uses block text and Dutch regardless of m_obLanguage.
				resultsPage = CreateFRDigitalDocument(OcrTextType.Block, DocumentLanguage.Dutch, sImageFile)
			Finally
				_dispose(sImageFile)
			End Try
			Return resultsPage
		End Function

		''' <summary>
		''' Function to check the license key, instead of the standard Genius license key
		''' </summary>
		Public Function CheckValidLicenseKey() As Boolean
            ' Re-runs activation with the shared key but updates neither m_bIsActivated nor the
            ' shared wrapper flag.
            Return MyBase.ActivateLicense(OcrLibGlobals.g_sLicenseKey, False)
		End Function 'CheckValidLicenseKey

		''' <summary>
		''' the language to be used 
		''' </summary>
		Public Property DocumentLanguage() As DocumentLanguage
			Get
				Return m_obLanguage
			End Get
			Set(ByVal Value As DocumentLanguage)
				m_obLanguage = Value
			End Set
		End Property 'DocumentLanguage


		Public Function GetDocumentLanguage(ByVal sLang As String) As DocumentLanguage
			' Matching ignores case via ToUpper. For example, "french" returns French and "German"
			' falls through to DutchNetherlands. A Nothing argument throws on ToUpper.
			Select Case sLang.ToUpper
				Case "DUTCH NETHERLANDS"
					Return DocumentLanguage.DutchNetherlands
				Case "ENGLISH UNITED KINGDOM"
					Return DocumentLanguage.EnglishUK
				Case "FRENCH"
					Return DocumentLanguage.French
				Case "PORTUGUESE"
					Return DocumentLanguage.Portuguese
				Case "SPANISH"
					Return DocumentLanguage.Spanish
				Case "SWEDISH"
					Return DocumentLanguage.Swedish
				Case Else
					Return DocumentLanguage.DutchNetherlands
			End Select
		End Function 'GetDocumentLanguage

		''' <param name="lang"></param>
		''' <param name="bUserOverride"></param>
		Public Shared Function GetCultureInfo(ByVal lang As DocumentLanguage, ByVal bUserOverride As Boolean) As System.Globalization.CultureInfo
			' Shared, so it needs no engine instance; each call delegates to a new OcrFieldMgr.
			Dim obMgr As New OcrFieldMgr

			Return obMgr.GetCultureInfo(lang, bUserOverride)

		End Function 'GetCultureInfo

		''' <param name="obResults"></param>
		Private Function IsTotalsSuspected(ByVal obResults As OcrEngineProcessingResults) As String
			' The result is a string flag, "1" or "0". The first Amount field that is non-empty,
			' not "0" and marked suspect ends the scan. For example, an Amount of "0" marked
			' suspect is ignored, while "12,50" marked suspect gives "1".
			Dim sIsTotalsSuspect As String = "0"

			For i As Integer = 0 To obResults.Fields.Count - 1
				Dim obField As OcrEngineResultField = obResults.Fields(i)

				If obField.DataType = OcrEngineResultFieldDataType.Amount AndAlso obField.Value <> "" AndAlso obField.Value <> "0" AndAlso obField.IsSuspect Then
					sIsTotalsSuspect = "1"
					Exit For
				End If
			Next

			Return sIsTotalsSuspect
		End Function 'IsTotalsSuspected

		''' <param name="obResults"></param>
		Private Sub DeleteResultEmptyHeaderFields(ByRef obResults As OcrEngineProcessingResults)
			' Each value field is removed when its header field is blank. The six text headers are
			' compared with "", but the three amount headers are compared with "0". So an amount
			' header holding "" keeps its amount field, while a header of "0" deletes it.
			Dim obMgr As New PELMEVEL.Lib.OcrFieldMgr
			If obMgr.GetResultFieldValue(OcrFieldNames.BccIdHeaderField, obResults) = "" Then
				obMgr.DeleteResultField(OcrFieldNames.BccIdField, obResults)
			End If
			If obMgr.GetResultFieldValue(OcrFieldNames.VATNumberHeaderField, obResults) = "" Then
				obMgr.DeleteResultField(OcrFieldNames.VATNumberField, obResults)
			End If
			If obMgr.GetResultFieldValue(OcrFieldNames.CreditorAYHeaderField, obResults) = "" Then
				obMgr.DeleteResultField(OcrFieldNames.CreditorAYField, obResults)
			End If
			If obMgr.GetResultFieldValue(OcrFieldNames.CreditorAXHeaderField, obResults) = "" Then
				obMgr.DeleteResultField(OcrFieldNames.CreditorAXField, obResults)
			End If
			If obMgr.GetResultFieldValue(OcrFieldNames.WorkPeriodEndHeaderField, obResults) = "" Then
				obMgr.DeleteResultField(OcrFieldNames.WorkPeriodEndField, obResults)
			End If
			If obMgr.GetResultFieldValue(OcrFieldNames.InvoiceDateHeaderField, obResults) = "" Then
				obMgr.DeleteResultField(OcrFieldNames.InvoiceDateField, obResults)
			End If
			If obMgr.GetResultFieldValue(OcrFieldNames.TotalAmountHeaderField, obResults) = "0" Then
				obMgr.DeleteResultField(OcrFieldNames.TotalAmountField, obResults)
			End If
			If obMgr.GetResultFieldValue(OcrFieldNames.BaseHtHeaderField, obResults) = "0" Then
				obMgr.DeleteResultField(OcrFieldNames.BaseHtField, obResults)
			End If
			If obMgr.GetResultFieldValue(OcrFieldNames.VATAmountHeaderField, obResults) = "0" Then
				obMgr.DeleteResultField(OcrFieldNames.VATAmountField, obResults)
			End If
		End Sub 'DeleteResultEmptyHeaderFields

		Friend Function _calcReferencePoint(ByVal obPage As OcrEngineDocumentPage, ByVal iLine9CharNineCnt As Integer, ByVal sRefPoints As String(), ByRef sRefPointsNew As String) As Boolean
			Dim bRP_Calculated As Boolean = False

			Dim iLines As Integer = obPage.Lines.Count - 1
			Dim iXMin1 As Integer = 0
			Dim iYMin1 As Integer = 0
			Dim iHMin1 As Integer = 0

			Dim iXMin2 As Integer = 0
			Dim iYMin2 As Integer = 0
			Dim iHMin2 As Integer = 0

			Dim iXMin3 As Integer = 0
			Dim iYMin3 As Integer = 0
			Dim iHMin3 As Integer = 0

			Dim iXminL9 As Integer = 0
			Dim iYminL9 As Integer = 0
			Dim iHminL9 As Integer = 0

            Dim iXMin12 As Integer = 0
            Dim iYMin12 As Integer = 0
            Dim iHMin12 As Integer = 0

            Dim iHMinRP1 As Integer = 0
            Dim iYMinRP2 As Integer = 0
            Dim iXMinRP3 As Integer = 0
            Dim iYMinRP3 As Integer = 0
            Dim iHMinRP4 As Integer = 0

            ' Each of the five stored points is "x;y;n;h", and only the fourth part is read and
            ' handed to CalcRefPoint as the old value. A non-Nothing array with fewer than five
            ' entries, or entries with fewer than four parts, throws here, outside the per-line
            ' Try.
            If sRefPoints IsNot Nothing Then
                iHMinRP1 = Integer.Parse(sRefPoints(0).Split(";"c)(3))
                iYMinRP2 = Integer.Parse(sRefPoints(1).Split(";"c)(3))
                iXMinRP3 = Integer.Parse(sRefPoints(2).Split(";"c)(3))
                iYMinRP3 = Integer.Parse(sRefPoints(3).Split(";"c)(3))
                iHMinRP4 = Integer.Parse(sRefPoints(4).Split(";"c)(3))
            End If

			' An empty page skips the loop, returns False and leaves sRefPointsNew unchanged.
			For iLine As Integer = 0 To iLines
				Dim obLine As OcrEngineRecognizedLine = obPage.Lines(iLine)

				' Errors on a single line, such as a line with no words, are swallowed. The point
				' for that line then keeps zeros, and the remaining lines are still processed.
				Try
					Select Case iLine
						Case 0
							'--- calc new reference point
							CalcRefPoint(obPage.Lines, iLine, 0, 0, iHMinRP1, iXMin1, iYMin1, iHMin1)
							CalcRefPoint(obPage.Lines, iLine, obLine.Words.Count - 1, obLine.Words(obLine.Words.Count - 1).Characters.Count - 1, iYMinRP2, iXMin2, iYMin2, iHMin2)
							bRP_Calculated = True
						' This is the ninth line. Its first character gives the third point, and
						' the fourth point is the character whose running count across all words
						' equals the stored count, or 9 when that count is 0.
						Case 8
							'--- calc new reference point
							CalcRefPoint(obPage.Lines, iLine, 0, 0, iXMinRP3, iXMin3, iYMin3, iHMin3)
							Dim iCharNine As Integer = iLine9CharNineCnt
							If iCharNine = 0 Then
								iCharNine = 9
							End If
							iLine9CharNineCnt = 0
							For iLine_Word As Integer = 0 To obLine.Words.Count - 1
								Dim obWord As OcrEngineRecognizedWord = obLine.Words(iLine_Word)
								' The count runs across word boundaries. For example, with words
								' "AB" and "CDEFGHIJ", count 9 is the seventh character of the
								' second word. The running count, not the index within the word,
								' is passed on.
								For Each obChar As OcrEngineRecognizedCharacter In obWord.Characters
									iLine9CharNineCnt += 1
									iXminL9 = obChar.RecognizedRectangle.X
									iYminL9 = obChar.RecognizedRectangle.Y
									' The word's width, not the character height, is kept for this
									' point.
									iHminL9 = obWord.RecognizedRectangle.Width
									If iLine9CharNineCnt = iCharNine Then
										CalcRefPoint(obPage.Lines, iLine, iLine_Word, iLine9CharNineCnt, iYMinRP3, iXminL9, iYminL9, iHminL9)
										Exit For
									End If
								Next
								' The inner Exit For leaves only the character loop, so this
								' repeat of the test is what stops the word loop. If the line has
								' fewer characters than the target, the last character's values
								' remain and CalcRefPoint is not called.
								If iLine9CharNineCnt = iCharNine Then
									Exit For
								End If
							Next

						Case Else
							'--- calc new reference point
							If iLine = iLines Then
								CalcRefPoint(obPage.Lines, iLine, obLine.Words.Count - 1, obLine.Words(obLine.Words.Count - 1).Characters.Count - 1, iHMinRP4, iXMin12, iYMin12, iHMin12)
							End If

					End Select
				Catch
				End Try
			Next

			If bRP_Calculated Then
				' The five points are joined with "|", each as x;y;n;h. The n part is "0" except
				' in the fourth point, which carries the final character count so a later call can
				' reuse it as iLine9CharNineCnt.
				sRefPointsNew = iXMin1.ToString & ";" & iYMin1.ToString & ";" & "0" & ";" & iHMin1.ToString & "|" & iXMin2.ToString & ";" & iYMin2.ToString & ";" & "0" & ";" & iHMin2.ToString & "|" & iXMin3.ToString & ";" & iYMin3.ToString & ";" & "0" & ";" & iHMin3.ToString & "|" & iXminL9.ToString & ";" & iYminL9.ToString & ";" & iLine9CharNineCnt.ToString & ";" & iHminL9.ToString & "|" & iXMin12.ToString & ";" & iYMin12.ToString & ";" & "0" & ";" & iHMin12.ToString
			End If

			Return bRP_Calculated
		End Function


	End Class 'OcrEngine

End Namespace 'PELMEVEL.Lib

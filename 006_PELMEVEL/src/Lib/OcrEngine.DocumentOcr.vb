' Adds to the OcrEngine class the entry points that turn scanned images or PDFs into digital
' documents. Each entry point follows the same order: it validates its input, adds
' OnOcrLibFieldValue to the dif delegate, requires the engine to be activated and initialized
' under the startup path with its DB and Temp folders, and raises the ENGINE_INIT processing
' event. It then hands the files to the recognition or text-extraction routines. Progress and
' per-document results from the engine come back through OnProcessDocument, which re-raises them
' as page events. ProcessFirmFlexiLayouts runs layout processing over pages that have already been
' recognized.
#Const NO_BAR_CODE = True
Imports System.Runtime.InteropServices.Marshal
Imports PELMEVEL.Engine
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Util
Imports PELMEVEL.Util.DataUtil
Imports System.IO
Imports PELMEVEL.Wrapper.Defines
Imports System.Drawing.Imaging
Imports PELMEVEL.DocumentLib
Imports PELMEVEL.OcrResults
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.AmountsLib
Imports PELMEVEL.DAL.SiretDAL
Imports PELMEVEL.DAL.DefinitionsDAL
Imports PELMEVEL.DAL.TemplateManagementDAL
Imports PELMEVEL.LocationLib
Imports PELMEVEL.Settings
Imports PELMEVEL.Image
Imports Janus.Windows.GridEX
Imports PELMEVEL.LocationLib.LocationDirection
Imports PELMEVEL.LocationLib.LocationType
Imports PELMEVEL.Util.UtilGlobals
Imports PELMEVEL.ZoneLib
Imports PELMEVEL.AccountingEntries
Imports System.Diagnostics

Namespace [Lib]

    ''' <summary>OcrEngine wraps FREngine object, it includes Ocr functions.</summary>
    Partial Public NotInheritable Class OcrEngine
        Inherits OcrEngineBase
        Implements IDisposable

#Region "Members"


        ''' <summary>
        ''' Multicast delegate that each entry point extends with OnOcrLibFieldValue before
        ''' processing; Delegate.Combine with a Nothing first operand returns just the new handler,
        ''' so the first call needs no separate setup.
        ''' </summary>
        Private dif As OcrLibFieldValueEventHandler

#End Region

#Region " Ocr Function Properties "



#End Region

#Region " Configuration "

#End Region

#Region "Ocr Functions"

        ''' <summary>Create digital document results</summary>
        ''' <param name="oDocList">Indicates the images to process</param>
        ''' <param name="oDocResults">Output digital documents</param>
        Public Overloads Sub ProcessDocumentWithOCR(ByVal oDocList As DocFileInfoCollection, ByVal bDebugMode As Boolean, ByRef oDocResults As OcrEngineDocumentCollection)
            ' Passes an empty barcode type and forwards the caller's results collection, so a
            ' Nothing argument still takes the no-output branch of the main overload.
            ProcessDocumentWithOCR(oDocList, bDebugMode, "", oDocResults)
        End Sub

        ''' <summary>Create digital document results</summary>
        ''' <param name="oDocList">Indicates the images to process</param>
        ''' <param name="sBarcodeType">Barcode 39 type to read information</param>
        Public Overloads Sub ProcessDocumentWithOCR(ByVal oDocList As DocFileInfoCollection, ByVal bDebugMode As Boolean, ByVal sBarcodeType As String)
            ' Passes Nothing for the results, so the main overload calls CreateFRDigitalDocuments
            ' without an output collection.
            ProcessDocumentWithOCR(oDocList, bDebugMode, sBarcodeType, Nothing)
        End Sub

        ''' <summary>Create digital document results</summary>
        ''' <param name="oDocList">Indicates the images to process</param>
        ''' <param name="oDocResults">Output digital documents</param>
        ''' <remarks>for each digital page created, ROI are identified</remarks>
        Public Overloads Sub ProcessDocumentWithOCR(ByVal oDocList As DocFileInfoCollection, ByVal bDebugMode As Boolean, ByVal sBarcodeType As String, ByRef oDocResults As OcrEngineDocumentCollection)

#Region "Vars"

            ' Used here only for the per-file resolution check; it is created with
            ' OcrEngineType.None, independent of this engine's own type.
            Dim oImageEngine As New ImageEngine(OcrLibGlobals.g_sDevLicKey, OcrEngineType.None)

            Dim i As Integer

#End Region

            ' Only an FREngine-type instance can run recognition; this check and the empty-list
            ' check throw without calling _dispose.
            If m_emType <> OcrEngineType.FREngine Then
                Throw New OcrEngineImageReadException("Type does not exists (Should be FREngine)")
            End If

            If oDocList.Count = 0 Then
                Throw New OcrEngineImageReadException("No Images selected")
            End If

            'check if image can be processed for OCR process (dpi > 100)
            For i = 0 To oDocList.Count - 1
                ' Every file in the list is validated before any is processed, so one bad
                ' extension or low-resolution image aborts the whole batch.
                If Not IsValidFileExt(Path.GetExtension(oDocList(i).FileName)) Then
                    Throw New OcrEngineImageReadException("Image does not exists")
                End If
                ' A failed resolution check calls _dispose("") before throwing, unlike the
                ' extension failure just above.
                If Not oImageEngine.IsImageForOCR(oDocList(i).FileName) Then
                    _dispose("")
                    Throw New OcrEngineNotInitializedException("Image cannot be used for OCR (dpi < 100)")
                End If
            Next

            ' The DB and Temp paths below are built from this folder, so it must exist before
            ' initialization.
            If Not Directory.Exists(m_oLibGlobals.StartupPath) Then
                Throw New OcrEngineImageReadException("Root directory does not exists")
            End If

            ' Each call adds one more OnOcrLibFieldValue entry to dif, including calls on the same
            ' instance.
            dif = DirectCast([Delegate].Combine(dif, New OcrLibFieldValueEventHandler(AddressOf OnOcrLibFieldValue)), OcrLibFieldValueEventHandler)

            'Activate FREngine
            If Not m_bIsActivated Then
                ' Activation is not attempted here; the flag is only read, and a false value ends
                ' the call.
                _dispose("")
                Throw New OcrEngineNotInitializedException("Could not activate OCR Engine")
            End If

            Dim sDBPath As String
            Dim sTempPath As String

            ' Built by plain concatenation with a forward slash, e.g. a startup path of C:\App
            ' gives C:\App/DB and C:\App/Temp.
            sDBPath = m_oLibGlobals.StartupPath & "/DB"
            sTempPath = m_oLibGlobals.StartupPath & "/Temp"

            If Not Initialize(m_oLibGlobals.StartupPath, sDBPath, sTempPath) Then
                _dispose("")
                Throw New OcrEngineNotInitializedException("OCR Engine Initialization failed")
            End If

            Dim oEvtArgs As OCRLibProcessingEventArgs

            oEvtArgs = New OCRLibProcessingEventArgs(LISTOCRPROCESSSTEPS.ENGINE_INIT)

            ' ENGINE_INIT is raised only after Initialize succeeds, so listeners see it once per
            ' successful start.
            OnOcrLibProcessing(oEvtArgs)

            Trace.WriteLine("OCR Document start: " & DateTime.Now.ToString)

            ' The overload is chosen by whether the caller supplied a results collection; the two
            ' trace lines around it bracket the recognition time.
            If Not oDocResults Is Nothing Then
                CreateFRDigitalDocuments(OcrTextType.otNormal, DocumentLanguage.FR, oDocList, sBarcodeType, oDocResults)
            Else
                CreateFRDigitalDocuments(OcrTextType.otNormal, DocumentLanguage.FR, oDocList, sBarcodeType)
            End If

            Trace.WriteLine("OCR Document end: " & DateTime.Now.ToString)

        End Sub

        ''' <summary>for each document processed with ocr engine, update document_page table in the data base.</summary>
        ''' <param name="sender"></param>
        ''' <param name="e">notify the status of each image processed</param>
        Public Overrides Sub OnProcessDocument(ByVal sender As Object, ByVal e As OcrFRProcessingEventArgs)
            ' Maps engine notifications onto page events. "Process" carries the recognized and
            ' total page counts for progress, and "Result" carries the document pages, ID, file
            ' name and error message for one finished document.
            Dim oEvtAvgs As OcrLibDocPagesEventArgs = Nothing

            ' Any other TypeAction value raises no event.
            Select Case e.TypeAction
                Case "Process"
                    oEvtAvgs = New OcrLibDocPagesEventArgs(e.TypeAction, e.RecognizedPagesCount, e.PagesCount)
                    OnOcrLibDocPages(oEvtAvgs)
                Case "Result"
                    oEvtAvgs = New OcrLibDocPagesEventArgs(e.TypeAction, e.DocumentPages, e.ID, e.FileName, e.ErrorMessage)
                    OnOcrLibDocPages(oEvtAvgs)
            End Select
            ' TypeAction is cleared on every call, whichever branch ran, including unmatched
            ' values.
            e.TypeAction = ""
        End Sub

#End Region

#Region "Old"

        ''' <summary>Create a digital document result</summary>
        ''' <returns>Return a digital document</returns>
        ''' <param name="oDocumentPages">Image to process</param>
        Public Function _processDocumentWithOCR(ByVal oDocumentPages As DocumentPageCollection, ByRef sImageFile As String, ByVal bDebugMode As Boolean) As OcrEngineDocumentPageCollection
            ' Legacy single-image path. With oDocumentPages set, the pages are joined into one
            ' TIFF and recognized together; otherwise sImageFile is recognized directly.
            ' sImageFile is ByRef, so the caller receives the derived output name.
            Dim oImageEngine As New ImageEngine(OcrLibGlobals.g_sDevLicKey, OcrEngineType.None)
            ' The type, extension and resolution checks run only when no page collection is given;
            ' page images are not checked here.
            If oDocumentPages Is Nothing Then
                If m_emType <> OcrEngineType.FREngine Then
                    Throw New OcrEngineImageReadException("Type does not exists (Should be FREngine)")
                End If
                If Not IsValidFileExt(Path.GetExtension(sImageFile)) Then
                    Throw New OcrEngineImageReadException("Image does not exists")
                End If
                'check if image can be processed for OCR process (dpi > 100)
                If Not oImageEngine.IsImageForOCR(sImageFile) Then
                    _dispose("")
                    Throw New OcrEngineNotInitializedException("Image cannot be used for OCR (dpi < 100)")
                End If
            End If

            If Not Directory.Exists(m_oLibGlobals.StartupPath) Then
                Throw New OcrEngineImageReadException("Root directory does not exists")
            End If

            dif = DirectCast([Delegate].Combine(dif, New OcrLibFieldValueEventHandler(AddressOf OnOcrLibFieldValue)), OcrLibFieldValueEventHandler)

            'Activate FREngine
            If Not m_bIsActivated Then
                _dispose("")
                Throw New OcrEngineNotInitializedException("Could not activate OCR Engine")
            End If

            Dim sDBPath As String
            Dim sTempPath As String

            sDBPath = m_oLibGlobals.StartupPath & "/DB"
            sTempPath = m_oLibGlobals.StartupPath & "/Temp"

            If Not Initialize(m_oLibGlobals.StartupPath, sDBPath, sTempPath) Then
                _dispose("")
                Throw New OcrEngineNotInitializedException("OCR Engine Initialization failed")
            End If

            Dim oEvtArgs As OCRLibProcessingEventArgs

            oEvtArgs = New OCRLibProcessingEventArgs(LISTOCRPROCESSSTEPS.ENGINE_INIT)

            OnOcrLibProcessing(oEvtArgs)

            '******GET IMAGE HEIGHT/WIDTH*********
            Dim rImgSize As Rectangle = New Rectangle()

            ' Defaults to the caller's image; it is replaced by the first page's path when pages
            ' are supplied.
            Dim sOcrImg As String = sImageFile

            If Not oDocumentPages Is Nothing Then
                ' Size comes from the first page only, so the collection must hold at least one
                ' page or the index fails.
                rImgSize = oImageEngine.GetImageSize(oDocumentPages(0).ImageFilePath)

                sOcrImg = oDocumentPages(0).ImageFilePath
                ' The output name is derived from the first page, e.g. C:\Scan\P1.TIF becomes
                ' c:\scan\p1_ses.tif, because the path is lowercased before the replace.
                If sImageFile = "" Then
                    sImageFile = sOcrImg.ToLower.Replace(".tif", "_ses.tif")
                    ' If the path has no .tif, e.g. page.png, the replace changes nothing, so the
                    ' extension is dropped and _ses.tif is appended, giving page_ses.tif.
                    If String.Equals(sImageFile, sOcrImg, StringComparison.OrdinalIgnoreCase) Then
                        sImageFile = Path.ChangeExtension(sImageFile, Nothing) & "_ses.tif"
                    End If
                End If
            Else
                rImgSize = oImageEngine.GetImageSize(sImageFile)
            End If

            ' Scale factors relative to the default page size, e.g. an image twice the default
            ' height gives yDiff = 2. They are stored on the instance rather than in locals, so
            ' they stay set after this call.
            yDiff = rImgSize.Height / DEFAULT_IMG_HEIGHT
            xDiff = rImgSize.Width / DEFAULT_IMG_WIDTH

            Trace.WriteLine("OCR Document start: " & DateTime.Now.ToString)
            Dim oFREngineDoc As OcrEngineDocumentPageCollection = Nothing

            If Not oDocumentPages Is Nothing Then
                ' Page order in the joined TIFF follows the collection order.
                Dim arrImageFiles As New ArrayList()
                Dim i As Integer

                For i = 0 To oDocumentPages.Count - 1
                    arrImageFiles.Add(oDocumentPages(i).ImageFilePath)
                Next

                Dim oTiffManager As New TiffManager

                ' All pages are written as one LZW-compressed multi-page TIFF at sImageFile, which
                ' recognition then reads.
                oTiffManager.JoinTiffImages(arrImageFiles, sImageFile, EncoderValue.CompressionLZW)
            End If

            oFREngineDoc = CreateFRDigitalDocument(OcrTextType.otNormal, DocumentLanguage.FR, sImageFile)

            ' Nothing signals a recognition failure; the thrown exception carries the ErrorMessage
            ' text, and _dispose receives the image path.
            If oFREngineDoc Is Nothing Then
                _dispose(sImageFile)
                Throw New OcrEngineRecognitionException(ErrorMessage)
            End If

            Trace.WriteLine("OCR Document end: " & DateTime.Now.ToString)

            Return oFREngineDoc

        End Function

#End Region


#Region "Txt"

        ''' <summary>Create a text document object model.</summary>
        ''' <param name="oPdfList">pdf name list</param>
        Public Overloads Sub ProcessPdfWithTXT(ByVal oPdfList As DocFileInfoCollection)

            ' Unlike the legacy text path, this one never checks m_emType.
            If Not Directory.Exists(m_oLibGlobals.StartupPath) Then
                Throw New OcrEngineImageReadException("Root directory does not exists")
            End If

            'Activate FREngine
            dif = DirectCast([Delegate].Combine(dif, New OcrLibFieldValueEventHandler(AddressOf OnOcrLibFieldValue)), OcrLibFieldValueEventHandler)

            If Not m_bIsActivated Then
                _dispose("")
                Throw New OcrEngineNotInitializedException("Could not activate OCR Engine")
            End If

            Dim sDBPath As String
            Dim sTempPath As String

            sDBPath = m_oLibGlobals.StartupPath & "/DB"
            sTempPath = m_oLibGlobals.StartupPath & "/Temp"

            If Not Initialize(m_oLibGlobals.StartupPath, sDBPath, sTempPath) Then
                _dispose("")
                Throw New OcrEngineNotInitializedException("OCR Engine Initialization failed")
            End If

            Dim oEvtArgs As OCRLibProcessingEventArgs

            oEvtArgs = New OCRLibProcessingEventArgs(LISTOCRPROCESSSTEPS.ENGINE_INIT)

            OnOcrLibProcessing(oEvtArgs)


            Dim sTxtFile As String = ""
            Dim oList As New DocFileInfoCollection
            Dim i As Integer

            ' Each PDF is converted to a text file, and the text files are collected for one
            ' recognition pass after the loop.
            For i = 0 To oPdfList.Count - 1
                Dim sPdfFileName As String

                sPdfFileName = oPdfList(i).FileName

                Trace.WriteLine("Process document start: " & DateTime.Now.ToString)
                ' Reset before each extraction; whatever sTxtFile holds after the call is recorded
                ' as that document's file name.
                sTxtFile = ""

                ' A new extractor is created for each PDF and disposed in Finally, even when
                ' extraction throws, which also ends the loop before any text is processed.
                Dim oPdfWvnEngine As New PdfWvnEngine(OcrLibGlobals.g_sDevLicKey)
                Try
                    oPdfWvnEngine.ExtractText2File(oPdfList(i).FileName, sTxtFile)
                Finally
                    oPdfWvnEngine.Dispose()
                End Try

                Dim oDocFInfo As New DocFileInfo

                ' Keeps the source ID so each text file stays tied to its original document entry.
                oDocFInfo.ID = oPdfList(i).ID
                oDocFInfo.FileName = sTxtFile

                oList.Add(oDocFInfo)

            Next

            ' All extracted files are handed over at once, after every PDF has been converted.
            CreateTxtDigitalDocument(oList)

            Trace.WriteLine("Process document end: " & DateTime.Now.ToString)

        End Sub

#End Region

#Region "Old"

        ''' <summary>Create a text document object model.</summary>
        ''' <param name="sPDF">pdf name</param>
        ''' <returns>Return an text digital document object</returns>
        Public Function _processPdfWithTXT(ByVal sPDF As String) As OcrEngineDocumentPageCollection

            If Not Directory.Exists(m_oLibGlobals.StartupPath) Then
                Throw New OcrEngineImageReadException("Root directory does not exists")
            End If

            'Activate FREngine
            dif = DirectCast([Delegate].Combine(dif, New OcrLibFieldValueEventHandler(AddressOf OnOcrLibFieldValue)), OcrLibFieldValueEventHandler)

            If Not m_bIsActivated Then
                _dispose("")
                Throw New OcrEngineNotInitializedException("Could not activate OCR Engine")
            End If

            Dim sDBPath As String
            Dim sTempPath As String

            sDBPath = m_oLibGlobals.StartupPath & "/DB"
            sTempPath = m_oLibGlobals.StartupPath & "/Temp"

            If Not Initialize(m_oLibGlobals.StartupPath, sDBPath, sTempPath) Then
                _dispose("")
                Throw New OcrEngineNotInitializedException("OCR Engine Initialization failed")
            End If

            Dim oEvtArgs As OCRLibProcessingEventArgs

            oEvtArgs = New OCRLibProcessingEventArgs(LISTOCRPROCESSSTEPS.ENGINE_INIT)

            OnOcrLibProcessing(oEvtArgs)

            Trace.WriteLine("Process document start: " & DateTime.Now.ToString)

            ' The type check runs after initialization and the ENGINE_INIT event, so listeners can
            ' see ENGINE_INIT even when this call then fails.
            If m_emType <> OcrEngineType.TxtEngine Then
                _dispose("")
                Throw New OcrEngineNotInitializedException("TXT Engine Initialization failed")
            End If


            Dim sTxtFile As String = ""

            Dim oPdfWvnEngine As New PdfWvnEngine(OcrLibGlobals.g_sDevLicKey)
            Try
                oPdfWvnEngine.ExtractText2File(sPDF, sTxtFile)
            Finally
                oPdfWvnEngine.Dispose()
            End Try

            ' The text document is built from the PDF path.
            Dim oDocPageCol As OcrEngineDocumentPageCollection = CreateTxtDigitalDocument(sPDF)

            ' Nothing means the text document could not be built; the error text comes from
            ' ErrorMessage, and _dispose receives the PDF path.
            If oDocPageCol Is Nothing Then
                _dispose(sPDF)
                Throw New OcrEngineRecognitionException(ErrorMessage)
            End If

            Trace.WriteLine("Process document end: " & DateTime.Now.ToString)

            Return oDocPageCol

        End Function

#End Region


#Region "xml"

        ''' <summary>Process the document pages with the firm's layout definitions.</summary>
        ''' <param name="sXmlFCFile"></param>
        ''' <returns>Processing results</returns>
        Public Overloads Function ProcessFirmFlexiLayouts(ByVal sXmlFCFile As String, ByVal obPages As OcrEngineDocumentPageCollection, ByVal oFirm As OcrFirmInfo, ByVal sDossierId As String, ByVal bIsInvoice As Boolean, ByVal bIsPurchase As Boolean, ByVal oScanType As OcrDocumentScanType) As OcrEngineProcessingResults
            ' Forwards the pages, dossier, invoice and purchase flags, scan type, layout file and
            ' firm to _ProcessDocResultList; the other arguments are fixed to empty strings,
            ' Nothing and constant True/False values.
            Return _ProcessDocResultList(obPages, "", "", sDossierId, Nothing, bIsInvoice, bIsPurchase, False, oScanType, True, True, sXmlFCFile, oFirm, False)
        End Function

#End Region

    End Class

End Namespace

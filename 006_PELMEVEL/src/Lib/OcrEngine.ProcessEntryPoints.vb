' Provides the public entry points of the OCR engine. These entry points check activation,
' initialize the engine with the DB and Temp folders under the startup path, get page collections
' from an image or from PDF text, and pass them to the shared processors _processDocumentImage,
' _ProcessDocResultList or _ProcessText. Each entry point fixes the flags for a document, invoice
' or delivery-note scan. CalcReferencePoint turns each page's layout into one pipe-delimited
' record: reference points, vertical and horizontal ruling lines, long words near the top, and a
' content rectangle. It joins the page records with "###". _startProcess works through a list of
' document ids in batches sized by the processor count, starting one worker per document. It waits
' until the completion handler has counted every started worker, then raises an ImageDone event
' for each collected result.
#Region "Imports"
Imports PELMEVEL.DAL
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.OcrResults
Imports PELMEVEL.DocumentLib
Imports PELMEVEL.Wrapper.Certificate
Imports PELMEVEL.Wrapper.OcrSqlView
Imports PELMEVEL.Invoice
Imports PELMEVEL.PelmevelToolKit
Imports System.IO
Imports PELMEVEL.CommonLib
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Engine
Imports System.Math
Imports System.Threading
Imports System.Data.OleDb
Imports System.Web.Mail

#End Region

Namespace [Lib]
Partial Public NotInheritable Class OcrEngine
    Inherits OcrEngineBase
    Implements IDisposable

#Region "members"
    Private Const START_CALC_AMOUNTS As Integer = 14
    ''' <summary>
    ''' Reference image width for scaling ruling-line retrieval. CalcReferencePoint sets xDiff =
    ''' image width / 1664, so a 3328-pixel-wide scan gives xDiff 2.0 and a 1664-pixel one gives
    ''' 1.0.
    ''' </summary>
    Private Const DEFAULT_IMG_WIDTH As Single = 1664

#End Region

#Region "public functions"

    ''' <summary>
    ''' Outputs the X/Y of one character and the width of its word. A word is accepted when its
    ''' width lies within the template's first-word width plus or minus the widest character in that
    ''' word. The same word index is tried on the current line, then the next line, then the
    ''' previous line. A neighbouring line that is out of range, or has too few words or characters,
    ''' throws inside its Try and is skipped.
    ''' </summary>
    Private Function CalcRefPoint(ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal iCurChar As Integer, ByVal rcTemplateLine1WordFirstLen As Integer, ByRef rcLineCharX As Integer, ByRef rcLineCharY As Integer, ByRef rcLineWordLen As Integer) As Boolean
        ' A fresh field manager is created on each call and is used only to measure the widest
        ' character of the word.
        Dim m_oFieldMgr As New OcrFieldMgr

        ' Update point and length
        rcLineCharX = obLines(iCurLine).Words(iCurWord).Characters(iCurChar).RecognizedRectangle.X
        rcLineCharY = obLines(iCurLine).Words(iCurWord).Characters(iCurChar).RecognizedRectangle.Y
        ' The outputs are filled from the current line before any check. If every try fails, the
        ' caller still receives current-line values alongside False. The width is the whole word's
        ' width, not the character's.
        rcLineWordLen = obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width

        ' Check if we even need line length:
        ' ----------------------------------
        If (rcTemplateLine1WordFirstLen = 0) Then
            ' A template width of 0 turns the width check off, so the current line's character is
            ' accepted as found.
            Return True
        End If

        ' The tolerance is the width of the widest character in the current word. Example:
        ' template width 120 and widest character 15 accept word widths from 105 to 135 inclusive.
        Dim iMaxCharWidth As Integer = m_oFieldMgr.getMaxCharWidth(obLines(iCurLine).Words(iCurWord))

        ' First Try - check if word is equal to template line 1
        ' -----------------------------------------------------
        If ((rcTemplateLine1WordFirstLen - iMaxCharWidth) <= obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width) AndAlso _
           (obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width <= (rcTemplateLine1WordFirstLen + iMaxCharWidth)) Then
            ' Both bounds are inclusive, so with the example above a width of exactly 105 or 135
            ' still matches.
            Return True
        End If

        ' ---------------------------------------------------------------
        ' Second Try: if word not equal - check also next line!
        '    * Reason: OCR deliverers sometimes such scans
        ' ---------------------------------------------------------------
        Try
            ' The next line is checked with the current word's tolerance but its own word width.
            ' When iCurLine is the last line, the index throws and the Catch falls through to the
            ' previous-line try.
            If ((rcTemplateLine1WordFirstLen - iMaxCharWidth) <= obLines(iCurLine + 1).Words(iCurWord).RecognizedRectangle.Width) AndAlso _
               (obLines(iCurLine + 1).Words(iCurWord).RecognizedRectangle.Width <= (rcTemplateLine1WordFirstLen + iMaxCharWidth)) Then

                ' Redefine the points!
                rcLineCharX = obLines(iCurLine + 1).Words(iCurWord).Characters(iCurChar).RecognizedRectangle.X
                rcLineCharY = obLines(iCurLine + 1).Words(iCurWord).Characters(iCurChar).RecognizedRectangle.Y
                rcLineWordLen = obLines(iCurLine + 1).Words(iCurWord).RecognizedRectangle.Width

                ' The outputs are overwritten only inside this branch, so a failed next-line check
                ' leaves the current-line values in place.
                Return True
            End If
        Catch ex As Exception
        End Try

        ' ---------------------------------------------------------------
        ' Third Try: if word not equal - check also previous line
        ' ---------------------------------------------------------------
        Try
            ' For iCurLine = 0 the index -1 throws and is swallowed, so the first line can only
            ' match itself or the line below.
            If ((rcTemplateLine1WordFirstLen - iMaxCharWidth) <= obLines(iCurLine - 1).Words(iCurWord).RecognizedRectangle.Width) AndAlso _
               (obLines(iCurLine - 1).Words(iCurWord).RecognizedRectangle.Width <= (rcTemplateLine1WordFirstLen + iMaxCharWidth)) Then

                ' Redefine the points!
                rcLineCharX = obLines(iCurLine - 1).Words(iCurWord).Characters(iCurChar).RecognizedRectangle.X
                rcLineCharY = obLines(iCurLine - 1).Words(iCurWord).Characters(iCurChar).RecognizedRectangle.Y
                rcLineWordLen = obLines(iCurLine - 1).Words(iCurWord).RecognizedRectangle.Width

                Return True
            End If
        Catch ex As Exception
        End Try

        ' No line matched, so the outputs still hold the current line's position and width.
        Return False
    End Function

    ''' <summary>
    ''' Calculates refernce Pts of lines
    ''' </summary>
    ''' <param name="sImagePath"></param>
    ''' <param name="sRefPoints"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalcReferencePoint(ByVal sImagePath As String, ByRef sRefPoints As String) As Boolean

        ' Without pages, the four-argument overload recognizes the image itself. True is passed
        ' for bDeleteFile.
        Return CalcReferencePoint(Nothing, sImagePath, sRefPoints, True)

    End Function

    Public Function CalcReferencePoint(ByVal sImagePath As String, ByRef sRefPoints As String, ByVal bDeleteFile As Boolean) As Boolean

        Return CalcReferencePoint(Nothing, sImagePath, sRefPoints, bDeleteFile)

    End Function

    ''' <summary>
    ''' Calculates reference pts of lines
    ''' </summary>
    ''' <param name="obPages"></param>
    ''' <param name="sImagePath"></param>
    ''' <param name="sRefPoints"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalcReferencePoint(ByVal obPages As OcrEngineDocumentPageCollection, ByVal sImagePath As String, ByRef sRefPoints As String) As Boolean

        Return CalcReferencePoint(obPages, sImagePath, sRefPoints, True)

    End Function

    ''' <summary>
    ''' For each page, this gets the reference points, then appends the ruling lines, the long words
    ''' and the content rectangle into one record. The records are joined by "###". The return value
    ''' comes from _calcReferencePoint for the last page processed. sRefPoints is replaced by the
    ''' combined string only when every page succeeds.
    ''' </summary>
    Public Function CalcReferencePoint(ByVal obPages As OcrEngineDocumentPageCollection, ByVal sImagePath As String, ByRef sRefPoints As String, ByVal bDeleteFile As Boolean) As Boolean

        Dim bRes As Boolean = False

        ' Activation is checked before any engine initialization; an inactive engine is disposed
        ' and an exception is thrown.
        If Not m_bIsActivated Then
            _dispose("")
            Throw New OcrEngineNotInitializedException("Could not activate OCR Engine")
        End If

        ' The database and temp folders are always derived from the startup path with forward
        ' slashes.
        Dim sDbFile As String = m_oLibGlobals.StartupPath & "/DB"
        Dim sTempPath As String = m_oLibGlobals.StartupPath & "/Temp"
        If Not Initialize(m_oLibGlobals.StartupPath, sDbFile, sTempPath) Then
            _dispose("")
            Trace.WriteLine("Activate Engine failed")
            ' Exit Function returns the default False, and sRefPoints keeps whatever the caller
            ' passed in.
            Exit Function
        End If

        Dim oImageEngine As PELMEVEL.Image.ImageEngine = New PELMEVEL.Image.ImageEngine(OcrLibGlobals.g_sDevLicKey, OcrEngineType.JETBLUE)
        ' The image size is read from the file even when pages are supplied, so sImagePath must
        ' name a readable image in both cases. Its height drives the upper-quarter word filter and
        ' its width drives xDiff.
        Dim szImg As System.Drawing.Rectangle = oImageEngine.GetImageSize(sImagePath)

        If obPages Is Nothing Then

            ' Self-recognition is allowed only for engine type 0. Supplied pages skip this check.
            If Not m_emType = 0 Then
                Throw New OcrEngineImageReadException("Type does not exists (Should be FREngine)")
            End If

            obPages = MyBase.CreateFRDigitalDocument(OcrTextType.Unknown, 9216, sImagePath)
            ' No pages (an unreadable image) or an empty page collection (a blank page) returns
            ' False.
            If obPages Is Nothing OrElse obPages.Count = 0 Then
                _dispose(sImagePath, False)
                Trace.WriteLine("OCR Engine Initialization failed (blank page)")
                ' bRes is still False here and sRefPoints has not been touched.
                Return bRes
            End If

        End If

        Dim sPageLinesVert As String = ""

        For Q As Integer = 0 To obPages.Count - 1

            Dim obPage As OcrEngineDocumentPage = obPages(Q)
            ' A page without lines (a blank page) has no content to measure and fails the same way.
            If obPage Is Nothing OrElse obPage.Lines.Count = 0 Then
                ' A blank page anywhere aborts the whole call. Records already built for earlier
                ' pages are discarded, and sRefPoints does not receive the combined string.
                _dispose(sImagePath, False)
                Trace.WriteLine("OCR Engine Initialization failed")
                Return bRes
            End If

            ' Orientation is always passed as 0 here.
            Dim iImageOrientation As Integer = 0

            ' bRes is overwritten on every page, so a failure on an early page is hidden if a
            ' later page succeeds. The value left in sRefPoints becomes the first segment of this
            ' page's record.
            bRes = _calcReferencePoint(obPage, iImageOrientation, Nothing, sRefPoints)


            ' Search min X from all lines because of wrongly scanned docs
            Dim rcContent As New Rectangle
            rcContent = Nothing
            ' minX starts at 1000 and maxX at 0, so a page whose lines all start right of X 1000
            ' still reports minX 1000. Example: lines at X 120 width 800 and X 95 width 900 give
            ' minX 95, maxX 995 and content width 900. The content height runs from the first
            ' line's top to the last line's bottom, in collection order.
            Dim minX As Integer = 1000
            Dim maxX As Integer = 0
            For y As Integer = 0 To obPage.Lines.Count - 1
                Dim liLine As OcrEngineRecognizedLine = obPage.Lines(y)

                ' Get minimum X Coord of current Line!
                If liLine.RecognizedRectangle.X <= minX Then
                    ' The comparison uses <=, so ties keep the later line's X, which has the same
                    ' value.
                    minX = liLine.RecognizedRectangle.X
                End If

                ' Get maximum X coordinate of current line!
                If liLine.RecognizedRectangle.X + liLine.RecognizedRectangle.Width >= maxX Then
                    ' The right edge is X plus width. The widest-reaching line sets maxX even if
                    ' it starts far to the right.
                    maxX = liLine.RecognizedRectangle.X + liLine.RecognizedRectangle.Width
                End If
            Next

            ' get height and width of document/img
            rcContent = New Rectangle(0, 0, maxX - minX, obPage.Lines(obPage.Lines.Count - 1).RecognizedRectangle.Bottom - obPage.Lines(0).RecognizedRectangle.Y)


            ' Output of the long words
            Dim sLine As String = "Words"
            ' The "Words" segment lists words longer than six characters from lines whose top is
            ' above a quarter of the image height. Example: image height 2000 admits lines with Y
            ' below 500. A 9-letter word at 300,150 adds "|word;300;150;9", with the word's
            ' recognized text first.
            Dim sWord As String = ""
            For L As Integer = 0 To obPage.Lines.Count - 1
                Dim liRec As OcrEngineRecognizedLine = obPage.Lines(L)
                ' Get the words in the upper quarter of the image
                If liRec.RecognizedRectangle.Y < (szImg.Height * 0.25) Then
                    ' An exception while reading a line's words is swallowed. Words already
                    ' appended from that line stay in sLine and the loop moves on to the next
                    ' line.
                    Try
                        For iCurrWrd As Integer = 0 To liRec.Words.Count - 1
                            ' Parse the words which are longer than 6 chars
                            Dim liWrd As OcrEngineRecognizedWord = liRec.Words(iCurrWrd)
                            ' Length > 6 means seven characters or more; the length written in the
                            ' record is this same character count.
                            If liWrd.RecognizedText.Length > 6 Then
                                sWord = liWrd.RecognizedText & ";" & liWrd.RecognizedRectangle.X & ";" & liWrd.RecognizedRectangle.Y & ";" & liWrd.RecognizedText.Length
                                sLine = sLine & "|" & sWord
                            End If
                        Next

                    Catch
                    End Try
                End If
            Next

            '
            'starting the lines output
            '
            Dim oFreeFormTable As InvoiceFreeformTable = New InvoiceFreeformTable(m_obLanguage)

            'calculating the difference between the width of the image and DEFAULT_IMG_WIDTH
            xDiff = szImg.Width / DEFAULT_IMG_WIDTH


            ' The segment headers are always written. A page with no ruling lines contributes just
            ' "VertLines|HorzLines".
            Dim sVertLines As String = "VertLines"
            Dim sHorzLines As String = "HorzLines"

            Dim sLineFreeVert As String = ""
            Dim sLineFreeHorz As String = ""


            ' Any failure while retrieving or serializing lines is swallowed. The page record is
            ' still written with whatever had been appended to sVertLines and sHorzLines before
            ' the failure.
            Try

                ' Vertical lines are retrieved with 0, the image height and the width scale
                ' factor. Horizontal lines are retrieved from the page alone.
                Dim arrVert As ArrayList = oFreeFormTable.RetrieveLinesVert(obPage.VertLines, 0, szImg.Height, xDiff)
                Dim arrHorz As ArrayList = oFreeFormTable.RetrieveLinesHorz(obPage.HorzLines)

                ' Checks for vertical lines
                ' -------------------------
                Dim iV As Integer = 0
                ' Every vertical entry is cast to Rectangle and written as X;Y;Width;Height, each
                ' prefixed by "|".
                While iV < arrVert.Count

                    ' serialize vert line
                    sLineFreeVert = (CType(arrVert(iV), Rectangle)).X.ToString() & ";" & _
                                (CType(arrVert(iV), Rectangle)).Y.ToString() & ";" & _
                                (CType(arrVert(iV), Rectangle)).Width.ToString() & ";" & _
                                (CType(arrVert(iV), Rectangle)).Height.ToString()

                    ' update the sVertLines
                    sVertLines = sVertLines & "|" & sLineFreeVert

                    ' Unlike the horizontal loop, no element stops this loop early; an empty
                    ' rectangle would be written as "0;0;0;0".
                    iV += 1
                End While


                ' Checks for horizontal lines
                ' ---------------------------
                Dim iH As Integer = 0
                ' With no horizontal line the list holds one empty rectangle, which is not written.
                While iH < arrHorz.Count AndAlso Not CType(arrHorz(iH), Rectangle).IsEmpty

                    ' serialize horz line
                    sLineFreeHorz = (CType(arrHorz(iH), Rectangle)).X.ToString() & ";" & _
                                (CType(arrHorz(iH), Rectangle)).Y.ToString() & ";" & _
                                (CType(arrHorz(iH), Rectangle)).Width.ToString() & ";" & _
                                (CType(arrHorz(iH), Rectangle)).Height.ToString()

                    ' update the sHorzLines
                    sHorzLines = sHorzLines & "|" & sLineFreeHorz

                    ' The first empty rectangle ends the loop, so any entries after it are not
                    ' written.
                    iH += 1
                End While

            Catch
            End Try

            ' Only the last page gets no trailing "###". Two pages produce "record1###record2",
            ' which splits on "###" into exactly one record per page.
            If (Q = obPages.Count - 1) Then
                ' The Rectangle segment uses minX and the first line's Y as its origin, giving a
                ' page-coordinate rectangle; rcContent's own X and Y are always 0.
                sPageLinesVert = sPageLinesVert & sRefPoints & "|" & sVertLines & "|" & sHorzLines & "|" & sLine & "|Rectangle|" & minX & ";" & obPage.Lines(0).RecognizedRectangle.Y & ";" & rcContent.Width & ";" & rcContent.Height
            Else
                sPageLinesVert = sPageLinesVert & sRefPoints & "|" & sVertLines & "|" & sHorzLines & "|" & sLine & "|Rectangle|" & minX & ";" & obPage.Lines(0).RecognizedRectangle.Y & ";" & rcContent.Width & ";" & rcContent.Height & "###"
            End If
        Next

        ' The engine is released on the success path before the result is published.
        _dispose(sImagePath)
        ' The combined string replaces the caller's sRefPoints only here, after all pages have
        ' been processed.
        sRefPoints = sPageLinesVert
        Return bRes

    End Function

    ''' <summary>
    ''' Indexes images on the basis of technology FREngine (creates textfiles)
    ''' </summary>
    ''' <param name="sImageFile">filename including the absolute path</param>
    ''' <remarks></remarks>
    Public Sub IndexDocumentPages(ByVal sImageFile As String)

        ' The checks run in this order: engine type, file extension, activation, initialization.
        ' The first two throw without calling _dispose.
        If Not m_emType = 0 Then
            Throw New OcrEngineImageReadException("Type does not exists (Should be FREngine)")
        End If

        If Not IsValidFileExt(Path.GetExtension(sImageFile)) Then
            Throw New OcrEngineImageReadException("Image does not exists")
        End If

        If (Not m_bIsActivated) Then
            _dispose("")
            Throw New OcrEngineNotInitializedException("Could not activate OCR Engine")
        End If

        Dim sDbFile As String = m_oLibGlobals.StartupPath & "/DB"
        Dim sTempPath As String = m_oLibGlobals.StartupPath & "/Temp"
        If (Not Initialize(m_oLibGlobals.StartupPath, sDbFile, sTempPath)) Then
            _dispose("")
            Throw New OcrEngineNotInitializedException("OCR Engine Initialization failed")
        End If

        Dim oImageEngine As PELMEVEL.Image.ImageEngine = New PELMEVEL.Image.ImageEngine(OcrLibGlobals.g_sDevLicKey, OcrEngineType.JETBLUE)
        Dim szImg As System.Drawing.Rectangle = oImageEngine.GetImageSize(sImageFile)

        ' VERIFY FIRST PAGE
        ' # # # # # # # # #
        Dim obPages As OcrEngineDocumentPageCollection = MyBase.CreateFRDigitalDocument(OcrTextType.Unknown, 9216, sImageFile)
        ' An unrecognizable image ends the call quietly, with no text file written. An empty page
        ' collection still produces an empty file.
        If obPages Is Nothing Then
            _dispose(sImageFile, False)
            Exit Sub
        End If

        ' Get the image index-file to write
        ' # # # # # # # # # # # # # # # # # 
        Dim sTx As String = sImageFile.ToLower().Replace(".tif", ".txt")
        ' The text file path is the image path lowercased with ".tif" replaced. For example,
        ' "C:\Scans\Page1.TIF" becomes "c:\scans\page1.txt". StreamWriter overwrites an existing
        ' file of that name.
        Using sw As StreamWriter = New StreamWriter(sTx)

            For Each ocrObj As OcrEngineDocumentPage In obPages
                For Each liRec As OcrEngineRecognizedLine In ocrObj.Lines
                    ' One text line is written per recognized line. Pages follow each other with
                    ' no separator, so page boundaries are not kept in the file.
                    sw.WriteLine(liRec.RecognizedText)
                Next
            Next

            sw.Close()
        End Using

        ' Dispose all
        ' # # # # # #
        _dispose(sImageFile, False)

    End Sub

    ' ExportOcrResultToFile function for single files
    Public Function ExportOcrResultToFile(ByVal sType As String, ByVal sImageFile As String, ByVal sExportPath As String) As Boolean

        ' Same guard order as IndexDocumentPages, except there is no engine-type check here.
        If Not IsValidFileExt(Path.GetExtension(sImageFile)) Then
            Throw New OcrEngineImageReadException("Image does not exists")
        End If

        If (Not m_bIsActivated) Then
            _dispose("")
            Throw New OcrEngineNotInitializedException("Could not activate OCR Engine")
        End If

        Dim sDbFile As String = m_oLibGlobals.StartupPath & "/DB"
        Dim sTempPath As String = m_oLibGlobals.StartupPath & "/Temp"
        If (Not Initialize(m_oLibGlobals.StartupPath, sDbFile, sTempPath)) Then
            _dispose("")
            Throw New OcrEngineNotInitializedException("OCR Engine Initialization failed")
        End If

        ' Dispose all
        ' # # # # # #
        Dim bRes As Boolean = False
        Try
            ' An OcrEngineNotInitializedException from the export becomes an
            ' OcrEngineRecognitionException with the same message, and other exceptions propagate
            ' unchanged. The Finally block disposes in every case.
            bRes = ExportImageToFile(sType, sImageFile, sExportPath)
        Catch ex As OcrEngineNotInitializedException
            Throw New OcrEngineRecognitionException(ex.Message)
        Finally
            _dispose(sImageFile)
        End Try

        Return bRes

    End Function

    ''' <summary>
    ''' Starts the processing of the doclist
    ''' </summary>
    ''' <param name="oDocList"></param>
    ''' <param name="oDossier"></param>
    ''' <remarks></remarks>
    Public Sub StartProcessDocs(ByVal oDocList As ArrayList, ByVal oDossier As DossierInfo, ByVal bIsPdf As Boolean)

        ' Document lists and invoice lists go through the same batch runner. This overload passes
        ' False for bUseSFS.
        _startProcess(oDocList, oDossier, bIsPdf, False)

    End Sub

    Public Sub StartProcessDocs(ByVal oDocList As ArrayList, ByVal oDossier As DossierInfo, ByVal bIsPdf As Boolean, ByVal bUseSFS As Boolean)

        _startProcess(oDocList, oDossier, bIsPdf, bUseSFS)

    End Sub

    ''' <summary>
    ''' For every invoice process in the oInvoiceList a thread is started
    ''' </summary>
    ''' <param name="oInvoiceList"></param>
    ''' <param name="oDossier"></param>
    ''' <param name="bIsPdf"></param>
    ''' <remarks></remarks>
    Public Sub StartProcessInvoices(ByVal oInvoiceList As ArrayList, ByVal oDossier As DossierInfo, ByVal bIsPdf As Boolean)

        ' Same runner as StartProcessDocs. The list entries are document ids, optionally carrying
        ' firm template data.
        _startProcess(oInvoiceList, oDossier, bIsPdf, False)

    End Sub

    Public Sub StartProcessInvoices(ByVal oInvoiceList As ArrayList, ByVal oDossier As DossierInfo, ByVal bIsPdf As Boolean, ByVal bUseSFS As Boolean)

        _startProcess(oInvoiceList, oDossier, bIsPdf, bUseSFS)

    End Sub

    ''' <summary>
    ''' Spawns the specific number of processes that do the work
    ''' </summary>
    ''' <param name="oInvoiceList"></param>
    ''' <param name="oDossier"></param>
    ''' <remarks></remarks>
    Private Sub _startProcess(ByVal oInvoiceList As ArrayList, ByVal oDossier As DossierInfo, ByVal bIsPdf As Boolean, ByVal bUseSFS As Boolean)

        ' The batch size equals the processor count. Example: 10 ids on 4 processors run as
        ' batches of 4, 4 and 2, at p = 0, 4 and 8.
        Dim iProcessors As Integer = System.Environment.ProcessorCount
        Trace.WriteLine("Number of Processors: " & iProcessors.ToString(), "")

        ' This is reset again at the top of each batch. The reset before the loop only matters if
        ' the list is empty.
        m_oDocInfoList = New DocumentBatchCollection()
        m_counter = 0

        Dim p As Integer = 0
        While (p < oInvoiceList.Count)

            ' Initialize these variables for every run
            ' ----------------------------------------
            m_oDocInfoList = New DocumentBatchCollection()
            ' Each batch gets a new list and counter, so ImageDone events cover only the current
            ' batch. The previous batch's workers have all reported before this replacement.
            m_counter = 0
            ' For the last partial batch, p = 8 with 10 items gives 8 + 4 > 10, so iCount = 10 - 8
            ' = 2.
            Dim iCount As Integer = IIf((p + iProcessors <= oInvoiceList.Count), iProcessors, oInvoiceList.Count - p)
            ' Only workers actually started are counted, so documents without pages do not hold up
            ' the wait loop.
            Dim iStarted As Integer = 0
            ' ----------------------------------------

            ' Process thread
            ' -------------------------------------------------------------------------
            For l As Integer = 0 To iCount - 1

                Dim iDoc_Id = -1
                Dim iFirm_ID = 0

                Dim fiTemplate As OcrFirmInfo = Nothing

                Dim oList As String() = oInvoiceList(l + p).ToString().Split("@")

                If (oList.Length = 3) Then
                    iDoc_Id = Convert.ToInt32(oList(0))
                    fiTemplate = New OcrFirmInfo
                    fiTemplate.ID = oList(1)
                    ' TryParse leaves iFirm_ID at 0 for a non-numeric firm part. The firm ID
                    ' string is still stored as given.
                    Integer.TryParse(oList(1), iFirm_ID)
                    fiTemplate.TemplateXmlFile = oList(2)
                    fiTemplate.m_bHasTemplate = True
                    fiTemplate.m_bProcessLines = iFirm_ID = 1
                Else
                    iDoc_Id = Convert.ToInt32(oInvoiceList(l + p).ToString())
                End If

                ' Read all Image Files
                ' -------------------------------------------------------------------------------------------------------------------------------------------------------------
                Dim oDocsInfo As DocumentEventArgs = New DocumentEventArgs(DocumentEventType.Image, iDoc_Id)

                ' The Image event is raised synchronously. Its handlers are expected to fill
                ' DocPageCollection on the event args before it returns.
                OnDocumentInfo(oDocsInfo)
                ' -------------------------------------------------------------------------------------------------------------------------------------------------------------

                ' Create a Thread an recognize Document
                ' -------------------------------------------------------------------------------------------------------------------------------------------------------------
                If (Not oDocsInfo.DocPageCollection Is Nothing) Then
                    ' Each worker receives the document id, dossier, optional firm template, the
                    ' pages from the event, and the PDF and SFS flags.
                    Dim oWorker As WorkerBatchMgr = New WorkerBatchMgr(iDoc_Id, oDossier, fiTemplate, oDocsInfo.DocPageCollection, bIsPdf, bUseSFS)
                    ' The handler must be attached before Start so that a worker finishing quickly
                    ' is still counted. The wait loop below ends once this handler has run for
                    ' every worker started.
                    AddHandler oWorker.OnWorkComplete, AddressOf oWorker_OnWorkComplete
                    oWorker.Start()
                    iStarted += 1
                End If
                ' -------------------------------------------------------------------------------------------------------------------------------------------------------------
            Next

            ' Waiting for all threads to complete
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------------
            Do
            Loop While Threading.Volatile.Read(m_counter) < iStarted


            ' -------------------------------------------------------------------------------------------------------------------------------------------------------------
            ' Save documents
            ' -------------------------------------------------------------------------------------------------------------------------------------------------------------
            For Each oDocInfo As DocumentBatch In m_oDocInfoList
                ' ImageDone events are raised in the order the workers completed, which is the
                ' order their results were added to the list, not the order of the input ids.
                Dim oDocsInfo As DocumentEventArgs = New DocumentEventArgs(DocumentEventType.ImageDone, oDocInfo)
                OnDocumentInfo(oDocsInfo)
            Next

            ' p advances by the full processor count even after a partial batch, which ends the
            ' outer loop once p reaches or passes the item count.
            p += iProcessors

        End While

    End Sub

    ''' <summary>
    ''' Runs once per finished worker. Each call adds that worker's DocumentInfo and raises the
    ''' count that the wait loop in _startProcess reads with Volatile.Read.
    ''' </summary>
    Private Sub oWorker_OnWorkComplete(ByVal oWork As WorkerBatchMgr)
        ' Workers finish on thread-pool threads, so the list and the count are updated under a lock.
        SyncLock m_oDocInfoList
            m_oDocInfoList.Add(oWork.DocumentInfo)
            m_counter += 1
        End SyncLock
    End Sub

    ''' <summary>
    ''' Process DocumentType by Template
    ''' </summary>
    ''' <param name="sTemplateFile"></param>
    ''' <param name="sImageFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessDocumentTemplate(ByVal sTemplateFile As String, ByVal sImageFile As String) As OcrEngineProcessingResults

        ' The template file is given, bIsInvoice is False and the scan type is Document. The image
        ' is recognized by _processDocumentWithOCR inside _processDocumentImage.
        Return _processDocumentImage(Nothing, _
                                        sTemplateFile, _
                                        sImageFile, _
                                        "", _
                                        Nothing, _
                                        False, _
                                        False, _
                                        False, _
                                        OcrDocumentScanType.Document)

    End Function

    ''' <summary>
    ''' Process Documents by Template
    ''' </summary>
    ''' <param name="sDocTypeId"></param>
    ''' <param name="sImageFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessDocumentPages(ByVal sDocTypeId As Object, ByVal sImageFile As String) As OcrEngineProcessingResults
        ' A document type id is supplied instead of a template file. No dossier is given and the
        ' scan type is Document.
        Return _processDocumentImage(Nothing, _
                                        "", _
                                        sImageFile, _
                                        "", _
                                        sDocTypeId, _
                                        False, _
                                        False, _
                                        False, _
                                        OcrDocumentScanType.Document)
    End Function
    ''' <summary>
    ''' Process Documents by Template
    ''' </summary>
    ''' <param name="sDocTypeId"></param>
    ''' <param name="sImageFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessDocumentPages(ByVal oTextType As OcrTextType, ByVal sDocTypeId As Object, ByVal sImageFile As String) As OcrEngineProcessingResults
        Return _processDocumentImage(Nothing, _
                                        "", _
                                        sImageFile, _
                                        "", _
                                        sDocTypeId, _
                                        False, _
                                        False, _
                                        False, _
                                        OcrDocumentScanType.Document)
    End Function


    ''' <summary>
    ''' Process Invoices by template
    ''' </summary>
    ''' <param name="sImageFile"></param>
    ''' <param name="sDossierId"></param>
    ''' <param name="bIsPurchase"></param>
    ''' <param name="bDebugMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessInvoiceImage(ByVal sImageFile As String, _
                                ByVal sDossierId As String, _
                                ByVal bIsPurchase As Boolean, _
                                ByVal bDebugMode As Boolean) As OcrEngineProcessingResults

        ' Marks the image as an invoice and passes on the dossier, purchase and debug flags. OCR
        ' runs on the image file.
        Return _processDocumentImage(Nothing, _
                                        "", _
                                        sImageFile, _
                                        sDossierId, _
                                        Nothing, _
                                        True, _
                                        bIsPurchase, _
                                        bDebugMode, _
                                        PELMEVEL.Wrapper.Defines.OcrDocumentScanType.Invoice)
    End Function

    ''' <summary>
    ''' Process Delivery notes
    ''' </summary>
    ''' <param name="sImageFile"></param>
    ''' <param name="sDossierId"></param>
    ''' <param name="bIsPurchase"></param>
    ''' <param name="bDebugMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessDeliveryNoteImage(ByVal sImageFile As String, _
                                ByVal sDossierId As String, _
                                ByVal bIsPurchase As Boolean, _
                                ByVal bDebugMode As Boolean) As OcrEngineProcessingResults

        ' Identical to ProcessInvoiceImage except for the DeliveryNote scan type.
        Return _processDocumentImage(Nothing, _
                                        "", _
                                        sImageFile, _
                                        sDossierId, _
                                        Nothing, _
                                        True, _
                                        bIsPurchase, _
                                        bDebugMode, _
                                        PELMEVEL.Wrapper.Defines.OcrDocumentScanType.DeliveryNote)
    End Function

    ''' <summary>
    ''' Process Invoices
    ''' </summary>
    ''' <param name="oDocumentPages"></param>
    ''' <param name="sDossierId"></param>
    ''' <param name="bIsPurchase"></param>
    ''' <param name="bDebugMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessInvoices(ByVal oDocumentPages As PELMEVEL.DocumentLib.DocumentPageCollection, _
                                ByVal sDossierId As String, _
                                ByVal bIsPurchase As Boolean, _
                                ByVal bDebugMode As Boolean) As OcrEngineProcessingResults
        ' Starts from a DocumentLib page collection instead of an image path, so the image file
        ' argument is empty.
        Return _processDocumentImage(oDocumentPages, _
                                        "", _
                                        "", _
                                        sDossierId, _
                                        Nothing, _
                                        True, _
                                        bIsPurchase, _
                                        bDebugMode, _
                                        PELMEVEL.Wrapper.Defines.OcrDocumentScanType.Invoice)
    End Function

    ''' <summary>
    ''' Process Delivery notes
    ''' </summary>
    ''' <param name="oDocumentPages"></param>
    ''' <param name="sDossierId"></param>
    ''' <param name="bIsPurchase"></param>
    ''' <param name="bDebugMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessDeliveryNotes(ByVal oDocumentPages As PELMEVEL.DocumentLib.DocumentPageCollection, ByVal sDossierId As String, ByVal bIsPurchase As Boolean, ByVal bDebugMode As Boolean) As OcrEngineProcessingResults
        ' Delivery-note counterpart of ProcessInvoices, with the same empty template and image
        ' arguments.
        Return _processDocumentImage(oDocumentPages, _
                                        "", _
                                        "", _
                                        sDossierId, _
                                        Nothing, _
                                        True, _
                                        bIsPurchase, _
                                        bDebugMode, _
                                        PELMEVEL.Wrapper.Defines.OcrDocumentScanType.DeliveryNote)
    End Function

    ''' <summary>
    ''' The pages are already recognized, so they go straight to _ProcessDocResultList without the
    ''' OCR step. bUseFCLayouts is forwarded, no firm template is used, and SFS is off.
    ''' </summary>
    Public Function ProcessInvoiceImage(ByVal oPages As OcrEngineDocumentPageCollection, _
                                  ByVal sImageFile As String, _
                                  ByVal sDossierId As String, _
                                  ByVal bIsPurchase As Boolean, _
                                  ByVal bDebugMode As Boolean, _
                                  ByVal bUseFCLayouts As Boolean) As OcrEngineProcessingResults

        Return _ProcessDocResultList(oPages, _
                                         sImageFile, _
                                         "", _
                                         sDossierId, _
                                         Nothing, _
                                         True, _
                                         bIsPurchase, _
                                         bDebugMode, _
                                         OcrDocumentScanType.Invoice, _
                                         bUseFCLayouts, _
                                         False, "", _
                                         Nothing, _
                                         False)
    End Function

    ''' <summary>
    ''' Same as the six-argument invoice overload, but the SFS flag comes from the caller.
    ''' </summary>
    Public Function ProcessInvoiceImage(ByVal oPages As OcrEngineDocumentPageCollection, _
                                  ByVal sImageFile As String, _
                                  ByVal sDossierId As String, _
                                  ByVal bIsPurchase As Boolean, _
                                  ByVal bDebugMode As Boolean, _
                                  ByVal bUseFCLayouts As Boolean, _
                                  ByVal bUseSFS As Boolean) As OcrEngineProcessingResults

        Return _ProcessDocResultList(oPages, _
                                         sImageFile, _
                                         "", _
                                         sDossierId, _
                                         Nothing, _
                                         True, _
                                         bIsPurchase, _
                                         bDebugMode, _
                                         OcrDocumentScanType.Invoice, _
                                         bUseFCLayouts, _
                                         False, "", _
                                         Nothing, _
                                         bUseSFS)
    End Function

    ''' <summary>
    ''' Delivery-note counterpart of the page-based invoice overload, with SFS off.
    ''' </summary>
    Public Function ProcessDeliveryNoteImage(ByVal oPages As OcrEngineDocumentPageCollection, _
                                  ByVal sImageFile As String, _
                                  ByVal sDossierId As String, _
                                  ByVal bIsPurchase As Boolean, _
                                  ByVal bDebugMode As Boolean, _
                                  ByVal bUseFCLayouts As Boolean) As OcrEngineProcessingResults

        Return _ProcessDocResultList(oPages, _
                                         sImageFile, _
                                         "", _
                                         sDossierId, _
                                         Nothing, _
                                         True, _
                                         bIsPurchase, _
                                         bDebugMode, _
                                         OcrDocumentScanType.DeliveryNote, _
                                         bUseFCLayouts, _
                                         False, "", _
                                         Nothing, _
                                         False)
    End Function

    ''' <summary>
    ''' Delivery-note overload that forwards both bUseFCLayouts and bUseSFS.
    ''' </summary>
    Public Function ProcessDeliveryNoteImage(ByVal oPages As OcrEngineDocumentPageCollection, _
                                ByVal sImageFile As String, _
                                ByVal sDossierId As String, _
                                ByVal bIsPurchase As Boolean, _
                                ByVal bDebugMode As Boolean, _
                                ByVal bUseFCLayouts As Boolean, _
                                ByVal bUseSFS As Boolean) As OcrEngineProcessingResults

        Return _ProcessDocResultList(oPages, _
                                         sImageFile, _
                                         "", _
                                         sDossierId, _
                                         Nothing, _
                                         True, _
                                         bIsPurchase, _
                                         bDebugMode, _
                                         OcrDocumentScanType.DeliveryNote, _
                                         bUseFCLayouts, _
                                         False, "", _
                                         Nothing, _
                                         bUseSFS)
    End Function

    ''' <summary>
    ''' A known firm is supplied as oFirm, so layout detection with FC layouts is switched off. SFS
    ''' is off.
    ''' </summary>
    Public Function ProcessInvoiceImageTemplate(ByVal oPages As OcrEngineDocumentPageCollection, _
                                         ByVal oFirm As OcrFirmInfo, _
                                         ByVal sImageFile As String, _
                                         ByVal sDossierId As String, _
                                         ByVal bIsPurchase As Boolean, _
                                         ByVal bDebugMode As Boolean) As OcrEngineProcessingResults

        Return _ProcessDocResultList(oPages, _
                                         sImageFile, _
                                         "", _
                                         sDossierId, _
                                         Nothing, _
                                         True, _
                                         bIsPurchase, _
                                         bDebugMode, _
                                         OcrDocumentScanType.Invoice, _
                                         False, _
                                         False, "", _
                                         oFirm, False)
    End Function

    ''' <summary>
    ''' Firm-template invoice processing with the SFS flag taken from the caller.
    ''' </summary>
    Public Function ProcessInvoiceImageTemplate(ByVal oPages As OcrEngineDocumentPageCollection, _
                                     ByVal oFirm As OcrFirmInfo, _
                                     ByVal sImageFile As String, _
                                     ByVal sDossierId As String, _
                                     ByVal bIsPurchase As Boolean, _
                                     ByVal bDebugMode As Boolean, _
                                     ByVal bUseSFS As Boolean) As OcrEngineProcessingResults

        Return _ProcessDocResultList(oPages, _
                                         sImageFile, _
                                         "", _
                                         sDossierId, _
                                         Nothing, _
                                         True, _
                                         bIsPurchase, _
                                         bDebugMode, _
                                         OcrDocumentScanType.Invoice, _
                                         False, _
                                         False, "", _
                                         oFirm, bUseSFS)
    End Function

    ''' <summary>
    ''' Firm-template delivery-note processing with SFS off.
    ''' </summary>
    Public Function ProcessDeliveryNoteImageTemplate(ByVal oPages As OcrEngineDocumentPageCollection, _
                                             ByVal oFirm As OcrFirmInfo, _
                                             ByVal sImageFile As String, _
                                             ByVal sDossierId As String, _
                                             ByVal bIsPurchase As Boolean, _
                                             ByVal bDebugMode As Boolean) As OcrEngineProcessingResults

        Return _ProcessDocResultList(oPages, _
                                         sImageFile, _
                                         "", _
                                         sDossierId, _
                                         Nothing, _
                                         True, _
                                         bIsPurchase, _
                                         bDebugMode, _
                                         OcrDocumentScanType.DeliveryNote, _
                                         False, _
                                         False, "", _
                                         oFirm, False)
    End Function

    ''' <summary>
    ''' Firm-template delivery-note processing with the SFS flag taken from the caller.
    ''' </summary>
    Public Function ProcessDeliveryNoteImageTemplate(ByVal oPages As OcrEngineDocumentPageCollection, _
                                                    ByVal oFirm As OcrFirmInfo, _
                                                    ByVal sImageFile As String, _
                                                    ByVal sDossierId As String, _
                                                    ByVal bIsPurchase As Boolean, _
                                                    ByVal bDebugMode As Boolean, _
                                                    ByVal bUseSFS As Boolean) As OcrEngineProcessingResults

        Return _ProcessDocResultList(oPages, _
                                         sImageFile, _
                                         "", _
                                         sDossierId, _
                                         Nothing, _
                                         True, _
                                         bIsPurchase, _
                                         bDebugMode, _
                                         OcrDocumentScanType.DeliveryNote, _
                                         False, _
                                         False, "", _
                                         oFirm, bUseSFS)
    End Function

    ''' <summary>
    ''' Get Pages of a text.
    ''' </summary>
    ''' <param name="sPdfText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPdfTextPages(ByVal sPdfText As String) As OcrEngineDocumentPageCollection

        ' Builds pages from text already extracted. Any failure is traced and Nothing is returned,
        ' so callers must check for Nothing.
        Dim oPages As OcrEngineDocumentPageCollection = Nothing

        Try
            ' Index Document from PDF
            ' -----------------------
            oPages = MyBase.CreateTxtDocumentCollection(sPdfText)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Error")
        End Try

        Return oPages

    End Function
    ''' <summary>
    ''' Extracts a PDF's text to a file, reads that file, and builds pages from its contents. Any
    ''' failure in extraction, reading or page building returns Nothing after a trace line.
    ''' </summary>
    Public Function GetPdfText(ByVal sPdfFile As String) As OcrEngineDocumentPageCollection

        Dim oPages As OcrEngineDocumentPageCollection = Nothing

        Try
            Dim sPdfText As String = ""

            ' Read the text of the PDF
            ' ------------------------
            Dim oPdfWvnEngine As PELMEVEL.Image.PdfWvnEngine = New PELMEVEL.Image.PdfWvnEngine(OcrLibGlobals.g_sDevLicKey)
            ' The PDF's text is extracted into a text file, whose path comes back in sPdfText.
            Try
                oPdfWvnEngine.ExtractText2File(sPdfFile, sPdfText)
            Finally
                ' The extraction engine is released before the pages are built, because only the
                ' extracted text file is needed afterwards.
                oPdfWvnEngine.Dispose()
            End Try

            ' Index Document from PDF
            ' -----------------------
            oPages = MyBase.CreateTxtDigitalDocument(File.ReadAllText(sPdfText))
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Error")
        End Try

        Return oPages

    End Function

    ''' <summary>
    ''' The PDF is turned into pages by _processPdfWithTXT, then processed as an invoice text with
    ''' no document type id and SFS off.
    ''' </summary>
    Public Function ProcessText(ByVal sPdfFile As String, ByVal sDossierId As String, ByVal bIsPurchase As Boolean, ByVal bDebugMode As Boolean) As OcrEngineProcessingResults

        Dim oPages As OcrEngineDocumentPageCollection = _processPdfWithTXT(sPdfFile)
        Return _ProcessText(oPages, sDossierId, Nothing, True, bIsPurchase, bDebugMode, False)

    End Function

    ''' <summary>
    ''' Starts from pages already built, such as those from GetPdfText. The invoice flag is True and
    ''' SFS is off.
    ''' </summary>
    Public Function ProcessText(ByVal oDocPages As OcrEngineDocumentPageCollection, ByVal sDossierId As String, ByVal bIsPurchase As Boolean, ByVal bDebugMode As Boolean) As OcrEngineProcessingResults

        Return _ProcessText(oDocPages, sDossierId, Nothing, True, bIsPurchase, bDebugMode, False)

    End Function

    ''' <summary>
    ''' Same as the four-argument page overload, with the SFS flag taken from the caller.
    ''' </summary>
    Public Function ProcessText(ByVal oDocPages As OcrEngineDocumentPageCollection, ByVal sDossierId As String, ByVal bIsPurchase As Boolean, ByVal bDebugMode As Boolean, ByVal bUseSFS As Boolean) As OcrEngineProcessingResults

        Return _ProcessText(oDocPages, sDossierId, Nothing, True, bIsPurchase, bDebugMode, bUseSFS)

    End Function

    ''' <summary>
    ''' Process Invoice by Template
    ''' </summary>
    ''' <param name="sTemplateFile"></param>
    ''' <param name="sImageFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessInvoiceTemplate(ByVal sTemplateFile As String, ByVal sImageFile As String) As OcrEngineProcessingResults

        ' Template-driven invoice recognition of an image, with no dossier, purchase flag or debug
        ' mode.
        Return _processDocumentImage(Nothing, _
                                        sTemplateFile, _
                                        sImageFile, _
                                        "", _
                                        Nothing, _
                                        True, _
                                        False, _
                                        False, _
                                        OcrDocumentScanType.Invoice)

    End Function

    ''' <summary>
    ''' Process Delivery Note by Template
    ''' </summary>
    ''' <param name="sTemplateFile"></param>
    ''' <param name="sImageFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProcessDeliveryNoteTemplate(ByVal sTemplateFile As String, ByVal sImageFile As String) As OcrEngineProcessingResults

        ' Template-driven delivery-note recognition, otherwise identical to
        ' ProcessInvoiceTemplate.
        Return _processDocumentImage(Nothing, _
                                        sTemplateFile, _
                                        sImageFile, _
                                        "", _
                                        Nothing, _
                                        True, _
                                        False, _
                                        False, _
                                        OcrDocumentScanType.DeliveryNote)

    End Function

#End Region

#Region "private functions"
    ''' <summary>
    ''' Runs in two stages: OCR produces a page collection from either the DocumentLib pages or the
    ''' image path, and then the shared result processor evaluates it. FC layouts, the firm template
    ''' and SFS are always off on this path.
    ''' </summary>
    Private Function _processDocumentImage(ByVal oDocumentPages As DocumentPageCollection, _
                                                ByVal sTemplateFile As String, _
                                                    ByVal sImageFile As String, _
                                                        ByVal sDossierId As String, _
                                                            ByVal sDocTypeId As Object, _
                                                                ByVal bIsInvoice As Boolean, _
                                                                    ByVal bIsPurchase As Boolean, _
                                                                        ByVal bDebugMode As Boolean, _
                                                                            ByVal oScanType As OcrDocumentScanType) As OcrEngineProcessingResults

        ' In debug mode the flag reaches both the OCR step and the result step.
        Dim oOcrResult As OcrEngineDocumentPageCollection = _processDocumentWithOCR(oDocumentPages, sImageFile, bDebugMode)
        Return _ProcessDocResultList(oOcrResult, sImageFile, sTemplateFile, sDossierId, sDocTypeId, bIsInvoice, bIsPurchase, bDebugMode, oScanType, False, False, "", Nothing, False)
    End Function
#End Region

#Region "Library Functions"
    ''' <summary>
    ''' Runs OCR over a list of document files with an empty string argument. The result collection
    ''' is received into a local variable and is not returned to the caller.
    ''' </summary>
    Public Overloads Sub ProcessDocumentWithOCR(ByVal oDocList As DocFileInfoCollection, ByVal bDebugMode As Boolean)
        Dim oDocResults As OcrEngineDocumentCollection = Nothing
        ProcessDocumentWithOCR(oDocList, bDebugMode, "", oDocResults)
    End Sub
#End Region

End Class
End Namespace

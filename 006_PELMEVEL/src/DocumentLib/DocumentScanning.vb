' Splits scanned image files into output documents according to a separator mode and writes each
' document as a multi-page TIF or a PDF. ProcessImages converts PDF input and splits multi-page
' images into one temporary TIF per page. It then hands each page to _processImage, which detects
' blank pages and reads barcodes or stamps. From those results it decides whether the page is
' dropped, saved alone, joins the pending document, or opens or closes one. Pending pages live in
' m_oDocPageList, and SaveFileInRoot writes them out, records each result in the
' DocFileInfoCollection and resets the pending state. After the last input file, ProcessImages
' flushes any pages still pending.
Imports System.Drawing
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Image
Imports PELMEVEL.Barcode

Namespace DocumentLib
    Public Class DocumentScanning
        ''' <summary>Cac loai Bo ngan cac tai lieu.</summary>
        Public Enum SeperatorType
            None
            BlankPage
            BarcodeOnPage
            DalmerenBarcode

            BarcodeOnSinglePage
            OneDocFile

            DalmerenBarcode_blankpage
            DalmerenBarcode_twice

        End Enum

        ''' <summary>
        ''' Temporary page files of the document being collected, in page order. SaveFileInRoot
        ''' replaces it with an empty list after each write because callers pass it ByRef.
        ''' </summary>
        Private m_oDocPageList As ArrayList
        ''' <summary>
        ''' In BlankPage mode a blank page sets it, and while it is set non-blank pages are
        ''' collected instead of each being saved alone. A blank page met with nothing pending
        ''' leaves it set, because SaveFileInRoot returns on an empty list before clearing it.
        ''' </summary>
        Private m_bUseBlankPage As Boolean
        ''' <summary>
        ''' Plays the same role in DalmerenBarcode_twice mode once a stamped page has opened a
        ''' document.
        ''' </summary>
        Private m_bUseBarcodeTwice As Boolean
        ''' <summary>
        ''' Set by a blank page in DalmerenBarcode_blankpage mode. While it is set, unstamped pages
        ''' are dropped, and a stamped page clears it.
        ''' </summary>
        Private m_bIsappendix As Boolean
        ''' <summary>
        ''' False while m_oDocPageList may hold unsaved pages. SaveFileInRoot sets it True, and
        ''' ProcessImages reads it to decide the final flush.
        ''' </summary>
        Private m_bPageAdded As Boolean = True

        Public Sub New(ByVal sLicKey As String)
            'M.3.1 Khi chay nhieu site, moi license cua rieng site do nhan gia tri truyen vao constructor.
            PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey = sLicKey
        End Sub

        ''' <summary>
        ''' Each input file is handled in its own Try, so a failing file is traced and the rest are
        ''' still processed. The pending list and sBarcodeName carry across input files, so one
        ''' output document can span several of them.
        ''' </summary>
        Public Function ProcessImages(ByVal sImageFiles As Specialized.StringCollection, ByVal sTempFolder As String, ByVal sOutputPath As String, ByVal iSeperator As DocumentScanning.SeperatorType) As PELMEVEL.Wrapper.DocFileInfoCollection

            Dim sTotalDoc As Integer
            Dim oDocFileList As New PELMEVEL.Wrapper.DocFileInfoCollection
            Dim sTempImageFile As String = String.Concat(sTempFolder, "/", System.Guid.NewGuid().ToString("N"), _GetImageFileExt)

            ' Only the page list is reset per call. m_bUseBlankPage, m_bUseBarcodeTwice and
            ' m_bIsappendix keep their values from any earlier call on this instance.
            m_oDocPageList = New ArrayList()

            ' Passed ByRef to every _processImage call, so the barcode that opened the current
            ' document survives from page to page and names the final flush.
            Dim sBarcodeName As String = ""

            sTotalDoc = sImageFiles.Count

            Dim iCounter As Integer = 0
            Dim iTotalPagesinfile As Integer = 0
            For inCount As Integer = 0 To sImageFiles.Count - 1
                Dim sOriginImageFile As String = sImageFiles(inCount)
                Dim sImageFileFromPDF As String
                ' Cleared for every input file. The final flush still writes nothing if the list
                ' is empty, since SaveFileInRoot exits on an empty list.
                m_bPageAdded = False
                Trace.WriteLine("Start processing image :" & sOriginImageFile)

                sImageFileFromPDF = sOriginImageFile
                ' A name without an extension gives an empty extension and is read as an image.
                Dim strExt As String = IO.Path.GetExtension(sOriginImageFile)
                Try
                    ' The comparison ignores case, so ".PDF" files are converted as well.
                    If strExt.ToLower = ".pdf" Then
                        Trace.WriteLine("Start switch PDF to TIF")
                        Dim imgEngine As New ImageEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey)
                        imgEngine.SwitchPDFtoTIF(sImageFileFromPDF, False, False)
                        imgEngine.Dispose()
                        Trace.WriteLine("End switch PDF to TIF")
                    End If

                    If iSeperator <> SeperatorType.OneDocFile Then
                        ' bo ngan tai lieu TIF co nhieu page
                        Dim tiffImage As System.Drawing.Image = System.Drawing.Image.FromFile(sImageFileFromPDF)
                        iTotalPagesinfile = tiffImage.GetFrameCount(Imaging.FrameDimension.Page)
                        ' when criteria is barcode or blank page and image has more than 1 page
                        If iTotalPagesinfile > 1 Then
                            For index As Integer = 0 To iTotalPagesinfile - 1
                                ' Each page gets its own temporary TIF under a fresh GUID name, so
                                ' _processImage always receives a single-page file.
                                Dim tmpFile As String = sTempFolder & "/" & System.Guid.NewGuid().ToString("N") & _GetImageFileExt()
                                tiffImage.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Page, index)
                                ' The Bitmap is built from the frame just selected, so only that
                                ' page is saved.
                                Using obPage As New Bitmap(tiffImage)
                                    obPage.Save(tmpFile, Imaging.ImageFormat.Tiff)
                                End Using

                                ' Both calls here pass True for bUseVALMENO, so pages from this
                                ' method are always read through BarcodeVALMENOEngine.
                                _processImage(oDocFileList, sTempFolder, sOutputPath, tmpFile, iSeperator, sBarcodeName, iCounter, True)
                            Next
                        Else
                            _processImage(oDocFileList, sTempFolder, sOutputPath, sImageFileFromPDF, iSeperator, sBarcodeName, iCounter, True)
                        End If

                        If Not tiffImage Is Nothing Then
                            tiffImage.Dispose()
                        End If
                    Else
                        '' just copy one doc to one doc without Create multitif or split TIF into TIF
                        Dim sNewImageFile As String = sTempFolder & "/" & System.Guid.NewGuid().ToString("N") & _GetImageFileExt()
                        ' The input is copied first so DocumentRepair works on the copy and the
                        ' input file is left as it was; the page count is kept as it is.
                        Dim ofInfoFile As New IO.FileInfo(sImageFileFromPDF)
                        ofInfoFile.CopyTo(sNewImageFile, True)
                        Trace.WriteLine("Start repair/save image")
                        Dim imgEngine As New ImageEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey)
                        ' Colour is auto-detected here, whereas kept pages in the other modes are
                        ' forced to black and white in _processImage.
                        imgEngine.DocumentRepair(sNewImageFile, ImageEngineBase.colorType.AutoDetect, ImageEngineBase.autoRotateType.Char, ImageEngine.imageType.UseRecognition)
                        imgEngine.Dispose()
                        Trace.WriteLine("End repair/save image")

                        m_oDocPageList.Add(sNewImageFile)
                        ' An empty barcode name gives a timestamp name, and bCreateTIF False makes
                        ' SaveFileInRoot move the repaired copy to the output folder instead of
                        ' rebuilding it.
                        SaveFileInRoot(oDocFileList, sOutputPath, "", "TIF", False, m_oDocPageList, m_bPageAdded)
                    End If
                Catch ex As Exception
                    Trace.WriteLine(ex.Message, "Error")
                End Try
                Trace.WriteLine("End processing image")

            Next

            ' Bo ngan tu page roi trang cuoi.
            If Not Me.m_bPageAdded Then
                ' bCreateTIF is False only in OneDocFile mode, where the single pending file is
                ' moved rather than rebuilt into a multi-page TIF.
                SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "TIF", (iSeperator <> SeperatorType.OneDocFile), m_oDocPageList, m_bPageAdded)
            End If

            Return oDocFileList
        End Function

        ''' <summary>
        ''' Handles one single-page file. Its blank check and its barcode or stamp reading decide,
        ''' per mode, whether the page is dropped, saved alone, appended to the pending document, or
        ''' closes it. Kept pages are stored as repaired copies in a new temporary TIF, never as the
        ''' file passed in.
        ''' </summary>
        Private Sub _processImage(ByRef oDocFileList As PELMEVEL.Wrapper.DocFileInfoCollection, ByVal sTempFolder As String, ByVal sOutputPath As String, ByVal sImageFile As String, ByVal iSeperator As DocumentScanning.SeperatorType, ByRef sBarcodeName As String, ByRef iCounter As Integer, ByVal bUseVALMENO As Boolean)
            Dim sBlankPageImage As String = sTempFolder & "/" & System.Guid.NewGuid().ToString("N") & _GetImageFileExt()
            iCounter += 1
            Dim imgEngine As ImageEngine = New ImageEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey)
            ' The blank check runs first so that dropped pages skip barcode reading and repair.
            Dim bBlankpage As Boolean = imgEngine.IsBlankPageWithOCR(sImageFile)
            imgEngine.Dispose()
            Try
                ' Outside BlankPage mode a blank page is dropped entirely. Only
                ' DalmerenBarcode_blankpage mode records it, turning later unstamped pages into
                ' skipped appendix pages.
                If (iSeperator <> SeperatorType.BlankPage) AndAlso bBlankpage Then
                    'page trang thi ko can ghi lai
                    If iSeperator = SeperatorType.DalmerenBarcode_blankpage Then
                        m_bIsappendix = True
                    End If
                    Exit Sub
                End If
            Catch
            End Try
            Dim sBarcodeValue As String = ""
            Dim bKireanstamp As Boolean = False
#Region "Read barcode"
            If bUseVALMENO Then
                Dim bcVALMENOEngine As New BarcodeVALMENOEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey)
                If (iSeperator = SeperatorType.BarcodeOnPage) OrElse (iSeperator = SeperatorType.BarcodeOnSinglePage) Then
                    sBarcodeValue = bcVALMENOEngine.ReadBarcode(sImageFile, False)
                    Trace.WriteLine("ReadBarcode:: value = " & sBarcodeValue)
                End If
                If (iSeperator = SeperatorType.DalmerenBarcode) OrElse (iSeperator = SeperatorType.DalmerenBarcode_twice) Then
                    Dim strDalmeren As String = bcVALMENOEngine.ReadBarcode(sImageFile, True)
                    Trace.WriteLine("ReadKirianstamp:: value = " & strDalmeren)
                    ' A stamp counts only when the stamp read returns exactly "K"; any other
                    ' value, including an empty one, means no stamp.
                    bKireanstamp = strDalmeren = "K"
                End If
                bcVALMENOEngine.Dispose()
            Else
                Dim bcEngine As New BarcodeEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey)
                If (iSeperator = SeperatorType.BarcodeOnPage) OrElse (iSeperator = SeperatorType.BarcodeOnSinglePage) Then
                    sBarcodeValue = bcEngine.ReadBarcode(sImageFile, False)
                    Trace.WriteLine("ReadBarcode:: value = " & sBarcodeValue)
                End If
                If (iSeperator = SeperatorType.DalmerenBarcode) OrElse (iSeperator = SeperatorType.DalmerenBarcode_twice) Then
                    Dim strDalmeren As String = bcEngine.ReadBarcode(sImageFile, True)
                    Trace.WriteLine("ReadKirianstamp:: value = " & strDalmeren)
                    bKireanstamp = strDalmeren = "K"
                End If
                bcEngine.Dispose()
            End If

#End Region

            ' A page is copied and repaired unless it is a blank page in BlankPage mode, which
            ' only separates documents and never becomes a page. Blank pages in the other modes
            ' have already left the method above.
            If Not bBlankpage OrElse (iSeperator <> SeperatorType.BlankPage AndAlso bBlankpage <> False) Then
                Dim ofInfoFile As New IO.FileInfo(sImageFile)
                ofInfoFile.CopyTo(sBlankPageImage, True)
                Trace.WriteLine("Start repair/save image")
                Dim imgEngine2 As New ImageEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey)
                ' Repairs to black and white with character-based rotation, in place on the copy
                ' that every later branch appends.
                imgEngine2.DocumentRepair(sBlankPageImage, ImageEngineBase.colorType.BlackWhite, ImageEngineBase.autoRotateType.Char, ImageEngine.imageType.None)
                imgEngine2.Dispose()
                Trace.WriteLine("End repair/save image")
            End If

            ' Worked example for the pages N, B, N, N, B, N (N non-blank, B blank). Page 1 is
            ' saved alone as TIF. Page 2 sets m_bUseBlankPage, and with nothing pending it stays
            ' set. Pages 3 and 4 are collected. Page 5 writes them as one PDF and clears the flag,
            ' and page 6 is saved alone as TIF.
            If iSeperator = SeperatorType.BlankPage Then
                sBarcodeName = ""
                If bBlankpage Then
                    m_bUseBlankPage = True
                    SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "PDF", True, m_oDocPageList, m_bPageAdded)
                Else
                    If Not m_bUseBlankPage Then
                        m_oDocPageList.Add(sBlankPageImage)
                        SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "TIF", True, m_oDocPageList, m_bPageAdded)
                    Else
                        m_bPageAdded = False
                        m_oDocPageList.Add(sBlankPageImage)
                    End If
                End If
            End If
            ' Stamped pages bracket a document. For S, N, N, S, the first stamp opens a pending
            ' list, the unstamped pages join it, and the second stamp is appended and all four
            ' pages are written as one PDF. An unstamped page with no open document is saved alone
            ' as TIF.
            If iSeperator = SeperatorType.DalmerenBarcode_twice Then
                sBarcodeName = ""
                If bKireanstamp Then
                    If m_oDocPageList.Count > 0 Then
                        m_oDocPageList.Add(sBlankPageImage)
                        SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "PDF", True, m_oDocPageList, m_bPageAdded)
                    Else
                        m_bPageAdded = False
                        m_bUseBarcodeTwice = True
                        m_oDocPageList.Add(sBlankPageImage)
                    End If
                Else
                    If Not m_bUseBarcodeTwice Then
                        m_oDocPageList.Add(sBlankPageImage)
                        SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "TIF", True, m_oDocPageList, m_bPageAdded)
                    Else
                        m_bPageAdded = False
                        m_oDocPageList.Add(sBlankPageImage)
                    End If
                End If
            End If

            ' A barcode page writes the pending pages under the previous barcode and starts a new
            ' document named after its own value. For example, pages X1, N, N, Y2, N give X1.TIF
            ' with three pages, then Y2.TIF with two at the final flush. Each unbarcoded page
            ' before the first barcode is saved alone under a timestamp name.
            If iSeperator = SeperatorType.BarcodeOnPage Then
                If Not sBarcodeValue = "" Then
                    SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "TIF", True, m_oDocPageList, m_bPageAdded)
                    ' The save above has just set m_bPageAdded True, so it is cleared again
                    ' because the barcode page now waits unsaved.
                    m_bPageAdded = False
                    ' save new barcode for  next space
                    m_oDocPageList.Add(sBlankPageImage)
                    sBarcodeName = sBarcodeValue
                Else
                    If m_oDocPageList.Count = 0 Then
                        ' save new barcode at start;
                        m_oDocPageList.Add(sBlankPageImage)
                        SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "TIF", True, m_oDocPageList, m_bPageAdded)
                    Else
                        m_bPageAdded = False
                        m_oDocPageList.Add(sBlankPageImage)
                    End If
                End If
            End If

            ' A stamped page writes the pending document, starts a new one with itself and ends
            ' any appendix. Without a stamp, a page is dropped while m_bIsappendix is set.
            ' Otherwise it is saved alone when nothing is pending, and appended when pages are
            ' pending.
            If iSeperator = SeperatorType.DalmerenBarcode OrElse iSeperator = SeperatorType.DalmerenBarcode_blankpage Then
                sBarcodeName = ""
                If bKireanstamp Then
                    'ghi truoc bo ngan sau
                    SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "TIF", True, m_oDocPageList, m_bPageAdded)
                    m_bPageAdded = False
                    m_oDocPageList.Add(sBlankPageImage)
                    m_bIsappendix = False
                Else
                    If Not m_bIsappendix Then
                        If m_oDocPageList.Count = 0 Then
                            ' save new barcode at start;
                            m_oDocPageList.Add(sBlankPageImage)
                            SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeName, "TIF", True, m_oDocPageList, m_bPageAdded)
                        Else
                            m_bPageAdded = False
                            m_oDocPageList.Add(sBlankPageImage)
                        End If
                    End If
                End If
            End If


            ' Each kept page becomes its own TIF, named after the barcode read from it or by
            ' timestamp when it has none. In None mode no barcode is read, so every file gets a
            ' timestamp name.
            If iSeperator = SeperatorType.None OrElse iSeperator = SeperatorType.BarcodeOnSinglePage Then
                m_oDocPageList.Add(sBlankPageImage)
                SaveFileInRoot(oDocFileList, sOutputPath, sBarcodeValue, "TIF", True, m_oDocPageList, m_bPageAdded)
            End If
        End Sub

        ''' <summary>
        ''' All temporary page files and output names use this upper-case extension, which
        ''' SaveFileInRoot relies on when it swaps ".TIF" for ".PDF" and inserts name counters.
        ''' </summary>
        Private Function _GetImageFileExt() As String
            Return ".TIF"
        End Function

        ''' <summary>
        ''' Writes each input file as its own PDF under a timestamp name, in input order, then
        ''' clears the caller's collection.
        ''' </summary>
        Public Function ProcessText(ByVal sImageFiles As Specialized.StringCollection, ByVal sTempFolder As String, ByVal sOutputPath As String) As PELMEVEL.Wrapper.DocFileInfoCollection

            Dim oDocFileList As New PELMEVEL.Wrapper.DocFileInfoCollection
            Dim sTempImageFile As String = String.Concat(sTempFolder, "/", System.Guid.NewGuid().ToString("N"), _GetImageFileExt)
            Dim sTempPDFFile As String = String.Concat(sTempFolder, "/", System.Guid.NewGuid().ToString("N"), _GetImageFileExt)
            Dim sOriginImageFile As String = String.Concat("ScanDoc_", DateTime.Today.Year.ToString, DateTime.Today.Month.ToString, DateTime.Today.Day.ToString)

            Dim iTotalDoc As Integer
            m_oDocPageList = New ArrayList()

            iTotalDoc = sImageFiles.Count

            '' for loop into whole doc in doc file type.----------------------------------------------
            For Each sOriginImageFile In sImageFiles
                m_oDocPageList.Add(sOriginImageFile)
                ' Because m_oDocPageList and m_bPageAdded are passed ByRef, each write empties the
                ' list, so the next file starts alone.
                Me.SaveFileInRoot(oDocFileList, sOutputPath, "", "PDF", False, m_oDocPageList, m_bPageAdded)
            Next
            ''Delete all file from list
            sImageFiles.Clear()
            ''---------------------------------------------------------------------------------------

            Return oDocFileList
        End Function

        ''' <summary>
        ''' Writes the pending pages as one output file, appends its DocFileInfo and resets the
        ''' pending state. On an empty list it returns at once without writing, adding or resetting
        ''' anything. The name is the cleaned barcode, or otherwise "SESDoc_" followed by the date
        ''' as year, month and day and the time to the second.
        ''' </summary>
        Public Sub SaveFileInRoot(ByRef oDocFileList As PELMEVEL.Wrapper.DocFileInfoCollection, ByVal sOutputPath As String, ByVal sBarCodeName As String, ByVal sImageFormat As String, ByVal bCreateTIF As Boolean, ByRef oDocPageList As ArrayList, ByRef bPageAdded As Boolean)
            Dim sOcrFile As String
            Dim bIsExist As Boolean

            Do
                If m_oDocPageList.Count = 0 Then Exit Sub
                Dim sOutDir As String = sOutputPath
                If Not IO.Directory.Exists(sOutDir) Then
                    IO.Directory.CreateDirectory(sOutDir)
                End If
                ' convert image file to multipage image
                ''barcode
                sOcrFile = ""
                If Not sBarCodeName = "" Then
                    sBarCodeName = RemoveSpecialChars(sBarCodeName)
                    sOcrFile = IO.Path.Combine(sOutDir, sBarCodeName & ".TIF")

                Else
                    sOcrFile = System.IO.Path.Combine(sOutDir, "SESDoc_" & DateTime.Today.Year.ToString & DateTime.Today.Month.ToString("00") & _
                                                       DateTime.Today.Day.ToString("00") & "_" & DateTime.Now.Hour.ToString("00") & _
                                                       DateTime.Now.Minute.ToString("00") & DateTime.Now.Second.ToString("00") & ".TIF")
                End If
                Dim iCount As Integer = 1
                Dim sFileName As String = sOcrFile
                Dim ofFile As New IO.FileInfo(sFileName)
                ' Name collisions get a counter: if X.TIF (or X.PDF, the name a PDF is written
                ' under) exists, X_1.TIF is tried, then X_2.TIF, and so on.
                Do While ofFile.Exists OrElse IO.File.Exists(sFileName.Replace(".TIF", ".PDF"))
                    sFileName = sOcrFile.Replace(".TIF", "_" & iCount.ToString & ".TIF")
                    ofFile = New IO.FileInfo(sFileName)
                    iCount += 1
                Loop
                sOcrFile = sFileName
                bIsExist = ofFile.Exists
            Loop While bIsExist

            If sImageFormat = "TIF" Then
                ' With bCreateTIF, all pending pages become one grey multi-page TIF. Without it,
                ' only the first pending file is moved to the output name, which fits the callers
                ' that pass a one-page list.
                If bCreateTIF Then
                    Dim imgEngine As New ImageEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey)
                    imgEngine.CreateMultiTIF(oDocPageList, ImageEngineBase.colorType.Gray, sOcrFile, ImageEngineBase.autoRotateType.None)
                    imgEngine.Dispose()
                Else
                    IO.File.Move(oDocPageList(0).ToString, sOcrFile)
                End If
            Else
                ' The pending pages become one PDF.
                sOcrFile = sOcrFile.Replace(".TIF", ".PDF")
                Dim imgEngine As New ImageEngine(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey)
                imgEngine.CreatePDF(oDocPageList, Nothing, sOcrFile)
                imgEngine.Dispose()
            End If

            ''' Clear cac bien tam
            oDocPageList = New ArrayList
            ' Because both parameters are ByRef and callers pass m_oDocPageList and m_bPageAdded,
            ' these lines reset the fields themselves: the pending list is emptied and the pages
            ' are marked saved.
            bPageAdded = True
            Me.m_bUseBlankPage = False
            Me.m_bUseBarcodeTwice = False
            Dim oDocFile As New PELMEVEL.Wrapper.DocFileInfo
            ' Records the final path, including any _n counter and the .PDF swap.
            oDocFile.FileName = sOcrFile
            oDocFileList.Add(oDocFile)
        End Sub

        ''' <summary>
        ''' Strips characters that Windows forbids in file names, plus commas and dots, so barcode
        ''' "AB/12.3" names the file AB123.TIF.
        ''' </summary>
        Private Function RemoveSpecialChars(ByVal sValue As String) As String
            Dim sRet As String = sValue
            sRet = sRet.Replace(":", "")
            sRet = sRet.Replace("/", "")
            sRet = sRet.Replace(",", "")
            sRet = sRet.Replace(":", "")
            sRet = sRet.Replace("*", "")
            sRet = sRet.Replace("?", "")
            sRet = sRet.Replace("""", "")
            sRet = sRet.Replace("<", "")
            sRet = sRet.Replace(">", "")
            sRet = sRet.Replace("|", "")
            sRet = sRet.Replace(".", "")
            Return sRet
        End Function


        ''' <summary>
        ''' Releases nothing; the engines used are disposed inside the methods that create them.
        ''' </summary>
        Public Sub Dispose()
            GC.SuppressFinalize(Me)
        End Sub


    End Class
End Namespace

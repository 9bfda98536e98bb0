' Turns a list of single-page scanned images into one batch of documents. Each document is written
' as a multipage TIFF and also prepared for PDF archiving. ProcessImages stops at the first
' multipage input, skips blank pages, and repairs each remaining page into a fresh temporary file.
' It splits documents either on every page or on pages that carry a K stamp barcode. Pages are
' gathered into Document objects inside a Batch, which is stored in the collection that
' BatchDocumentList exposes after the call.
Imports System.Diagnostics
Imports PELMEVEL.Image
Imports PELMEVEL.Util
Imports PELMEVEL.Wrapper
Imports PELMEVEL.DocumentLib
Imports PELMEVEL.Engine.OcrLibGlobals
Imports PELMEVEL.Barcode

Namespace InvoiceLib
    Public Class InvoiceScanning
        Private m_objBatchDocList As BatchCollection
        Private m_enmOcrEngineType As Defines.OcrEngineType = Defines.OcrEngineType.NONE
        ''' <summary>
        ''' Stores the key in g_sLicenseKey; the barcode and image engines created in ProcessImages
        ''' are built with it.
        ''' </summary>
        Public Sub New(ByVal sLicKey As String)
            g_sLicenseKey = sLicKey
        End Sub


        Public Sub New(ByVal sLicKey As String, ByVal emType As Defines.OcrEngineType)
            g_sLicenseKey = sLicKey
            Me.m_enmOcrEngineType = emType
        End Sub

        Private Function _GetImageFileExt() As String
            Return PgConstants.IMAGE_FILE_EXTENSION
        End Function

        ''' <summary>
        ''' Returns True when every input was processed, or False when a multipage image stopped the
        ''' run. The caller's sImageFiles is emptied before returning.
        ''' </summary>
        Public Function ProcessImages(ByVal sImageFiles As System.Collections.Specialized.StringCollection, ByVal sTempFolder As String, _
                                      ByVal sOutputPath As String, ByVal iSeperator As SeperatorType) As Boolean
            m_objBatchDocList = New BatchCollection

            Dim objBarVALMENO As New BarcodeVALMENOEngine(g_sLicenseKey)
            Dim objImgEng As New ImageEngine(g_sLicenseKey)

            Dim sTmpFileName, sLastImageFile, sInvDocName, sBatchPath As String
            Dim bDoSepDoc, bIsFirstDoc, bSkipPage, bIsFirstPage, bCheckDocSeperation As Boolean
            Dim iBatchNumber, iDocNumber, iPageNumber As Integer
            Dim objBatch As Batch
            Dim objDocument As Document
            Dim objDocPage As DocumentPage
            ' Temporary names rotate. Each page takes the name made on the previous pass (the
            ' first page takes this one), and a new name is made for the next page, so repaired
            ' pages never share a file.
            sTmpFileName = sTempFolder & "/" & Guid.NewGuid().ToString("N") & Me._GetImageFileExt()
            sLastImageFile = ""
            sInvDocName = "InvDoc_" & Date.Today.Year.ToString & Date.Today.Month.ToString("00") & Date.Today.Day.ToString("00")
            sBatchPath = sTempFolder & "/" & Date.Today.Year.ToString & "-" & Date.Today.Month.ToString("00") & "-" & Date.Today.Day.ToString("00") & "/"
            bDoSepDoc = True
            bIsFirstDoc = True
            bSkipPage = False
            bIsFirstPage = True
            iBatchNumber = 0
            ' The output folder under sOutputPath is named from today's date and replaces the
            ' batch path set above.
            sOutputPath = sOutputPath & "/" & Date.Today.Year.ToString("00") & "-" & Date.Today.Day.ToString("00") & "-" & Date.Today.Month.ToString("00") & "-" & Date.Today.Day.ToString("00")
            iDocNumber = 1
            iPageNumber = 1

            sBatchPath = sOutputPath & "/"
            If Not System.IO.Directory.Exists(sBatchPath) Then
                System.IO.Directory.CreateDirectory(sBatchPath)
            End If

            objBatch = New Batch()
            objBatch.BatchName = "Batch 1"
            objBatch.BatchPath = sBatchPath

            objDocument = New Document()
            objDocument.DocumentName = sInvDocName

            objDocPage = New DocumentPage()
            For Each sImageFile As String In sImageFiles

                Try
                    ' A multipage input discards any earlier results, records the error on the
                    ' batch and leaves the loop, which makes the method return False.
                    If objImgEng.GetNumberOfPages(sImageFile) > 1 Then
                        m_objBatchDocList.Clear()
                        objBatch.ErrorMessage = "Error: Multiple page TIFF not allowed (" & System.IO.Path.GetFileNameWithoutExtension(sImageFile) & ")"
                        objBatch.HasError = True
                        m_objBatchDocList.Add(objBatch)
                        bIsFirstPage = False
                        Exit For
                    End If
                    iBatchNumber += 1

                    sLastImageFile = sTmpFileName
                    sTmpFileName = sTempFolder & "/" & Guid.NewGuid().ToString("N") & Me._GetImageFileExt()

                    ' Continue For also bypasses the page creation after the Try, so blank pages
                    ' appear in no document. Their temporary name is still used up.
                    If objImgEng.IsBlankPage(sImageFile) Then
                        Continue For
                    End If

                    ' Asks for every barcode with the K or P stamp filter. Only an exact uppercase
                    ' K starts a new document; a P does not.
                    If iSeperator = SeperatorType.DalmerenBarcode Then
                        Dim objBarCodes As System.Collections.Specialized.StringCollection = objBarVALMENO.ReadBarcodes(sImageFile, True, True)
                        Dim idx As Integer
                        For idx = 0 To objBarCodes.Count - 1
                            If objBarCodes.Item(idx) = "K" Then
                                bCheckDocSeperation = True
                                Exit For
                            End If
                        Next
                    End If

                    ' With no separator, every page starts a new document.
                    If iSeperator = SeperatorType.None Then
                        bCheckDocSeperation = True
                    End If

                    ' DocumentRepair gets the source file and the temporary path sLastImageFile,
                    ' the path the page record later points at.
                    Dim objIEng As New ImageEngine(g_sLicenseKey)
                    objIEng.DocumentRepair(sImageFile, sLastImageFile, ImageEngineBase.colorType.ctAuto, ImageEngineBase.autoRotateType.OrientationAboveBelow, ImageEngine.imageType.UseRecognition)
                    objIEng.Dispose()

                    ' The open document is closed before this page is added, so a separator page
                    ' begins the new document. The first flagged page only clears bIsFirstDoc,
                    ' since nothing is open yet. E.g. pages A(K), B, C(K) give [A, B] and [C],
                    ' while A, B(K), C stay one document.
                    If bCheckDocSeperation Then
                        If Not bIsFirstDoc Then
                            objBatch.Documents.Add(objDocument)
                            bSkipPage = False
                            iDocNumber += 1
                            iPageNumber = 1
                            objDocument = New Document()
                            objDocument.DocumentName = sInvDocName
                        End If
                        bIsFirstDoc = False
                        bCheckDocSeperation = False
                    End If

                Catch exEx As Exception
                    ' The error is traced, and the page is still added below with its temporary
                    ' path.
                    Trace.WriteLine(exEx.Message, "Error")
                End Try
                objDocPage = New DocumentPage()
                objDocPage.PageNumber = (iPageNumber)
                objDocPage.ImageFilePath = (sLastImageFile)
                objDocPage.SkipPage = bSkipPage
                objDocument.DocumentPages.Add(objDocPage)
                iPageNumber += 1

            Next

            ' The last open document is added here, then the batch is stored in the list.
            objBatch.Documents.Add(objDocument)
            m_objBatchDocList.Add(objBatch)


            For Each objBatchX As Batch In m_objBatchDocList
                For Each objDocumentX As Document In objBatchX.Documents
                    Dim arrImages As ArrayList = New ArrayList()
                    For Each objDocPageX As DocumentPage In objDocumentX.DocumentPages
                        arrImages.Add(objDocPageX.ImageFilePath)
                    Next
                    ' Every document shares the date-based name, so _1, _2 and so on are appended
                    ' until no .pdf of that name exists. E.g. with X.pdf and X_1.pdf present, the
                    ' document becomes X_2. Only .pdf names are checked.
                    Dim sPdfFile As String = objBatchX.BatchPath & "/" & objDocumentX.DocumentName & ".pdf"
                    Dim sPdfArchiveFile As String
                    Dim objfi As System.IO.FileInfo
                    Dim iPdfFileCounter As Integer

                    sPdfArchiveFile = sPdfFile
                    objfi = New System.IO.FileInfo(sPdfArchiveFile)
                    iPdfFileCounter = 1
                    While objfi.Exists
                        sPdfArchiveFile = sPdfFile.Replace(".pdf", "") & "_" & iPdfFileCounter.ToString() & ".pdf"
                        objfi = New System.IO.FileInfo(sPdfArchiveFile)
                        iPdfFileCounter += 1
                    End While
                    objDocumentX.DocumentName = System.IO.Path.GetFileNameWithoutExtension(sPdfArchiveFile)

                    Dim objTiffManager As New TiffManager
                    ' Joins the pages in page order into an LZW-compressed multipage TIFF next to
                    ' the PDF name. That TIFF goes to PrepareDocumentForArchive with the PDF
                    ' format, and the join is then written again to the .TIF path.
                    objTiffManager.JoinTiffImages(arrImages, sPdfArchiveFile.Replace(".pdf", ".tif"), System.Drawing.Imaging.EncoderValue.CompressionLZW)
                    objImgEng.PrepareDocumentForArchive(sPdfArchiveFile.Replace(".pdf", ".tif"), "PDF", ImageEngineBase.colorType.ctAuto)
                    objTiffManager.JoinTiffImages(arrImages, sPdfArchiveFile.Replace(".pdf", ".TIF"), System.Drawing.Imaging.EncoderValue.CompressionLZW)
                Next
            Next

            sImageFiles.Clear()
            Return bIsFirstPage

        End Function

        ''' <summary>
        ''' Nothing until ProcessImages has run; each run replaces it with a new collection.
        ''' </summary>
        Public ReadOnly Property BatchDocumentList() As BatchCollection
            Get
                Return Me.m_objBatchDocList
            End Get
        End Property

        ''' <summary>
        ''' The values start at 1. Any other value never sets the split flag, so the batch holds a
        ''' single document.
        ''' </summary>
        Public Enum SeperatorType
            None = 1
            DalmerenBarcode = 2
        End Enum


    End Class
End Namespace

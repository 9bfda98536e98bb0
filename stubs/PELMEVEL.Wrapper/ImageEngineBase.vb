' Stand-in (PELMEVEL.Wrapper): the imaging engine under 006's ImageEngine. TIFF pages, rotation, greyscale,
' blank-page tests through System.Drawing; PDF pages through poppler-utils (pdftoppm/pdfinfo); PDFs with
' a text layer through tesseract's PDF output, signed with a .pfx certificate through PDFsharp.
Imports System.Drawing.Imaging
Imports System.IO
Imports PELMEVEL.OcrResults

Namespace Wrapper

    Public Class ImageEngineBase
        Inherits EngineBase

        Public Enum colorType
            Bw = 0
            BlackWhite = 0
            enmBlackWhite = 0
            Gray = 1
            Color = 2
            AutoDetect = 3
            ctAuto = 3
            autoColor = 3
        End Enum

        Public Enum autoRotateType
            None = 0
            [Char] = 1
            OrientationAboveBelow = 2
            autoRotateAll = 3
        End Enum

        Friend Shared Function Convert(ByVal img As System.Drawing.Image, ByVal oType As colorType) As Bitmap
            Dim bmp As New Bitmap(img.Width, img.Height, PixelFormat.Format24bppRgb)
            If img.HorizontalResolution > 0 AndAlso img.VerticalResolution > 0 Then bmp.SetResolution(img.HorizontalResolution, img.VerticalResolution)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.DrawImage(img, 0, 0, img.Width, img.Height)
            End Using
            If oType = colorType.Bw OrElse oType = colorType.Gray Then
                For y As Integer = 0 To bmp.Height - 1
                    For x As Integer = 0 To bmp.Width - 1
                        Dim c As Color = bmp.GetPixel(x, y)
                        Dim l As Integer = CInt(c.R * 0.299 + c.G * 0.587 + c.B * 0.114)
                        If oType = colorType.Bw Then l = If(l < 128, 0, 255)
                        bmp.SetPixel(x, y, Color.FromArgb(l, l, l))
                    Next
                Next
            End If
            Return bmp
        End Function

        ''' <summary>Writes the pages as one multi-page TIFF (LZW) and disposes them.</summary>
        Private Shared Sub SaveMultiTif(ByVal lstPages As List(Of Bitmap), ByVal sOutFilePath As String)
            TiffWriter.WritePages(lstPages, sOutFilePath, False)
            For Each b As Bitmap In lstPages
                b.Dispose()
            Next
        End Sub

        Private Shared Function LoadPages(ByVal sFile As String, ByVal oType As colorType) As List(Of Bitmap)
            Dim lst As New List(Of Bitmap)
            Dim bTemp As Boolean
            For Each sPage As String In Tesseract.PageFiles(sFile, bTemp)
                Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sPage)
                    lst.Add(Convert(img, oType))
                End Using
                If bTemp Then File.Delete(sPage)
            Next
            Return lst
        End Function

        Protected Sub _createMultiTIF(ByVal oDoc As ArrayList, ByVal oType As colorType, ByVal sOutFilePath As String, ByVal oAutoRotate As autoRotateType)
            Dim lst As New List(Of Bitmap)
            For Each sFile As String In oDoc
                lst.AddRange(LoadPages(sFile, oType))
            Next
            SaveMultiTif(lst, sOutFilePath)
        End Sub

        Protected Sub _createMultiTIFForArchive(ByVal oDoc As ArrayList, ByVal oType As colorType, ByVal sOutFilePath As String, ByVal oAutoRotate As autoRotateType)
            _createMultiTIF(oDoc, oType, sOutFilePath, oAutoRotate)
        End Sub

        Protected Sub _createClipBoardTIF(ByVal oType As colorType, ByVal sTempPath As String, ByVal sOutFilePath As String)
            Dim img As System.Drawing.Image = System.Windows.Forms.Clipboard.GetImage()
            If img Is Nothing Then Return
            SaveMultiTif(New List(Of Bitmap) From {Convert(img, oType)}, sOutFilePath)
        End Sub

        Protected Function _getNumberOfPagesInPDF(ByVal sFilePath As String) As Integer
            For Each sLine As String In Tesseract.RunTool("pdfinfo", """" & sFilePath & """").Split(ControlChars.Lf)
                If sLine.StartsWith("Pages:") Then Return CInt(sLine.Substring(6).Trim)
            Next
            Return 0
        End Function

        Protected Function _getNumberOfPages(ByVal sImagePath As String) As Integer
            If Path.GetExtension(sImagePath).ToLower = ".pdf" Then Return _getNumberOfPagesInPDF(sImagePath)
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sImagePath)
                Return img.GetFrameCount(FrameDimension.Page)
            End Using
        End Function

        ''' <summary>An image is fit for OCR from 100 dpi on.</summary>
        Protected Function _isImageForOCR(ByVal sImagePath As String) As Boolean
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sImagePath)
                Return img.HorizontalResolution >= 100 AndAlso img.VerticalResolution >= 100
            End Using
        End Function

        Protected Function _getImageSize(ByVal sImagePath As String) As Rectangle
            Return _getImageSize(sImagePath, 1)
        End Function

        ''' <summary>Size of page iPageNumber (from 1) of the image.</summary>
        Protected Function _getImageSize(ByVal sImagePath As String, ByVal iPageNumber As Integer) As Rectangle
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sImagePath)
                If iPageNumber > 1 Then img.SelectActiveFrame(FrameDimension.Page, iPageNumber - 1)
                Return New Rectangle(0, 0, img.Width, img.Height)
            End Using
        End Function

        ''' <summary>Left and right half of the image as two TIFF files beside it.</summary>
        Protected Function _splitImageInTwo(ByVal sFilePath As String) As ArrayList
            Dim lst As New ArrayList
            Using img As New Bitmap(sFilePath)
                Dim w As Integer = img.Width \ 2
                For i As Integer = 0 To 1
                    Dim sOut As String = Path.Combine(Path.GetDirectoryName(sFilePath), Path.GetFileNameWithoutExtension(sFilePath) & "_" & (i + 1) & ".tif")
                    Using part As Bitmap = img.Clone(New Rectangle(i * w, 0, w, img.Height), img.PixelFormat)
                        part.Save(sOut, ImageFormat.Tiff)
                    End Using
                    lst.Add(sOut)
                Next
            End Using
            Return lst
        End Function

        Protected Function _IsBlank(ByVal sFile As String) As Boolean
            Return _IsBlank(sFile, 0.1)
        End Function

        Protected Function _IsBlank(ByVal sFile As String, ByVal dDeviation As Double) As Boolean
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sFile)
                Return _IsBlank(img, dDeviation)
            End Using
        End Function

        Protected Function _IsBlank(ByVal obImg As System.Drawing.Image) As Boolean
            Return _IsBlank(obImg, 0.1)
        End Function

        ''' <summary>Blank when at most dDeviation percent of the (sampled) pixels are dark.</summary>
        Protected Function _IsBlank(ByVal obImg As System.Drawing.Image, ByVal dDeviation As Double) As Boolean
            Using bmp As New Bitmap(obImg)
                Dim iDark As Integer = 0, iAll As Integer = 0
                For y As Integer = 0 To bmp.Height - 1 Step 2
                    For x As Integer = 0 To bmp.Width - 1 Step 2
                        iAll += 1
                        If bmp.GetPixel(x, y).GetBrightness < 0.5 Then iDark += 1
                    Next
                Next
                Return iAll = 0 OrElse iDark * 100.0 / iAll <= dDeviation
            End Using
        End Function

        ''' <summary>Blank when OCR finds no text on the page.</summary>
        Protected Function _IsBlankPageWithOCR(ByVal sTempPath As String, ByVal sImageFile As String) As Boolean
            Dim oPages As OcrEngineDocumentPageCollection = Tesseract.RecognizeFile(sImageFile, Defines.DocumentLanguage.English)
            For Each oPage As OcrEngineDocumentPage In oPages
                If oPage.Lines.Count > 0 Then Return False
            Next
            Return True
        End Function

        Protected Function _IsBlankPageWithOCR(ByVal sTempPath As String, ByVal oImg As System.Drawing.Image) As Boolean
            Dim sFile As String = Path.Combine(If(sTempPath <> "", sTempPath, Path.GetTempPath()), Guid.NewGuid().ToString("N") & ".png")
            oImg.Save(sFile, ImageFormat.Png)
            Try
                Return _IsBlankPageWithOCR(sTempPath, sFile)
            Finally
                File.Delete(sFile)
            End Try
        End Function

        ''' <summary>Turns every page clockwise by 90, 180 or 270 degrees; other angles leave the pages unturned. The
        ''' result is a new bitmap of all pages, read back from a TIFF written here, so that saving it is safe
        ''' (libgdiplus breaks saving some decoded TIFFs, and a plain copy keeps only the first page).</summary>
        Protected Sub _imageRotate(ByRef oImg As Bitmap, ByVal iAngle As Integer)
            Dim emFlip As RotateFlipType
            Select Case ((iAngle Mod 360) + 360) Mod 360
                Case 90 : emFlip = RotateFlipType.Rotate90FlipNone
                Case 180 : emFlip = RotateFlipType.Rotate180FlipNone
                Case 270 : emFlip = RotateFlipType.Rotate270FlipNone
                Case Else : emFlip = RotateFlipType.RotateNoneFlipNone
            End Select
            Dim lst As New List(Of Bitmap)
            For iPage As Integer = 0 To oImg.GetFrameCount(FrameDimension.Page) - 1
                oImg.SelectActiveFrame(FrameDimension.Page, iPage)
                Dim bmp As New Bitmap(oImg)
                bmp.RotateFlip(emFlip)
                lst.Add(bmp)
            Next
            Dim sTemp As String = Path.GetTempFileName()
            SaveMultiTif(lst, sTemp)
            oImg.Dispose()
            oImg = New Bitmap(New MemoryStream(File.ReadAllBytes(sTemp)))
            File.Delete(sTemp)
        End Sub

        Protected Sub _convertToGrayScale(ByRef oImg As Bitmap)
            Dim bmp As Bitmap = Convert(oImg, colorType.Gray)
            oImg.Dispose()
            oImg = bmp
        End Sub

        ''' <summary>PDF pages to a multi-page TIFF beside the PDF; the path then names the TIFF.</summary>
        Protected Sub _switchPDFtoTIF(ByVal sTempPath As String, ByRef sFilePath As String, ByVal oType As colorType)
            Dim sTif As String = Path.ChangeExtension(sFilePath, ".tif")
            SaveMultiTif(LoadPages(sFilePath, oType), sTif)
            sFilePath = sTif
        End Sub

        Protected Sub _switchPDFtoTIF(ByRef sFilePath As String, ByVal oType As colorType)
            _switchPDFtoTIF("", sFilePath, oType)
        End Sub

        ''' <summary>Per page: one TIFF per PDF page (name_N.tif); else one multi-page TIFF.</summary>
        Protected Sub _switchPDFtoTIF(ByVal sPdfFile As String, ByVal bUsePerPage As Boolean, ByVal bUseColor As Boolean)
            Dim lst As List(Of Bitmap) = LoadPages(sPdfFile, If(bUseColor, colorType.Color, colorType.Bw))
            If Not bUsePerPage Then
                SaveMultiTif(lst, Path.ChangeExtension(sPdfFile, ".tif"))
                Return
            End If
            For i As Integer = 0 To lst.Count - 1
                lst(i).Save(Path.Combine(Path.GetDirectoryName(sPdfFile), Path.GetFileNameWithoutExtension(sPdfFile) & "_" & (i + 1) & ".tif"), ImageFormat.Tiff)
                lst(i).Dispose()
            Next
        End Sub

        ''' <summary>A PDF of the page images with their OCR text as searchable layer (tesseract).</summary>
        Protected Sub _createPDF(ByVal sTempPath As String, ByVal imageList As ArrayList, ByVal oType As colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)
            Dim sList As String = Tesseract.TempFile(".txt")
            Dim lstTmp As New List(Of String)
            For Each sImg As String In imageList
                For Each bmp As Bitmap In LoadPages(sImg, oType)
                    Dim sPng As String = Tesseract.TempFile(".png")
                    bmp.Save(sPng, ImageFormat.Png)
                    bmp.Dispose()
                    lstTmp.Add(sPng)
                Next
            Next
            File.WriteAllLines(sList, lstTmp)
            Dim sBase As String = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(sOutPutFile)), Path.GetFileNameWithoutExtension(sOutPutFile))
            Tesseract.RunTool("tesseract", """" & sList & """ """ & sBase & """ -l eng pdf")
            If Not String.Equals(sBase & ".pdf", Path.GetFullPath(sOutPutFile)) Then File.Copy(sBase & ".pdf", sOutPutFile, True) : File.Delete(sBase & ".pdf")
            File.Delete(sList)
            For Each s As String In lstTmp
                File.Delete(s)
            Next
        End Sub

        Protected Sub _createArchivePDF(ByVal sTempPath As String, ByVal imageList As ArrayList, ByVal oType As colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)
            _createPDF(sTempPath, imageList, oType, sOutPutFile, sPdfText)
        End Sub

        Protected Sub _createArchivePDF(ByVal oImgList As ArrayList, ByVal obPages As OcrEngineDocumentPageCollection, ByVal sFile As String)
            _createPDF("", oImgList, colorType.Color, sFile, "")
        End Sub

        Protected Sub _convertTIF2PDF(ByVal sFilePath As String)
            Dim bTemp As Boolean
            Dim lst As List(Of String) = Tesseract.PageFiles(sFilePath, bTemp)
            _createPDF("", New ArrayList(lst), colorType.Color, Path.ChangeExtension(sFilePath, ".pdf"), "")
            If bTemp Then lst.ForEach(Sub(s) File.Delete(s))
        End Sub

        Protected Sub _createPDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sTempPath As String, ByVal imageList As ArrayList, ByVal oType As colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)
            Dim sUnsigned As String = Tesseract.TempFile(".pdf")
            _createPDF(sTempPath, imageList, oType, sUnsigned, sPdfText)
            SignPdf(sCertFile, sPassword, sUnsigned, sOutPutFile)
        End Sub

        Protected Sub _createArchivePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sTempPath As String, ByVal imageList As ArrayList, ByVal oType As colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)
            Dim sUnsigned As String = Tesseract.TempFile(".pdf")
            _createArchivePDF(sTempPath, imageList, oType, sUnsigned, sPdfText)
            SignPdf(sCertFile, sPassword, sUnsigned, sOutPutFile)
        End Sub

        Protected Sub _createArchivePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal oImgList As ArrayList, ByVal obPages As OcrEngineDocumentPageCollection, ByVal sFile As String)
            Dim sUnsigned As String = Tesseract.TempFile(".pdf")
            _createArchivePDF(oImgList, obPages, sUnsigned)
            SignPdf(sCertFile, sPassword, sUnsigned, sFile)
        End Sub

        ''' <summary>Signs the PDF into sOutPutFile (an invisible signature, SHA-256) with the certificate and private key
        ''' of the .pfx file, and deletes the unsigned one.</summary>
        Private Shared Sub SignPdf(ByVal sCertFile As String, ByVal sPassword As String, ByVal sPdfFile As String, ByVal sOutPutFile As String)
            Dim oCert As New Security.Cryptography.X509Certificates.X509Certificate2(sCertFile, sPassword)
            Using oDoc As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(sPdfFile, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Modify)
                PdfSharp.Pdf.Signatures.DigitalSignatureHandler.ForDocument(oDoc, New PdfSharp.Pdf.Signatures.PdfSharpDefaultSigner(oCert, PdfSharp.Pdf.Signatures.PdfMessageDigestType.SHA256, Nothing), New PdfSharp.Pdf.Signatures.DigitalSignatureOptions())
                oDoc.Save(sOutPutFile)
            End Using
            File.Delete(sPdfFile)
        End Sub
    End Class

End Namespace

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports PELMEVEL.Wrapper
Imports Xunit

' One test per engine job, through the classes the Host verbs use.
Public Class EngineJobTests

    ''' <summary>
    ''' Each test gets its own folder under the temp path, because xUnit builds a new class instance
    ''' per test, so the fixed file names used below never collide between tests.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The folder must exist before MakePage or the image savers write into it.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_sDir)
    End Sub

    ' A 300 dpi page with the given text lines.
    Private Function MakePage(ByVal sName As String, ByVal ParamArray lines() As String) As String
        ' The height is 140 pixels of margin plus 100 per line, matching the 100-pixel line step,
        ' so two lines give a 1400 x 340 page.
        Return DrawPage(Path.Combine(m_sDir, sName), New Size(1400, 140 + 100 * lines.Length), 300,
                        "DejaVu Sans", 36, New Point(50, 60), 100, lines)
    End Function

    <Fact>
    Public Sub OcrEngineRefusesLicenceAndRecognisesBehindIt()
        Dim sPage As String = MakePage("ocr.tif", "INVOICE 2024-117", "Total amount EUR 1.234,56")
        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY")
        ' GetOcrResultPage throws at the licence check even though the page exists.
        Assert.Throws(Of OcrEngineNotInitializedException)(Function() engine.GetOcrResultPage(sPage))
        ' The .png twin of the page was never written, so this path fails earlier, with the image
        ' read error.
        Assert.Throws(Of OcrEngineImageReadException)(Function() engine.GetOcrResultPage(Path.ChangeExtension(sPage, ".png")))
        ' Recognition through CreateFRDigitalDocument still works behind the refused check and
        ' gives one page with one line per drawn line.
        Dim pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Block, Defines.DocumentLanguage.English, sPage)
        Assert.Equal(1, pages.Count)
        Assert.Equal(2, pages(0).Lines.Count)
        Assert.Contains("INVOICE", pages(0).Lines(0).RecognizedText)
        ' Lines come back top to bottom, so the second line's first word lies lower than the first
        ' line's.
        Assert.True(pages(0).Lines(1).Words(0).RecognizedRectangle.Y > pages(0).Lines(0).Words(0).RecognizedRectangle.Y)
    End Sub

    <Fact>
    Public Sub ImageUtilitiesJoinSplitRotateBlank()
        Dim sText As String = MakePage("text.tif", "Page one")
        Dim sWhite As String = Path.Combine(m_sDir, "white.tif")
        Using bmp As New Bitmap(600, 400)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
            End Using
            bmp.Save(sWhite, ImageFormat.Tiff)
        End Using
        Dim img As New PELMEVEL.Image.ImageEngine("ANY-KEY")
        ' The drawn text page counts as not blank, and the all-white 600 x 400 image counts as
        ' blank.
        Assert.False(img.IsBlankPage(sText))
        Assert.True(img.IsBlankPage(sWhite))

        Dim sMulti As String = Path.Combine(m_sDir, "multi.tif")
        ' Joins the two single-page images into one LZW-compressed multi-page TIFF. The split
        ' below gives them back in the same order, so entry 1 is the white page.
        Call New PELMEVEL.Util.TiffManager().JoinTiffImages(New ArrayList({sText, sWhite}), sMulti, EncoderValue.CompressionLZW)
        Assert.Equal(2, img.GetNumberOfPages(sMulti))
        Dim pages As ArrayList = New PELMEVEL.Util.TiffManager(sMulti).SplitTiffImage(Path.Combine(m_sDir, "split"))
        Assert.Equal(2, pages.Count)
        Assert.Equal(New Rectangle(0, 0, 600, 400), img.GetImageSize(CStr(pages(1))))

        ' Rotating by 90 degrees swaps width and height: 600 x 400 becomes 400 x 600, written back
        ' to the same file.
        img.ImageRotate(sWhite, 90)
        Assert.Equal(New Rectangle(0, 0, 400, 600), img.GetImageSize(sWhite))
    End Sub

    <Fact>
    Public Sub ArchivePdfCarriesTheRecognisedText()
        Dim sPage As String = MakePage("arch.tif", "ARCHIVE COPY")
        Dim sPdf As String = Path.Combine(m_sDir, "arch.pdf")
        Call New PELMEVEL.Image.ImageEngine("ANY-KEY").CreateArchivePDF(Path.Combine(m_sDir, "tmp"), sPage, ImageEngineBase.colorType.Bw, sPdf)
        Assert.Equal(1, New PELMEVEL.Image.ImageEngine("ANY-KEY").GetNumberOfPagesInPDF(sPdf))
        ' pdftotext prints the PDF's text to standard output. Finding the drawn word there shows
        ' the archive PDF holds a text layer, not only the image.
        Dim psi As New ProcessStartInfo("pdftotext", """" & sPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Assert.Contains("ARCHIVE", p.StandardOutput.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub BarcodeReadStopsAtTheLicenceCheck()
        Dim sFile As String = Path.Combine(m_sDir, "bc.png")
        Dim writer As New ZXing.BarcodeWriter With {.Format = ZXing.BarcodeFormat.CODE_128, .Options = New ZXing.Common.EncodingOptions With {.Width = 600, .Height = 150}}
        Using bmp As Bitmap = writer.Write("INV-2024-117")
            bmp.Save(sFile, ImageFormat.Png)
        End Using
        ' The Code 128 image is well formed, yet both barcode engines answer an empty string
        ' because the read ends at the licence check.
        Assert.Equal("", New PELMEVEL.Barcode.BarcodeVALMENOEngine("ANY-KEY").ReadBarcode(sFile, False))
        Assert.Equal("", New PELMEVEL.Barcode.BarcodeEngine("ANY-KEY").ReadBarcode(sFile, False))
    End Sub

    <Fact>
    Public Sub ScannerStoresThePagesOfItsSourceInOrder()
        Dim sSource As String = Path.Combine(m_sDir, "feeder")
        Directory.CreateDirectory(sSource)
        For Each w As Integer In {300, 200}
            Using bmp As New Bitmap(w, 100)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.Red)
                End Using
                bmp.Save(Path.Combine(sSource, If(w = 300, "a.png", "b.png")), ImageFormat.Png)
            End Using
        Next
        ' The scan engine takes its source folder from this variable. It is set for the whole test
        ' process and stays set after the test.
        Environment.SetEnvironmentVariable("PELMEVEL_SCAN_SOURCE_DIR", sSource)
        Dim scan As New PELMEVEL.Scan.ScanEngine("ANY-KEY")
        ' The source folder shows up as a single scanner.
        Assert.Equal(1, scan.GetScanners().Count)
        ' Both source images come out in name order, a.png (300 wide) before b.png (200 wide),
        ' stored at the 200 dpi asked.
        Dim files = scan.StartScanning(Path.Combine(m_sDir, "out"), 200, False, ScanEngineBase.ScanPictureMode.Grayscale)
        Assert.Equal(2, files.Count)
        Using img As System.Drawing.Image = System.Drawing.Image.FromFile(files(0))
            Assert.Equal(300, img.Width)
            Assert.Equal(200, CInt(img.HorizontalResolution))
            Dim c As Color = CType(img, Bitmap).GetPixel(5, 5)
            ' The source pixels are pure red, so equal red, green and blue channels show the
            ' grayscale mode was applied.
            Assert.True(c.R = c.G AndAlso c.G = c.B)
        End Using
        Using img As System.Drawing.Image = System.Drawing.Image.FromFile(files(1))
            Assert.Equal(200, img.Width)
        End Using
    End Sub

End Class

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports PELMEVEL.Wrapper
Imports Xunit

' Barcode creation and reading, rotation and batch splitting.
Public Class BarcodeSplitTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a fresh directory under the
    ''' temp path.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_sDir)
    End Sub

    ''' <summary>
    ''' Makes a one-line page file named sName in this test's directory and returns its path.
    ''' </summary>
    Private Function MakePage(ByVal sName As String, ByVal sText As String) As String
        Return DrawPage(Path.Combine(m_sDir, sName), New Size(1400, 300), 300,
                        "DejaVu Sans", 36, New Point(50, 60), 100, {sText})
    End Function

    <Fact>
    Public Sub CreatedCode128ReadsBackAsItsText()
        Dim engine As New PELMEVEL.Barcode.BarcodeVALMENOEngine("ANY-KEY")
        Dim reader As New ZXing.BarcodeReader()
        For Each sText As String In {"INV-2024-117", "Order 4711/b"}
            ' The same file name serves both texts. Each Using releases the bitmap and its file
            ' lock before the next Save overwrites the file.
            Dim sFile As String = Path.Combine(m_sDir, "created.png")
            Using bmp As Bitmap = engine.CreateImageBarcode(sText)
                bmp.Save(sFile, ImageFormat.Png)
            End Using
            Using bmp As New Bitmap(sFile)
                ' ZXing must find a Code 128 symbol whose text matches exactly, slash and space
                ' included.
                Dim result As ZXing.Result = reader.Decode(bmp)
                Assert.NotNull(result)
                Assert.Equal(ZXing.BarcodeFormat.CODE_128, result.BarcodeFormat)
                Assert.Equal(sText, result.Text)
            End Using
        Next
    End Sub

    ' Behind the licence check: the test's own call sets the engine's activation.
    <Fact>
    Public Sub ReadBarcodeTakesTheFirstCodeWithThePrefixWithoutIt()
        Dim engine As New PELMEVEL.Barcode.BarcodeVALMENOEngine("ANY-KEY")
        Dim sFile As String = Path.Combine(m_sDir, "two-codes.png")
        ' Two codes are placed on one white page, ORD-4711 near the top and INV-2024-117 lower
        ' down, so each prefix selects a different code.
        Using page As New Bitmap(1150, 500), g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            Using a As Bitmap = engine.CreateImageBarcode("ORD-4711"), b As Bitmap = engine.CreateImageBarcode("INV-2024-117")
                g.DrawImage(a, 0, 20, a.Width, a.Height)
                g.DrawImage(b, 0, 300, b.Width, b.Height)
            End Using
            page.Save(sFile, ImageFormat.Png)
        End Using
        ' GetField needs the exact private field name. If the field is renamed, GetField returns
        ' Nothing and SetValue throws a NullReferenceException.
        GetType(PELMEVEL.Barcode.BarcodeVALMENOEngine).GetField("m_bIsActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(engine, True)
        ' The prefix is stripped from the result: INV- gives 2024-117 and ORD- gives 4711. A
        ' prefix that no code starts with gives an empty string.
        Assert.Equal("2024-117", engine.ReadBarcode(sFile, "INV-"))
        Assert.Equal("4711", engine.ReadBarcode(sFile, "ORD-"))
        Assert.Equal("", engine.ReadBarcode(sFile, "XYZ"))
    End Sub

    ' A two-page LZW TIFF as ImageMagick writes it (libgdiplus breaks saving it as decoded): each page keeps its square.
    <Fact>
    Public Sub NonQuarterRotationKeepsTheFileAndItsPages()
        Dim sFile As String = Path.Combine(m_sDir, "turn.tif")
        ' The convert tool must be on the path. It writes page one with a dark box near the top
        ' left and page two with one near the bottom right. WaitForExit keeps the file from being
        ' read before it is complete.
        Dim psi As New ProcessStartInfo("convert", "-size 400x300 xc:white -fill black -draw ""rectangle 20,20,100,60"" " &
            "( -size 400x300 xc:white -fill black -draw ""rectangle 300,200,380,280"" ) -compress lzw """ & sFile & """") With {.UseShellExecute = False}
        Using p As Process = Process.Start(psi)
            p.WaitForExit()
        End Using
        Dim img As New PELMEVEL.Image.ImageEngine("ANY-KEY")
        ' A 45 degree turn is not a quarter turn, and the checks below show the page count, the
        ' size and both boxes unchanged afterwards.
        img.ImageRotate(sFile, 45)
        Assert.Equal(2, img.GetNumberOfPages(sFile))
        Using tif As New Bitmap(sFile)
            Assert.Equal(New Size(400, 300), tif.Size)
            ' Red below 100 means dark and above 200 means white; (50,40) lies in the first box
            ' and (340,240) in the second.
            Assert.True(tif.GetPixel(50, 40).R < 100 AndAlso tif.GetPixel(340, 240).R > 200)
            tif.SelectActiveFrame(FrameDimension.Page, 1)
            Assert.True(tif.GetPixel(50, 40).R > 200 AndAlso tif.GetPixel(340, 240).R < 100)
        End Using
    End Sub

    ' Pages split within one second get dated names that differ only by their counter.
    <Fact>
    Public Sub NoSeparatorKeepsEveryPageAsItsOwnDocument()
        Dim sBatch As String = Path.Combine(m_sDir, "batch.tif")
        ' Three pages joined into one LZW TIFF, plus a separate one-page file, give four pages in
        ' all.
        Call New PELMEVEL.Util.TiffManager().JoinTiffImages(New ArrayList({MakePage("a.tif", "Letter one"), MakePage("b.tif", "Letter two"), MakePage("c.tif", "Letter three")}), sBatch, EncoderValue.CompressionLZW)
        Dim files As New Specialized.StringCollection
        files.AddRange({sBatch, MakePage("d.tif", "Letter four")})
        Dim sOut As String = Path.Combine(m_sDir, "out")
        Directory.CreateDirectory(Path.Combine(m_sDir, "tmp"))
        Dim docs As DocFileInfoCollection = New PELMEVEL.DocumentLib.DocumentScanning("ANY-KEY").ProcessImages(files, Path.Combine(m_sDir, "tmp"), sOut, PELMEVEL.DocumentLib.DocumentScanning.SeperatorType.None)
        ' With no separator each page is its own document: four entries, four distinct names and
        ' four files in the output folder.
        Assert.Equal(4, docs.Count)
        Assert.Equal(4, docs.Cast(Of DocFileInfo).Select(Function(d) d.FileName).Distinct().Count())
        Assert.Equal(4, Directory.GetFiles(sOut).Length)
    End Sub

    ' Without a separator each page is written as a TIFF document, a scan named without an extension too.
    <Fact>
    Public Sub NoSeparatorWritesEachPageAsATiff()
        Dim files As New Specialized.StringCollection
        ' The second page is named b without an extension and must still become a TIFF.
        files.AddRange({MakePage("a.tif", "Letter one"), MakePage("b", "Letter two")})
        Directory.CreateDirectory(Path.Combine(m_sDir, "tmp"))
        Dim docs As DocFileInfoCollection = New PELMEVEL.DocumentLib.DocumentScanning("ANY-KEY").ProcessImages(files, Path.Combine(m_sDir, "tmp"), Path.Combine(m_sDir, "out"), PELMEVEL.DocumentLib.DocumentScanning.SeperatorType.None)
        Assert.Equal(2, docs.Count)
        For Each doc As DocFileInfo In docs
            ' GetExtension compares case-sensitively, so the extension must be upper-case .TIF.
            ' RawFormat confirms that the content is TIFF, not only the name.
            Assert.Equal(".TIF", Path.GetExtension(doc.FileName))
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(doc.FileName)
                Assert.Equal(ImageFormat.Tiff, img.RawFormat)
            End Using
        Next
    End Sub

End Class

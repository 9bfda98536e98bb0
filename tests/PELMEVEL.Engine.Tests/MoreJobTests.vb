Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports PELMEVEL.Wrapper
Imports Xunit

' Template, batch splitting and page viewer jobs.
Public Class MoreJobTests

    ''' <summary>
    ''' Runs several engine jobs on files built in a temp folder: template round trips and zonal
    ''' reading, splitting a batch at blank pages, the viewer control's drawing and zoom, turning an
    ''' export file into result tables, and temp-folder cleanup. xUnit creates a new instance for
    ''' each test, so each test gets its own GUID-named m_sDir, which the constructor creates.
    ''' MakePage draws text lines there as 300-dpi TIFF pages for the jobs to read. Sample inputs
    ''' come from m_sSamples, two folders above the build output.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_sSamples As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "samples")

    Public Sub New()
        Directory.CreateDirectory(m_sDir)
    End Sub

    Private Function MakePage(ByVal sName As String, ByVal ParamArray lines() As String) As String
        Return DrawPage(Path.Combine(m_sDir, sName), New Size(1400, 300), 300,
                        "DejaVu Sans", 36, New Point(50, 60), 100, lines)
    End Function

    <Fact>
    Public Sub TemplateSavesAndLoadsBackAndReadsItsZones()
        Dim doc As New PELMEVEL.TemplateManagement.OcrTemplateDocument()
        doc.LoadFile(Path.Combine(m_sSamples, "invoice-template.xml"))
        Dim sOut As String = Path.Combine(m_sDir, "out.xml")
        doc.SaveToFile(sOut)
        Dim doc2 As New PELMEVEL.TemplateManagement.OcrTemplateDocument()
        doc2.LoadFile(sOut)
        ' Both field regions survive the save; region 1 is TotalAmount at Y 140.
        Assert.Equal(2, doc2.FieldRegions.Count)
        Dim total As PELMEVEL.TemplateManagement.OcrTemplateFieldRegion = doc2.FieldRegions(1)
        Assert.Equal("TotalAmount", total.RegionField.Name)
        ' Y 140 lies below the first line, drawn from y 60, and above the second line, drawn from
        ' y 160, which the zonal read below relies on.
        Assert.Equal(140, total.RegionLocation.Y)

        ' Zonal reading, as the engine does behind its licence check.
        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY")
        Dim pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.English, MakePage("tpl.tif", "INVOICE 2024-117", "Total amount EUR 1.234,56"))
        Dim loc = total.RegionLocation
        ' Only the text inside the template's rectangle is returned, so the INVOICE line must not
        ' appear.
        Assert.Equal("Total amount EUR 1.234,56", engine.LocateTextInPage(pages(0), New Rectangle(loc.X, loc.Y, loc.Width, loc.Height)))
    End Sub

    <Fact>
    Public Sub BlankPagesSplitTheBatch()
        Dim sBlank As String = Path.Combine(m_sDir, "blank.tif")
        Using bmp As New Bitmap(1400, 300)
            Using g As Graphics = Graphics.FromImage(bmp)
                ' A page cleared to white with nothing drawn is what the splitter must take as a
                ' separator.
                g.Clear(Color.White)
            End Using
            bmp.Save(sBlank, ImageFormat.Tiff)
        End Using
        Dim sBatch As String = Path.Combine(m_sDir, "batch.tif")
        ' The five-page batch is blank, a, b, blank, c; the leading blank starts no document, so a
        ' and b form one document and c another.
        Call New PELMEVEL.Util.TiffManager().JoinTiffImages(New ArrayList({sBlank, MakePage("a.tif", "Letter one"), MakePage("b.tif", "Letter one continued"), sBlank, MakePage("c.tif", "Letter two")}), sBatch, EncoderValue.CompressionLZW)
        Dim files As New Specialized.StringCollection
        files.Add(sBatch)
        Dim sOut As String = Path.Combine(m_sDir, "out")
        Directory.CreateDirectory(sOut)
        ' The tmp folder receives the scanning job's work files; out receives the split documents.
        Directory.CreateDirectory(Path.Combine(m_sDir, "tmp"))
        Dim docs As DocFileInfoCollection = New PELMEVEL.DocumentLib.DocumentScanning("ANY-KEY").ProcessImages(files, Path.Combine(m_sDir, "tmp"), sOut, PELMEVEL.DocumentLib.DocumentScanning.SeperatorType.BlankPage)
        Dim img As New PELMEVEL.Image.ImageEngine("ANY-KEY")
        Assert.Equal(2, docs.Count)
        ' The first document keeps both pages a and b; the second holds page c only.
        Assert.Equal(2, img.GetNumberOfPages(docs(0).FileName))
        Assert.Equal(1, img.GetNumberOfPages(docs(1).FileName))
    End Sub

    <Fact>
    Public Sub ViewerDrawsThePageAndTheFieldRectangles()
        Dim box As New PELMEVEL.Lib.Controls.ScrollPictureBox("ANY-KEY", True)
        box.Size = New Size(800, 400)
        box.Image = Image.FromFile(MakePage("view.tif", "INVOICE 2024-117"))
        ' A 3-pixel red outline marks a field area over the top of the page text.
        box.PipeLine.AddDrawRectangle(New PELMEVEL.Lib.Drawing.DrawingRectangle With {
            .ObjectId = "number", .Area = New Rectangle(40, 40, 500, 80), .OutlineColor = Color.Red, .OutlineThickness = 3,
            .DrawType = PELMEVEL.Lib.Drawing.RectangleDrawType.Outline})
        Using bmp As New Bitmap(800, 400)
            box.DrawToBitmap(bmp, New Rectangle(0, 0, 800, 400))
            Dim iRed As Integer = 0, iDark As Integer = 0
            ' Sampling every second pixel in each direction gives 400 by 200, that is 80,000
            ' samples of the 800 by 400 control.
            For y As Integer = 0 To 399 Step 2
                For x As Integer = 0 To 799 Step 2
                    Dim c As Color = bmp.GetPixel(x, y)
                    ' The red test needs strong red with little green and blue, so black text and
                    ' white paper never count as red.
                    If c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60 Then iRed += 1
                    If c.R < 60 AndAlso c.G < 60 AndAlso c.B < 60 Then iDark += 1
                Next
            Next
            ' More than 50 red samples shows the rectangle was drawn; more than 50 dark samples
            ' shows the page text was drawn.
            Assert.True(iRed > 50, "field rectangle not drawn")
            Assert.True(iDark > 50, "page text not drawn")
        End Using
    End Sub

    <Fact>
    Public Sub ViewerZoomsOutByClickNoFurtherThanItCan()
        Dim box As New PELMEVEL.Lib.Controls.ScrollPictureBox("ANY-KEY", True)
        box.Size = New Size(800, 400)
        box.Image = Image.FromFile(MakePage("zoom.tif", "INVOICE 2024-117"))
        ' Shift-click zooms out by the zoom counter's steps (100% gives 85%, 75%, ... 25%, 20%); at 20% zoom out is
        ' refused, so further clicks stay there.
        For i As Integer = 1 To 20
            ' The handler is called directly, as a shift-click would call it; 20 calls are more
            ' than the steps down from 100%.
            box.OnZoomOut(box, EventArgs.Empty)
        Next
        Assert.Equal(20, box.CurrentZoomValue)
    End Sub

    <Fact>
    Public Sub FlexiCaptureExportBecomesResultTableForItsSupplier()
        ' The job deletes the export it reads, so it works on a copy.
        Dim sCopy As String = Path.Combine(m_sDir, "fc.xml")
        File.Copy(Path.Combine(m_sSamples, "flexicapture-export.xml"), sCopy)
        Dim results As New PELMEVEL.OcrResults.OcrEngineProcessingResults()
        ' The supplier "ACME" matches the sample export, so its lines become one result table.
        Call New PELMEVEL.Lib.OcrFlexiCapture("ANY-KEY").UpdateResultTableInfo(sCopy, m_sDir, "ACME", results)
        Assert.Equal(1, results.Tables.Count)
        Assert.Equal(2, results.Tables(0).Rows.Count)
        ' A line without a unit price takes its line total as unit price.
        Assert.Equal("2.50", CType(results.Tables(0).Rows(1).Fields.Find("Unit Price"), PELMEVEL.OcrResults.OcrEngineResultField).Value)
        ' The processed export file has been removed.
        Assert.False(File.Exists(sCopy))

        File.Copy(Path.Combine(m_sSamples, "flexicapture-export.xml"), sCopy)
        Dim other As New PELMEVEL.OcrResults.OcrEngineProcessingResults()
        ' For a supplier that is not in the export no table is made.
        Call New PELMEVEL.Lib.OcrFlexiCapture("ANY-KEY").UpdateResultTableInfo(sCopy, m_sDir, "OTHER", other)
        Assert.Equal(0, other.Tables.Count)
    End Sub

    <Fact>
    Public Sub FlexiCaptureExportWithTheSupplierInALaterSectionKeepsItsLinesAndUnits()
        Dim sCopy As String = Path.Combine(m_sDir, "fc2.xml")
        ' An extra first section for supplier OTHER comes before the sample's own section, so the
        ' ACME lines sit in a later section.
        File.WriteAllText(sCopy, File.ReadAllText(Path.Combine(m_sSamples, "flexicapture-export.xml")).Replace("<_SEA_Template>",
            "<_SEA_Template><_Document_Section1><_Supplier>OTHER</_Supplier><_Document_Type>Invoice</_Document_Type><_Order_Number>PO-1</_Order_Number></_Document_Section1>"))
        Dim results As New PELMEVEL.OcrResults.OcrEngineProcessingResults()
        Call New PELMEVEL.Lib.OcrFlexiCapture("ANY-KEY").UpdateResultTableInfo(sCopy, m_sDir, "ACME", results)
        Assert.Equal(1, results.Tables.Count)
        Assert.Equal(2, results.Tables(0).Rows.Count)
        ' The later section's unit is still read.
        Assert.Equal("pcs", CType(results.Tables(0).Rows(0).Fields.Find("Unit Of Quantity"), PELMEVEL.OcrResults.OcrEngineResultField).Value)
    End Sub

    ' A template's created and last-modified dates come back after a save.
    <Fact>
    Public Sub TemplateDatesSurviveSaveAndLoad()
        Dim doc As New PELMEVEL.TemplateManagement.OcrTemplateDocument()
        doc.LoadFile(Path.Combine(m_sSamples, "invoice-template.xml"))
        ' Both values carry a time of day, so a save that kept only the date would fail the
        ' asserts.
        doc.TemplateDocumentProperties.CreateDate = New DateTime(2024, 1, 5, 10, 30, 0)
        doc.TemplateDocumentProperties.LastModifiedDate = New DateTime(2024, 2, 7, 16, 45, 0)
        Dim sOut As String = Path.Combine(m_sDir, "dates.xml")
        doc.SaveToFile(sOut)
        Dim doc2 As New PELMEVEL.TemplateManagement.OcrTemplateDocument()
        doc2.LoadFile(sOut)
        Assert.Equal(New DateTime(2024, 1, 5, 10, 30, 0), doc2.TemplateDocumentProperties.CreateDate)
        Assert.Equal(New DateTime(2024, 2, 7, 16, 45, 0), doc2.TemplateDocumentProperties.LastModifiedDate)
    End Sub

    ' Cleaning the temp folder after an image deletes that image's work files only, also where the folder's name holds the image's name.
    <Fact>
    Public Sub TempFolderCleanupKeepsTheFilesOfOtherImages()
        ' The folder is named "scan7" and holds the name "7", so cleanup must match by file name
        ' and not by the full path.
        Dim sTemp As String = Path.Combine(m_sDir, "scan7")
        Directory.CreateDirectory(sTemp)
        File.WriteAllText(Path.Combine(sTemp, "7_1.tif"), "")
        File.WriteAllText(Path.Combine(sTemp, "8_1.tif"), "")
        ' The shared global temp path points at sTemp for the call, and Finally puts it back even
        ' if the cleanup throws.
        Dim sOld As String = OcrWrapperGlobals.g_strOcrTempPath
        OcrWrapperGlobals.g_strOcrTempPath = sTemp
        Try
            ' Only the image's name matters: 7.tif is never created.
            Call New PELMEVEL.Util.DbUtil().DeleteFilesInFolder(Path.Combine(m_sDir, "7.tif"))
        Finally
            OcrWrapperGlobals.g_strOcrTempPath = sOld
        End Try
        Assert.False(File.Exists(Path.Combine(sTemp, "7_1.tif")))
        ' "8_1.tif" belongs to another image and must stay.
        Assert.True(File.Exists(Path.Combine(sTemp, "8_1.tif")))
    End Sub

End Class

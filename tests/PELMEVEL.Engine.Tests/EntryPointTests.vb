Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Wrapper
Imports Xunit

' Engine entry points the Host reaches through verb options: delivery notes and firm templates, the supplier from the
' host's firm table, worker-thread batches, invoice batch splitting, signed archive PDFs and a PDF's own text layer.
Public Class EntryPointTests

    ''' <summary>
    ''' This is a per-test folder under the temp path, as xUnit makes a new instance for each test,
    ''' so shared file names such as template.tif stay apart.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Unlike the InvoiceTests copy, this invoice carries the supplier's VAT number on its fourth
    ''' line, which the firm lookup needs. The figures are 50,00 net plus 10,50 VAT at 21%, making
    ''' 60,50 total.
    ''' </summary>
    Private Shared ReadOnly s_Invoice As String() = {
        "Bakkerij De Molen BV", "Kerkstraat 12", "1012 AB Amsterdam", "BTW NL123456789B01", "FACTUUR", "",
        "Factuurnummer: 2024-0117", "Factuurdatum: 05-03-2024", "",
        "Omschrijving        Aantal  Prijs   Bedrag",
        "Brood wit              10    2,50    25,00",
        "Croissant              20    1,25    25,00", "",
        "Subtotaal                            50,00",
        "BTW 21%                              10,50",
        "Totaal                               60,50"}

    Public Sub New()
        Directory.CreateDirectory(m_sDir)
    End Sub

    Private Function MakePage(ByVal sName As String) As String
        ' Only the first 12 lines are drawn, from the firm name down to the second article line.
        ' The image pages therefore carry the number, the date and the article rows but no totals.
        Return DrawPage(Path.Combine(m_sDir, sName), New Size(1700, 1100), 200,
                        "DejaVu Sans Mono", 34, New Point(120, 80), 55, s_Invoice.Take(12))
    End Function

    Private Shared Function Run(ByVal sFile As String, ByVal sArgs As String) As String
        ' Only standard output is redirected, and it is read to the end before WaitForExit, since
        ' waiting first could block once the child fills the pipe buffer.
        Dim psi As New ProcessStartInfo(sFile, sArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim sOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return sOut
        End Using
    End Function

    <Fact>
    Public Sub DeliveryNoteAndFirmTemplateOnRecognisedPages()
        Dim engine As PELMEVEL.Lib.OcrEngine = InvoiceTests.NewEngine()
        ' The delivery note run works on a text document of the whole invoice and must still yield
        ' the invoice number and date fields.
        Dim delivery = engine.ProcessDeliveryNoteImage(engine.CreateTxtDigitalDocument(String.Join(vbLf, s_Invoice)), "", "1", True, False, False)
        Assert.Equal("2024-0117", InvoiceTests.Field(delivery, "Invoice Number"))
        Assert.Equal("05-03-2024", InvoiceTests.Field(delivery, "Invoice Date"))

        ' The supplier's template, made on this page: its reference rectangle is the page content as the engine measures
        ' it, one zone over the invoice number's digits. The zone's text is cleaned by the invoice field list beside the
        ' program, so the template run goes through the Host: enginvoice --delivery --template.
        Dim sPage As String = MakePage("template.tif")
        ' The drawn page is recognised here so the template's coordinates come from the engine's
        ' own measures of this very image.
        Dim lines = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.English, sPage)(0).Lines.Cast(Of OcrEngineRecognizedLine).ToList()
        ' The reference rectangle runs from the leftmost line start and the first line's top to
        ' the rightmost line end and the last line's bottom.
        Dim iX As Integer = lines.Min(Function(l) l.RecognizedRectangle.X), iY As Integer = lines(0).RecognizedRectangle.Y
        ' The zone is built around the recognised invoice number word. First throws if OCR split
        ' or misread that word.
        Dim rcNumber As Rectangle = lines.SelectMany(Function(l) l.Words.Cast(Of OcrEngineRecognizedWord)).First(Function(w) w.RecognizedText = "2024-0117").RecognizedRectangle
        Dim sTemplate As String = Path.Combine(m_sDir, "template.xml")
        ' Placeholders 0 to 3 fill the reference rectangle and 4 to 7 fill the zone, which is the
        ' number's rectangle widened by 5 pixels on each side. A 180 x 30 word at (400, 300) gives
        ' a zone of 190 x 40 at (395, 295).
        File.WriteAllText(sTemplate, String.Format(
            "<ocrtemplate><documentproperties><docname>Bakkerij</docname><docid>1</docid><pagenumber>1</pagenumber>" &
            "<docrefpoints>&#0;TestTemplate;1|Rectangle|{0};{1};{2};{3}</docrefpoints></documentproperties><ocrfieldregions><ocrfieldregion>" &
            "<ocrregionproperties><name>Zone Number</name><active>1</active></ocrregionproperties>" &
            "<ocrregionlocation><x>{4}</x><y>{5}</y><w>{6}</w><h>{7}</h><pagenumber>0</pagenumber></ocrregionlocation>" &
            "<ocrfield><name>Zone Number</name><type>1</type><datatype>1</datatype><pagenumber>0</pagenumber></ocrfield>" &
            "</ocrfieldregion></ocrfieldregions></ocrtemplate>",
            iX, iY, lines.Max(Function(l) l.RecognizedRectangle.Right) - iX, lines.Last().RecognizedRectangle.Bottom - iY,
            rcNumber.X - 5, rcNumber.Y - 5, rcNumber.Width + 10, rcNumber.Height + 10))
        ' The Host program is started under mono from the test output folder, and its whole
        ' standard output is kept as text.
        Dim sOut As String = Run("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Host.exe") & " enginvoice " & sPage & " --delivery --template=" & sTemplate)
        ' The Host prints the zone as "Zone Number = value". Substring(14) drops that 14-character
        ' prefix before the value is compared.
        Assert.Equal("2024-0117", sOut.Split(ChrW(10)).First(Function(l) l.StartsWith("Zone Number = ")).Substring(14).Trim())
    End Sub

    ' A two-page invoice with a firm template whose table has a column: each page maps the column from the template, so
    ' the template's column keeps its place and width for every page (and the next invoice).
    <Fact>
    Public Sub FirmTemplateColumnIsMappedFromTheTemplateOnEachPage()
        Dim engine As PELMEVEL.Lib.OcrEngine = InvoiceTests.NewEngine()
        Dim sPage As String = String.Join(vbLf, s_Invoice)
        ' The template has reference rectangle 100;20;410;300 and a table region at x 100, y 200,
        ' 400 x 60. Its three columns are 60 wide, at x 300, 360 and 420.
        Dim firm As New PELMEVEL.InvoiceLib.OcrFirmInfo With {.m_bHasTemplate = True, .TemplateXmlStream =
            "<ocrtemplate><documentproperties><docname>Bakkerij</docname><docrefpoints>&#0;TestTemplate;1|Rectangle|100;20;410;300</docrefpoints></documentproperties>" &
            "<ocrtableregions><ocrtableregion><ocrregionproperties><name>Lines</name><active>1</active></ocrregionproperties>" &
            "<ocrregionlocation><x>100</x><y>200</y><w>400</w><h>60</h><pagenumber>0</pagenumber></ocrregionlocation><ocrcolumnregions>" &
            TemplateColumn("Quantity", 300) & TemplateColumn("Price", 360) & TemplateColumn("Sum", 420) &
            "</ocrcolumnregions></ocrtableregion></ocrtableregions></ocrtemplate>"}
        ' Two copies of the invoice, joined by a form feed, make a two-page document.
        Dim results = engine.ProcessInvoiceImageTemplate(engine.CreateTxtDigitalDocument(sPage & vbFormFeed & sPage), firm, "invoice.tif", "1", True, False)
        Dim column As PELMEVEL.TemplateManagement.OcrTemplateColumnRegion = engine.Document.TableRegions(0).ColumnRegions(0)
        ' After both pages, the template's first column is still at x 300 and 60 wide, so mapping
        ' a page neither moved nor resized it.
        Assert.Equal({300, 60}, {column.RegionLocation.X, column.RegionLocation.Width})
        ' each page's table, with its quantity, price and sum columns, is in the results, the column at the same place
        Assert.Equal(2, results.Tables.Count)
        ' Both pages' quantity columns land at the same x, because each is mapped from the
        ' unchanged template column.
        Assert.Equal(results.Tables(0).Columns.Find("QuantityCol").ResultRectangle.X, results.Tables(1).Columns.Find("QuantityCol").ResultRectangle.X)
    End Sub

    ''' <summary>
    ''' Builds one column region at x iX, with the table's y of 200, a 60 x 60 size and a field of
    ''' the same name.
    ''' </summary>
    Private Shared Function TemplateColumn(sName As String, iX As Integer) As String
        Return "<ocrcolumnregion><ocrregionproperties><name>" & sName & "</name><active>1</active></ocrregionproperties><ocrregionlocation><x>" & iX &
            "</x><y>200</y><w>60</w><h>60</h><pagenumber>0</pagenumber></ocrregionlocation><ocrfield><name>" & sName & "</name><type>1</type><datatype>1</datatype></ocrfield></ocrcolumnregion>"
    End Function

    ' An invoice of a standard scan whose firm template file lies in the enhanced-scan folder: the standard one is looked for.
    <Fact>
    Public Sub FirmTemplateFileOfTheOtherScanTypeIsTakenFromTheStandardFolder()
        Dim engine As PELMEVEL.Lib.OcrEngine = InvoiceTests.NewEngine()
        Dim firm As New PELMEVEL.InvoiceLib.OcrFirmInfo With {.m_bHasTemplate = True, .TemplateXmlFile = "/Templates/Enhanced/Bakkerij.xml"}
        engine.ProcessInvoiceImageTemplate(engine.CreateTxtDigitalDocument(String.Join(vbLf, s_Invoice)), firm, "invoice.tif", "1", True, False)
        ' After the run, the firm's template path points into the standard folder, and the whole
        ' path comes back in lower case.
        Assert.Equal("/templates/standard/bakkerij.xml", firm.TemplateXmlFile)
    End Sub

    <Fact>
    Public Sub SupplierIsAnsweredFromTheHostsFirmTable()
        Dim engine As PELMEVEL.Lib.OcrEngine = InvoiceTests.NewEngine()
        Dim asked As New List(Of String)
        ' Plays the host's firm table: every VAT number the engine asks about is recorded, and
        ' only the supplier's number gets an answer.
        AddHandler engine.InvoiceFirm.OcrLibFirm, Sub(s, e)
                                                      asked.Add(e.VATNumber)
                                                      ' The engine asks with the VAT number in lower case,
                                                      ' so the comparison uses the lowercased form.
                                                      If e.VATNumber = "nl123456789b01" Then e.FirmID = "4711" : e.FirmName = "Bakkerij De Molen BV" : e.FirmCount = 1
                                                  End Sub
        Dim results = engine.ProcessText(engine.CreateTxtDigitalDocument(String.Join(vbLf, s_Invoice)), "1", True, False)
        Assert.Contains("nl123456789b01", asked)
        Assert.Equal("4711", InvoiceTests.Field(results, "FirmID"))
        Assert.Equal("Bakkerij De Molen BV", InvoiceTests.Field(results, "FirmName"))
        ' The firm count set in the handler comes back as the CountFirms field, in text form.
        Assert.Equal("1", InvoiceTests.Field(results, "CountFirms"))
    End Sub

    <Fact>
    Public Sub BatchRunsOnWorkerThreadsAndEndsWhenADocumentHasNoPages()
        Dim engine As PELMEVEL.Lib.OcrEngine = InvoiceTests.NewEngine()
        Dim done As New List(Of PELMEVEL.Lib.DocumentBatch)
        ' DocumentInfo serves two roles. With DocInfo set, it reports a finished document; without
        ' it, it asks for the pages of DocumentId.
        AddHandler engine.DocumentInfo, Sub(s, e)
                                            If e.DocInfo IsNot Nothing Then
                                                done.Add(e.DocInfo)
                                            ElseIf e.DocumentId <> 3 Then
                                                ' Documents 1 and 2 get the invoice with their id in
                                                ' the number, so document 1 reads 2024-0111.
                                                ' Document 3 gets no pages, which ends the batch.
                                                e.DocPageCollection = engine.CreateTxtDigitalDocument(String.Join(vbLf, s_Invoice).Replace("0117", "011" & e.DocumentId))
                                            End If
                                        End Sub
        ' The host's part: the dossier with its VAT rates and search formats (the workers' engines are rooted where the
        ' program runs, here the test host).
        Dim formats As New PELMEVEL.Engine.InvEngine.DB.TSearchFormat() With {.DataSetName = "tSearchDS"}
        formats.ReadXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DB", "TSearchFormat.xml"))
        ' The dossier carries the same three VAT rates as NewEngine, plus the search formats
        ' loaded from the shipped DB file.
        Dim dossier As New PELMEVEL.Lib.DossierInfo With {.CompanyName = "1", .VATPercentages = New ArrayList From {21.0, 9.0, 0.0}, .SearchFormatDS = formats._TSearchFormat}
        ' The batch runs on a task so the wait below can bound it: after two minutes the test
        ' fails instead of hanging.
        Dim batch = Threading.Tasks.Task.Run(Sub() engine.StartProcessInvoices(New ArrayList From {"1", "2", "3"}, dossier, True))
        Assert.True(batch.Wait(TimeSpan.FromMinutes(2)), "the batch did not end")

        ' Workers may finish in any order, so the header ids are sorted before comparing. Document
        ' 3 reports nothing.
        Assert.Equal({1, 2}, done.Select(Function(d) d.HeaderId).OrderBy(Function(i) i).ToArray())
        For Each d As PELMEVEL.Lib.DocumentBatch In done
            Assert.Equal(PELMEVEL.InvoiceLib.InvoiceLibResult.Ok, CType(d.ReturnValue, PELMEVEL.InvoiceLib.InvoiceLibResult))
            Assert.Equal("2024-011" & d.HeaderId, InvoiceTests.Field(d.Results, "Invoice Number"))
            ' Each finished invoice keeps its own number and the 60,50 total.
            Assert.Equal(60.5D, Decimal.Parse(InvoiceTests.Field(d.Results, "Total Amount")))
        Next
    End Sub

    <Fact>
    Public Sub InvoiceBatchSplitsPerPageAndTextFilesBecomePdfs()
        Dim pages As New Specialized.StringCollection()
        ' Two single-page images; with no separator, each becomes its own invoice.
        pages.AddRange({MakePage("a.tif"), MakePage("b.tif")})
        Dim scan As New PELMEVEL.InvoiceLib.InvoiceScanning("ANY-KEY")
        ' Each page its own invoice; the pages' repair stops at the image engine's licence check, so no page is written
        ' and the archive step finds none.
        Assert.Throws(Of FileNotFoundException)(Function() scan.ProcessImages(pages, Path.Combine(m_sDir, "t1"), Path.Combine(m_sDir, "out1"), PELMEVEL.InvoiceLib.InvoiceScanning.SeperatorType.None))
        ' The batch is read after the throw because it was already built by then: two documents of
        ' one page each.
        Dim batch As PELMEVEL.DocumentLib.Batch = scan.BatchDocumentList(0)
        Assert.Equal({1, 1}, batch.Documents.Cast(Of PELMEVEL.DocumentLib.Document).Select(Function(d) d.DocumentPages.Count).ToArray())

        Dim files As New Specialized.StringCollection()
        ' A two-page file keeps both pages in its PDF.
        files.Add(Path.Combine(m_sDir, "c.tif"))
        Call New PELMEVEL.Util.TiffManager().JoinTiffImages(New ArrayList({MakePage("c1.tif"), MakePage("c2.tif")}), files(0), EncoderValue.CompressionLZW)
        ' ProcessText turns each listed file into a PDF in the output folder. Here one two-page
        ' TIFF gives one two-page PDF.
        Dim docs = New PELMEVEL.DocumentLib.DocumentScanning("ANY-KEY").ProcessText(files, m_sDir, Path.Combine(m_sDir, "out2"))
        Assert.Equal(1, docs.Count)
        ' The extension comes back in upper case.
        Assert.Equal(".PDF", Path.GetExtension(docs(0).FileName))
        Assert.Equal(2, New PELMEVEL.Image.ImageEngine("ANY-KEY").GetNumberOfPages(docs(0).FileName))
        ' The input collection is emptied as its files are processed.
        Assert.Empty(files)
    End Sub

    <Fact>
    Public Sub ArchivePdfIsSignedWithTheCertificate()
        Dim sKey As String = Path.Combine(m_sDir, "key.pem"), sCert As String = Path.Combine(m_sDir, "cert.pem"), sPfx As String = Path.Combine(m_sDir, "cert.pfx")
        ' Makes a self-signed RSA certificate valid for 30 days, carrying the common name checked
        ' below.
        Run("openssl", "req -x509 -newkey rsa:2048 -nodes -days 30 -subj ""/CN=Archive Signer"" -keyout " & sKey & " -out " & sCert)
        ' Mono reads the older PKCS#12 encryption.
        Run("openssl", "pkcs12 -export -legacy -passout pass:secret -inkey " & sKey & " -in " & sCert & " -out " & sPfx)
        Dim sOut As String = Path.Combine(m_sDir, "signed.pdf")

        ' Signs the archive PDF with the PFX and its password, using m_sDir as the work folder.
        Call New PELMEVEL.Image.ImageEngine("ANY-KEY").CreateArchivePDFSigned(sPfx, "secret", m_sDir, MakePage("sign.tif"), ImageEngineBase.colorType.Bw, sOut)

        ' pdfsig lists the signer's common name and whether the signature verifies.
        Dim sSig As String = Run("pdfsig", sOut)
        Assert.Contains("Common Name: Archive Signer", sSig)
        Assert.Contains("Signature is Valid", sSig)
        ' The signed PDF still carries the page's text layer.
        Assert.Contains("Bakkerij", Run("pdftotext", sOut & " -"))
    End Sub

    <Fact>
    Public Sub PdfTextLayerBecomesPages()
        Dim sPdf As String = Path.Combine(m_sDir, "text.pdf")
        ' Builds a PDF whose text layer holds the drawn invoice lines.
        Call New PELMEVEL.Image.ImageEngine("ANY-KEY").CreateArchivePDF(m_sDir, MakePage("text.tif"), ImageEngineBase.colorType.Bw, sPdf)

        ' GetPdfText builds recognised pages from the PDF's text layer; this one-page PDF gives
        ' one page.
        Dim pages = New PELMEVEL.Lib.OcrEngine("ANY-KEY").GetPdfText(sPdf)

        Assert.Equal(1, pages.Count)
        ' The invoice number drawn on the page must turn up in one of the text lines.
        Assert.Contains(pages(0).Lines.Cast(Of OcrEngineRecognizedLine), Function(l) l.RecognizedText.Contains("2024-0117"))
    End Sub

End Class

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Wrapper
Imports Xunit

' Invoice field extraction and the rules it rests on: totals and VAT checks, OCR character correction.
Public Class InvoiceTests

    ''' <summary>
    ''' This is a per-test folder; only the image theory creates it.
    ''' </summary>
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' This is the EntryPointTests invoice with its fourth line left blank, so no VAT number is
    ''' printed unless a test inserts one. The figures are 50,00 + 10,50 (21%) = 60,50.
    ''' </summary>
    Private Shared ReadOnly s_Invoice As String() = {
        "Bakkerij De Molen BV", "Kerkstraat 12", "1012 AB Amsterdam", "", "FACTUUR", "",
        "Factuurnummer: 2024-0117", "Factuurdatum: 05-03-2024", "",
        "Omschrijving        Aantal  Prijs   Bedrag",
        "Brood wit              10    2,50    25,00",
        "Croissant              20    1,25    25,00", "",
        "Subtotaal                            50,00",
        "BTW 21%                              10,50",
        "Totaal                               60,50"}

    ' The engine as a host drives it, rooted where DB/ is: the dossier's VAT rates answer the dossier event.
    Friend Shared Function NewEngine() As PELMEVEL.Lib.OcrEngine
        ' The engine is rooted at the test output folder, where the DB folder with the search
        ' files lies.
        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY", AppDomain.CurrentDomain.BaseDirectory)
        ' Invoice runs ask the dossier for its VAT rates. 21, 9 and 0 percent are the rates a
        ' totals check can match.
        AddHandler engine.InvoiceFirm.OcrLibDossier, Sub(s, e) e.VATPercentages = New ArrayList From {21.0, 9.0, 0.0}
        Return engine
    End Function

    ''' <summary>
    ''' Reads one result field's value by name, untrimmed.
    ''' </summary>
    Friend Shared Function Field(ByVal results As OcrEngineProcessingResults, ByVal sName As String) As String
        Return CType(results.Fields.Find(sName), OcrEngineResultField).Value
    End Function

    Private Shared Function TextInvoice(ByVal ParamArray lines() As String) As OcrEngineProcessingResults
        ' A fresh engine per call, so handlers added in one test never reach another.
        Dim engine As PELMEVEL.Lib.OcrEngine = NewEngine()
        ' The lines are joined with line feeds into a one-page text document, so no OCR takes
        ' part.
        Return engine.ProcessText(engine.CreateTxtDigitalDocument(String.Join(vbLf, lines)), "1", True, False)
    End Function

    ''' <summary>
    ''' The three labels, Dutch, English and French, each bring a differently formed number. Only
    ''' that one line of the page changes.
    ''' </summary>
    <Theory>
    <InlineData("Factuurnummer: 2024-0117", "2024-0117")>
    <InlineData("Invoice: 7734521", "7734521")>
    <InlineData("Facture: 20240517", "20240517")>
    Public Sub InvoiceImageGivesNumberDateAndTotals(ByVal sNumberLine As String, ByVal sNumber As String)
        ' The folder is created here because this is the only test in the class that writes files.
        Directory.CreateDirectory(m_sDir)
        Dim sFile As String = DrawPage(Path.Combine(m_sDir, "invoice.tif"), New Size(1700, 1900), 200,
                                       "DejaVu Sans Mono", 34, New Point(120, 120), 55,
                                       s_Invoice.Select(Function(l) l.Replace("Factuurnummer: 2024-0117", sNumberLine)))

        Dim engine As PELMEVEL.Lib.OcrEngine = NewEngine()
        Dim pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.Dutch, sFile)
        Dim results As OcrEngineProcessingResults = engine.ProcessText(pages, "1", True, False)

        Assert.Equal(sNumber, Field(results, "Invoice Number"))
        Assert.Equal("05-03-2024", Field(results, "Invoice Date"))
        ' 50,00 net plus 10,50 VAT (21% of 50,00) makes the 60,50 total.
        Assert.Equal(50D, Decimal.Parse(Field(results, "Total Amount (VAT excl.)")))
        Assert.Equal(10.5D, Decimal.Parse(Field(results, "Total VAT")))
        Assert.Equal(60.5D, Decimal.Parse(Field(results, "Total Amount")))
    End Sub

    <Fact>
    Public Sub VatAmountFollowsNetTotalAndRateWhenMisreadOrMissing()
        ' A VAT line that does not fit net + VAT = total at a dossier rate is not taken.
        Dim misread = TextInvoice(s_Invoice.Select(Function(l) l.Replace("10,50", "12,00")).ToArray())
        ' With 12,00 read, 50,00 + 12,00 = 62,00 misses the 60,50 total, and 12,00 is 24% of
        ' 50,00, which is no dossier rate. The VAT comes back as 10,50, the 21% amount that does
        ' fit.
        Assert.Equal(10.5D, Decimal.Parse(Field(misread, "Total VAT")))
        Assert.Equal(60.5D, Decimal.Parse(Field(misread, "Total Amount")))

        ' Without a VAT line the VAT amount is the difference of the totals.
        Dim missing = TextInvoice(s_Invoice.Where(Function(l) Not l.StartsWith("BTW")).ToArray())
        ' 60,50 - 50,00 = 10,50.
        Assert.Equal(10.5D, Decimal.Parse(Field(missing, "Total VAT")))
        Assert.Equal(50D, Decimal.Parse(Field(missing, "Total Amount (VAT excl.)")))
    End Sub

    <Fact>
    Public Sub DepositIsNotTaxedWhenNetAndVatComeFromTheTotal()
        ' Only a total of 121,00 at 21% and a deposit of 10,00 read: net and VAT come from the total, the deposit is added after.
        Dim perc As Decimal = 21, vat As Decimal = 0, deposit As Decimal = 10, discount As Decimal = 0, net As Decimal = 0, total As Decimal = 121
        ' The amounts are rewritten in place. 121,00 / 1,21 gives 100,00 net and 21,00 VAT, then
        ' the 10,00 deposit lifts the total to 131,00 without being taxed.
        Call New PELMEVEL.InvoiceLib.InvoiceUtil().FuzzyLogicLine(perc, vat, False, deposit, False, discount, False, net, False, total, False, New ArrayList From {21.0, 9.0, 0.0})
        Assert.Equal({100D, 21D, 131D}, {net, vat, total})
    End Sub

    <Fact>
    Public Sub InvoiceDateKeepsItsPlaceOnThePage()
        Dim found = CType(TextInvoice(s_Invoice).Fields.Find("Invoice Date"), OcrEngineResultField)
        Assert.Equal("05-03-2024", found.Value)
        ' A non-empty rectangle shows the value came with its place on the page.
        Assert.False(found.ResultRectangle.IsEmpty)
    End Sub

    <Fact>
    Public Sub OwnersVatNumberOnTheInvoiceIsNotLookedUpAsSupplier()
        Dim lines As New List(Of String)(s_Invoice)
        ' The supplier's VAT number goes on the fourth line, under the address.
        lines.Insert(3, "BTW NL123456789B01")
        ' After the first insert, the blank line below the date line sits at index 9, so the
        ' owner's number goes just above it.
        lines.Insert(9, "Uw BTW NL999999999B01")
        Dim engine As PELMEVEL.Lib.OcrEngine = NewEngine()
        ' A second dossier handler, beside the rates one from NewEngine, supplies the owner's VAT
        ' number.
        AddHandler engine.InvoiceFirm.OcrLibDossier, Sub(s, e) e.VATNumber = "NL999999999B01"
        Dim asked As New List(Of String)
        ' Empty lookups are left out, so the list holds only the VAT numbers actually asked.
        AddHandler engine.InvoiceFirm.OcrLibFirm, Sub(s, e) If e.VATNumber <> "" Then asked.Add(e.VATNumber)
        engine.ProcessText(engine.CreateTxtDigitalDocument(String.Join(vbLf, lines)), "1", True, False)

        ' Only the supplier's number, lower-cased, is looked up; the owner's is skipped.
        Assert.Equal({"nl123456789b01"}, asked)
    End Sub

    <Fact>
    Public Sub PageGivesSupplierByVatNumberAndInvoiceInfo()
        Dim lines As New List(Of String)(s_Invoice)
        lines.Insert(3, "BTW NL123456789B01")
        ' One text page is built with a keyless engine; index 0 takes it.
        Dim page = New PELMEVEL.Lib.OcrEngine().CreateTxtDigitalDocument(String.Join(vbLf, lines))(0)
        Dim formats As New PELMEVEL.Engine.InvEngine.DB.TSearchFormat() With {.DataSetName = "tSearchDS"}
        formats.ReadXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DB", "TSearchFormat.xml"))

        ' The host's part: search formats, the dossier owner's own VAT number and the firm lookup.
        Dim info As New PELMEVEL.DocComparePages.ProcessDocPages()
        AddHandler info.OcrLibSearch, Sub(s, e) e.SearchFormatDS = formats._TSearchFormat
        AddHandler info.OcrLibDossier, Sub(s, e) e.VATNumber = "NL999999999B01"
        Dim asked As New List(Of String)
        AddHandler info.OcrLibFirm, Sub(s, e)
                                        asked.Add(e.VATNumber)
                                        If e.VATNumber = "nl123456789b01" Then e.FirmID = "4711" : e.FirmName = "Bakkerij De Molen BV" : e.FirmCount = 1
                                    End Sub
        Dim results As New OcrEngineProcessingResults()
        ' FindInvoiceInfo returns the firm it found and writes the firm, VAT and invoice fields
        ' into results.
        Dim firm = info.FindInvoiceInfo(Defines.DocumentLanguage.Dutch, page, "1", results)

        Assert.Equal({"nl123456789b01"}, asked)
        Assert.Equal("4711", firm.ID)
        Assert.Equal("Bakkerij De Molen BV", Field(results, "FirmName"))
        Assert.Equal("nl123456789b01", Field(results, "VATNumber"))
        Assert.Equal("2024-0117", Field(results, "Invoice Number"))
        ' This path gives the date with slashes, where ProcessText keeps the page's dashes.
        Assert.Equal("05/03/2024", Field(results, "Invoice Date"))
    End Sub

    ' Text pages with the table rectangles the table finder leaves (empty: no table on that page); a line every 20
    ' pixels from Y 20, 10 pixels a character. The lines of page 2 stand lower than those of page 0.
    Private Shared ReadOnly s_TablePages As (Lines As String(), Table As Rectangle)() = {
        ({"FACTUUR 2024-0117", "Art   Aantal Prijs   Totaal", "1001  2      12,50   25,00", "1002  3      10,00   30,00"}, New Rectangle(0, 50, 300, 50)),
        ({"Algemene voorwaarden"}, Rectangle.Empty),
        ({"FACTUUR 2024-0117", "", "", "", "Art   Aantal Prijs   Totaal", "1003  4      5,00    20,00", "1004  1      7,50    7,50"}, New Rectangle(0, 110, 300, 50))}

    ''' <summary>
    ''' Pages joined by form feeds become separate pages, so entry i of the collection is the i-th
    ''' tuple. Each page then gets its table rectangle, which is empty for page 1.
    ''' </summary>
    Private Shared Function TablePages(ByVal ParamArray pages() As (Lines As String(), Table As Rectangle)) As OcrEngineDocumentPageCollection
        Dim doc = New PELMEVEL.Lib.OcrEngine().CreateTxtDigitalDocument(String.Join(vbFormFeed, pages.Select(Function(p) String.Join(vbLf, p.Lines))))
        For i As Integer = 0 To pages.Length - 1
            doc(i).RecognizedTableRectangle = pages(i).Table
        Next
        Return doc
    End Function

    ' The table lines read under the columns of the table the first page gave: article, quantity, price, discount
    ' (no word under it) and total.
    Private Shared Function TableRows(ByVal pages As OcrEngineDocumentPageCollection) As List(Of OcrEngineResultTableRow)
        ' StartupPath points at the output folder so the Dutch search formats load from its DB
        ' folder.
        Dim oGlobals As New PELMEVEL.Engine.OcrLibGlobals(False) With {.StartupPath = AppDomain.CurrentDomain.BaseDirectory}
        oGlobals.LoadSearchFormats("NL", Nothing, Nothing)
        Dim results As New OcrEngineProcessingResults With {.VATPercentages = New ArrayList From {21.0, 9.0, 0.0}}
        ' Lists the pages' amounts against the dossier rates before the rows are filled with the
        ' same globals.
        Call New PELMEVEL.Lib.OcrFieldMgr().CreateListAmountsPerc(oGlobals, pages, results.VATPercentages)
        Dim table As New OcrEngineResultTable With {.Name = "Result Table"}
        ' At 10 pixels a character, article, quantity, price and total start at characters 0, 6,
        ' 13 and 21 of each row (x 0, 60, 130, 210). The discount column at x 300 lies past the
        ' row ends, about x 260.
        For Each column In {("Table Article", 0), ("Table Quantity", 60), ("Table Price", 130), ("Table Discount", 300), ("Table Total", 210)}
            ' Every column takes the y band of page 0's table, 50 to 100, and is 40 pixels wide.
            table.Columns.Add(New OcrEngineResultTableColumn With {.Name = column.Item1, .ResultRectangle = New Rectangle(column.Item2, pages(0).RecognizedTableRectangle.Y, 40, pages(0).RecognizedTableRectangle.Height)})
        Next
        results.Tables.Add(table)
        Call New PELMEVEL.InvoiceLib.InvoiceFreeformTable(Defines.DocumentLanguage.Dutch).PopulateTableRows(oGlobals, Defines.OcrDocumentScanType.Invoice, Defines.DocumentLanguage.Dutch, pages, 1, 1, results, False)
        Return results.Tables(0).Rows.Cast(Of OcrEngineResultTableRow)().ToList()
    End Function

    Private Shared Function Cell(ByVal row As OcrEngineResultTableRow, ByVal sName As String) As OcrEngineResultField
        Return CType(row.Fields.Find(sName), OcrEngineResultField)
    End Function

    <Fact>
    Public Sub TableOnSeveralPagesFillsTheRowsOfEachPage()
        ' Page 0's rows stand at y 60 and 80 and page 2's at 120 and 140, outside page 0's band.
        ' All four rows still come out in page order, with none from page 1.
        Dim rows = TableRows(TablePages(s_TablePages))
        ' The ?. lets a missing article cell show up as a failed comparison instead of throwing
        ' inside the select.
        Assert.Equal({"1001", "1002", "1003", "1004"}, rows.Select(Function(r) Cell(r, "Table Article")?.Value))
        Assert.Equal({"2", "3", "4", "1"}, rows.Select(Function(r) Cell(r, "Table Quantity").Value))
        ' Each row has five fields, the empty discount included.
        Assert.All(rows, Sub(r) Assert.Equal(5, r.Fields.Count))
    End Sub

    <Fact>
    Public Sub TableLineThatDoesNotAddUpGetsItsDiscountOrIsSuspect()
        Dim rows = TableRows(TablePages(({"FACTUUR 2024-0117", "Art   Aantal Prijs   Totaal", "1001  3      10,00   27,00", "1002  3      10,00   25,00"}, New Rectangle(0, 50, 300, 50))))
        ' 27,00 is 3 x 10,00 less 1,00 a piece; 25,00 fits no discount of whole cents, so that line is suspect.
        Assert.Equal(1D, Decimal.Parse(Cell(rows(0), "Table Discount").Value))
        ' 3 x 10,00 = 30,00, and 27,00 is 3,00 less, a whole-cent discount of 1,00 a piece, so the
        ' total stands.
        Assert.False(Cell(rows(0), "Table Total").IsSuspect)
        ' 30,00 - 25,00 = 5,00 over 3 pieces is 1,666…, no whole-cent amount, so the total is
        ' flagged.
        Assert.True(Cell(rows(1), "Table Total").IsSuspect)
    End Sub

    <Fact>
    Public Sub TableDumpsCoverEveryPageWithATableNumberedInTurn()
        Dim results As New OcrEngineProcessingResults()
        ' The dumps are built straight from the page rectangles, with no globals or search
        ' formats.
        Call New PELMEVEL.InvoiceLib.InvoiceFreeformTable(Defines.DocumentLanguage.Dutch).ProcessTableDumps(TablePages(s_TablePages), results)
        Dim dumps = results.TableDumps.Cast(Of OcrEngineResultTableDump)().ToList()
        ' Page 1's empty rectangle gives no dump, so the page numbers skip from 0 to 2.
        Assert.Equal({0, 2}, dumps.Select(Function(d) d.PageNumber))
        ' Row numbers restart at 1 within each dump.
        Assert.Equal({1, 2}, dumps(1).Rows.Cast(Of OcrEngineResultTableRow)().Select(Function(r) r.Number))
        ' The row's recognised text joins its words with single spaces.
        Assert.Equal("1004 1 7,50 7,50", CType(dumps(1).Rows(1), OcrEngineResultTableRow).RecognizedText)
    End Sub

    <Fact>
    Public Sub OwnersVatNumberBelowTheFirstLineIsNoSupplierKey()
        Dim lines As New List(Of String)(s_Invoice)
        lines.Insert(3, "BTW NL123456789B01")
        ' The owner's number stands right below the supplier's.
        lines.Insert(4, "Uw BTW NL999999999B01")
        Dim page = New PELMEVEL.Lib.OcrEngine().CreateTxtDigitalDocument(String.Join(vbLf, lines))(0)
        Dim formats As New PELMEVEL.Engine.InvEngine.DB.TSearchFormat() With {.DataSetName = "tSearchDS"}
        formats.ReadXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DB", "TSearchFormat.xml"))
        Dim info As New PELMEVEL.DocComparePages.ProcessDocPages()
        AddHandler info.OcrLibSearch, Sub(s, e) e.SearchFormatDS = formats._TSearchFormat
        AddHandler info.OcrLibDossier, Sub(s, e) e.VATNumber = "NL999999999B01"
        Dim results As New OcrEngineProcessingResults()
        info.FindInvoiceInfo(Defines.DocumentLanguage.Dutch, page, "1", results)

        ' VatNumberList holds only the supplier's lowercased number.
        Assert.Equal("nl123456789b01", Field(results, "VatNumberList"))
    End Sub

    <Fact>
    Public Sub OcrCharacterCorrectionUsesTheShippedMapping()
        ' StartupPath points at the output folder, where the shipped conversion file lies.
        Dim oGlobals As New PELMEVEL.Engine.OcrLibGlobals(False) With {.StartupPath = AppDomain.CurrentDomain.BaseDirectory}
        Dim util As New PELMEVEL.Util.DbUtil()
        Dim conversion = util.OpenOCRCharacterConversionXML(oGlobals)
        ' O, S and B become 0, 5 and 8, while the separators stay as read.
        Assert.Equal("10.554,87", util.CorrectNumericValue(conversion, "1O.5S4,B7"))
        ' O, l and Z become 0, 1 and 2.
        Assert.Equal("0123", util.CorrectNumericValue(conversion, "OlZ3"))

        ' A mapping entry without "::" is reported as a mapping fault.
        conversion.ValueToBeReplaced = {"O"}
        Dim ex = Assert.Throws(Of Exception)(Function() util.CorrectNumericValue(conversion, "1O"))
        ' The error message names the mapping file.
        Assert.Contains("OCRCharacterConversion.xml", ex.Message)
    End Sub

End Class

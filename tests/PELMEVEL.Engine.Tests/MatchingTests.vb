Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports PELMEVEL.Wrapper
Imports Xunit

' Order matching: an order page, then an invoice page that asks for the comparison.
Public Class MatchingTests

    ''' <summary>
    ''' Scans an order page and then an invoice page through OcrEngine.ProcessMatching, and checks
    ''' the line tables it fills and the comparison report it writes. Page draws the lines as a wide
    ''' 200-dpi TIFF in a monospaced font, so columns stay aligned under their headings, and turns
    ''' that file into a Dutch page collection. Both ProcessMatching calls share the invoices and
    ''' orders tables, infos and bCompare, and the order of the calls matters. The order page goes
    ''' first with bCompare False and only stores its lines. The invoice page goes second with
    ''' bCompare True, so its lines are compared against the stored order.
    ''' </summary>
    Private Shared Function Page(ByVal engine As PELMEVEL.Lib.OcrEngine, ByVal sDir As String, ByVal sName As String, ByVal lines() As String) As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection
        Dim sFile As String = DrawPage(Path.Combine(sDir, sName & ".tif"), New Size(1700, 600), 200,
                                       "DejaVu Sans Mono", 30, New Point(120, 90), 36, lines)
        Return engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.Dutch, sFile)
    End Function

    ' A page is taken for an invoice when "factuur" stands in its first five lines and it has more than five.
    <Fact>
    Public Sub InvoiceLinesAreReadUnderTheirHeadingsAndCompared()
        ' A GUID-named folder keeps runs apart; the pages, the invoice XML and the comparison
        ' report are all written here.
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Dim order As String() = {"Bakkerij De Molen BV", "BESTELLING 4711", "",
            "Artikel nr.  Beschrijving      Aantal eenheid", "1001         Brood             10 stuks", "1002         Croissant         20 stuks",
            "1003         Melk              5 pak"}
        Dim invoice As String() = {"Bakkerij De Molen BV", "FACTUUR 2024-0117", "Factuurnummer 2024-0117", "",
            "Artikelnr  Omschrijving   Aantal  Totaal", "1001       Brood          10      25,00", "1002       Croissant      20      25,00",
            "1004       Koffie         1       12,00"}

        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY", AppDomain.CurrentDomain.BaseDirectory)
        ' Each table ends up with one entry per scanned document, whose value is a Hashtable of
        ' line cell lists.
        Dim invoices As New Hashtable, orders As New Hashtable
        ' The infos keys start empty for ProcessMatching to read or fill.
        Dim infos As New Hashtable From {{"iNumber", ""}, {"oNumber", ""}, {"tAmount", ""}}
        Dim bCompare As Boolean = False
        ' The order page is processed with bCompare False, so its lines land in orders and no
        ' report is written.
        engine.ProcessMatching(Page(engine, sDir, "order", order), "", New PELMEVEL.DocumentLib.Document With {.DocumentName = "order"},
                               sDir, "", "XML", False, 0, False, invoices, orders, bCompare, infos, False)
        ' Setting bCompare to True before the invoice page asks ProcessMatching to compare the
        ' invoice lines with the order lines already in orders.
        bCompare = True
        engine.ProcessMatching(Page(engine, sDir, "invoice", invoice), "", New PELMEVEL.DocumentLib.Document With {.DocumentName = "invoice"},
                               sDir, "", "XML", False, 0, False, invoices, orders, bCompare, infos, False)

        ' Cells are held as a lower-cased heading, the separator "~:~:~" and the cell text, so
        ' 1004 must appear under the heading "artikelnr".
        Dim lines As Hashtable = CType(Assert.Single(invoices.Values.Cast(Of Object)()), Hashtable)
        Dim cells = lines.Values.Cast(Of List(Of String)).SelectMany(Function(l) l).ToList()
        Assert.Contains("artikelnr~:~:~1004", cells)
        Assert.Contains("omschrijving~:~:~Koffie", cells)
        Assert.Contains("totaal~:~:~12,00", cells)
        Dim orderLines As Hashtable = CType(Assert.Single(orders.Values.Cast(Of Object)()), Hashtable)
        ' Only the three item lines count; the title, the number line, the blank line and the
        ' heading row are not order lines.
        Assert.Equal(3, orderLines.Count)
        Assert.Contains("artikel nr.~:~:~1003", orderLines.Values.Cast(Of List(Of String)).SelectMany(Function(l) l))
        ' The two-word heading and the two-word value "5 pak" each stay whole.
        Assert.Contains("aantal eenheid~:~:~5 pak", orderLines.Values.Cast(Of List(Of String)).SelectMany(Function(l) l))
        ' The comparison call has cleared the flag.
        Assert.False(bCompare)
        ' The comparison: the invoice's line 1004 and the order's line 1003 differ, 1001 and 1002 are the same.
        Dim sReport As String = File.ReadAllText(Path.Combine(sDir, "ordermatching _invoice.xml"))
        ' The report is split into three sections by two headings; IndexOf gives -1 if a heading
        ' is missing.
        Dim iOnlyOrder As Integer = sReport.IndexOf("Order has but Invoice don't"), iSame As Integer = sReport.IndexOf("the same infos")
        ' Invoice-only comes first, then order-only, then matching lines; on failure the whole
        ' report is printed.
        Assert.True(sReport.IndexOf("Invoice has but Order don't") >= 0 AndAlso iOnlyOrder > 0 AndAlso iSame > iOnlyOrder, sReport)
        ' In the invoice-only section exactly one trimmed line starts with "artikel": item 1004
        ' under the invoice's heading.
        Assert.Equal("artikelnr  :  1004", sReport.Substring(0, iOnlyOrder).Split({vbLf}, StringSplitOptions.None).Select(Function(l) l.Trim()).Single(Function(l) l.StartsWith("artikel")))
        ' The order-only section holds 1003 under the order's own heading "artikel nr.".
        Assert.Equal("artikel nr.  :  1003", sReport.Substring(iOnlyOrder, iSame - iOnlyOrder).Split({vbLf}, StringSplitOptions.None).Select(Function(l) l.Trim()).Single(Function(l) l.StartsWith("artikel")))
        ' The matching section lists 1001 and 1002, which gives two lines under the invoice's
        ' heading.
        Assert.Equal(2, sReport.Substring(iSame).Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.Trim().StartsWith("artikelnr")))
        ' The invoice's own XML result is still written, named after the document.
        Assert.True(File.Exists(Path.Combine(sDir, "invoice.xml")))
    End Sub

End Class

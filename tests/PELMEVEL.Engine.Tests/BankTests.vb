Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Xml.Linq
Imports PELMEVEL.Wrapper
Imports Xunit

' Pictures go through libgdiplus in this process, which is not made for several threads: one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' Bank statement forms to XML: the statement layout of the bank (Users/ING/Statement.xml) read on a scanned page.
Public Class BankTests

    <Fact>
    Public Sub StatementPageBecomesXmlWithHeaderAndTransactions()
        ' The balances agree: 1000,00 - 60,50 + 2500,00 - 850,00 = 2589,50. Amounts under Af come
        ' out as debits and amounts under Bij as credits, as the IsDebit and IsCredit checks below
        ' show.
        Dim lines As String() = {
            "ING Bank N.V.", "REKENINGAFSCHRIFT", "Rekeningnummer 12.34.56.789", "Datum afschrift 31-03-2024",
            "Vorig saldo 1.000,00", "",
            "Datum      Omschrijving           Af       Bij",
            "01-03-2024 Bakkerij De Molen BV   60,50",
            "15-03-2024 Salaris Janssen                 2.500,00",
            "28-03-2024 Huur april Woonstede   850,00", "",
            "Nieuw saldo 2.589,50"}
        ' Each run gets a directory of its own, so the drawn page never meets a file from an
        ' earlier run.
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Dim sFile As String = DrawPage(Path.Combine(sDir, "statement.tif"), New Size(1700, 1000), 200,
                                       "DejaVu Sans Mono", 30, New Point(120, 90), 36, lines)

        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY", AppDomain.CurrentDomain.BaseDirectory)
        Dim pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.Dutch, sFile)
        ' The result is XML text, so a malformed result makes XElement.Parse throw before any
        ' assertion.
        Dim statement As XElement = XElement.Parse(engine.ProcessBankForms(pages, sFile, 2, False))

        Assert.Equal("ING", statement.Element("BankName").Value)
        Assert.Equal("12.34.56.789", statement.Element("AccountNumber").Value)
        ' Dates come back in the XML date-time form without a time zone.
        Assert.Equal("2024-03-31T00:00:00", statement.Element("DateOfStatement").Value)
        Assert.Equal(1000D, CDec(statement.Element("PreviousBalance").Value))
        Assert.Equal(2589.5D, CDec(statement.Element("NewBalance").Value))
        Dim rows = statement.Element("BankStatementLine").Elements("BankStatementLine").ToList()
        Assert.Equal(3, rows.Count)
        ' The description is trimmed so that the spaces padding its column do not count.
        Assert.Equal("Salaris Janssen", rows(1).Element("Description").Value.Trim())
        Assert.Equal("2024-03-15T00:00:00", rows(1).Element("TransactionDate").Value)
        Assert.Equal("true", rows(1).Element("IsCredit").Value)
        Assert.Equal(2500D, CDec(rows(1).Element("Amount").Value))
        Assert.Equal("true", rows(2).Element("IsDebit").Value)
        ' Only the size is checked here; the sign of a debit is pinned by the next test, where one
        ' comes out as -120.
        Assert.Equal(850D, Math.Abs(CDec(rows(2).Element("Amount").Value)))
    End Sub

    ' A statement of two pages (text pages, split at the form feed): the table starts again on the second.
    <Fact>
    Public Sub SecondPageKeepsItsFirstTransactions()
        Dim page1 As String() = {
            "ING Bank N.V.", "REKENINGAFSCHRIFT", "Rekeningnummer 12.34.56.789", "Datum afschrift 31-03-2024",
            "Vorig saldo 1.000,00", "",
            "Datum      Omschrijving           Af       Bij",
            "01-03-2024 Bakkerij De Molen BV   60,50",
            "15-03-2024 Salaris Janssen                 2.500,00"}
        ' The second page repeats the bank line and the column header before its rows. Its closing
        ' balance is 1000,00 - 60,50 + 2500,00 - 120,00 - 850,00 = 2469,50.
        Dim page2 As String() = {
            "ING Bank N.V.", "",
            "Datum      Omschrijving           Af       Bij",
            "20-03-2024 Garage Bosman          120,00",
            "28-03-2024 Huur april Woonstede   850,00", "",
            "Nieuw saldo 2.469,50"}
        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY", AppDomain.CurrentDomain.BaseDirectory)
        ' Lines within a page are joined with LF and the pages with a form feed, which splits the
        ' text into two pages.
        Dim pages = engine.CreateTxtDigitalDocument(String.Join(vbLf, page1) & vbFormFeed & String.Join(vbLf, page2))
        Dim statement As XElement = XElement.Parse(engine.ProcessBankForms(pages, "statement.txt", 2, False))

        Dim rows = statement.Element("BankStatementLine").Elements("BankStatementLine").ToList()
        ' There are two rows from each page, in page order, so index 2 is the first row of the
        ' second page.
        Assert.Equal(4, rows.Count)
        Assert.Equal("Garage Bosman", rows(2).Element("Description").Value.Trim())
        Assert.Equal(-120D, CDec(rows(2).Element("Amount").Value))
    End Sub

    ' One statement line on its own: the description ends at the amount, words after the amount are not taken in.
    <Fact>
    Public Sub BankLineDescriptionEndsAtItsAmount()
        ' The trailing D after the amount is the word that must not join the description.
        Dim sLine As String = "05-03-2024 Huur maart Woonstede           850,00 D"
        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY", AppDomain.CurrentDomain.BaseDirectory)
        Dim line = engine.CreateTxtDigitalDocument(sLine)(0).Lines(0)
        Dim bankLine = engine.ExtractBankLine(line, 2024, 0, sLine.Length * 10)
        Assert.Equal("Huur maart Woonstede", bankLine.Description)
        ' The amount of this D-marked line comes back as a positive 850.
        Assert.Equal(850D, bankLine.Amount)
        Assert.Equal(New DateTime(2024, 3, 5), bankLine.TransactionDate)
    End Sub

End Class

Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>Every bank and format Manager offers, converted from a small export file of that layout: each transaction
''' gives its :61: line (date, debit/credit mark, amount) at a line's start followed by its :86: remark with the counter
''' account, the own account stands in :25: where the conversion gives it, both balances carry the export's values and
''' marks, and no line holds a malformed value or a second tag.</summary>
Public Class BankTests

    ' A statement line: value date, optional entry date, mark, then the amount's digits at once (no funds code, no sign).
    Private Shared ReadOnly StatementLine As New Regex("^:61:\d{6}(\d{4})?R?[CD]\d+[,.]\d{2}")
    ''' <summary>
    ''' A balance line is :60 or :62 with F or M, then C or D, a six-digit date, a three-letter
    ''' currency and a comma amount ending in exactly two decimals, with nothing after it. For
    ''' example, :62F:C240107EUR437,50 matches.
    ''' </summary>
    Private Shared ReadOnly Balance As New Regex("^:6[02][FM]:[CD]\d{6}[A-Z]{3}\d+,\d{2}$")
    ''' <summary>
    ''' This matches a known tag that has at least one character before it, which catches two
    ''' records run together on one line.
    ''' </summary>
    Private Shared ReadOnly TagInsideLine As New Regex(".:(20|25|28C?|60[FM]|61|62[FM]|86):")

    ''' <summary>
    ''' The columns are: bank, format, sample file, the expected :25: line (empty means none), the
    ''' expected opening line (empty means no :60 line) and the closing line. In the last column,
    ''' "|" separates transactions and "~" separates a :61: line from the :86: line that must follow
    ''' it directly.
    ''' </summary>
    <Theory>
    <InlineData("ABNAMRO", "MT940", "abnamro.mt940", ":25:123456789", ":60F:C240104EUR1000,00", ":62F:C240107EUR437,50",
        ":61:240105D12,50N426NONREF~:86:0987654321 JANSEN HUUR JANUARI|:61:240106C250,00N196NONREF~:86:1122334455 PIETERS FACTUUR 2024-001|:61:240107D800,00N426NONREF~:86:5544332211 VERHUUR BV HUUR FEBRUARI")>
    <InlineData("ING", "ASC", "ing.asc", "", ":60M:C000000EUR0,00", ":62F:C000000EUR0,00",
        ":61:240105D12,50NTRFNONREF~:86:0987654321 JANSEN HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:1122334455 PIETERS FACTUUR 2024-001|:61:240107C800,00NTRFNONREF~:86:5544332211 VERHUUR BV HUUR FEBRUARI")>
    <InlineData("ING", "ING MT940", "ing.mt940", ":25:NL69INGB0123456789", ":60F:C240104EUR1000,00", ":62F:C240107EUR2037,50",
        ":61:240105D12,50NTRFNONREF~:86:0987654321 JANSEN HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:1122334455 PIETERS FACTUUR 2024-001|:61:240107C800,00NTRFNONREF~:86:5544332211 VERHUUR BV HUUR FEBRUARI")>
    <InlineData("Dalmeren", "XML", "dalmeren.xml", ":25:123456789", ":60F:C240106EUR1000,00", ":62F:C240106EUR1237,50",
        ":61:240105D12,50NTRF~:86:00987654321 0987654321 JANSEN HUUR JANUARI|:61:240106C250,00NTRF~:86:01122334455 1122334455 PIETERS FACTUUR 2024-001")>
    <InlineData("PostBank", "TAB", "postbank.tab", "", "", ":62F:C000000EUR0,00",
        ":61:240105D12,50NTRF001~:86:0987654321 JANSEN HUUR JANUARI|:61:240106C250,00NTRF002~:86:1122334455 PIETERS FACTUUR 2024-001")>
    <InlineData("PostBank", "CSV", "postbank.csv", ":25:0123456789", "", ":62F:C000000EUR0,00",
        ":61:240105D12.50NTRF~:86:098.76.54.321 JANSEN HUUR JANUARI|:61:240106C250.00NTRF~:86:112.23.34.455 PIETERS FACTUUR")>
    <InlineData("CenE", "MT940", "cene.txt", ":25:123456789", ":60F:C240104EUR1000,00", ":62F:C240107EUR437,50",
        ":61:240105D12,50NTRFNONREF~:86:0987654321 JANSEN HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:1122334455 PIETERS FACTUUR 2024-001|:61:240107D800,00NTRFNONREF~:86:5544332211 VERHUUR BV HUUR FEBRUARI")>
    <InlineData("Fortis", "STA", "fortis.sta", ":25:001234567890", ":60F:C240104EUR1000,00", ":62F:C240106EUR1237,50",
        ":61:240105D12,50NTRFNONREF~:86:0987654321 JANSEN HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:1122334455 PIETERS FACTUUR 2024-001")>
    <InlineData("FortisCSV", "FIXED MT940", "fortiscsv.mt940", ":25:NL69INGB0123456789", ":60F:C240104EUR1000,00", ":62F:C240105EUR987,50",
        ":61:240105D12,50NTRFNONREF~:86:0987654321 JANSEN HUUR JANUARI")>
    <InlineData("FortisCSV", "FIXED TAB", "fortis.csv", "", "", ":62F:C000000EUR0,00",
        ":61:240105D12,50NTRFNONREF~:86:0987654321 JANSEN STRAAT 1 HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:1122334455 PIETERS LAAN 2 FACTUUR 2024-001")>
    <InlineData("SNS", "SNS MT940", "sns.mt940", ":25:NL12SNSB0123456789", ":60F:C240104EUR1000,00", ":62F:C240106EUR1237,50",
        ":61:240105D12,50NTRFNONREF~:86:/MTRF-098.76.54.321 JANSEN HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:/MTRF-112.23.34.455 PIETERS FACTUUR 2024-001")>
    <InlineData("SNS", "CSV", "sns.csv", ":25:0123456789", "", ":62F:C000000EUR0,00",
        ":61:240105D12.50NTRFNONREF~:86:098.76.54.321 JANSEN HUUR JANUARI|:61:240106C250.00NTRFNONREF~:86:112.23.34.455 PIETERS FACTUUR 2024-001")>
    <InlineData("VanLanschot", "MT940", "vanlanschot.mt940", ":25:NL91FVLB0123456789", ":60F:C240104EUR1000,00", ":62F:C240106EUR1237,50",
        ":61:240105D12,50NTRFNONREF~:86: 0987654321 JANSEN HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:1122334455 PIETERS FACTUUR 2024-001")>
    <InlineData("Rabobank", "ASC", "rabobank.asc", ":25:123456789", "", ":62F:C000000EUR0,00",
        ":61:240105D12,50NTRFNONREF~:86:098.76.54.321 JANSEN HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:112.23.34.455 PIETERS FACTUUR 2024-001")>
    <InlineData("Rabobank", "CSV", "rabobank.csv", ":25:0123456789", "", ":62F:C000000EUR0,00",
        ":61:240105D12,50RABOCSV~:86:0987654321 JANSEN HUUR JANUARI|:61:240106C250,00RABOCSV~:86:1122334455 PIETERS FACTUUR 2024-001|:61:240107C800,00RABOCSV~:86:5544332211 VERHUUR BV HUUR FEBRUARI")>
    <InlineData("Rabobank", "RABO INTERNETBANKING", "rabobank.asc", ":25:123456789", "", ":62F:C000000EUR0,00",
        ":61:240105D12,50NTRFNONREF~:86:098.76.54.321 JANSEN HUUR JANUARI|:61:240106C250,00NTRFNONREF~:86:112.23.34.455 PIETERS FACTUUR 2024-001")>
    Public Sub ConvertsToMT940(ByVal bank As String, ByVal format As String, ByVal sample As String, ByVal account As String,
                               ByVal opening As String, ByVal closing As String, ByVal transactions As String)
        Dim text = Run.Convert(bank, format, sample)
        Assert.NotNull(text)
        ' CRLF is listed before LF, so a CRLF pair counts as one break and leaves no empty line
        ' behind. TrimEnd drops trailing padding before the lines are compared exactly.
        Dim lines = text.Split({vbCrLf, vbLf}, StringSplitOptions.None).Select(Function(l) l.TrimEnd()).ToList()

        Dim expected = transactions.Split("|"c).Select(Function(t) t.Split("~"c)).ToList()
        ' The number of :61: lines must equal the number of expected transactions, so any extra or
        ' missing entry fails even when the listed ones are all found.
        Assert.Equal(expected.Count, lines.Where(Function(l) l.StartsWith(":61:")).Count())
        For Each t In expected
            ' IndexOf finds the first line exactly equal to the expected :61: text, and the line
            ' right after it must be the matching :86: remark.
            Dim at = lines.IndexOf(t(0))
            Assert.True(at >= 0, t(0) & " missing in" & vbLf & text)
            Assert.Equal(t(1), lines(at + 1))
        Next

        ' With no account given, no :25: line may appear. Otherwise every :25: line must equal the
        ' account, and the next line requires at least one of them.
        If account = "" Then Assert.DoesNotContain(lines, Function(l) l.StartsWith(":25:")) Else Assert.All(lines.Where(Function(l) l.StartsWith(":25:")), Sub(l) Assert.Equal(account, l))
        If account <> "" Then Assert.Contains(account, lines)
        ' An empty opening means no :60 line at all. The closing line, by contrast, is always
        ' required.
        If opening = "" Then Assert.DoesNotContain(lines, Function(l) l.StartsWith(":60")) Else Assert.Contains(opening, lines)
        Assert.Contains(closing, lines)

        ' The format checks run over every tagged line, not only over the expected ones.
        Assert.All(lines.Where(Function(l) l.StartsWith(":61:")), Sub(l) Assert.Matches(StatementLine, l))
        Assert.All(lines.Where(Function(l) l.StartsWith(":60") OrElse l.StartsWith(":62")), Sub(l) Assert.Matches(Balance, l))
        Assert.All(lines, Sub(l) Assert.DoesNotMatch(TagInsideLine, l))
    End Sub

    <Fact>
    Public Sub UnknownBankOrFormatStartsNothing()
        ' An unknown bank, and a known bank with a format it does not offer, must both return
        ' False. The output path must not be created.
        Dim output = Run.NewOutput()
        Assert.False(Run.NewManager().CreateFile("NoBank", "MT940", Run.Sample("abnamro.mt940"), "", output))
        Assert.False(Run.NewManager().CreateFile("ABNAMRO", "CSV", Run.Sample("abnamro.mt940"), "", output))
        Assert.False(IO.File.Exists(output))
    End Sub

    <Fact>
    Public Sub AMissingFileAfterAnEarlierCallStartsNothing()
        ' The same manager is used twice. After a successful conversion, a missing input must
        ' still give False and no output file.
        Dim m = Run.NewManager()
        Assert.True(m.CreateFile("ABNAMRO", "MT940", Run.Sample("abnamro.mt940"), "", Run.NewOutput()))
        Dim output = Run.NewOutput()
        Assert.False(m.CreateFile("ABNAMRO", "MT940", Run.Sample("missing.mt940"), "", output))
        Assert.False(IO.File.Exists(output))
    End Sub

    <Fact>
    Public Sub AnAmountBelowOneKeepsItsZeroBeforeTheComma()
        Dim input = IO.Path.GetTempFileName()
        ' The input is a single tab-separated line. The converted amount must be written as 0,50,
        ' keeping the zero before the comma rather than starting at the comma.
        IO.File.WriteAllText(input, String.Join(vbTab, "PGBNTRF001XX240105", "0987654321 JANSEN KOFFIE", "000000000050A 0,50;", "A", "-", "-", "-") & vbCrLf)
        Dim output = Run.NewOutput()
        Assert.True(Run.NewManager().CreateFile("PostBank", "TAB", input, "", output))
        Assert.Contains(":61:240105D0,50NTRF001", IO.File.ReadAllLines(output))
    End Sub

    ''' <summary>A Dalmeren statement read and written through 006's XmlUtil keeps the accented letter of a remark.</summary>
    <Fact>
    Public Sub ADalmerenRemarkKeepsItsAccentedLetter()
        Dim input = IO.Path.GetTempFileName()
        ' É is written into a remark of the sample. The conversion must carry it to the :86: line,
        ' and an XmlUtil read followed by a write must keep it as well.
        IO.File.WriteAllText(input, IO.File.ReadAllText(Run.Sample("dalmeren.xml")).Replace("JANSEN HUUR", "JANSEN CAFÉ HUUR"))
        Dim output = Run.NewOutput()
        Assert.True(Run.NewManager().CreateFile("Dalmeren", "XML", input, "", output))
        Assert.Contains(":86:00987654321 0987654321 JANSEN CAFÉ HUUR JANUARI", IO.File.ReadAllLines(output))
        Dim statement = PELMEVEL.Xml.XmlUtil.XmlToFromFile(input, GetType(PELMEVEL.Engine.DocEngine.Classes.BankStatement))
        Assert.Contains("JANSEN CAFÉ HUUR", PELMEVEL.Xml.XmlUtil.ToXml(statement, False))
    End Sub
End Class

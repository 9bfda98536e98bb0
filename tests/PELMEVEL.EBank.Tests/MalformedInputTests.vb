Imports System.IO
Imports Xunit

''' <summary>Input that does not have the bank's layout: lines that do not match are left out, and a statement that
''' never reaches its closing balance gives no transactions.</summary>
Public Class MalformedInputTests

    ''' <summary>
    ''' Joins the lines with CRLF and ends the last one too, then converts. CreateFile must return
    ''' True even for input it cannot use, and a missing output file reads as an empty string.
    ''' Inside this class the name binds to this function, not to Run.Convert.
    ''' </summary>
    Private Shared Function Convert(ByVal bank As String, ByVal format As String, ByVal ParamArray lines As String()) As String
        Dim input = Path.GetTempFileName()
        File.WriteAllText(input, String.Join(vbCrLf, lines) & vbCrLf)
        Dim output = Run.NewOutput()
        Assert.True(Run.NewManager().CreateFile(bank, format, input, "", output))
        Return If(File.Exists(output), File.ReadAllText(output), "")
    End Function

    <Fact>
    Public Sub LinesOutsideTheLayoutAreLeftOut()
        ' The first line converts to a debit of 12,50 dated 240105. The second fits no layout. The
        ' third is dropped because its date 2401 is shorter than the 240105 form the first line
        ' uses.
        Dim text = Convert("ING", "ASC", "0987654321 240105 JANSEN HUUR JANUARI AF EUR 12,50", "NOT AN ING LINE", "1122334455 2401 SHORT DATE BIJ EUR 1,00")
        Assert.Contains(":61:240105D12,50NTRFNONREF", text)
        Assert.DoesNotContain("NOT AN ING LINE", text)
        Assert.DoesNotContain("SHORT DATE", text)
    End Sub

    ' A remark continued on a line of four characters (HUUR) joins its :86: line.
    <Theory>
    <InlineData("SNS", "SNS MT940", "SNS|:20:SNS0001|:25:NL12SNSB0123456789|:28:1|:60F:C240104EUR1000,00|:61:240105D12,50NTRFNONREF|:86:0987654321 JANSEN|HUUR|:62F:C240105EUR987,50|-",
        ":86:/MTRF-098.76.54.321 JANSEN HUUR")>
    <InlineData("VanLanschot", "MT940", ":20:VL0001|:25:NL91FVLB0123456789|:28C:1|:60F:C240104EUR1000,00|:61:240105D12,50NTRFNONREF|Valutadatum 05-01-2024|Boekdatum 05-01-2024|:86:Tegenrekeninggegevens: 0987654321 JANSEN|HUUR|:62F:C240105EUR987,50|-",
        ":86: 0987654321 JANSEN HUUR")>
    <InlineData("CenE", "MT940", "CENE000086940000086CENE0000860086000086:20:CENE0001000086:25:123456789000086:28C:1000086:60F:C240104EUR1000,00000086:61:240105D12,50NTRFNONREF000086:86:0987654321 JANSEN000086HUUR000086:62F:C240105EUR987,50000086EINDE",
        ":86:0987654321 JANSEN HUUR")>
    Public Sub AFourCharacterLineJoinsTheRemark(ByVal bank As String, ByVal format As String, ByVal lines As String, ByVal remark As String)
        ' The pipe-separated data becomes the input lines; the CenE sample has no pipe and stays
        ' one line. Output is split on CRLF or LF and right-trimmed, so the match does not depend
        ' on line endings or padding.
        Assert.Contains(remark, Convert(bank, format, lines.Split("|"c)).Split({vbCrLf, vbLf}, StringSplitOptions.None).Select(Function(l) l.TrimEnd()))
    End Sub

    <Fact>
    Public Sub StatementWithoutClosingBalanceGivesNoTransactions()
        ' Without a :62 closing balance no record is formed, so no :61: line is written, yet the
        ' conversion still reports success.
        Dim text = Convert("ABNAMRO", "MT940", "ABNANL2A", "940", "ABNANL2A", ":20:ABN", ":25:123456789", ":61:240105D12,50N426NONREF", ":86:JANSEN", "-")
        Assert.DoesNotContain(":61:", text)
    End Sub
End Class

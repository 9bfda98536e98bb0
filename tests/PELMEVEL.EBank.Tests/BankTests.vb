Imports Xunit

''' <summary>Every bank and format Manager offers, converted from a small export file of that layout: the MT940
''' output's statement line carries the input's date, debit/credit mark and amount, and its remark the input's text.</summary>
Public Class BankTests

    <Theory>
    <InlineData("ABNAMRO", "MT940", "abnamro.mt940", ":61:240105D12,50N426NONREF", ":86:12.34.56.789 JANSEN HUUR JANUARI")>
    <InlineData("ING", "ASC", "ing.asc", ":61:240105DE12,50NTRFNONREF", ":86:JANSEN HUUR JANUARI")>
    <InlineData("ING", "ING MT940", "ing.mt940", ":61:240105D12,50NTRFNONREF", ":86:0987654321 JANSEN HUUR JANUARI")>
    <InlineData("Dalmeren", "XML", "dalmeren.xml", ":61:240105D12,50NTRF", "0987654321 JANSEN HUUR JANUARI")>
    <InlineData("PostBank", "TAB", "postbank.tab", ":61:240105DD0012,50NTRF", ":86:0987654321 JANSEN HUUR JANUARI")>
    <InlineData("PostBank", "CSV", "postbank.csv", ":61:240105D12.50NTRF", ":86:098.76.54.321 JANSEN HUUR JANUARI")>
    <InlineData("CenE", "MT940", "cene.txt", ":61:240105D12,50NTRFNONREF", ":86:0987654321 JANSEN HUUR JANUARI")>
    <InlineData("Fortis", "STA", "fortis.sta", ":61:240105D12,50NTRFNONREF", ":86:0987654321 JANSEN HUUR JANUARI")>
    <InlineData("FortisCSV", "FIXED MT940", "fortiscsv.mt940", ":61:240105D12,50NTRFNONREF", ":86:0987654321 JANSEN HUUR JANUARI")>
    <InlineData("FortisCSV", "FIXED TAB", "fortis.csv", ":61:240105D12,50NTRFNONREF", ":86:0987654321 JANSEN STRAAT 1 HUUR JANUARI")>
    <InlineData("SNS", "SNS MT940", "sns.mt940", ":61:240105D12,50NTRFNONREF", "987.65.43.21 JANSEN HUUR JANUARI")>
    <InlineData("SNS", "CSV", "sns.csv", ":61:240105D-12.50NTRFNONREF", "JANSEN HUUR")>
    <InlineData("VanLanschot", "MT940", "vanlanschot.mt940", ":61:240105D12,50NTRFNONREF", ":86: 0987654321 JANSEN HUUR JANUARI")>
    <InlineData("Rabobank", "ASC", "rabobank.asc", ":61:240105D12,50NTRFNONREF", ":86:098.76.54.321 JANSEN HUUR JANUARI")>
    <InlineData("Rabobank", "CSV", "rabobank.csv", ":61:240106C250.00RABOCSV", ":86:1122334455PIETERS FACTUUR 2024-001")>
    <InlineData("Rabobank", "RABO INTERNETBANKING", "rabobank.asc", ":61:240106C250,00NTRFNONREF", ":86:112.23.34.455 PIETERS FACTUUR 2024-001")>
    Public Sub ConvertsToMT940(ByVal bank As String, ByVal format As String, ByVal sample As String, ByVal statementLine As String, ByVal remark As String)
        Dim text = Run.Convert(bank, format, sample)
        Assert.NotNull(text)
        Assert.Contains(statementLine, text)
        Assert.Contains(remark, text)
    End Sub

    <Fact>
    Public Sub UnknownBankOrFormatStartsNothing()
        Dim output = Run.NewOutput()
        Assert.False(Run.NewManager().CreateFile("NoBank", "MT940", Run.Sample("abnamro.mt940"), "", output))
        Assert.False(Run.NewManager().CreateFile("ABNAMRO", "CSV", Run.Sample("abnamro.mt940"), "", output))
        Assert.False(IO.File.Exists(output))
    End Sub
End Class

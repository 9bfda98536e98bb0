Imports System.IO
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Wrapper.eBank.Shared
Imports Xunit

''' <summary>Manager.ProcessFile with ledger matching: the engine asks the host about the account in every :86: remark
''' of the statement, the first one included, and rewrites the remarks: a known firm keeps its remark, a pattern
''' rewrites its section, and an unmatched credit on an own account gets that account's ledger.</summary>
Public Class LedgerMatchingTests

    ' The three transactions of each sample: 0987654321 a known firm, 1122334455 a credit with an invoice and no firm
    ' or pattern, 5544332211 a remark the pattern *HUUR* rewrites. ING ASC exports hold no own account.
    <Theory>
    <InlineData("ABNAMRO", "MT940", "abnamro.mt940", "123456789", ":86:=8000 1122334455 PIETERS FACTUUR 2024-001")>
    <InlineData("ING", "ASC", "ing.asc", "", ":86:1122334455 PIETERS FACTUUR 2024-001")>
    <InlineData("ING", "ING MT940", "ing.mt940", "NL69INGB0123456789", ":86:=8000 1122334455 PIETERS FACTUUR 2024-001")>
    <InlineData("Rabobank", "CSV", "rabobank.csv", "0123456789", ":86:=8000 1122334455 PIETERS FACTUUR 2024-001")>
    Public Sub EveryTransactionIsMatchedAndRewritten(ByVal bank As String, ByVal format As String, ByVal sample As String, ByVal ownAccount As String, ByVal invoiceRemark As String)
        Dim m = Run.NewManager()
        If ownAccount <> "" Then m.PrivateAccounts.Add(New PrivateAccount(ownAccount, "8000"))
        m.GeneralPatterns.Add(New Patterns("*HUUR*", "HUUR", "HUUR 4100", "", "", 0, False))
        Dim asked As New List(Of String)
        AddHandler m.OcrLibBank, Sub(s As Object, e As OcrLibBankAccountEventArgs)
                                      asked.Add(e.ActionType & " " & e.BankAccount)
                                      e.HasInvoice = e.BankAccount = "1122334455"
                                      If e.ActionType = "SearchFirm" AndAlso e.BankAccount = "0987654321" Then
                                          e.HasFirm = True
                                          e.FirmId = 42
                                      End If
                                  End Sub
        Dim output = Run.NewOutput()

        Assert.True(m.ProcessFile(bank, format, Run.Sample(sample), "", output))

        Assert.Equal({"0987654321", "1122334455", "5544332211"}, m.Lines86.Cast(Of Line86).Select(Function(l) l.ThirdPartyAccount).ToArray())
        Assert.Equal({"HasInvoice 0987654321", "HasInvoice 1122334455", "HasInvoice 5544332211"}, asked.Where(Function(a) a.StartsWith("HasInvoice")).ToArray())
        Dim remarks = m.Lines86.Cast(Of Line86).Select(Function(l) l.LineInfoAfter.TrimEnd()).ToArray()
        Assert.Equal({":86:0987654321 JANSEN HUUR JANUARI", invoiceRemark, ":86:5544332211 VERHUUR 4100 BV HUUR 4100 FEBRUARI"}, remarks)
        Assert.Equal({42, 0, 3}, m.Lines86.Cast(Of Line86).Select(Function(l) If(l.FirmId = 42, 42, l.PatternUsed)).ToArray())
        Assert.Equal(ownAccount <> "", asked.Contains("FallBackLedger 8000"))
        Dim written = File.ReadAllLines(output).Select(Function(l) l.TrimEnd())
        Assert.True(remarks.All(Function(r) written.Contains(r)))
    End Sub

    ' FortisCSV "FIXED MT940" reads back the statement it has rewritten, so its remark is matched as well.
    <Fact>
    Public Sub FortisCsvMT940IsMatched()
        Dim m = Run.NewManager()
        Assert.True(m.ProcessFile("FortisCSV", "FIXED MT940", Run.Sample("fortiscsv.mt940"), "", Run.NewOutput()))
        Assert.Equal({"0987654321"}, m.Lines86.Cast(Of Line86).Select(Function(l) l.ThirdPartyAccount).ToArray())
    End Sub

    <Fact>
    Public Sub ConversionAloneAsksNothing()
        Dim m = Run.NewManager()
        Dim asked = 0
        AddHandler m.OcrLibBank, Sub(s As Object, e As OcrLibBankAccountEventArgs) asked += 1
        Assert.True(m.CreateFile("ABNAMRO", "MT940", Run.Sample("abnamro.mt940"), "", Run.NewOutput()))
        Assert.Equal(0, asked)
        Assert.Empty(m.Lines86)
    End Sub

    ' AddLeft goes right after the counter account, also where the remark writes it with dots: a specific pattern
    ' on a debit, a general one on a credit.
    <Fact>
    Public Sub AddLeftFollowsADottedAccount()
        Dim m As New PELMEVEL.Engine.eBank.Manager("")
        AddHandler m.OcrLibSearch, Sub(s As Object, e As OcrLibSearchEventArgs)
                                       e.SearchFormatDS = Run.AccountFormats()
                                       e.SearchFormatDS.Rows.Add("", "All", PELMEVEL.Wrapper.OcrWrapperGlobals.BankFields_GROUP, "00.00.00.00.00", 0, 14, True, 1)
                                   End Sub
        m.SpecificPatterns.Add(New Patterns("*HUUR*", "", "", "4100", "", 0, False))
        m.GeneralPatterns.Add(New Patterns("*GAS*", "", "", "4200", "", 0, False))
        Dim input = Path.GetTempFileName()
        File.WriteAllLines(input, {"ABNANL2A", "940", "ABNANL2A", ":20:ABN", ":25:123456789", ":28:1/1", ":60F:C240104EUR1000,00",
            ":61:240105D12,50N426NONREF", ":86:55.44.33.22.11 JANSEN HUUR", ":61:240106C5,00N196NONREF", ":86:11.22.33.44.55 ENECO GAS",
            ":62F:C240106EUR992,50", "-"})
        Assert.True(m.ProcessFile("ABNAMRO", "MT940", input, "", Run.NewOutput()))
        Assert.Equal({":86: 55.44.33.22.11 4100  JANSEN HUUR", ":86: 11.22.33.44.55 4200  ENECO GAS"}, m.Lines86.Cast(Of Line86).Select(Function(l) l.LineInfoAfter.TrimEnd()).ToArray())
    End Sub
End Class

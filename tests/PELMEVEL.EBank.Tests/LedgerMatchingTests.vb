Imports System.IO
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Wrapper.eBank.Shared
Imports Xunit

''' <summary>Manager.ProcessFile with ledger matching: the engine asks the host about the accounts in the :86: remarks
''' and rewrites the remarks from the patterns.</summary>
Public Class LedgerMatchingTests

    <Fact>
    Public Sub KnownFirmIsTakenAndPatternRewritesTheRemark()
        Dim m = Run.NewManager()
        m.GeneralPatterns.Add(New Patterns("*HUUR*", "HUUR", "HUUR 4100", "", "", 0, False))
        Dim asked As New List(Of String)
        AddHandler m.OcrLibBank, Sub(s As Object, e As OcrLibBankAccountEventArgs)
                                      asked.Add(e.ActionType & " " & e.BankAccount)
                                      If e.ActionType = "SearchFirm" AndAlso e.BankAccount = "0987654321" Then
                                          e.HasFirm = True
                                          e.FirmId = 42
                                      End If
                                  End Sub
        Dim output = Run.NewOutput()

        Assert.True(m.ProcessFile("ABNAMRO", "MT940", Run.Sample("abnamro.mt940"), "", output))

        Assert.Contains("HasInvoice 0987654321", asked)
        Assert.Contains("SearchInvoice 1122334455", asked)
        Dim byFirm = m.Lines86.Cast(Of Line86).Single(Function(l) l.ThirdPartyAccount = "0987654321")
        Assert.Equal(42, byFirm.FirmId)
        Assert.Equal(0, byFirm.PatternUsed)
        Dim byPattern = m.Lines86.Cast(Of Line86).Single(Function(l) l.ThirdPartyAccount = "1122334455")
        Assert.Equal(3, byPattern.PatternUsed)
        Assert.Contains(":86:1122334455 VERHUUR 4100 BV HUUR 4100 FEBRUARI", File.ReadAllText(output))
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
End Class

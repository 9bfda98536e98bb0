Imports System.IO
Imports Xunit

''' <summary>Input that does not have the bank's layout: lines that do not match are left out, and a statement that
''' never reaches its closing balance gives no transactions.</summary>
Public Class MalformedInputTests

    Private Shared Function Convert(ByVal bank As String, ByVal format As String, ByVal ParamArray lines As String()) As String
        Dim input = Path.GetTempFileName()
        File.WriteAllText(input, String.Join(vbCrLf, lines) & vbCrLf)
        Dim output = Run.NewOutput()
        Assert.True(Run.NewManager().CreateFile(bank, format, input, "", output))
        Return If(File.Exists(output), File.ReadAllText(output), "")
    End Function

    <Fact>
    Public Sub LinesOutsideTheLayoutAreLeftOut()
        Dim text = Convert("ING", "ASC", "0987654321 240105 JANSEN HUUR JANUARI AF EUR 12,50", "NOT AN ING LINE", "1122334455 2401 SHORT DATE BIJ EUR 1,00")
        Assert.Contains(":61:240105D12,50NTRFNONREF", text)
        Assert.DoesNotContain("NOT AN ING LINE", text)
        Assert.DoesNotContain("SHORT DATE", text)
    End Sub

    <Fact>
    Public Sub StatementWithoutClosingBalanceGivesNoTransactions()
        Dim text = Convert("ABNAMRO", "MT940", "ABNANL2A", "940", "ABNANL2A", ":20:ABN", ":25:123456789", ":61:240105D12,50N426NONREF", ":86:JANSEN", "-")
        Assert.DoesNotContain(":61:", text)
    End Sub
End Class

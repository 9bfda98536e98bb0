Imports System.IO
Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.Wrapper.eBank.Shared.NVP
Imports Xunit

''' <summary>Writing MT940: each statement between its header and trailer lines, groups walked in order, space runs
''' collapsed, and an existing output file appended to.</summary>
Public Class WriterTests

    ''' <summary>
    ''' One record: a :20: line, then a remarks group holding one transaction pair of 61 and 86
    ''' lines, then the 62 closing line. The 86 value carries a run of four spaces.
    ''' </summary>
    Private Shared Function Statement() As NameValuePair
        Dim root As New NameValuePair("main")
        Dim record As New NameValuePair("record")
        record.Add(":20:A", ":20:A")
        Dim pairs As New NameValuePair("remarks")
        Dim pair As New NameValuePair("transaction")
        pair.Add("61", ":61:240105D12,50NTRF")
        pair.Add("86", ":86:JANSEN    HUUR")
        pairs.Add(pair)
        record.Add(pairs)
        record.Add("62", ":62F:C240105EUR0,00")
        root.Add(record)
        Return root
    End Function

    <Fact>
    Public Sub WritesEachStatementBetweenHeadersAndTrailerAndAppends()
        Dim file = Path.GetTempFileName()
        ' This existing content must survive the write, which shows that the writer appends.
        IO.File.WriteAllText(file, "EARLIER" & Environment.NewLine)
        Dim config As New WriterConfiguration
        config.Headers.Add(New HeaderLine("BANK"))
        config.Headers.Add(New HeaderLine("940"))
        config.Trailers.Add(New TrailerLine("-"))
        Call New MT940Writer(Statement(), file, config).ConvertToMT940()
        ' The 86 line's space run comes out as one space, and the group lines sit between :20: and
        ' :62F: in node order.
        Assert.Equal({"EARLIER", "BANK", "940", ":20:A", ":61:240105D12,50NTRF", ":86:JANSEN HUUR", ":62F:C240105EUR0,00", "-"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub LineWriterNeedsEveryLineInEveryGroup()
        Dim lines As New MT940Library.Processor With {.OutputFile = Path.GetTempFileName(), .GroupingLevel = "transaction"}
        lines.Lines.Add("61")
        lines.Lines.Add("86")
        ' This processor writes the listed lines of each transaction group as they are, so the
        ' four spaces stay.
        lines.Process(Statement())
        Assert.Equal({":61:240105D12,50NTRF", ":86:JANSEN    HUUR"}, IO.File.ReadAllLines(lines.OutputFile))
        lines.Lines.Add("64")
        ' A listed line name that a group lacks throws, where the concatenator skips a missing
        ' field.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() lines.Process(Statement()))
    End Sub
End Class

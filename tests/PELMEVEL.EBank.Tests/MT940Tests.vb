Imports System.IO
Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.Wrapper.eBank.Shared.NVP
Imports Xunit

''' <summary>Reading MT940: records end at the closing balance line, continuation lines join their tag line, and the
''' :61: statement line is split into its parts.</summary>
Public Class MT940Tests

    ''' <summary>
    ''' Writes the lines to a temporary file and reads it back. The second argument is the wildcard
    ''' that closes a record: with *:62?:* a record ends at its :62F: (or other :62x:) closing
    ''' balance line, and lines after the last such line form no record.
    ''' </summary>
    Private Shared Function Read(ByVal ParamArray lines As String()) As MT940Reader
        Dim file = Path.GetTempFileName()
        IO.File.WriteAllLines(file, lines)
        Dim reader As New MT940Reader
        reader.Read(file, "*:62?:*")
        Return reader
    End Function

    <Fact>
    Public Sub RecordsEndAtTheClosingBalanceAndContinuationLinesJoin()
        ' Traced: HUUR carries no tag, so it is appended to the line above without a space, giving
        ' :86:JANSENHUUR. The - after :62F: is in no record, and neither is the :20:B statement,
        ' which never reaches a :62x: line, hence one record.
        Dim reader = Read(":20:A", ":25:123", ":61:240105D12,50NTRF", ":86:JANSEN", "HUUR", ":62F:C240105EUR1,00", "-",
                          ":20:B", ":61:240106C1,00NTRF", ":86:X")
        Assert.Equal(1, reader.Records.Count)
        Assert.Equal({":20:A", ":25:123", ":61:240105D12,50NTRF", ":86:JANSENHUUR", ":62F:C240105EUR1,00"}, reader.Records(0).Lines.ToArray())
    End Sub

    <Fact>
    Public Sub StatementLineIsSplitIntoDateMarkAndAmount()
        Dim root As New NameValuePair("main")
        ' The expected split is value date 240105, entry date 0105, mark RC, amount 1234,56 and
        ' type NTRF, with the rest of the line, REF 1, as the reference.
        Dim line As New NameValuePair(MT940Constants.ROW_61_NAME, ":61:2401050105RC1234,56NTRFREF 1")
        root.Add(line)
        Dim fields As New FieldManager With {.RegExString = MT940Constants.REG_EX_SECTION_61}
        For Each n In {MT940Constants.REG_EX_SECTION_61_NAME_1_UPDATED, MT940Constants.REG_EX_SECTION_61_NAME_2_UPDATED, MT940Constants.REG_EX_SECTION_61_NAME_3_UPDATED,
                       MT940Constants.REG_EX_SECTION_61_NAME_4_UPDATED, MT940Constants.REG_EX_SECTION_61_NAME_5_UPDATED, MT940Constants.REG_EX_SECTION_61_NAME_6_UPDATED,
                       MT940Constants.REG_EX_SECTION_61_NAME_7_UPDATED}
            fields.Fields.Add(New Field(n))
        Next
        ' The processor runs the section-61 regular expression over the node named ROW_61_NAME and
        ' adds each named part as a child pair of that node, which the dictionary below reads back
        ' by name. ToDictionary fails if a part name comes twice.
        Dim processor As New RegExProcessor(root, fields, MT940Constants.ROW_61_NAME)
        processor.ProcessData()
        Dim parts = line.NameValueTypes.ToDictionary(Function(p) p.Name, Function(p) p.Value)
        Assert.Equal("240105", parts("valuedate"))
        Assert.Equal("0105", parts("entrydate"))
        Assert.Equal("RC", parts("creditdebit"))
        Assert.Equal("1234,56", parts("amount"))
        Assert.Equal("NTRF", parts("transactiontype"))
        Assert.Equal("REF 1", parts("reference"))
    End Sub

    <Fact>
    Public Sub EveryPairIsRepeatedAndAMissingLineLosesNothingAfterIt()
        Dim reader = Read(":20:A", ":28C:1", ":60F:C240104EUR6,00", ":61:240105D1,00NTRF", ":86:ONE", ":61:240106D2,00NTRF", ":86:TWO",
                          ":61:240107D3,00NTRF", ":86:THREE", ":62F:C240107EUR0,00")
        Dim config As New MT940Configuration With {.MainName = "main", .RecordName = MT940Constants.RECORD}
        config.ConfigRows.Add(New RowInfo(MT940Constants.ROW_START, MT940Constants.ROW_START_NAME))
        config.ConfigRows.Add(New RowInfo(MT940Constants.ROW_33, MT940Constants.ROW_33_NAME))
        config.ConfigRows.Add(New RowInfo(MT940Constants.ROW_28, MT940Constants.ROW_28_NAME))
        config.ConfigRows.Add(New RowInfo(MT940Constants.ROW_60, MT940Constants.ROW_60_NAME))
        ' The repeater gathers every :61: and :86: pair under one parent node, with one child per
        ' pair, so the remarks after the first pair are kept too.
        Dim repeater As New RepeaterInfo(MT940Constants.REPEATOR_PARENT_WITH_REMARKS_NAME, MT940Constants.REPEATOR_PARENT_WITH_REMARKS_NAME_CHILD)
        repeater.Rows.Add(MT940Constants.ROW_61, MT940Constants.ROW_61_NAME)
        repeater.Rows.Add(MT940Constants.ROW_86, MT940Constants.ROW_86_NAME)
        config.ConfigRows.Add(repeater)
        config.ConfigRows.Add(New RowInfo(MT940Constants.ROW_62, MT940Constants.ROW_62_NAME))

        Dim record = New MT940ToNVPTransformer().Transform(reader.Records, config).NameValueTypes(0)

        ' The record keeps the rows in configured order. The ROW_33 row has no input line and
        ' leaves no entry, yet every row after it is present. The fourth entry is the repeater
        ' parent, which has no value of its own.
        Assert.Equal({":20:A", ":28C:1", ":60F:C240104EUR6,00", Nothing, ":62F:C240107EUR0,00"}, record.NameValueTypes.Select(Function(p) p.Value).ToArray())
        Dim pairs = record.NameValueTypes(3).NameValueTypes
        Assert.Equal({":86:ONE", ":86:TWO", ":86:THREE"}, pairs.Select(Function(p) p.NameValueTypes(1).Value).ToArray())
    End Sub
End Class

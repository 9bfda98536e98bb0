Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.Wrapper.eBank.Shared.NVP
Imports Xunit

''' <summary>The name-value transforms the bank processors chain: joining fields, picking characters, replacing marks,
''' removing characters and prefixing short account numbers.</summary>
Public Class TransformTests

    ''' <summary>
    ''' Each inner array alternates name and value and becomes one record node under root, so an
    ''' odd-length array reads past its end.
    ''' </summary>
    Private Shared Function Records(ByVal ParamArray fields As String()()) As NameValuePair
        Dim root As New NameValuePair("root")
        For Each r In fields
            Dim record As New NameValuePair("record")
            For i = 0 To r.Length - 1 Step 2
                record.Add(r(i), r(i + 1))
            Next
            root.Add(record)
        Next
        Return root
    End Function

    ''' <summary>
    ''' Search results are held in shared state, so they are cleared before each lookup. The first
    ''' match is returned, and a name that is not found makes the index 0 lookup fail.
    ''' </summary>
    Private Shared Function Value(ByVal root As NameValuePair, ByVal name As String) As String
        NameValuePair.ResetSearch()
        NameValuePair.FindNameValuePair(name, root.NameValueTypes)
        Return NameValuePair.NameValuePairsFound(0).Value
    End Function

    <Fact>
    Public Sub ConcatenatorJoinsTheFieldsOfEachGroupSkippingMissingOnes()
        Dim root = Records({"date", "240105", "mark", "D", "amount", "12,50"})
        Dim config As New ConcatenatorProcessor.Configuration With {.GroupingLevel = "record", .Name = "line"}
        For Each f In {"date", "mark", "missing", "amount"}
            config.Fields.Add(New ConcatenatorProcessor.Field(f))
        Next
        ' Traced: :61: + 240105 + D + 12,50 + NTRF, joined with an empty separator. The field
        ' named missing is absent from the record and adds nothing.
        Dim joiner As New ConcatenatorProcessor.ConcatenatorTransformer(root, config) With {.FixedStart = ":61:", .FixedEnding = "NTRF", .Seperator = ""}
        joiner.Process()
        Assert.Equal(":61:240105D12,50NTRF", Value(root, "line"))
    End Sub

    <Fact>
    Public Sub StringByIndexPicksCharactersOrKeepsTheLeftPart()
        Dim root = Records({"date", "05012024", "valuedate", "24010599"})
        ' Indices 6-7-2-3-0-1 of 05012024 pick 2, 4, 0, 1, 0, 5, turning the day-month-year date
        ' into 240105. The Left processor keeps the first 6 characters of 24010599.
        Dim reorder As New StringProcessors.StringByIndexProcessor("6-7-2-3-0-1", "date") With {.FieldToActOn = "date"}
        reorder.Process(root)
        Dim left As New StringProcessors.StringByIndexProcessor(StringProcessors.eProcessingDirection.Left, 6) With {.FieldToActOn = "valuedate"}
        left.Process(root)
        Assert.Equal("240105", Value(root, "date"))
        Assert.Equal("240105", Value(root, "valuedate"))
    End Sub

    <Fact>
    Public Sub MarksAreReplacedAndCharactersRemoved()
        Dim root = Records({"mark", "A", "account", "12.34.56.789"}, {"mark", "B", "account", "P1234"})
        Dim marks As New ReplaceByCondition.Processor With {.FieldToActOn = "mark"}
        marks.Rules.Add("B", "C")
        marks.Rules.Add("A", "D")
        marks.Process(root)
        Dim dots As New StringProcessors.CharRemoverProcessor With {.CharToRemove = "."c, .FieldToActOn = "account"}
        dots.Process(root)
        Assert.Equal({"D", "123456789", "C", "P1234"}, root.NameValueTypes.SelectMany(Function(r) r.NameValueTypes).Select(Function(p) p.Value).ToArray())
    End Sub

    ''' <summary>The part of a value from its separator: with the separator included the deletion starts at it, the
    ''' characters before it are kept; without, it starts after it and the separator stays.</summary>
    <Theory>
    <InlineData(True, -1, "1234")>
    <InlineData(True, 3, "1234CD")>
    <InlineData(False, -1, "1234/")>
    <InlineData(False, 3, "1234/D")>
    Public Sub PartOfStringDeletedAtTheSeparator(ByVal include As Boolean, ByVal length As Integer, ByVal expected As String)
        Dim root = Records({"reference", "1234/ABCD"})
        ' On 1234/ABCD the separator sits at index 4. Included with length 3, the deletion removes
        ' /AB, leaving 1234CD. Excluded with length 3, it removes ABC, leaving 1234/D. A length of
        ' -1 removes to the end.
        Dim deleter As New Deleters.DeletePartOfString With {.NVPName = "reference", .DeleterSeperator = "/"c, .IncludeSeperatorInDelete = include, .LengthToDelete = length}
        deleter.Process(root)
        Assert.Equal(expected, Value(root, "reference"))
    End Sub

    <Fact>
    Public Sub ShortAccountNumbersGetTheGiroPrefix()
        Dim root = Records({"account", "1234567"}, {"account", "0123456789"}, {"account", "12"})
        ' Traced: 1234567 has 7 characters, within 2 to 8, and is prefixed. 0123456789 has 10 and
        ' is kept. 12 has exactly MinLength and is kept as well, so the lower bound is exclusive.
        Dim condition As New ConditionalConcatenator.Condition With {.FieldToCheck = "account", .TextToAdd = "GIRO ", .MinLength = 2, .MaxLength = 8}
        Dim giro As New ConditionalConcatenator.ConditionalConcatenatorProcessor(root, condition)
        giro.Process()
        Assert.Equal({"GIRO 1234567", "0123456789", "12"}, root.NameValueTypes.Select(Function(r) r.NameValueTypes(0).Value).ToArray())
    End Sub
End Class

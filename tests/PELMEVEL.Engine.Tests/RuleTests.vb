Imports System.Globalization
Imports Xunit

' The parsing rules the invoice jobs rest on.
Public Class RuleTests

    ''' <summary>
    ''' Pins down the parsing rules in DbUtil and OcrFieldMgr: decimals and dates read by culture,
    ''' amounts read with either decimal separator, OCR letters cleaned out of currency fields, and
    ''' the suspect flag on a new result field.
    ''' </summary>
    <Fact>
    Public Sub DecimalParsingFollowsTheCulture()
        Dim util As New PELMEVEL.Util.DbUtil()
        ' nl-NL uses "." for grouping and "," for decimals; en-US is the reverse, and both give
        ' the same value.
        Assert.Equal(1234.56D, util.GetValueDecimal("1.234,56", New CultureInfo("nl-NL")))
        Assert.Equal(1234.56D, util.GetValueDecimal("1,234.56", New CultureInfo("en-US")))
        ' Text that cannot be read gives 0 rather than an exception.
        Assert.Equal(0D, util.GetValueDecimal("abc", New CultureInfo("nl-NL")))
    End Sub

    <Fact>
    Public Sub DateParsingFallsBackToMonthFirst()
        Dim util As New PELMEVEL.Util.DbUtil()
        ' nl-NL reads day first, so 05-03 is the 5th of March.
        Assert.Equal(New DateTime(2024, 3, 5), util.GetValueDate("05-03-2024", New CultureInfo("nl-NL")))
        ' Without a culture, 31 cannot be a month, so the value is read month first.
        Assert.Equal(New DateTime(2024, 12, 31), util.GetValueDate("12/31/2024"))
    End Sub

    <Fact>
    Public Sub AmountsAreReadWithEitherDecimalSeparator()
        Dim mgr As New PELMEVEL.Lib.OcrFieldMgr()
        ' No culture is passed, so the separator must be told apart from the string itself.
        Assert.Equal(1234.56D, mgr.GetDecimalValue("1.234,56"))
        Assert.Equal(1234.56D, mgr.GetDecimalValue("1,234.56"))
        Assert.True(mgr.IsCurrency("1.234,56", 100))
        Assert.False(mgr.IsCurrency("21%", 100))
    End Sub

    <Fact>
    Public Sub AmountWithAOneReadAsLowerCaseLOrIKeepsTheDigit()
        Dim mgr As New PELMEVEL.Lib.OcrFieldMgr()
        ' The "l" becomes "1", so "12l,50" reads as 121,50; in the next line the leading "i"
        ' becomes "1", so "i2,50" reads as 12,50.
        Assert.Equal(121.5D, mgr.GetDecimalValue(mgr.CleanupField("12l,50", PELMEVEL.OcrResults.OcrEngineResultFieldDataType.Currency)))
        Assert.Equal(12.5D, mgr.GetDecimalValue(mgr.CleanupField("i2,50", PELMEVEL.OcrResults.OcrEngineResultFieldDataType.Currency)))
    End Sub

    ' A result field added as suspect is suspect, also when it is new to the results.
    <Fact>
    Public Sub NewResultFieldKeepsItsSuspectFlag()
        Dim results As New PELMEVEL.OcrResults.OcrEngineProcessingResults()
        ' The True argument is the suspect flag.
        Call New PELMEVEL.Lib.OcrFieldMgr().AddResultField("Zone Number", 0, PELMEVEL.OcrResults.OcrEngineResultFieldDataType.Text, "2024-O117", New System.Drawing.Rectangle, True, 0, results)
        Assert.True(CType(results.Fields.Find("Zone Number"), PELMEVEL.OcrResults.OcrEngineResultField).IsSuspect)
    End Sub

End Class

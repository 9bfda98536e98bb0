Imports System.Drawing
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Engine
Imports PELMEVEL.InvoiceLib

Namespace [Lib]

    Partial Public NotInheritable Class OcrFieldMgr

        ''' <summary>
        ''' True when the word (or sText, when given) holds an amount of the "Currency List" formats;
        ''' fld then gets the value, rectangle, Currency type and the currency token found.
        ''' </summary>
        Friend Function ExistsCurrencyInWord(ByVal oGlobals As OcrLibGlobals, ByVal obWord As OcrEngineRecognizedWord, ByVal sText As String, ByRef fld As CalcNumberField) As Boolean
            Dim sWord As String = If(sText <> "", sText, obWord.RecognizedText)
            Dim sTmpWord As String = CleanupLine(oGlobals, "Currency List", sWord)
            If sTmpWord.Length > 20 OrElse sTmpWord.IndexOf("%"c) <> -1 Then Return False
            If IsDateFormat(oGlobals, sTmpWord) Then Return False

            Dim sAmount As String = ContainsFormat(oGlobals, sTmpWord, "Currency List", 0, Nothing, False)
            If sAmount = "" Then Return False
            If Not IsCurrency(sAmount, 100) Then Return False

            ' The decimal style follows the word: a comma before the last two digits reads as Dutch.
            Dim tlang As DocumentLanguage = DocumentLanguage.English
            Dim iComma As Integer = sAmount.LastIndexOf(","c)
            If iComma <> -1 AndAlso iComma > sAmount.LastIndexOf("."c) Then tlang = DocumentLanguage.Dutch

            If fld Is Nothing Then fld = New CalcNumberField
            fld.FieldType = CalcNumberField.FldType.Currency
            fld.Rectangle = obWord.RecognizedRectangle
            fld.OCRSuspectPercentage = obWord.SuspectPercentage
            fld.Value = CleanupField(sAmount, OcrEngineResultFieldDataType.Currency, tlang)
            fld.FieldSign = If(sWord.Trim.StartsWith("-") OrElse sWord.Trim.EndsWith("-"), CalcNumberField.FldSign.Negative, CalcNumberField.FldSign.Positive)
            Dim sRest As String = sWord.Replace(sAmount, "").Trim(" "c, "-"c, "+"c)
            fld.CurrencyType = sRest.ToUpper
            Return fld.Value <> ""
        End Function

        ''' <summary>
        ''' Adds the word's amount, if any, to oGlobals.CurrencyList with its page and line; a plain number
        ''' of the "Numeric List" formats goes to oGlobals.NumericList instead.
        ''' </summary>
        Friend Function AddCurrencyInWord(ByVal oGlobals As OcrLibGlobals, ByVal obWord As OcrEngineRecognizedWord, ByVal iPageNumber As Integer, ByVal iLineNumber As Integer, ByVal bInTablePart As Boolean, ByVal bInTransferPart As Boolean) As Boolean
            Dim fld As New CalcNumberField
            Dim obList As CalcNumberFieldCollection
            If ExistsCurrencyInWord(oGlobals, obWord, "", fld) Then
                If oGlobals.CurrencyList Is Nothing Then oGlobals.CurrencyList = New CalcNumberFieldCollection
                obList = oGlobals.CurrencyList
            Else
                Dim sNumber As String = ContainsFormat(oGlobals, obWord.RecognizedText, "Numeric List", 0, Nothing, False)
                If sNumber = "" OrElse Not IsNumeric(sNumber, 100) Then Return False
                fld.FieldType = CalcNumberField.FldType.Numeric
                fld.Rectangle = obWord.RecognizedRectangle
                fld.OCRSuspectPercentage = obWord.SuspectPercentage
                fld.Value = sNumber
                If oGlobals.NumericList Is Nothing Then oGlobals.NumericList = New CalcNumberFieldCollection
                obList = oGlobals.NumericList
            End If
            fld.PageNumber = iPageNumber
            fld.LineNumber = iLineNumber
            fld.IsInTablePart = bInTablePart
            fld.IsInTransferPart = bInTransferPart
            obList.Add(fld)
            Return obList Is oGlobals.CurrencyList
        End Function

        ''' <summary>
        ''' Collects the amounts of every page (page and line indexes from 0, as callers index obPages(p).Lines(l)) into oGlobals.CurrencyList,
        ''' marking those inside the page's table or transfer-form rectangle.
        ''' </summary>
        Friend Sub GetAllAmounts(ByVal oGlobals As OcrLibGlobals, ByVal obPages As OcrEngineDocumentPageCollection)
            oGlobals.CurrencyList = New CalcNumberFieldCollection
            oGlobals.NumericList = New CalcNumberFieldCollection
            For iPage As Integer = 0 To obPages.Count - 1
                Dim obPage As OcrEngineDocumentPage = obPages(iPage)
                For iLine As Integer = 0 To obPage.Lines.Count - 1
                    For Each obWord As OcrEngineRecognizedWord In obPage.Lines(iLine).Words
                        AddCurrencyInWord(oGlobals, obWord, iPage, iLine, _
                            Not obPage.RecognizedTableRectangle.IsEmpty AndAlso obPage.RecognizedTableRectangle.IntersectsWith(obWord.RecognizedRectangle), _
                            Not obPage.RecognizedTransferFormRectangle.IsEmpty AndAlso obPage.RecognizedTransferFormRectangle.IntersectsWith(obWord.RecognizedRectangle))
                    Next
                Next
            Next
        End Sub

        ''' <summary>Collects the VAT percentages into oGlobals.PercentageList and the other amounts into CurrencyList.</summary>
        Friend Sub CreateListAmountsPerc(ByVal oGlobals As OcrLibGlobals, ByVal obPages As OcrEngineDocumentPageCollection, ByVal VATPercentages As ArrayList)
            GetAllAmounts(oGlobals, obPages)
            oGlobals.PercentageList = New CalcNumberFieldCollection
            If VATPercentages Is Nothing OrElse VATPercentages.Count = 0 Then Return
            For iPage As Integer = 0 To obPages.Count - 1
                Dim obLines As OcrEngineRecognizedLineCollection = obPages(iPage).Lines
                For iLine As Integer = 0 To obLines.Count - 1
                    For Each obWord As OcrEngineRecognizedWord In obLines(iLine).Words
                        Dim fld As New CalcNumberField
                        If ExistsPercInWord(oGlobals, obWord, obLines, iLine, fld, VATPercentages) Then
                            fld.PageNumber = iPage
                            fld.LineNumber = iLine
                            oGlobals.PercentageList.Add(fld)
                        End If
                    Next
                Next
            Next
        End Sub

        Friend Function CountCurrencyInLine(ByVal obList As CalcNumberFieldCollection, ByVal iLineNumber As Integer) As Integer
            Return CountCurrencyInLine(obList, iLineNumber, CType(Nothing, CalcNumberFieldCollection))
        End Function

        ''' <summary>Number of amounts of the list on line iLineNumber; obNumberList (if given) receives them.</summary>
        Friend Function CountCurrencyInLine(ByVal obList As CalcNumberFieldCollection, ByVal iLineNumber As Integer, ByVal obNumberList As CalcNumberFieldCollection) As Integer
            Dim iCount As Integer = 0
            If obList Is Nothing Then Return 0
            For Each fld As CalcNumberField In obList
                If fld.LineNumber = iLineNumber Then
                    iCount += 1
                    If obNumberList IsNot Nothing Then obNumberList.Add(fld)
                End If
            Next
            Return iCount
        End Function

        ''' <summary>Number of amounts of the list on line iLineNumber; with bTablePartOnly only those in the table part.</summary>
        Friend Function CountCurrencyInLine(ByVal obList As CalcNumberFieldCollection, ByVal iLineNumber As Integer, ByVal bTablePartOnly As Boolean) As Integer
            Dim iCount As Integer = 0
            If obList Is Nothing Then Return 0
            For Each fld As CalcNumberField In obList
                If fld.LineNumber = iLineNumber AndAlso (fld.IsInTablePart OrElse Not bTablePartOnly) Then iCount += 1
            Next
            Return iCount
        End Function

        ''' <summary>Number of amounts of the list on page iPageNumber lying inside rc.</summary>
        Friend Function CountCurrencyInPage(ByVal obList As CalcNumberFieldCollection, ByVal iPageNumber As Integer, ByVal rc As Rectangle) As Integer
            Dim iCount As Integer = 0
            If obList Is Nothing Then Return 0
            For Each fld As CalcNumberField In obList
                If fld.PageNumber = iPageNumber AndAlso rc.IntersectsWith(fld.Rectangle) Then iCount += 1
            Next
            Return iCount
        End Function

        ''' <summary>Marks the amounts inside the table rectangle of the page as table amounts and keeps the rectangle on the page.</summary>
        Friend Sub UpdateRecTableNumber(ByVal oGlobals As OcrLibGlobals, ByVal obPage As OcrEngineDocumentPage, ByVal rcTable As Rectangle)
            obPage.RecognizedTableRectangle = rcTable
            If oGlobals.CurrencyList Is Nothing Then Return
            For Each fld As CalcNumberField In oGlobals.CurrencyList
                If rcTable.IntersectsWith(fld.Rectangle) Then fld.IsInTablePart = True
            Next
        End Sub

        ''' <summary>Bottom of the lowest amount above iY (0 when none).</summary>
        Friend Function GetPrevCurrencyY(ByVal oGlobals As OcrLibGlobals, ByVal iY As Integer) As Integer
            Dim iPrevY As Integer = 0
            If oGlobals.CurrencyList Is Nothing Then Return 0
            For Each fld As CalcNumberField In oGlobals.CurrencyList
                If fld.Rectangle.Bottom < iY AndAlso fld.Rectangle.Bottom > iPrevY Then iPrevY = fld.Rectangle.Bottom
            Next
            Return iPrevY
        End Function

        ''' <summary>The currency most amounts carry becomes the invoice currency, unless one was found already.</summary>
        Friend Sub GetCurrencyType(ByVal oGlobals As OcrLibGlobals, ByRef obResults As OcrEngineProcessingResults)
            If oGlobals.CurrencyList Is Nothing Then Return
            If GetResultFieldValue(OcrFieldNames.INOICECURRENCY, obResults).ToString <> "" Then Return
            Dim obCount As New Dictionary(Of String, Integer)
            For Each fld As CalcNumberField In oGlobals.CurrencyList
                If fld.CurrencyType <> "" Then
                    obCount(fld.CurrencyType) = If(obCount.ContainsKey(fld.CurrencyType), obCount(fld.CurrencyType), 0) + 1
                End If
            Next
            Dim sBest As String = ""
            For Each kv As KeyValuePair(Of String, Integer) In obCount
                If sBest = "" OrElse kv.Value > obCount(sBest) Then sBest = kv.Key
            Next
            If sBest <> "" Then UpdateResultField(OcrFieldNames.INOICECURRENCY, sBest, 0, obResults)
        End Sub

    End Class

End Namespace

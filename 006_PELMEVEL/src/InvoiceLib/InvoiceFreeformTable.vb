' Finds, on each OCR page, the vertical band that holds an invoice's item table, stores it as the
' page's table rectangle, and flags the currency and percentage fields inside it.
' ProcessPageTables runs per page and calls HasTable. HasTable takes the page's horizontal rules
' from RetrieveLinesHorz, asks DetectStartTable for the top Y and DetectEndTable for the bottom Y,
' and accepts the band only if it holds at least two currency fields. Both detectors use
' FindTotalLine to tell a totals row from an item row: a row counts as totals when it shows an
' amount together with its VAT at one of the given rates. The fields MAX_MARGIN, MAX_PAGE_WIDTH
' and MIN_PAGE_TABLE are the tolerance and page bounds that these methods share.
#Region " Namespaces "
Imports System
Imports System.Drawing
Imports System.Collections
Imports System.Text.RegularExpressions
Imports System.IO
Imports PELMEVEL.Lib
Imports PELMEVEL.Wrapper
Imports PELMEVEL.OcrResults
#End Region

Namespace InvoiceLib
Partial Friend Class InvoiceFreeformTable


    ''' <summary>
    ''' FindTotalLine drops any amount whose total with VAT would exceed this. For example, 240000
    ''' at 5% gives 252000, so that rate is not tried for that amount.
    ''' </summary>
    Private Const MAX_AMOUNT As Decimal = 250000

#Region " Page Tables "

    ''' <summary>
    ''' Tolerance used by AmountLineExists. Amounts whose absolute value is below it are never
    ''' matched, and a value of exactly 0.01 also lets near matches count for every language.
    ''' </summary>
    Private MAX_MARGIN As Decimal

    ''' <summary>
    ''' Width given to every accepted table rectangle; the rectangle always starts at X = 0.
    ''' </summary>
    Private MAX_PAGE_WIDTH As Integer
    ''' <summary>
    ''' Topmost Y a table may use. FindTopTable gives up at rules above it, and the title search in
    ''' DetectStartTable ignores lines above it.
    ''' </summary>
    Private MIN_PAGE_TABLE As Integer
    ''' <summary>
    ''' Path of the debug result file last appended to by ProcessPageTables.
    ''' </summary>
    Private OCRResultFile As String

    ''' <summary>
    ''' Pages are handled in order. If the first page has no table, the method returns at once and
    ''' later pages keep their previous rectangles and field flags. After that, a page without a
    ''' table gets an empty rectangle and its fields are left untouched. iImgHeight reaches HasTable
    ''' as the height of the search rectangle.
    ''' </summary>
    Friend Sub ProcessPageTables(ByRef oGlobals As PELMEVEL.Engine.OcrLibGlobals, ByVal obLanguage As Defines.DocumentLanguage, _
                     ByVal sFile As String, ByVal xDiff As Single, ByVal yDiff As Single, ByVal iImgHeight As Integer, _
                     ByRef obPages As OcrResults.OcrEngineDocumentPageCollection, ByVal sAppDir As String, _
                     ByVal bDebugMode As Boolean, ByVal sPerc As ArrayList)

        Dim bFirst As Boolean = True

        For iPageIdx As Integer = 0 To obPages.Count - 1

            Dim obPage As OcrEngineDocumentPage = obPages(iPageIdx)

            ' The earlier rectangle's height is saved before the reset so it can act as a minimum.
            ' For example, with a previous height of 900 and a new detection of 600, the stored
            ' height stays 900.
            Dim iNbrOfCurr As Integer = obPage.RecognizedTableRectangle.Height
            obPage.RecognizedTableRectangle = New Rectangle()

            ' HasTable reads Height as the image height for its search band and overwrites the
            ' rectangle when it finds a table.
            Dim rcTable As New Rectangle()
            rcTable.Height = iImgHeight

            Dim bExist As Boolean = HasTable(oGlobals, obLanguage, obPage, iPageIdx, xDiff, yDiff, rcTable, sPerc)
            If bExist Then
                If (iNbrOfCurr > rcTable.Height) Then
                    rcTable.Height = iNbrOfCurr
                End If
                obPage.RecognizedTableRectangle = rcTable
            End If
            If (bDebugMode) Then
                Dim sFolder As String = sAppDir & "/Result"
                Dim sAppName As String = sFolder & "/" & Path.GetFileNameWithoutExtension(sFile) & ".OCR"
                OCRResultFile = sAppName
                Dim oFile As StreamWriter = File.AppendText(sAppName)
                oFile.WriteLine("Rect" & iPageIdx.ToString() & "=" & rcTable.X & vbTab & rcTable.Y & vbTab & rcTable.Width & vbTab & rcTable.Height)
                oFile.Close()
            End If

            ' Only the first page can stop the whole run; later pages without a table are simply
            ' passed over.
            If bFirst Then
                If Not bExist Then
                    Exit Sub
                End If
                bFirst = False
            End If

            If (bExist) Then

                ' Only fields on this page are re-flagged. The test is half open, so a field whose
                ' Y equals rcTable.Bottom counts as outside.
                For Each amountField As CalcNumberField In oGlobals.CurrencyList
                    If iPageIdx = amountField.PageNumber Then
                        If amountField.Rectangle.Y >= rcTable.Top AndAlso amountField.Rectangle.Y < rcTable.Bottom Then
                            amountField.IsInTablePart = True
                        Else
                            amountField.IsInTablePart = False
                        End If
                    End If
                Next

                ' Percentage fields get the same half-open Y test as the currency fields.
                For Each CalcNumberField As CalcNumberField In oGlobals.PercentageList

                    If iPageIdx = CalcNumberField.PageNumber Then
                        If CalcNumberField.Rectangle.Y >= rcTable.Top AndAlso CalcNumberField.Rectangle.Y < rcTable.Bottom Then
                            CalcNumberField.IsInTablePart = True
                        Else
                            CalcNumberField.IsInTablePart = False
                        End If
                    End If
                Next

            End If

        Next


    End Sub

    ''' <summary>
    ''' On success, rcTable becomes X = 0, Width = MAX_PAGE_WIDTH, Y = top, Height = bottom − top;
    ''' for example, top 800 and bottom 1400 give Height 600. On failure the rectangle may already
    ''' be partly rewritten, because the count check comes after the assignment. The return value is
    ''' True only when both ends are found and at least two currency fields fall inside.
    ''' </summary>
    Friend Function HasTable(ByRef oGlobals As PELMEVEL.Engine.OcrLibGlobals, ByVal obLanguage As Defines.DocumentLanguage, _
                             ByVal obPage As OcrResults.OcrEngineDocumentPage, ByVal iPageNumber As Integer, _
                             ByVal xDiff As Single, ByVal yDiff As Single, _
                             ByRef rcTable As System.Drawing.Rectangle, ByVal sPerc As ArrayList) As Boolean

        Dim iStartLineIndex As Integer = 0
        Dim iAmountLineIdx As Integer = 0
        ' Y of the fourth line from the bottom, or 0 for pages with fewer than four lines.
        ' DetectEndTable uses it as the lowest rule that may close a group.
        Dim iLimit As Integer = MAX_PAGE_TABLE(obPage)
        Dim obFieldMgr As New OcrFieldMgr()

        Dim obList As ArrayList = RetrieveLinesHorz(obPage.HorzLines)

        '' 17-Aug-2012 - Now detect from the top of the page
        Dim iTopLine As Integer = DetectStartTable(oGlobals, obList, obLanguage, obPage, iPageNumber, rcTable.Height, xDiff, yDiff, 3, iStartLineIndex, iAmountLineIdx, sPerc)

        ' DetectStartTable returns the top Y. Through its by-reference arguments, iStartLineIndex
        ' receives the chosen row's Y coordinate (despite its name) and iAmountLineIdx receives
        ' that row's line index.
        If iTopLine > 0 Then

            ' DetectEndTable skips lines above this Y. When no row Y was recorded, it falls back
            ' to the top Y.
            Dim iEndPage As Integer = iStartLineIndex
            If iEndPage = 0 Then
                iEndPage = iTopLine
            End If

            '' 4-Jan-2011
            Dim iLastY As Integer = DetectEndTable(oGlobals, obList, obLanguage, obPage, iEndPage, yDiff, iAmountLineIdx, iLimit, sPerc)

            ' Zero means DetectEndTable rejected the end, so the page has no table.
            If iLastY > 0 Then
                rcTable.Y = iTopLine
                rcTable.X = 0
                rcTable.Width = MAX_PAGE_WIDTH
                rcTable.Height = iLastY - rcTable.Y

                Dim iFound As Integer = obFieldMgr.CountCurrencyInPage(oGlobals.CurrencyList, iPageNumber, rcTable)

                ' Fewer than two currency fields in the band means the band is rejected.
                ' UpdateRecTableNumber is called only for accepted tables.
                If iFound >= 2 Then
                    obFieldMgr.UpdateRecTableNumber(oGlobals, obPage, rcTable)
                    Return True
                End If
            End If
        End If


        Return False

    End Function
 
    ''' <summary>
    ''' Scans lines whose Y lies between 20% and 65% of the image height; for example, an image
    ''' height of 3000 gives the range 600 to 1950. It looks for the first row with at least iNumCnt
    ''' numeric fields that reaches past 55% of the page width. Then the top comes from a nearby
    ''' rule above that row, a title line above it, the line just before it, or it is 0. If no row
    ''' qualifies, the method calls itself with iNumCnt reduced by one, down to 1. iLineY and
    ''' iLineIndex report the chosen row.
    ''' </summary>
    Private Function DetectStartTable(ByVal oGlobals As PELMEVEL.Engine.OcrLibGlobals, _
                                      ByVal obHorzLines As ArrayList, ByVal obLanguage As Defines.DocumentLanguage, _
                                      ByVal obPage As OcrResults.OcrEngineDocumentPage, _
                                      ByVal iPageNumber As Integer, ByVal iImgHeigth As Integer, _
                                      ByVal xDiff As Single, ByVal yDiff As Single, ByVal iNumCnt As Integer, _
                                      ByRef iLineY As Integer, ByRef iLineIndex As Integer, ByVal sPerc As ArrayList) As Integer


        Dim iTopLine As Integer = 0
        Dim iBottomLine As Integer = 0
        ' The outputs are cleared on every call, including each retry, so a failed retry leaves
        ' them at 0.
        iLineY = 0
        iLineIndex = 0
        Dim obDB As New OcrEngineDB()
        Dim obFieldMgr As New OcrFieldMgr()

        For iLine As Integer = 0 To obPage.Lines.Count - 1

            Dim obLine As OcrEngineRecognizedLine = obPage.Lines(iLine)

            If obLine.RecognizedRectangle.Y < Convert.ToInt32(iImgHeigth * 0.2) Then
                Continue For
            End If

            If obLine.RecognizedRectangle.Y > Convert.ToInt32(iImgHeigth * 0.65) Then
                Continue For
            End If

            ' Lines with firm details are skipped unless they also carry a currency field.
            If obFieldMgr.HasFirmInfo(oGlobals, obLine.RecognizedText, True) Then

                If obFieldMgr.CountCurrencyInLine(oGlobals.CurrencyList, iLine, False) = 0 Then
                    Continue For
                End If
            End If

            ''
            ''  Skip not table
            ''
            If obDB.KeywordExist(oGlobals, PELMEVELDomain.PELMEVELKeySearch.Communication_Detail, obLine.RecognizedText) Then

                '' 2-Jan-2014
                If iTopLine <> 0 Then
                    ' A Communication_Detail line is never treated as a table row. It ends the
                    ' search only when a top is already set; otherwise it is skipped.
                    Return iTopLine
                End If

                Continue For
            End If

            ''
            '' 25-Sep-2012
            '' Now the line must have at least 3 words
            ''
            If obLine.Words.Count < 3 AndAlso obFieldMgr.CountCurrencyInLine(oGlobals.CurrencyList, iLine, False) = 0 Then
                ' A line with fewer than three words needs a currency field to stay in play, and
                ' every kept line must also pass the count made with the True flag.
                Continue For
            Else
                ''
                ''  This is not a table row 
                ''
                If obFieldMgr.CountCurrencyInLine(oGlobals.CurrencyList, iLine, True) = 0 Then
                    Continue For
                End If
            End If

            Dim obAmountList As New CalcNumberFieldCollection()

            ' Fills obAmountList with this line's numeric fields. The later steps use this list as
            ' the row's amounts.
            If obFieldMgr.CountCurrencyInLine(oGlobals.NumericList, iLine, obAmountList) < iNumCnt Then
                Continue For
            End If

            ' The row must end right of 55% of the page width. For example, with a page width of
            ' 2000 its right edge must reach at least 1100.
            If (obLine.RecognizedRectangle.X + obLine.RecognizedRectangle.Width >= Convert.ToInt32(obPage.RecognizedRectangle.Width * 0.55)) Then
                iLineY = obLine.RecognizedRectangle.Y
                iLineIndex = iLine
                ' If the first qualifying row is already a totals row, no top is set. The search
                ' then restarts from the top of the band, asking for one fewer number per row, so
                ' a sparser item row may be chosen instead.
                If FindTotalLine(oGlobals, obLanguage, obAmountList, sPerc, iLine, obLine) Then

                    If iTopLine = 0 AndAlso iNumCnt > 1 Then
                        iTopLine = DetectStartTable(oGlobals, obHorzLines, obLanguage, obPage, iPageNumber, iImgHeigth, xDiff, yDiff, iNumCnt - 1, iLineY, iLineIndex, sPerc)
                    End If

                    Return iTopLine
                Else

                    '' find the top border of the table
                    iTopLine = FindTopTable(obHorzLines, obLine.RecognizedRectangle.Y)

                    ' A rule just above the row is taken as the table's top border. For example,
                    ' with yDiff 1, a row at 1000 and a rule at 900, the gap is 100, which is
                    ' under 150, so 900 is returned.
                    If iTopLine > 0 Then
                        '' 4-Jan-2011
                        ''  If the Top line is close to the current line -> we only need to search table from this last position
                        ''
                        If obLine.RecognizedRectangle.Y - iTopLine < Convert.ToInt32(150 * yDiff) Then
                            Return iTopLine
                        End If
                    End If

                    '' change the AmountIdx
                    iTopLine = obLine.RecognizedRectangle.Y
                    ' Despite its name, this holds the X of the row's last numeric field, which
                    ' ColumnHasText uses as the left edge of the amount column.
                    iBottomLine = obAmountList(obAmountList.Count - 1).Rectangle.X

                    Dim bTitleExist As Boolean = False

                    Dim J As Integer
                    ' Walks upward for a column title line. The line must lie at or below
                    ' MIN_PAGE_TABLE, have text near the amount column, be mostly letters, have at
                    ' least four words, and give a nonzero currency count. The first such line
                    ' found from below becomes the top.
                    For J = iLine - 1 To 0 Step -1

                        If obPage.Lines(J).RecognizedRectangle.Y >= MIN_PAGE_TABLE Then

                            If (ColumnHasText(obPage.Lines(J), iBottomLine, xDiff)) Then

                                If obFieldMgr.IsLetters(obPage.Lines(J).RecognizedText, 80) AndAlso obPage.Lines(J).Words.Count >= 4 AndAlso obFieldMgr.CountCurrencyInLine(oGlobals.CurrencyList, J, False) <> 0 Then

                                    iTopLine = obPage.Lines(J).RecognizedRectangle.Y
                                    bTitleExist = True
                                End If

                            End If
                        End If

                        If bTitleExist Then
                            Exit For
                        End If
                    Next


                    ''
                    '' If there is a value above us, this row is actually the end of the table
                    ''
                    If bTitleExist Then
                        Return iTopLine
                    End If

                    ' Last fallback: a previous line within 100 pixels of the row that has more
                    ' than two words gives the top. Otherwise 0 is returned, with no retry using
                    ' fewer numbers.
                    If (iLine > 0) Then
                        If Math.Abs(obPage.Lines(iLine - 1).RecognizedRectangle.Y - iTopLine) < 100 AndAlso obPage.Lines(iLine - 1).Words.Count > 2 Then
                            Return obPage.Lines(iLine - 1).RecognizedRectangle.Y
                        End If
                    End If

                    Return 0

                End If

            End If
        Next

        ' No row qualified at this count, so the search is retried with one fewer required number.
        If iNumCnt > 1 Then
            iTopLine = DetectStartTable(oGlobals, obHorzLines, obLanguage, obPage, iPageNumber, iImgHeigth, xDiff, yDiff, iNumCnt - 1, iLineY, iLineIndex, sPerc)
            Return iTopLine
        End If

        Return 0
    End Function

    ''' <summary>
    ''' True when any word starts no more than 150 × xDiff left of iX and passes IsText at 80. For
    ''' example, with iX 1500 and xDiff 1, a word must start at X ≥ 1350.
    ''' </summary>
    Private Function ColumnHasText(ByVal obLine As OcrEngineRecognizedLine, ByVal iX As Integer, ByVal xDiff As Single) As Boolean

        Dim obOcrFieldMgr As New OcrFieldMgr()

        For Each obWord As OcrEngineRecognizedWord In obLine.Words

            If obWord.RecognizedRectangle.X >= iX - Convert.ToInt32(150 * xDiff) AndAlso obOcrFieldMgr.IsText(obWord.RecognizedText, 80) Then
                Return True
            End If

        Next

        Return False
    End Function


    ''' <summary>
    ''' First test: for each amount on the row and each rate in sPerc, the VAT is amount × rate /
    ''' 100, rounded to two places away from zero. The row is a totals row if that VAT also appears
    ''' among the row's amounts; for example, 200.00 at 19% gives 38.00. Second test: on a row with
    ''' a 0% percentage field, the row counts as totals when a standalone word reads 0 and two of
    ''' the row's amounts are equal.
    ''' </summary>
    Private Function FindTotalLine(ByVal oGlobals As PELMEVEL.Engine.OcrLibGlobals, ByVal obLanguage As Defines.DocumentLanguage, _
                                   ByVal obAmountList As CalcNumberFieldCollection, ByVal sPerc As ArrayList, _
                                   ByVal iLine As Integer, ByVal obLine As OcrEngineRecognizedLine) As Boolean
        Dim obOcrFieldMgr As New OcrFieldMgr()

        Dim iTotalAmount As Decimal

        For Each obAt As CalcNumberField In obAmountList
            ' A value that fails to convert only drops this amount, or the remaining rates for it;
            ' the other fields are still tried.
            Try
                If obAt.FieldType <> CalcNumberFieldType.AmountField Then
                    Continue For
                End If

                iTotalAmount = obOcrFieldMgr.GetDecimalValue(obAt.Value)

                For I As Integer = 0 To sPerc.Count - 1

                    ' Rates are converted from their string form with the current culture's number
                    ' format.
                    Dim iPerc As Decimal = Convert.ToDecimal(sPerc(I).ToString())
                    Dim iVatAmount As Decimal = Math.Round(iTotalAmount * iPerc / 100, 2, MidpointRounding.AwayFromZero)
                    Dim iFinalAmount As Decimal = Math.Round(iTotalAmount + iVatAmount, 2, MidpointRounding.AwayFromZero)
                    If iFinalAmount <= MAX_AMOUNT Then
                        ''Support multi-VAT
                        If (iVatAmount <> 0 AndAlso AmountLineExists(obLanguage, obAmountList, iVatAmount) > 0) Then
                            Return True
                        End If
                    End If
                Next
            Catch
            End Try
        Next
        '' 29-May-2014
        For J As Integer = 0 To oGlobals.PercentageList.Count - 1
            ' Only percentage fields on this same line whose value parses to 0 start the zero-rate
            ' test.
            If (iLine = oGlobals.PercentageList(J).LineNumber AndAlso Decimal.Parse(oGlobals.PercentageList(J).Value) = 0) Then
                ' The zero-rate test needs a row with more than three words.
                If (obLine.Words.Count > 3) Then
                    For K As Integer = 0 To obLine.Words.Count - 1
                        Dim bExist As Boolean = False

                        '' Make sure that it is not a percentage (0.00%)
                        If (obLine.Words(K).RecognizedRectangle.X <= oGlobals.PercentageList(J).Rectangle.X AndAlso _
                            obLine.Words(K).RecognizedRectangle.X + obLine.Words(K).RecognizedRectangle.Width >= oGlobals.PercentageList(J).Rectangle.X + oGlobals.PercentageList(J).Rectangle.Width) Then
                            ' A word whose box fully covers the 0% field is the percentage itself,
                            ' so it is skipped.
                            Continue For
                        End If

                        '' Make sure that it is not an amount
                        For Each calcNumberField As CalcNumberField In obAmountList
                            ' Words that fully cover an amount field are excluded, so the zero
                            ' must be a separate word.
                            If (calcNumberField.FieldType = CalcNumberFieldType.AmountField) Then
                                If (obLine.Words(K).RecognizedRectangle.X <= calcNumberField.Rectangle.X AndAlso _
                                    obLine.Words(K).RecognizedRectangle.X + obLine.Words(K).RecognizedRectangle.Width >= calcNumberField.Rectangle.X + calcNumberField.Rectangle.Width) Then
                                    bExist = True
                                    Exit For
                                End If
                            End If
                        Next


                        If (Not bExist) Then
                            Try
                                '' 26-Jun-2014
                                ''
                                '' Some special layout, we can not detect percentage word for 0.00 amount
                                '' So we check whether the same amount appears more than once
                                ''
                                Dim bExist2 As Boolean = False
                                ' Looks for any two amounts with equal value, such as net and
                                ' gross both 50.00 when no VAT applies.
                                If (obAmountList.Count >= 2) Then
                                    For F As Integer = 0 To obAmountList.Count - 2
                                        Dim iAmountVal As Decimal = obOcrFieldMgr.GetDecimalValue(obAmountList(F).Value)
                                        For L As Integer = F + 1 To obAmountList.Count - 1
                                            If (iAmountVal = obOcrFieldMgr.GetDecimalValue(obAmountList(L).Value)) Then
                                                bExist2 = True
                                                Exit For
                                            End If
                                        Next
                                        If (bExist2) Then
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' The word itself must parse as zero, for example "0.00". Words
                                ' that are not numbers throw and are ignored by the Catch.
                                If (Decimal.Parse(obLine.Words(K).RecognizedText) = 0) Then
                                    If (bExist2) Then
                                        Return True
                                    End If
                                End If

                            Catch
                            End Try
                        End If
                    Next
                End If

            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Walks all currency fields from last to first. It returns the first amount field whose value
    ''' lies within ±D_MAX_ROUNDUP of iAmount and passes that field back through obfield. Fields
    ''' whose value fails to convert are skipped.
    ''' </summary>
    Private Shared Function AmountExists(ByVal oGlobals As PELMEVEL.Engine.OcrLibGlobals, ByVal iAmount As Decimal, ByRef obfield As CalcNumberField) As Boolean

        Dim obFieldMgr As New OcrFieldMgr()
        Dim iMargin As Decimal = obFieldMgr.GetDecimalValue(CMN.D_MAX_ROUNDUP)

        For iIdx As Integer = oGlobals.CurrencyList.Count - 1 To 0 Step -1

            Dim obAt As CalcNumberField = oGlobals.CurrencyList(iIdx)

            Dim iTmp As Decimal = iAmount
            Try
                If obAt.FieldType <> CalcNumberFieldType.AmountField Then
                    Continue For
                End If

                Dim iAmt As Decimal = obFieldMgr.GetDecimalValue(obAt.Value)
                If (iAmt = iTmp) Then
                    obfield = obAt
                    Return True
                End If

                If (iTmp >= iAmt - iMargin AndAlso iTmp <= iAmt + iMargin) Then
                    obfield = obAt
                    Return True
                End If
            Catch
            End Try
        Next

        Return False

    End Function

    ''' <summary>
    ''' Counts the amount fields in obAmountList that match iAmount. An exact match or a difference
    ''' of exactly MAX_MARGIN counts once. A value inside ±MAX_MARGIN counts for Japanese documents,
    ''' and counts again when MAX_MARGIN is 0.01. A result of 0 means no match.
    ''' </summary>
    Private Function AmountLineExists(ByVal obLanguage As Defines.DocumentLanguage, ByVal obAmountList As CalcNumberFieldCollection, ByVal iAmount As Decimal) As Integer

        Dim obFieldMgr As New OcrFieldMgr()
        Dim iCount As Integer = 0

        ' An amount that rounds to zero, such as 0.4, never matches and returns 0.
        If (Math.Round(iAmount, 0, MidpointRounding.AwayFromZero) = 0) Then Return iCount
        If ((Math.Abs(iAmount) < MAX_MARGIN)) Then Return iCount
        ' The decimal count comes from the default string form of the amount, and both "." and ","
        ' are treated as separators.
        Dim iDecLen As Integer = CalcNbrOfDecimals(iAmount.ToString())
        '' 31-July-2012 - Now does not need to check all amount fields
        For I As Integer = 0 To obAmountList.Count - 1

            Dim obAt As CalcNumberField = obAmountList(I)
            Dim iTmp As Decimal = Math.Round(iAmount, iDecLen, MidpointRounding.AwayFromZero)
            Try
                If obAt.FieldType <> CalcNumberFieldType.AmountField Then
                    Continue For
                End If

                Dim iAmt As Decimal = obFieldMgr.GetDecimalValue(obAt.Value)
                If (iAmt = iTmp) Then
                    iCount += 1
                ElseIf (iAmt - MAX_MARGIN = iTmp) Then
                    iCount += 1
                ElseIf (iAmt + MAX_MARGIN = iTmp) Then
                    iCount += 1
                ElseIf (iTmp >= iAmt - MAX_MARGIN AndAlso iTmp <= iAmt + MAX_MARGIN) Then
                    ' Inside the tolerance band, Japanese documents always count. When MAX_MARGIN
                    ' is also 0.01, one field adds 2 here.
                    If (obLanguage = Defines.DocumentLanguage.Japanese) Then
                        iCount += 1
                    End If

                    If (CType(MAX_MARGIN, Double) = 0.01) Then
                        iCount += 1
                    End If
                End If
            Catch
            End Try

        Next

        Return iCount

    End Function

    ''' <summary>
    ''' Counts the characters after the last "." or ",". For example, "38.50" gives 2 and "1,234.5"
    ''' gives 1; a string with no separator, such as "100", gives 0.
    ''' </summary>
    Private Function CalcNbrOfDecimals(ByVal sAmount As String) As Integer

        Dim iCount As Integer = 0
        For I As Integer = sAmount.Length - 1 To 0 Step -1
            If sAmount.Chars(I) = "."c OrElse sAmount.Chars(I) = ","c Then
                Return iCount
            End If
            iCount += 1
        Next
        Return 0

    End Function

    ''' <summary>
    ''' Walks the rule list backwards and returns the Y of the first rule lying more than 20 pixels
    ''' above iY. For example, with iY 1000, a rule at 985 is passed over and one at 950 is
    ''' returned. When the rules are sorted by Y, this is the nearest rule above the row. It returns
    ''' 0 once that rule lies above MIN_PAGE_TABLE, and each item must be a boxed Rectangle.
    ''' </summary>
    Private Function FindTopTable(ByVal obHorzLines As ArrayList, ByVal iY As Integer) As Integer

        For I As Integer = obHorzLines.Count - 1 To 0 Step -1

            Dim rect As Rectangle = CType(obHorzLines(I), Rectangle)
            If (rect.Y < iY - 20) Then
                If rect.Y < MIN_PAGE_TABLE Then
                    Exit For

                End If
                Return rect.Y
            End If
        Next

        Return 0

    End Function


    ''' <summary>
    ''' Scans forward from index iStart + 1 (DetectEndTable passes -1, so the scan starts at 0). It
    ''' returns the first rule more than 30 pixels below iY, or 0 if that rule lies below the limit.
    ''' Inside this method, the MAX_PAGE_TABLE parameter hides the function of the same name.
    ''' </summary>
    Private Function FindBottomTable(ByVal obHorzLines As ArrayList, ByVal MAX_PAGE_TABLE As Integer, ByVal iStart As Integer, ByVal iY As Integer) As Integer

        For I As Integer = iStart + 1 To obHorzLines.Count - 1

            Dim rect As Rectangle = CType(obHorzLines(I), Rectangle)
            If (rect.Y > iY + 30) Then
                If (rect.Y > MAX_PAGE_TABLE) Then
                    Exit For
                End If

                Return rect.Y
            End If
        Next

        Return 0

    End Function

    '' 4-Jan-2013
    '' The end of the table could be 4 rows from the bottom
    ''
    Private Function MAX_PAGE_TABLE(ByVal obPage As OcrEngineDocumentPage) As Integer

        ' With fewer than four lines the index is negative, the Catch swallows the error and 0 is
        ' returned. FindBottomTable then rejects every rule with a positive Y.
        Dim iPageY As Integer = 0
        Try
            iPageY = obPage.Lines(obPage.Lines.Count - 4).RecognizedRectangle.Y
        Catch
        End Try

        Return iPageY

    End Function

    ''' <summary>
    ''' Scans downward from line iStartIndex, skipping lines above iTopY. It stops at a vertical gap
    ''' larger than 150 × yDiff, at an End_Table line with no currency, or at a Skip_Line line with
    ''' currency. It also stops at a totals row, or at a group's bottom rule when a Net line follows
    ''' that rule. Otherwise the end falls 30 × yDiff below the last tracked row. A result of 0
    ''' means the end was rejected.
    ''' </summary>
    Private Function DetectEndTable(ByVal oGlobals As PELMEVEL.Engine.OcrLibGlobals, ByVal obHorzLines As ArrayList, _
                                    ByVal obLanguage As Defines.DocumentLanguage, _
                                    ByVal obPage As OcrResults.OcrEngineDocumentPage, _
                                    ByVal iTopY As Integer, ByVal yDiff As Single, _
                                    ByVal iStartIndex As Integer, ByVal iMAX_PAGE_TABLE As Integer, ByVal sPerc As ArrayList) As Integer

        Dim obDB As New OcrEngineDB()
        Dim obFieldMgr As New OcrFieldMgr()

        Dim iStartLine As Integer = iStartIndex
        ' iLastModifiedY keeps the start row's Y throughout. Each check of iLastY >=
        ' iLastModifiedY therefore rejects an end when the tracked row lies above the starting
        ' row.
        Dim iLastY As Integer = obPage.Lines(iStartIndex).RecognizedRectangle.Y
        Dim iLastModifiedY As Integer = obPage.Lines(iStartIndex).RecognizedRectangle.Y
        Dim iTotalLine As Integer = 0
        Dim iTotalLineIdx As Integer = 0

        For I As Integer = iStartIndex To obPage.Lines.Count - 1

            Dim obLine As OcrEngineRecognizedLine = obPage.Lines(I)

            If (obLine.RecognizedRectangle.Y < iTopY) Then
                Continue For
            End If

            If (I > iStartIndex) Then
                ' Example: with yDiff 1, a line at 1400 after one at 1200 leaves a gap of 200,
                ' which exceeds 150. The table then ends at the bottom of the 1200 line, or at a
                ' totals row recorded earlier.
                If obPage.Lines(I).RecognizedRectangle.Y - obPage.Lines(I - 1).RecognizedRectangle.Y > Convert.ToInt32(150 * yDiff) Then
                    If iTotalLineIdx = 0 Then
                        Return obPage.Lines(I - 1).RecognizedRectangle.Y + obPage.Lines(I - 1).RecognizedRectangle.Height
                    Else
                        Return iTotalLine
                    End If
                End If
            End If

            If (obFieldMgr.CountCurrencyInLine(oGlobals.CurrencyList, I) = 0) Then
                If (obDB.KeywordExist(oGlobals, PELMEVELDomain.PELMEVELKeySearch.End_Table, obLine.RecognizedText)) Then
                    If (iLastY >= iLastModifiedY) Then
                        Return obLine.RecognizedRectangle.Y
                    End If
                    Return 0
                End If
            Else
                If obDB.KeywordExist(oGlobals, PELMEVELDomain.PELMEVELKeySearch.Skip_Line, obLine.RecognizedText) Then
                    If (iLastY >= iLastModifiedY) Then
                        Return obLine.RecognizedRectangle.Y
                    End If
                    Return 0
                End If

                ' iLastY follows the line just above the latest currency row.
                iLastY = obPage.Lines(I - 1).RecognizedRectangle.Y

                Dim obAmountList As New CalcNumberFieldCollection()
                If (obFieldMgr.CountCurrencyInLine(oGlobals.NumericList, I, obAmountList) > 2) Then
                    If (obAmountList.Count <= 2) Then
                        '' 15-Oct-2014
                        '' The amount value do not match with the percentage then return and don't
                        '' try to find the table structure
                        If (iLastY + Convert.ToInt32(150 * yDiff) < obLine.RecognizedRectangle.Y) Then
                            If (iLastY < iLastModifiedY) Then
                                Return 0
                            End If
                            Return iLastY + Convert.ToInt32(30 * yDiff)
                        End If

                        '' we return the top y for FeedBack
                        If FindTotalLine(oGlobals, obLanguage, obAmountList, sPerc, I, obLine) Then
                            If (iLastY >= iLastModifiedY) Then
                                Return obLine.RecognizedRectangle.Y
                            End If
                            Return 0
                        End If
                    Else
                        '' 4-Dec-2014
                        '' Since the amount fiels could align on the top of the group, so
                        '' we need to improve the algorithm to detect the bottom of the group well
                        ''
                        If FindTotalLine(oGlobals, obLanguage, obAmountList, sPerc, I, obLine) Then
                            ' A totals row inside a wide group is only recorded; scanning goes on,
                            ' because amounts may sit at the top of each group.
                            If (iLastY >= iLastModifiedY) Then
                                iTotalLine = obLine.RecognizedRectangle.Y
                                iTotalLineIdx = I
                            End If
                        End If

                        '' 4-Dec-2014
                        ''
                        '' Now try to detect end of the group, since the amount could be located 
                        ''  twice in the top of the each group
                        ''
                        iStartLine = I
                        iLastY = obLine.RecognizedRectangle.Y

                        '' Now we try to find which horizontal line is bottom border of the group
                        ''
                        Dim iLimitY As Integer = FindBottomTable(obHorzLines, iMAX_PAGE_TABLE, -1, obLine.RecognizedRectangle.Y)
                        ' If a rule lies below this row within the limit and any later line below
                        ' that rule matches the Net keyword, the group ends at the rule.
                        If (iLimitY > 0) Then
                            '' find the keyword like Netto
                            For K As Integer = iStartLine + 1 To obPage.Lines.Count - 1
                                If (obPage.Lines(K).RecognizedRectangle.Y > iLimitY) Then

                                    If (obDB.KeywordExist(oGlobals, PELMEVELDomain.PELMEVELKeySearch.Net, obPage.Lines(K).RecognizedText)) Then
                                        Return iLimitY
                                    End If
                                End If

                            Next
                        End If
                    End If

                End If
            End If

        Next

        ' A recorded totals row takes priority over the last tracked row.
        If iTotalLine <> 0 Then
            iLastY = iTotalLine
        End If

        ' For example, with iLastY 1500 and yDiff 1, the end is 1530.
        If (iLastY >= iLastModifiedY) Then
            Return iLastY + Convert.ToInt32(30 * yDiff)
        End If

        Return 0
    End Function

#End Region

End Class

End Namespace

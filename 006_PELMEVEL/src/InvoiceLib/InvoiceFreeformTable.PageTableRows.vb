' Identifies invoice table columns and extracts table rows from an OCR page. GetPageTableRows
' keeps the page lines that fall inside the table band and carry numeric values. It rebuilds each
' kept line as a new line: words are merged per vertical-line cell, or copied one by one with a
' trailing VAT rate split off as its own word, and rows left with fewer than three words are
' dropped. GetColumnName reads the header text near a column's top and maps it to the first
' matching field name that no column uses yet. SetCalcTotal multiplies out quantity, price and
' discount, checks the product against numbers printed on the same line through CheckValueExist,
' and on a match renames the columns involved.
Imports PELMEVEL.DocClassDB
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Lib
Imports PELMEVEL.Wrapper
Imports PELMEVEL.DAL
Imports PELMEVEL.Engine
Namespace InvoiceLib
Partial Friend Class InvoiceFreeformTable
#Region "General"
#Region "General Functions"
    ''' <summary>
    ''' Overload for a line without a discount column: passing an empty discount field makes the
    ''' main overload use a discount of zero and skip its discount-only second stage.
    ''' </summary>
    Private Function SetCalcTotal(ByVal oGlobals As OcrLibGlobals, ByVal obTable As InvoiceTable, ByVal obLine As OcrEngineRecognizedLine, ByVal iCurLine As Integer _
            , ByVal sfldQuantity As String, ByVal sFldPrice As String, ByRef obColumn As InvoiceTableColumn) As Boolean
        Return SetCalcTotal(oGlobals, obTable, obLine, iCurLine, sfldQuantity, sFldPrice, "", obColumn)
    End Function
    ''' <summary>
    ''' Returns False only when obColumn is not a total column and no combination of the three
    ''' values reproduces a printed amount. Otherwise it renames obColumn to unit price and renames
    ''' the related columns according to which combination matched. obColumn is changed in place.
    ''' </summary>
    Private Function SetCalcTotal(ByVal oGlobals As OcrLibGlobals, ByVal obTable As InvoiceTable, ByVal obLine As OcrEngineRecognizedLine, ByVal iCurLine As Integer _
            , ByVal sfldQuantity As String, ByVal sFldPrice As String, ByVal sFldDiscount As String, ByRef obColumn As InvoiceTableColumn) As Boolean
        Dim bIsPercent As Boolean = False
        ' The quantity column, or the receiver-quantity column when there is none, also supplies
        ' the column number passed to GetColValue for discount and percent lookups.
        Dim obColumnFieldName As InvoiceTableColumn = obTable.Columns.FindColumn(DocumentFieldName.sQuantity)
        If obColumnFieldName Is Nothing Then
            obColumnFieldName = obTable.Columns.FindColumn(DocumentFieldName.sReceiverQuantity)
            ' With only a receiver-quantity column, the table counts as percent-based when
            ' FindColumnCount reports at least two percent columns for obColumn's number; with a
            ' quantity column it counts total columns instead.
            bIsPercent = obTable.Columns.FindColumnCount(obColumn.Number, DocumentFieldName.sPercent) >= 2
        Else
            bIsPercent = obTable.Columns.FindColumnCount(obColumn.Number, DocumentFieldName.sTotal) >= 2
        End If
        ' Computed before any lookup, because a total column lets the function succeed even when
        ' no product matches.
        Dim bIsTotalCol1 As Boolean = IsTotalColumn(obTable, obColumn.Number)
        Dim dQty As Decimal = New Decimal(0)
        Dim dPrice As Decimal = New Decimal(0)
        Dim dDiscount As Decimal = New Decimal(0)
        Dim dCalcTotal1 As Decimal = New Decimal(0)
        Dim dCalcTotal2 As Decimal = New Decimal(0)
        Dim bIsExist1 As Boolean = False
        Dim blnIsExist2 As Boolean = False
        Dim bIsExist3 As Boolean = False
        Dim bIsExist4 As Boolean = False
        Dim blnIsExist6 As Boolean = False

        '2 x 10 = 20 => Price * Qty
        dQty = GetColValue(obLine, obTable, sfldQuantity)
        dPrice = GetColValue(obLine, obTable, sFldPrice)
        ' The discount is read only when a discount field is named; otherwise it stays zero, so
        ' both totals below reduce to quantity times price.
        dDiscount = If(sFldDiscount <> "", GetColValue(obLine, obTable, sFldDiscount, obColumnFieldName.Number), New Decimal(0))
        ' Two readings of the discount: dCalcTotal1 treats it as an amount per unit and
        ' dCalcTotal2 as a percentage of the price. Example: qty 2, price 10, discount 1 gives 2 x
        ' 9 = 18.00 and 2 x (10 - 0.10) = 19.80.
        dCalcTotal1 = Math.Round(dQty * (dPrice - dDiscount), 2, MidpointRounding.AwayFromZero)
        dCalcTotal2 = Math.Round(dQty * (dPrice - Math.Round((dPrice * dDiscount) / 100, 2, MidpointRounding.AwayFromZero)), 2, MidpointRounding.AwayFromZero)

        ' When quantity or price is 1, the product equals the other factor, so the same number is
        ' already printed once as the price or quantity itself. The total must then appear more
        ' than once on the line to count as found.
        blnIsExist6 = dQty = New Decimal(1) OrElse dPrice = New Decimal(1)
        ' The amount-discount reading is tried first; the percentage reading is tried only when it
        ' finds nothing.
        bIsExist1 = CheckValueExist(oGlobals, iCurLine, dCalcTotal1, blnIsExist6) 'a column ei sorkar ...
        If Not bIsExist1 Then
            bIsExist1 = CheckValueExist(oGlobals, iCurLine, dCalcTotal2, blnIsExist6) 'a column ei sorkar .............
        End If
        'reId 21695 & recogId 182 ,232,233
        'discount > 0
        If Not bIsExist1 AndAlso sFldDiscount <> "" Then
            ' Second stage, reached only with a discount field and no first-stage match: the
            ' discount and price columns are read with their roles swapped, so the column read as
            ' discount acts as the price.
            dQty = GetColValue(obLine, obTable, sfldQuantity)
            dDiscount = GetColValue(obLine, obTable, sFldDiscount, obColumnFieldName.Number)
            dPrice = GetColValue(obLine, obTable, sFldPrice)
            dCalcTotal1 = Math.Round(dQty * (dDiscount - dPrice), 2, MidpointRounding.AwayFromZero)
            dCalcTotal2 = Math.Round(dQty * (dDiscount - Math.Round((dDiscount * dPrice) / 100, 2, MidpointRounding.AwayFromZero)), 2, MidpointRounding.AwayFromZero)
            ' The doubled-match flag is recomputed from the swapped values, because the value that
            ' can repeat on the line changes with the roles.
            blnIsExist6 = dQty = Decimal.Parse(DocumentFieldName.sQty2) OrElse dDiscount = Decimal.Parse(DocumentFieldName.sDicount2)
            blnIsExist2 = CheckValueExist(oGlobals, iCurLine, dCalcTotal1, blnIsExist6) 'a column ei sorkar ...
            If Not blnIsExist2 Then
                blnIsExist2 = CheckValueExist(oGlobals, iCurLine, dCalcTotal2, blnIsExist6) 'a column ei sorkar .
            End If
            If Not blnIsExist2 Then
                ' For percent-based tables, plain quantity x price is tried, as when the discount
                ' column holds a rate that is already folded into the total.
                If bIsPercent Then
                    dQty = GetColValue(obLine, obTable, sfldQuantity)
                    dPrice = GetColValue(obLine, obTable, sFldPrice)
                    dCalcTotal1 = Math.Round(dQty * dPrice, 2, MidpointRounding.AwayFromZero)
                    blnIsExist6 = dQty = Decimal.Parse(DocumentFieldName.Sqty2_2) OrElse dPrice = Decimal.Parse(DocumentFieldName.sDicount)
                    bIsExist3 = CheckValueExist(oGlobals, iCurLine, dCalcTotal1, blnIsExist6) 'a column ei sorkar ...
                    If Not bIsExist3 Then
                        If bIsPercent Then
                            dQty = GetColValue(obLine, obTable, sfldQuantity)
                            ' Last attempt: the price is looked up relative to the quantity
                            ' column's number rather than by field name alone.
                            dPrice = GetColValue(obLine, obTable, sFldPrice, obColumnFieldName.Number)
                            dCalcTotal1 = Math.Round(dQty * dPrice, 2, MidpointRounding.AwayFromZero)
                            blnIsExist6 = dQty = Decimal.Parse(DocumentFieldName.sQty2_3) OrElse dPrice = Decimal.Parse(DocumentFieldName.sDicount2_1)
                            bIsExist4 = CheckValueExist(oGlobals, iCurLine, dCalcTotal1, blnIsExist6) 'a column ei sorkar .............
                        End If
                    End If
                End If
            End If
        End If
        ' The total-column test lets the column through even when no product matched, so the
        ' renaming below still runs.
        If (Not bIsTotalCol1 AndAlso Not bIsExist1 AndAlso Not blnIsExist2 AndAlso Not bIsExist3 AndAlso Not bIsExist4) Then 'a column ei sorkar ...
            Return False
        End If
        ' HasFieldNames is cleared on every renamed column, here and below, so the column's former
        ' field-name list no longer applies after the rename.
        obColumn.Name = DocumentFieldName.sUnitPrice 'price 
        obColumn.HasFieldNames = ""

        If bIsExist1 OrElse blnIsExist2 OrElse bIsExist3 OrElse bIsExist4 Then
            ' The quantity column is renamed only when its field name does not already contain the
            ' price name, so a price column passed as the quantity argument keeps its name.
            If sfldQuantity.IndexOf(DocumentFieldName.sPrice) = -1 Then
                obColumnFieldName = obTable.Columns.FindColumn(obColumn.Number, sfldQuantity)
                If Not obColumnFieldName Is Nothing Then
                    obColumnFieldName.Name = DocumentFieldName.sQuantity
                    obColumnFieldName.HasFieldNames = ""
                End If
            End If
        End If

        ' A first-stage or plain-product match, or a total column in a table that is not
        ' percent-based, means the price field held the line total and the discount field a second
        ' total. Any other outcome takes the else branch and renames them the other way.
        If bIsExist1 OrElse bIsExist3 OrElse (bIsTotalCol1 AndAlso Not bIsPercent) Then
            If sFldPrice.IndexOf(DocumentFieldName.sTotal) = -1 Then
                obColumnFieldName = obTable.Columns.FindColumn(obColumn.Number, sFldPrice)
                If Not obColumnFieldName Is Nothing Then
                    obColumnFieldName.Name = DocumentFieldName.sTotal
                    obColumnFieldName.HasFieldNames = ""
                End If
            End If

            If sFldPrice.IndexOf(DocumentFieldName.sPercent) = -1 AndAlso sFldDiscount <> "" Then
                obColumnFieldName = obTable.Columns.FindColumn(obColumn.Number, sFldDiscount)
                If Not obColumnFieldName Is Nothing Then
                    obColumnFieldName.Name = DocumentFieldName.sTotal2
                    obColumnFieldName.HasFieldNames = ""
                End If
            End If
        Else
            ' Reached after a swapped-role match, or with no match at all, only through the
            ' total-column case. The discount field gets the alternate total name and the price
            ' field the source name.
            If sFldPrice.IndexOf(DocumentFieldName.sTotal_1) = -1 AndAlso sFldDiscount <> "" Then
                obColumnFieldName = obTable.Columns.FindColumn(obColumn.Number, sFldDiscount)
                If Not obColumnFieldName Is Nothing Then
                    obColumnFieldName.Name = DocumentFieldName.sTotal_2
                    obColumnFieldName.HasFieldNames = ""
                End If
            End If

            If sFldPrice.IndexOf(DocumentFieldName.sNetWorth) = -1 Then
                obColumnFieldName = obTable.Columns.FindColumn(obColumn.Number, sFldPrice)
                If Not obColumnFieldName Is Nothing Then
                    obColumnFieldName.Name = DocumentFieldName.sSource
                    obColumnFieldName.HasFieldNames = ""
                End If
            End If
        End If
        ' Reaching here means at least one rename happened, since obColumn itself is always
        ' renamed.
        Return True
    End Function
    ''' <summary>
    ''' True when FindColumnNextCount reports no total-named columns starting from iStartIndex.
    ''' </summary>
    Private Function IsTotalColumn(ByVal obTable As InvoiceTable, ByVal iStartIndex As Integer) As Boolean
        Return obTable.Columns.FindColumnNextCount(iStartIndex, DocumentFieldName.sTotal) = 0
    End Function
    ''' <summary>
    ''' Counts how many currency values on line iCurLine equal iCalcTotal exactly, after rounding to
    ''' two places upstream. With bSearchTwice False exactly one match is required; with True at
    ''' least two are needed, because one occurrence is the factor itself.
    ''' </summary>
    Private Function CheckValueExist(ByVal oGlobals As OcrLibGlobals, ByVal iCurLine As Integer _
            , ByVal iCalcTotal As Decimal, ByVal bSearchTwice As Boolean) As Boolean
        Dim oFieldMgr As New OcrFieldMgr
        Dim obNumberList As New CalcNumberFieldCollection
        ' CountCurrencyInLine also fills obNumberList with the currency values found, so a line
        ' without any yields False before the loop.
        If oFieldMgr.CountCurrencyInLine(oGlobals.CurrencyList, iCurLine, obNumberList) = 0 Then
            Return False
        End If
        Dim iTimeExist As Integer = 0
        Dim obNumbers As CalcNumberField
        For Each obNumbers In obNumberList
            ' Values that IsNumeric rejects are skipped rather than converted, so only parseable
            ' amounts are compared.
            If oFieldMgr.IsNumeric(obNumbers.Value, 100) Then
                Dim dTotal As Decimal = oFieldMgr.GetDecimalValue(obNumbers.Value)
                If dTotal = iCalcTotal Then
                    iTimeExist += 1
                End If
            End If
        Next
        ' With bSearchTwice False, two or more matches also fail, because an ambiguous amount is
        ' not taken as proof.
        If Not bSearchTwice Then
            Return iTimeExist = 1
        End If
        Return iTimeExist > 1
    End Function
#End Region
#Region "Freeform Table"
    ''' <summary>
    ''' Scans the lines near the column's top edge for header text lying horizontally within the
    ''' column. It returns the first field name from a fixed list whose keywords match that text and
    ''' that no table column already uses, or an empty string when no line yields one.
    ''' </summary>
    Private Function GetColumnName(ByVal oGlobals As OcrLibGlobals _
     , ByVal obPage As OcrEngineDocumentPage, ByVal obVertLines As ArrayList _
     , ByVal iCol As Integer, ByVal xDiff As Single, ByVal yDiff As Single, ByRef obTable As InvoiceTable) As String

        ' The vertical search window is 50 units scaled by yDiff on each side of the column's top,
        ' so header lines slightly above or below still count.
        Dim iStartTop As Integer = obTable.Columns(iCol).LocateRegion.Top - Convert.ToInt32(50 * yDiff)
        Dim iStartBot As Integer = obTable.Columns(iCol).LocateRegion.Top + Convert.ToInt32(50 * yDiff)
        Dim oEngineDb As New OcrEngineDB
        Dim oFieldMgr As New OcrFieldMgr
        Dim sAddr As String = ""
        For iLine As Integer = 0 To obPage.Lines.Count - 1
            Dim obLine As OcrEngineRecognizedLine = obPage.Lines(iLine)
            If Not obLine.RecognizedRectangle.Y < iStartTop AndAlso Not obLine.RecognizedRectangle.Y > iStartBot Then
                ' Only lines with no currency values are treated as header text; rows of amounts
                ' are skipped.
                If oFieldMgr.CountCurrencyInLine(oGlobals.CurrencyList, iLine) < 1 Then
                    sAddr = ""
                    Dim iStartPos As Integer = 0
                    Dim iEndPos As Integer = obTable.LocateRegion.X + obTable.LocateRegion.Width
                    ' The horizontal span is taken from the vertical rule nearest to the left of
                    ' the column. The scan runs from the last rule down to the second and stops at
                    ' the first whose X is not right of the column, and the span ends at the
                    ' following rule or at the table's right edge.
                    If obVertLines.Count > 0 Then
                        For index As Integer = obVertLines.Count - 1 To 1 Step -1
                            If obTable.Columns(iCol).LocateRegion.X >= CType(obVertLines(index), System.Drawing.Rectangle).X Then
                                iStartPos = CType(obVertLines(index), System.Drawing.Rectangle).X
                                If index + 1 < obVertLines.Count Then
                                    iEndPos = CType(obVertLines(index + 1), System.Drawing.Rectangle).X
                                End If
                                Exit For
                            End If
                        Next
                    End If
                    ' A start position of zero means no rule was used. The span then runs from the
                    ' previous column's right edge to the next column's left edge, and the first
                    ' column starts 15 scaled units left of its own X.
                    If iStartPos = 0 Then
                        iStartPos = obTable.Columns(iCol).LocateRegion.X - Convert.ToInt32(15 * xDiff)
                        If iCol > 0 Then
                            iStartPos = obTable.Columns(iCol - 1).LocateRegion.X + obTable.Columns(iCol - 1).LocateRegion.Width
                        End If
                        If iCol < obTable.Columns.Count - 1 Then
                            iEndPos = obTable.Columns(iCol + 1).LocateRegion.X
                        End If
                    End If
                    For Each obWord As OcrEngineRecognizedWord In obLine.Words
                        'val
                        If iCol = 0 Then
                            ' For the first column, a word straddling the start position moves the
                            ' start to that word's left edge so it is captured. A word ending
                            ' before the start pulls the start back to that word's right edge.
                            If iStartPos > obWord.RecognizedRectangle.X Then
                                If obWord.RecognizedRectangle.X + obWord.RecognizedRectangle.Width >= iStartPos Then
                                    iStartPos = obWord.RecognizedRectangle.X
                                End If
                            End If
                            If obWord.RecognizedRectangle.X + obWord.RecognizedRectangle.Width <= iStartPos Then
                                iStartPos = obWord.RecognizedRectangle.X + obWord.RecognizedRectangle.Width
                            End If
                        End If
                        ' Words are collected left to right. The first word inside the span is
                        ' always taken, and each later word must begin within 15 scaled units of
                        ' the previous word's right edge. Example: with xDiff 1, a word ending at
                        ' 200 followed by one at 210 joins the header; one at 230 does not.
                        If iStartPos <= obWord.RecognizedRectangle.X AndAlso obWord.RecognizedRectangle.X <= iEndPos Then
                            If sAddr = "" OrElse (iStartPos - Convert.ToInt32(15 * xDiff) <= obWord.RecognizedRectangle.X AndAlso obWord.RecognizedRectangle.X <= iStartPos + Convert.ToInt32(15 * xDiff)) Then
                                sAddr &= obWord.RecognizedText & " "
                                iStartPos = obWord.RecognizedRectangle.X + obWord.RecognizedRectangle.Width
                                Continue For
                            End If
                            ' A word beyond that gap is still taken while it starts no further
                            ' than 15 scaled units right of the column's own X. Otherwise
                            ' collection stops, so text belonging to the next header is not merged
                            ' in.
                            If iStartPos - Convert.ToInt32(15 * xDiff) <= obWord.RecognizedRectangle.X Then
                                If obWord.RecognizedRectangle.X <= obTable.Columns(iCol).LocateRegion.X + Convert.ToInt32(15 * xDiff) Then
                                    sAddr &= obWord.RecognizedText & " "
                                    iStartPos = obWord.RecognizedRectangle.X + obWord.RecognizedRectangle.Width
                                Else
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    ' Fallback for a column right of a wide receiver-quantity column: the word
                    ' following a price keyword anywhere on the line is used as the header text.
                    If sAddr = "" AndAlso iCol > 0 AndAlso obTable.Columns(iCol - 1).Name = DocumentFieldName.sReceiverQuantity Then
                        If obTable.Columns(iCol - 1).LocateRegion.Width > 50 * xDiff Then
                            For index As Integer = 0 To obLine.Words.Count - 1
                                Dim obWordVal As OcrEngineRecognizedWord = obLine.Words(index)
                                If oEngineDb.KeywordExist(oGlobals, DocumentFieldName.sPrice, obWordVal.RecognizedText) Then
                                    If index + 1 >= obLine.Words.Count Then
                                        Exit For
                                    End If
                                    sAddr = obLine.Words(index + 1).RecognizedText
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    ' Trailing spaces from the concatenation are trimmed before the keyword
                    ' checks, and an empty result moves on to the next line.
                    sAddr = sAddr.Trim()
                    If sAddr <> "" Then 'name cost qty unit discount 
                        Dim obColumnList As New ArrayList
                        obColumnList.Add(DocumentFieldName.sName)
                        obColumnList.Add(DocumentFieldName.sPrice)
                        obColumnList.Add(DocumentFieldName.sQuantity)
                        obColumnList.Add(DocumentFieldName.sUnit)
                        obColumnList.Add(DocumentFieldName.sDicount)
                        ' Candidates are tried in list order. A name is accepted only when its
                        ' keywords match, its negative keywords do not, and no table column
                        ' already carries that name, so each field is assigned at most once.
                        For Each sColName As String In obColumnList
                            If Not oEngineDb.NotKeywordExist(oGlobals, sColName, sAddr, True, True) _
                                    AndAlso oEngineDb.KeywordExist(oGlobals, sColName, sAddr) _
                                    AndAlso obTable.Columns.Find(sColName) Is Nothing Then
                                Return sColName
                            End If
                        Next
                    End If
                End If
            End If
        Next
        ' Reached when no line in the window produced an accepted header name.
        Return StringConstants.Empty
    End Function
    ''' <summary>
    ''' Overload for pages without vertical rules; an empty list selects the word-by-word copy with
    ''' VAT detection.
    ''' </summary>
    Friend Function GetPageTableRows(ByVal oGlobals As OcrLibGlobals _
            , ByVal oScanType As Defines.OcrDocumentScanType _
            , ByVal obPage As OcrEngineDocumentPage, _
            ByVal xDiff As Single, ByVal yDiff As Single _
            , ByVal sPerc As ArrayList) As OcrEngineRecognizedLineCollection
        Return GetPageTableRows(oGlobals, oScanType, obPage, New ArrayList, xDiff, yDiff, sPerc)
    End Function
    ''' <summary>
    ''' Returns new line objects built from copies of the page's words and characters. The page's
    ''' own lines are only read, never altered.
    ''' </summary>
    Friend Function GetPageTableRows(ByVal oGlobals As OcrLibGlobals _
             , ByVal oScanType As Defines.OcrDocumentScanType _
             , ByVal obPage As OcrEngineDocumentPage _
             , ByVal obVertLines As ArrayList _
             , ByVal xDiff As Single, ByVal yDiff As Single _
             , ByVal sPerc As ArrayList) As OcrEngineRecognizedLineCollection
        Dim oRowList As New OcrEngineRecognizedLineCollection
        Dim oFieldMgr As New OcrFieldMgr
        'kand fska namni reg...
        Dim iTableTop As Integer = obPage.RecognizedTableRectangle.Top + 10
        ' The band starts 10 units below the table rectangle's top, so a header line lying on the
        ' top edge is excluded from the rows.
        Dim iTableBottom As Integer = obPage.RecognizedTableRectangle.Bottom
        For iLine As Integer = 0 To obPage.Lines.Count - 1
            Dim obLine As OcrEngineRecognizedLine = obPage.Lines(iLine)

            If Not obLine.RecognizedRectangle.Y < iTableTop AndAlso Not obLine.RecognizedRectangle.Y > iTableBottom Then
                ' Except for the legacy freeform scan type, a row must contain at least one
                ' currency value.
                If oScanType <> Defines.OcrDocumentScanType.InvoiceModel_Freeform_Legacy AndAlso oFieldMgr.CountCurrencyInLine(oGlobals.CurrencyList, iLine) = 0 Then
                    Continue For
                End If
                ' A row needs more than one numeric value, such as a quantity and an amount, to be
                ' kept.
                If oFieldMgr.CountCurrencyInLine(oGlobals.NumericList, iLine) > 1 Then
                    ' VAT detection looks only at the last OCR word, split on spaces, since a rate
                    ' such as "20 %" can be read as one word with an inner space.
                    Dim sLastWord As String() = obLine.Words(obLine.Words.Count - 1).RecognizedText.Split(" "c)
                    Dim sVatName As String = ""
                    Dim iNumOfWord As Integer = obLine.Words.Count
                    Dim obVatRect As New Rectangle
                    ' VAT is split off only when there are no vertical rules; with rules,
                    ' obVatRect stays empty and sVatName stays blank.
                    If obVertLines.Count = 0 Then
                        If sLastWord.Length > 0 Then
                            sVatName = sLastWord(sLastWord.Length - 1)
                            If Not oFieldMgr.HasVATCode(sVatName) Then
                                'check the percentage is in the right set
                                If Not oFieldMgr.IsKnownPercentage(oFieldMgr.GetDecimalValue(sVatName.Replace("%", "")), sPerc) Then
                                    sVatName = ""
                                Else
                                    iNumOfWord -= 1
                                    obVatRect = obLine.Words(iNumOfWord).RecognizedRectangle
                                End If
                            Else
                                iNumOfWord -= 1
                                obVatRect = obLine.Words(iNumOfWord).RecognizedRectangle
                            End If
                        End If

                        ' When the last token alone is not a rate, the last two tokens are joined
                        ' (for example "20" and "%" into "20%") and checked against the known
                        ' percentages in sPerc.
                        If sLastWord.Length > 1 AndAlso sVatName = "" Then
                            sVatName = sLastWord(sLastWord.Length - 2) & sLastWord(sLastWord.Length - 1)
                            If Not oFieldMgr.IsKnownPercentage(oFieldMgr.GetDecimalValue(sVatName.Replace("%", "")), sPerc) Then 'not vat
                                sVatName = ""
                            Else
                                iNumOfWord -= 1
                                obVatRect = obLine.Words(iNumOfWord).RecognizedRectangle
                                ' Both tokens come from the one last OCR word, so the rectangle is
                                ' that word's rectangle.
                                obVatRect.Width = obLine.Words(iNumOfWord).RecognizedRectangle.Width
                            End If
                        End If
                    End If
                    'ces check konna si vat exist kalo fskina...
                    Dim iLocateRegion As Rectangle = obPage.RecognizedTableRectangle
                    ' Each row takes the table's X and width but the line's own Y and height, so
                    ' every row spans the full table width.
                    iLocateRegion.Y = obLine.RecognizedRectangle.Y
                    iLocateRegion.Height = obLine.RecognizedRectangle.Height

                    Dim obNewLine As New OcrEngineRecognizedLine
                    obNewLine.RecognizedRectangle = iLocateRegion
                    obNewLine.RemoveRecognizedText()
                    ' With vertical rules, each gap between adjacent rules becomes one cell word
                    ' built from all source words whose left edge lies inside the gap.
                    If obVertLines.Count > 0 Then
                        For iVert As Integer = 0 To obVertLines.Count - 2
                            If CType(obVertLines(iVert), System.Drawing.Rectangle).X <= obVatRect.X AndAlso CType(obVertLines(iVert + 1), System.Drawing.Rectangle).X >= obVatRect.X + obVatRect.Width Then
                                Continue For
                            End If
                            Dim obWord As New OcrEngineRecognizedWord
                            obWord.RemoveRecognizedText()
                            ' A word belongs to a cell by its left edge: at or right of the left
                            ' rule and strictly left of the right rule, so a word is never counted
                            ' in two cells.
                            For iWord As Integer = 0 To obLine.Words.Count - 1
                                If obLine.Words(iWord).RecognizedRectangle.X >= CType(obVertLines(iVert), System.Drawing.Rectangle).X AndAlso obLine.Words(iWord).RecognizedRectangle.X < CType(obVertLines(iVert + 1), System.Drawing.Rectangle).X Then
                                    ' The first word in a cell sets the rectangle. Each later word
                                    ' stretches its width to that word's right edge while the left
                                    ' edge stays fixed.
                                    If obWord.RecognizedRectangle.Width = 0 Then
                                        obWord.RecognizedRectangle = obLine.Words(iWord).RecognizedRectangle
                                    Else
                                        Dim iRect As New Rectangle
                                        iRect = obWord.RecognizedRectangle
                                        iRect.Width = obLine.Words(iWord).RecognizedRectangle.X + obLine.Words(iWord).RecognizedRectangle.Width - iRect.X
                                        obWord.RecognizedRectangle = iRect
                                    End If
                                    obWord.AppendRecognizedText(obLine.Words(iWord).RecognizedText)
                                    For icount As Integer = 0 To obLine.Words(iWord).Characters.Count - 1
                                        Dim obChar As New OcrEngineRecognizedCharacter
                                        obChar.RecognizedRectangle = obLine.Words(iWord).Characters(icount).RecognizedRectangle
                                        obChar.RemoveRecognizedText()
                                        obChar.AppendRecognizedText(obLine.Words(iWord).Characters(icount).RecognizedText)
                                        obWord.Characters.Add(obChar)
                                    Next
                                End If
                            Next
                            ' Cells that received no words are left out, so the word count
                            ' reflects only filled cells.
                            If obWord.RecognizedText <> "" Then
                                obNewLine.Words.Add(obWord)
                            End If
                        Next

                        If obVatRect.Width > 0 Then
                            Dim obNewWord As New OcrEngineRecognizedWord
                            obNewWord.RecognizedRectangle = obVatRect
                            obNewWord.RemoveRecognizedText()
                            obNewWord.AppendRecognizedText(sVatName)
                            obNewLine.Words.Add(obNewWord)
                        End If
                    Else
                        ' Without rules, words are copied one to one up to iNumOfWord. That count
                        ' excludes the last word when it was recognised as a VAT rate.
                        For iWord As Integer = 0 To iNumOfWord - 1
                            Dim obWord As New OcrEngineRecognizedWord
                            obWord.RecognizedRectangle = obLine.Words(iWord).RecognizedRectangle
                            obWord.RemoveRecognizedText()
                            obWord.AppendRecognizedText(obLine.Words(iWord).RecognizedText)

                            For icount As Integer = 0 To obLine.Words(iWord).Characters.Count - 1

                                Dim obChar As New OcrEngineRecognizedCharacter
                                obChar.RecognizedRectangle = obLine.Words(iWord).Characters(icount).RecognizedRectangle
                                obChar.RemoveRecognizedText()
                                obChar.AppendRecognizedText(obLine.Words(iWord).Characters(icount).RecognizedText)

                                obWord.Characters.Add(obChar)
                            Next
                            obNewLine.Words.Add(obWord)
                        Next
                        ' A detected VAT rate is appended as a single word with the normalised
                        ' text, such as "20%", and the last word's rectangle.
                        If iNumOfWord < obLine.Words.Count Then
                            Dim obNewWord As New OcrEngineRecognizedWord
                            obNewWord.RecognizedRectangle = obVatRect
                            obNewWord.RemoveRecognizedText()
                            obNewWord.AppendRecognizedText(sVatName)
                            obNewLine.Words.Add(obNewWord)
                        End If
                    End If
                    ' The row's text is rebuilt from its words joined by single spaces, because
                    ' the new line starts with its text cleared.
                    Dim sText As String = ""
                    obNewLine.RemoveRecognizedText()
                    For Each obWord As OcrEngineRecognizedWord In obNewLine.Words
                        sText = sText & obWord.RecognizedText & " "
                    Next
                    obNewLine.AppendRecognizedText(sText.Trim)
                    oRowList.Add(obNewLine)
                End If
            End If
        Next
        Dim bDeleted As Boolean = False
        ' Removes rows with fewer than three words. The scan restarts after each removal, because
        ' removing inside the indexed loop shifts the items that follow and would change the upper
        ' bound.
        Do
            bDeleted = False
            For iLine As Integer = 0 To oRowList.Count - 1
                Dim obLine As OcrEngineRecognizedLine = oRowList.Item(iLine)
                If obLine.Words.Count < 3 Then
                    oRowList.RemoveAt(iLine)
                    bDeleted = True
                    Exit For
                End If
            Next
        Loop Until bDeleted = False

        Return oRowList
    End Function
#End Region

    
#End Region

End Class
End Namespace

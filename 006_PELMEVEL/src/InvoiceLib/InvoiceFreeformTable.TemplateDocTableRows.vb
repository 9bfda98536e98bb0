' Builds the line-item rows of an invoice table for one page from the template's table area, fills
' each row with one field per column from the OCR words, then reconciles quantity, price, discount
' and total on every row. PopulateTemplateDocTableRows takes the page's table out of
' obResults.Tables, adds rows and fields, and puts it back at the same index, so the tables list
' is indexed by page position. It then runs CalcLineValues on each row of every table, writes the
' reconciled numbers and a suspect flag back into the fields, and drops rows whose quantity, price
' and total are all zero. GetDataType decides which columns start as amounts. In debug mode the
' column rectangles, row rectangles and matched word rectangles are appended to the OCR result
' file as keyed text sections.
Imports System.IO
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Engine
Imports PELMEVEL.OcrResults
Imports ValsaRa.FieldTypes

Namespace InvoiceLib
Partial Friend Class InvoiceFreeformTable

#Region " TEMPLATE DOC: ADD TABLE ROWS "
    ''' <summary>
    ''' Returns True when obResults holds at least one table after processing, so the result does
    ''' not tell whether any row was found. Only the page whose zero-based index equals iPageNumber
    ''' is rebuilt, but the reconciliation at the end runs over every table in obResults. xDiff
    ''' widens the horizontal window used to match words to columns, and VATPercentages is passed
    ''' through to the VAT percentage lookup.
    ''' </summary>
    Friend Function PopulateTemplateDocTableRows(ByVal oGlobals As OcrLibGlobals, ByVal obPages As OcrEngineDocumentPageCollection, _
              ByVal xDiff As Single, ByVal yDiff As Single, _
              ByRef obResults As OcrEngineDocProcessingResults, _
              ByVal bDebugMode As Boolean, ByVal iPageNumber As Integer, ByVal VATPercentages As ArrayList) As Boolean
        Dim oMgr As New PELMEVEL.Lib.OcrFieldMgr

        Dim iCurrentPage As Integer


        Dim obPage As OcrEngineDocumentPage

        For iCurrentPage = 0 To obPages.Count - 1

            ' Every other page is skipped, so the loop only serves to reach the page at
            ' iPageNumber; an index outside 0 to Count - 1 rebuilds nothing and only the
            ' reconciliation below runs.
            If iPageNumber = iCurrentPage Then
                obPage = obPages(iCurrentPage)
                ' A table rectangle with Y of zero is taken as no recognized table on this page,
                ' and nothing is built for it.
                If obPage.RecognizedTableRectangle.Y > 0 Then
                    Dim obTable As New InvoiceTable
                    obTable.LocateRegion = obPage.RecognizedTableRectangle
                    ' The zero-based page index stored here is copied onto every row and field
                    ' created below.
                    obTable.PageNumber = iCurrentPage
                    ' The same line collection is used twice: once to create the rows and once per
                    ' column to fill the fields.
                    Dim obLines As OcrEngineRecognizedLineCollection = GetTemplateTableRows(oGlobals, obPage, xDiff, yDiff)
                    Dim obEngineTable As New OcrEngineResultTable

                    ' Get the Template table from the module
                    obEngineTable = obResults.Tables(iCurrentPage)
                    ' The page's table is detached while it is filled and put back after the
                    ' column loop, so obResults.Tables must already hold an entry at this page's
                    ' index.
                    obResults.Tables.RemoveAt(iCurrentPage)
                    ' Row numbers start at 1 and count only the lines that fall inside the table
                    ' rectangle.
                    Dim iRowCount As Integer = 1
                    For Each obLine As OcrEngineRecognizedLine In obLines
                        'Add default rows
                        Dim obRect As Rectangle = New Rectangle
                        ' Each row spans the full table width and takes its vertical position and
                        ' height from the recognized line.
                        obRect.X = obPage.RecognizedTableRectangle.X
                        obRect.Width = obPage.RecognizedTableRectangle.Width
                        obRect.Y = obLine.RecognizedRectangle.Y
                        obRect.Height = obLine.RecognizedRectangle.Height
                        ' A line becomes a row when its top edge lies between the table's Top and
                        ' Bottom, both inclusive. Example: with the table from Y 400 to 900, a
                        ' line at Y 900 gives a row and one at Y 901 does not.
                        If obLine.RecognizedRectangle.Y >= obPage.RecognizedTableRectangle.Top AndAlso obLine.RecognizedRectangle.Y <= obPage.RecognizedTableRectangle.Bottom Then
                            Dim obEngineRow As New OcrEngineResultTableRow
                            obEngineRow.Number = iRowCount
                            obEngineRow.Name = "Table Row"
                            obEngineRow.ResultRectangle = obRect
                            obEngineRow.PageNumber = obTable.PageNumber
                            obEngineRow.IsSuspect = False
                            obEngineTable.Rows.Add(obEngineRow)
                            iRowCount += 1
                        End If
                    Next

                    ' iColumn indexes the second dimension of obRectangles and is advanced only in
                    ' debug mode, the only time the array is read.
                    Dim iColumn As Integer = 0
                    ' Word rectangles are kept only in debug mode, one per column for each row.
                    ' They are indexed by row and by column position.
                    Dim obRectangles(obEngineTable.Rows.Count - 1, obEngineTable.Columns.Count - 1) As Rectangle
                    ' Fields are created column by column, so each row's Fields list is in column
                    ' order; the debug output relies on this by using the field index as the
                    ' column index.
                    For Each obColumn As OcrEngineResultTableColumn In obEngineTable.Columns
                        ' iLine counts only the lines inside this column's vertical extent, and
                        ' the n-th such line is paired with the n-th row, so the column rectangle
                        ' is expected to cover the same lines as the table rectangle used to
                        ' create the rows.
                        Dim iLine As Integer = 0
                        For iLineCount As Integer = 0 To obLines.Count - 1
                            Dim obLine As OcrEngineRecognizedLine = obLines(iLineCount)
                            If obLine.RecognizedRectangle.Y >= obColumn.ResultRectangle.Top AndAlso obLine.RecognizedRectangle.Y <= obColumn.ResultRectangle.Bottom Then
                                Dim obEngineRow As OcrEngineResultTableRow = obEngineTable.Rows(iLine)
                                Dim obEngineField As New OcrEngineResultField
                                obEngineField.Name = obColumn.Name
                                ' Amount columns start at "0" and text columns at "", so a column
                                ' with no fitting word still yields a field with a neutral value.
                                obEngineField.DataType = GetDataType(obColumn.Name)
                                obEngineField.PageNumber = obTable.PageNumber
                                If obEngineField.DataType <> OcrEngineResultFieldDataType.Text Then
                                    obEngineField.Value = "0"
                                Else
                                    obEngineField.Value = ""
                                End If
                                ' The field keeps the column rectangle, not the word's; the word
                                ' rectangle is stored only in obRectangles for the debug output.
                                obEngineField.ResultRectangle = obColumn.ResultRectangle
                                obEngineField.IsSuspect = False
                                ' Only the first word whose left and right edges fall inside the
                                ' column, widened by xDiff * 30 pixels on each side, is used,
                                ' since every branch below ends with Exit For. Example: with xDiff
                                ' 1 and a column from X 500 to 700, a word from X 480 to 720 fits
                                ' and one starting at X 460 does not.
                                For Each obWord As OcrEngineRecognizedWord In obLine.Words

                                    ' Returns true if the word lies horizontally within the column
                                    If obWord.RecognizedRectangle.X >= obColumn.ResultRectangle.X - Convert.ToInt32(xDiff * 30) AndAlso _
                                       obWord.RecognizedRectangle.X + obWord.RecognizedRectangle.Width <= obColumn.ResultRectangle.X + obColumn.ResultRectangle.Width + Convert.ToInt32(xDiff * 30) Then
                                        ' oCalcField receives the parsed value from the field
                                        ' manager and is renewed for each piece in the split loop
                                        ' below.
                                        Dim oCalcField As New CalcNumberField
                                        If obEngineField.DataType = OcrEngineResultFieldDataType.Currency Then
                                            ' The word is first passed to ExistsCurrencyInWord
                                            ' with an empty piece; when that succeeds, the else
                                            ' branch takes its parsed value, and an empty parsed
                                            ' value keeps the "0" default.
                                            If Not oMgr.ExistsCurrencyInWord(oGlobals, obWord, "", oCalcField) Then
                                                ' A word that HasFirmInfo accepts leaves the field
                                                ' at "0"; leaving the loop here also skips the
                                                ' raw-text fallback and the debug rectangle.
                                                If oMgr.HasFirmInfo(oGlobals, obWord.RecognizedText, True) Then
                                                    Exit For
                                                End If
                                                ' The text is split on single spaces; more than two
                                                ' pieces whose first and last both pass IsLetters
                                                ' with 90 are treated as a phrase and also leave the
                                                ' default.
                                                Dim Words As String() = obWord.RecognizedText.Split(" "c)
                                                If Words.Length > 2 AndAlso oMgr.IsLetters(Words(0), 90) AndAlso oMgr.IsLetters(Words(Words.Length - 1), 90) Then
                                                    Exit For
                                                End If
                                                ' Each piece is tried in turn and the last one that
                                                ' yields a non-empty value wins. Example: "EUR
                                                ' 12,50" splits into two pieces, and if only the
                                                ' second parses, the field takes that value.
                                                For I As Integer = 0 To Words.Length - 1
                                                    oCalcField = New CalcNumberField
                                                    If oMgr.ExistsCurrencyInWord(oGlobals, obWord, Words(I), oCalcField) AndAlso oCalcField.Value <> "" Then
                                                        obEngineField.Value = oCalcField.Value
                                                    End If
                                                Next
                                                ' Leaving here skips the fallback below, so a
                                                ' currency word where no piece parses keeps "0"
                                                ' instead of the raw text, and no debug rectangle is
                                                ' stored.
                                                Exit For
                                            Else
                                                If oCalcField.Value <> "" Then
                                                    obEngineField.Value = oCalcField.Value
                                                End If
                                            End If
                                        ElseIf obEngineField.Name = "Table VAT" Then
                                            ' GetDataType does not list "Table VAT", so it is a
                                            ' text field matched here by name; ExistsPercInWord
                                            ' also receives all lines, the current line index and
                                            ' the known VAT percentages.
                                            If oMgr.ExistsPercInWord(oGlobals, obWord, obLines, iLineCount, oCalcField, VATPercentages) Then
                                                ' Trailing zero decimals are removed before
                                                ' conversion, longest patterns first so that ",000"
                                                ' is not cut down to a stray "0". Example: "21,00"
                                                ' becomes "21" and "6.0" becomes "6".
                                                Dim convertTest As Decimal = Convert.ToDecimal(oCalcField.Value.Replace(",000", "").Replace(".000", "").Replace(",00", "").Replace(".00", "").Replace(",0", "").Replace(".0", ""))
                                                obEngineField.Value = convertTest.ToString
                                            End If
                                        Else
                                            ' Any other column takes the trimmed word text as
                                            ' read.
                                            obEngineField.Value = obWord.RecognizedText.Trim
                                        End If
                                        ' Only text fields can still be empty here, because amount
                                        ' fields start at "0"; an unmatched VAT word or a blank
                                        ' result therefore falls back to the trimmed word text.
                                        If obEngineField.Value = "" Then
                                            obEngineField.Value = obWord.RecognizedText.Trim
                                        End If
                                        ' The word rectangle is stored at this row and column for
                                        ' the debug dump; cells with no fitting word keep an
                                        ' all-zero rectangle.
                                        If bDebugMode = True Then
                                            obRectangles(iLine, iColumn) = obWord.RecognizedRectangle
                                        End If
                                        Exit For
                                    End If
                                Next

                                ' The field is added even when no word fit the column, so every
                                ' row covered by this column gets one field for it.
                                obEngineRow.Fields.Add(obEngineField)
                                iLine += 1
                            End If
                        Next
                        ' Outside debug mode iColumn stays 0, which does no harm since
                        ' obRectangles is neither written nor read then.
                        If bDebugMode = True Then
                            iColumn += 1
                        End If
                    Next

                    ' Both branches put the table back at index iCurrentPage: removing it left
                    ' exactly iCurrentPage tables before that position, so an empty list can only
                    ' mean index 0.
                    If obResults.Tables.Count = 0 Then
                        ' Add the Invoice table to the engine results
                        obResults.Tables.Add(obEngineTable)
                    Else
                        ' Add the Invoice table to the engine results
                        obResults.Tables.Insert(iCurrentPage, obEngineTable)
                    End If

                    ' The debug dump is appended only when OCRResultFile already exists; it is
                    ' never created here. Sections are keyed by page, with tab-separated rectangle
                    ' values.
                    If bDebugMode = True Then
                        Dim sResultFile As String = OCRResultFile
                        If IO.File.Exists(sResultFile) Then
                            ' The writer is closed in Finally so the file is released even if a
                            ' write throws.
                            Dim objWriter As StreamWriter = System.IO.File.AppendText(sResultFile)
                            Try
                            Dim iColumnCounter As Integer = 0
                            If obEngineTable.Columns.Count > 0 Then
                                ' Each column line holds X, Y, width, height and the column name.
                                objWriter.WriteLine("[ColumnsPage" & iCurrentPage.ToString & "]")
                                objWriter.WriteLine("ColumnCount=" & obEngineTable.Columns.Count.ToString)
                                For Each obColumn As OcrEngineResultTableColumn In obEngineTable.Columns
                                    objWriter.WriteLine("Column" & iColumnCounter.ToString & "=" & obColumn.ResultRectangle.X.ToString & vbTab & obColumn.ResultRectangle.Y.ToString & vbTab & obColumn.ResultRectangle.Width & vbTab & obColumn.ResultRectangle.Height & vbTab & obColumn.Name)
                                    iColumnCounter += 1
                                Next
                            End If

                            Dim iRowCounter As Integer = 0
                            If obEngineTable.Rows.Count > 0 Then
                                objWriter.WriteLine("[RowsPage" & iCurrentPage.ToString & "]")
                                objWriter.WriteLine("RowCount=" & obEngineTable.Rows.Count.ToString)
                                For Each obRow As OcrEngineResultTableRow In obEngineTable.Rows
                                    ' Each row line holds the row rectangle, followed by one line
                                    ' per field with the matched word rectangle and the field
                                    ' value.
                                    objWriter.WriteLine("Row" & iRowCounter.ToString & "Rect=" & obRow.ResultRectangle.X.ToString & vbTab & obRow.ResultRectangle.Y.ToString & vbTab & obRow.ResultRectangle.Width & vbTab & obRow.ResultRectangle.Height)
                                    Dim iFieldCounter As Integer
                                    For iFieldCounter = 0 To obRow.Fields.Count - 1
                                        ' The field index doubles as the column index into
                                        ' obRectangles because fields were added in column order;
                                        ' a field whose column matched no word prints an all-zero
                                        ' rectangle.
                                        objWriter.WriteLine("Row" & iRowCounter.ToString & "Column" & iFieldCounter.ToString & "=" & obRectangles(iRowCounter, iFieldCounter).X.ToString & vbTab & obRectangles(iRowCounter, iFieldCounter).Y.ToString & vbTab & CStr(obRectangles(iRowCounter, iFieldCounter).Width) & vbTab & CStr(obRectangles(iRowCounter, iFieldCounter).Height) & vbTab & obRow.Fields(iFieldCounter).Value)
                                    Next
                                    iRowCounter += 1
                                Next
                            End If
                            Finally
                                objWriter.Close()
                            End Try
                        End If
                    End If

                End If
            End If
        Next

        ' Reconciliation runs over every table in obResults, not only the page just rebuilt, so
        ' tables of other pages are recalculated on each call.
        For Each obTable As OcrEngineResultTable In obResults.Tables

            ' Empty table entries in the list are skipped.
            If Nothing = obTable Then Continue For
            ' Make sure that we processed the tables first and then all the rows so that we control the deleting, otherwise we get into trouble because we are looping through a collection that we are removing
            Dim bRemoved As Boolean = False
            ' Removing a row while walking by index would shift the later rows, so after a removal
            ' the scan stops and restarts from position 0 until a full pass removes nothing. Rows
            ' before the removed one are therefore recalculated and renumbered again on each
            ' restart.
            Do
                bRemoved = False
                Dim iPosition As Integer = 0
                Do While iPosition < obTable.Rows.Count
                    Dim obRow As OcrEngineResultTableRow = obTable.Rows(iPosition)
                    Dim bIsSuspect As Boolean = False
                    ' A missing column counts as 0 for the calculation and is not created
                    ' afterwards; GetDecimalValue turns the field text into a Decimal.
                    Dim obEngineField As OcrEngineResultField = CType(obRow.Fields.Find("Table Quantity"), OcrEngineResultField)
                    Dim iQuantity As Decimal
                    If obEngineField <> Nothing Then
                        iQuantity = oMgr.GetDecimalValue(obEngineField.Value)
                    Else
                        iQuantity = 0
                    End If
                    obEngineField = CType(obRow.Fields.Find("Table Price"), OcrEngineResultField)
                    Dim iPrice As Decimal
                    If obEngineField <> Nothing Then
                        iPrice = oMgr.GetDecimalValue(obEngineField.Value)
                    Else
                        iPrice = 0
                    End If
                    obEngineField = CType(obRow.Fields.Find("Table Discount"), OcrEngineResultField)
                    Dim iDiscount As Decimal
                    If obEngineField <> Nothing Then
                        iDiscount = oMgr.GetDecimalValue(obEngineField.Value)
                    Else
                        iDiscount = 0
                    End If
                    obEngineField = CType(obRow.Fields.Find("Table Total"), OcrEngineResultField)
                    Dim iTotal As Decimal
                    If obEngineField <> Nothing Then
                        iTotal = oMgr.GetDecimalValue(obEngineField.Value)
                    Else
                        iTotal = 0
                    End If

                    ' CalcLineValues may rewrite all four values in place; its Boolean result is
                    ' not used here, only the suspect flag.
                    CalcLineValues(iQuantity, iPrice, iDiscount, iTotal, bIsSuspect)
                    ' All four fields get the same suspect flag, since the check concerns the line
                    ' as a whole. Values are written back with Decimal.ToString, so the stored
                    ' text follows the current culture's decimal separator.
                    obEngineField = CType(obRow.Fields.Find("Table Quantity"), OcrEngineResultField)
                    If obEngineField <> Nothing Then
                        obEngineField.Value = iQuantity.ToString
                        obEngineField.IsSuspect = bIsSuspect
                    End If
                    obEngineField = CType(obRow.Fields.Find("Table Price"), OcrEngineResultField)
                    If obEngineField <> Nothing Then
                        obEngineField.Value = iPrice.ToString
                        obEngineField.IsSuspect = bIsSuspect
                    End If
                    obEngineField = CType(obRow.Fields.Find("Table Discount"), OcrEngineResultField)
                    If obEngineField <> Nothing Then
                        obEngineField.Value = iDiscount.ToString
                        obEngineField.IsSuspect = bIsSuspect
                    End If
                    obEngineField = CType(obRow.Fields.Find("Table Total"), OcrEngineResultField)
                    If obEngineField <> Nothing Then
                        obEngineField.Value = iTotal.ToString
                        obEngineField.IsSuspect = bIsSuspect
                    End If
                    ' Row numbers are reset to position + 1 on every pass, so they stay
                    ' consecutive after removals.
                    obRow.Number = iPosition + 1
                    ' A line with no quantity, price or total is dropped whatever its discount
                    ' holds.
                    If iQuantity = Decimal.Zero AndAlso iPrice = Decimal.Zero AndAlso iTotal = Decimal.Zero Then
                        obTable.Rows.RemoveAt(iPosition)
                        bRemoved = True
                        Exit Do
                    End If
                    iPosition += 1
                Loop
            Loop While bRemoved = True
        Next
        ' True only means that obResults holds at least one table, which may include tables from
        ' other pages.
        If obResults.Tables.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reconciles one line's quantity, price, discount and total, all passed ByRef and rewritten in
    ''' place. The discount is read either as a percentage or as an amount per unit, whichever
    ''' formula fits; after a percentage fit it is turned into an amount per unit, price * discount
    ''' / 100. Returns False with bSuspected True only when no rule gives a consistent set;
    ''' otherwise it returns True with bSuspected False.
    ''' </summary>
    Private Function CalcLineValues(ByRef iQuantity As Decimal, ByRef iPrice As Decimal, _
                                    ByRef iDiscount As Decimal, ByRef iTotal As Decimal, _
                                    ByRef bSuspected As Boolean) As Boolean
        Dim bReturn As Boolean = True
        'Try to fill the data based on the situation
        Dim oMgr As New PELMEVEL.Lib.OcrFieldMgr
        Dim iCalcTotal As Decimal = 0
        ' With all three values read, the total is recomputed under several readings in turn, and
        ' the first reading that matches in absolute value is kept; on a match the sign of the
        ' computed total replaces the one read.
        If iQuantity <> Decimal.Zero AndAlso iPrice <> Decimal.Zero AndAlso iTotal <> Decimal.Zero Then
            bSuspected = False
            'quantity and price and total are filled, check if the calculation is correct
            iCalcTotal = Math.Round(iQuantity * (iPrice * ((100 - iDiscount) / 100)), 2, MidpointRounding.AwayFromZero)
            If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                ' calculation is good, return
                iTotal = iCalcTotal
                iDiscount = Math.Round(iPrice * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                Return bReturn
            End If
            ' A price whose Decimal text has no separator was read without decimals, so it is
            ' retried as price / 10, / 100 and / 1000, and the first fit replaces the price.
            ' Example: quantity 2, price 1250, no discount, total 25: 125 gives 250, 12.5 gives
            ' 25, so the price becomes 12.5.
            If iPrice.ToString.IndexOf("."c) = -1 AndAlso iPrice.ToString.IndexOf(","c) = -1 Then
                'only check suspected errors on an integer value
                Dim iTmp As Decimal
                iTmp = iPrice / 10
                iCalcTotal = Math.Round(iQuantity * (iTmp * ((100 - iDiscount) / 100)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    iDiscount = Math.Round(iTmp * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
                ' 0,00 and 0,50 scan typical error if it should be 0.5
                iTmp = iTmp / 10
                iCalcTotal = Math.Round(iQuantity * (iTmp * ((100 - iDiscount) / 100)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    iDiscount = Math.Round(iTmp * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
                iTmp = iTmp / 10
                iCalcTotal = Math.Round(iQuantity * (iTmp * ((100 - iDiscount) / 100)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    iDiscount = Math.Round(iTmp * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
            End If
            ' A total without separator is compared as total / 10, / 100 and / 1000 against the
            ' computed total, which is kept on a fit. Example: quantity 3, price 4.5, no discount,
            ' total 1350: 1350 / 100 = 13.5 matches 3 * 4.5.
            If iTotal.ToString.IndexOf("."c) = -1 AndAlso iTotal.ToString.IndexOf(","c) = -1 Then
                'only check suspected errors on an integer value
                iCalcTotal = Math.Round(iQuantity * (iPrice * ((100 - iDiscount) / 100)), 2, MidpointRounding.AwayFromZero)
                Dim iTmp As Decimal
                iTmp = iTotal / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iDiscount = Math.Round(iPrice * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
                iTmp = iTmp / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iDiscount = Math.Round(iPrice * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
                iTmp = iTmp / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iDiscount = Math.Round(iPrice * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
            End If
            'maybe no discount on the price
            iCalcTotal = Math.Round(iQuantity * (iPrice - (iDiscount)), 2, MidpointRounding.AwayFromZero)
            ' From here the discount is read as an amount per unit and is left as read: total =
            ' quantity * (price - discount). Example: quantity 2, price 10, discount 1, total 18
            ' fails the percentage reading (19.8) and every scaling try, then 2 * (10 - 1) = 18
            ' matches.
            If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                ' calculation is good, return
                iTotal = iCalcTotal
                Return bReturn
            End If
            ' The same price scaling by 10, 100 and 1000 is tried under the amount reading.
            If iPrice.ToString.IndexOf("."c) = -1 AndAlso iPrice.ToString.IndexOf(","c) = -1 Then
                'only check suspected errors on an integer value
                Dim iTmp As Decimal
                iTmp = iPrice / 10
                iCalcTotal = Math.Round(iQuantity * (iTmp - (iDiscount)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    Return bReturn
                End If
                ' 0,00 and 0,50 scan typical error if it should be 0.5
                iTmp = iTmp / 10
                iCalcTotal = Math.Round(iQuantity * (iTmp - (iDiscount)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    Return bReturn
                End If
                iTmp = iTmp / 10
                iCalcTotal = Math.Round(iQuantity * (iTmp - (iDiscount)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    Return bReturn
                End If
            End If
            ' The same total scaling by 10, 100 and 1000 is tried under the amount reading.
            If iTotal.ToString.IndexOf("."c) = -1 AndAlso iTotal.ToString.IndexOf(","c) = -1 Then
                'only check suspected errors on an integer value
                iCalcTotal = Math.Round(iQuantity * (iPrice - (iDiscount)), 2, MidpointRounding.AwayFromZero)
                Dim iTmp As Decimal
                iTmp = iTotal / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    Return bReturn
                End If
                iTmp = iTmp / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    Return bReturn
                End If
                iTmp = iTmp / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    Return bReturn
                End If
            End If
            ' now we know that something else is wrong, it seems that th discount value is wrong
            iDiscount = Math.Round(iPrice - iTotal / iQuantity, 2, MidpointRounding.AwayFromZero)
            ' The discount was just derived as price - total / quantity, rounded to cents, so this
            ' check fails only when that rounding changes the product. Example: quantity 4, price
            ' 5, total 16 give discount 1, and 4 * (5 - 1) = 16.
            iCalcTotal = Math.Round(iQuantity * (iPrice - (iDiscount)), 2, MidpointRounding.AwayFromZero)
            If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                ' calculation is good, return
                iTotal = iCalcTotal
                Return bReturn
            End If
            ' For each scaled price the discount is derived again as total * 100 / (scaled price *
            ' quantity) and then applied as an amount, quantity * (scaled price - discount).
            If iPrice.ToString.IndexOf("."c) = -1 AndAlso iPrice.ToString.IndexOf(","c) = -1 Then
                'only check suspected errors on an integer value
                Dim iTmp As Decimal
                iTmp = iPrice / 10
                iDiscount = Math.Round((iTotal * 100) / (iTmp * iQuantity), 2, MidpointRounding.AwayFromZero)
                iCalcTotal = Math.Round(iQuantity * (iTmp - (iDiscount)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    Return bReturn
                End If
                ' 0,00 and 0,50 scan typical error if it should be 0.5
                iTmp = iTmp / 10
                iDiscount = Math.Round((iTotal * 100) / (iTmp * iQuantity), 2, MidpointRounding.AwayFromZero)
                iCalcTotal = Math.Round(iQuantity * (iTmp - (iDiscount)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    Return bReturn
                End If
                iTmp = iTmp / 10
                iDiscount = Math.Round((iTotal * 100) / (iTmp * iQuantity), 2, MidpointRounding.AwayFromZero)
                iCalcTotal = Math.Round(iQuantity * (iTmp - (iDiscount)), 2, MidpointRounding.AwayFromZero)
                If Math.Abs(iCalcTotal) = Math.Abs(iTotal) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    iPrice = iTmp
                    Return bReturn
                End If
            End If
            ' With a total that has no separator, the discount is derived as total * 100 / (price
            ' * quantity) and the resulting total is checked against the read total scaled down by
            ' 10, 100 and 1000.
            If iTotal.ToString.IndexOf("."c) = -1 AndAlso iTotal.ToString.IndexOf(","c) = -1 Then
                'only check suspected errors on an integer value
                iDiscount = Math.Round((iTotal * 100) / (iPrice * iQuantity), 2, MidpointRounding.AwayFromZero)
                iCalcTotal = Math.Round(iQuantity * (iPrice - (iDiscount)), 2, MidpointRounding.AwayFromZero)
                Dim iTmp As Decimal
                iTmp = iTotal / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    Return bReturn
                End If
                iTmp = iTmp / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    Return bReturn
                End If
                iTmp = iTmp / 10
                If Math.Abs(iCalcTotal) = Math.Abs(iTmp) Then
                    ' calculation is good, return
                    iTotal = iCalcTotal
                    Return bReturn
                End If
            End If
        End If
        ' The flag is set to True only when no consistent set can be found.
        bSuspected = False
        ' A line whose three values were all read but never fitted also reaches this point; none
        ' of the branches below applies to it, so it ends in the final Else, and its discount may
        ' keep a value derived above instead of the one read.
        If iQuantity <> Decimal.Zero AndAlso iPrice <> Decimal.Zero AndAlso iTotal = Decimal.Zero Then
            ' When a total is missing, IsCurrency on the discount text picks the reading: rejected
            ' text is a percentage, accepted text an amount per unit. Example as a percentage:
            ' quantity 3, price 20, discount 5 give total 57 and a discount of 1.00.
            If oMgr.IsCurrency(iDiscount.ToString(), 100) = False Then
                'Percentage
                'If no discount is given we can simply calculate as total = price * quantity
                iTotal = Math.Round(iQuantity * (iPrice * ((100 - iDiscount) / 100)), 2, MidpointRounding.AwayFromZero)
                ' A computed total of zero, as with a 100 percent discount, does not return, and
                ' the line ends up suspect.
                If iTotal <> Decimal.Zero Then
                    'We must take into account all discounts, so the discount amount goes into discount
                    iDiscount = Math.Round(iPrice * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
            Else
                'If no discount is given we can simply calculate as total = price * quantity
                iTotal = Math.Round(iQuantity * (iPrice - iDiscount), 2, MidpointRounding.AwayFromZero)
                If iTotal <> Decimal.Zero Then
                    Return bReturn
                End If

            End If

        End If
        ' When a price is missing, the percentage reading gives price = total * 100 / (quantity *
        ' (100 - discount)). Example: quantity 2, total 18, discount 10 give 1800 / 180 = 10, and
        ' the discount becomes 1.00.
        If iQuantity <> Decimal.Zero AndAlso iPrice = Decimal.Zero AndAlso iTotal <> Decimal.Zero Then
            If oMgr.IsCurrency(iDiscount.ToString(), 100) = False Then
                'Percentage
                'No price is given, we can calculate price = total * (100 - discount) / quantity
                iPrice = Math.Round((iTotal * 100) / (iQuantity * (100 - iDiscount)), 2, MidpointRounding.AwayFromZero)
                If iPrice <> Decimal.Zero Then
                    'We must take into account all discounts, so the discount amount goes into discount
                    iDiscount = Math.Round(iPrice * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
            Else
                'No price is given, we can calculate price = total / quantity + discount
                iPrice = Math.Round(iTotal / iQuantity + iDiscount, 2, MidpointRounding.AwayFromZero)
                ' Under the amount reading, quantity 2, total 18 and discount 1 give price 18 / 2
                ' + 1 = 10; a derived price of zero falls through and the line ends up suspect.
                If iPrice <> Decimal.Zero Then
                    Return bReturn
                End If
            End If
        End If
        ' When a quantity is missing, the percentage reading gives quantity = total * 100 / (price
        ' * (100 - discount)); a zero result falls through and the line ends up suspect.
        If iQuantity = Decimal.Zero AndAlso iPrice <> Decimal.Zero AndAlso iTotal <> Decimal.Zero Then
            If oMgr.IsCurrency(iDiscount.ToString(), 100) = False Then
                'Percentage
                'No quantity is given, we can calculate quantity = total * (100 - discount) / price
                iQuantity = Math.Round((iTotal * 100) / (iPrice * (100 - iDiscount)), 2, MidpointRounding.AwayFromZero)
                If iQuantity <> Decimal.Zero Then
                    ' When the derived quantity is at most this constant and the price has no
                    ' separator, the price is treated as scaled. iTmp is price multiplied by the
                    ' derived quantity, and the quantity is recomputed from it.
                    If iQuantity <= Convert.ToDecimal(ltConstantsCalcNumber.rcDayMonthYearOne) AndAlso iPrice.ToString.IndexOf("."c) = -1 AndAlso iPrice.ToString.IndexOf(","c) = -1 Then
                        Dim iTmp As Decimal
                        ' Because the derived quantity is about total * 100 / (price * (100 -
                        ' discount)), iTmp comes out near total * 100 / (100 - discount) and the
                        ' recomputed quantity comes out close to 1. Example, if 0.01 lies within
                        ' the limit: price 500, total 5, no discount give quantity 0.01, iTmp 5,
                        ' then quantity 1 and price 5.
                        iTmp = iQuantity * iPrice
                        iQuantity = Math.Round((iTotal * 100) / (iTmp * (100 - iDiscount)), 2, MidpointRounding.AwayFromZero)
                        iPrice = iTmp
                        iDiscount = Math.Round(iTmp * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                        Return bReturn
                    End If
                    'We must take into account all discounts, so the discount amount goes into discount
                    iDiscount = Math.Round(iPrice * (iDiscount / 100), 2, MidpointRounding.AwayFromZero)
                    Return bReturn
                End If
            Else
                'No quantity is given, we can calculate quantity = total  / (price - discount)
                Dim iUnitPrice As Decimal = Math.Round((iPrice - iDiscount), 2, MidpointRounding.AwayFromZero)
                ' A discount equal to the price makes the unit price zero, so the division is
                ' skipped, the quantity stays 0 and the line ends up suspect. Example: price 10,
                ' discount 2, total 40 give quantity 40 / 8 = 5.
                If iUnitPrice <> Decimal.Zero Then
                    iQuantity = Math.Round(Math.Round(iTotal, 2, MidpointRounding.AwayFromZero) / iUnitPrice, 2, MidpointRounding.AwayFromZero)
                End If
                If iQuantity <> Decimal.Zero Then
                    Return bReturn
                End If
            End If
        End If
        ' When only a total was read, the line becomes one unit at that total with no discount.
        ' Example: total 49.95 gives quantity 1 and price 49.95.
        If iQuantity = Decimal.Zero AndAlso iPrice = Decimal.Zero AndAlso iTotal <> Decimal.Zero Then
            iQuantity = 1
            iPrice = iTotal
            iDiscount = 0
        ElseIf iQuantity = Decimal.Zero AndAlso iPrice <> Decimal.Zero AndAlso iTotal = Decimal.Zero Then
            'see if values were filled, but empty ones can not be given to the PutLineOnDocument module
        Else
            ' Every other combination ends here: all three values zero, a derivation above that
            ' gave zero, or three read values that no reading fitted.
            bReturn = False
            bSuspected = True

        End If

        Return bReturn

    End Function

    ''' <summary>
    ''' Maps a column name to a field data type: the line-item amount columns and the invoice total
    ''' columns are Currency, "VAT Percentage" is Percentage, and any other name, "Table VAT"
    ''' included, is Text. PopulateTemplateDocTableRows uses the result to choose each field's
    ''' default value and parsing branch.
    ''' </summary>
    Friend Shared Function GetDataType(ByVal sColumnName As String) As OcrEngineResultFieldDataType
        Select Case sColumnName
            Case "Table Quantity", "Table Price", "Table Discount", "Table Total", "Table Total Incl."
                Return OcrEngineResultFieldDataType.Currency
            Case "VAT Percentage"
                Return OcrEngineResultFieldDataType.Percentage
            Case "Total Amount (VAT excl.)", "Total VAT", "Total Amount"
                Return OcrEngineResultFieldDataType.Currency
            Case Else
                Return OcrEngineResultFieldDataType.Text
        End Select


    End Function

    ''' <summary>
    ''' Forwards to the AddTableColumns overload that takes an ArrayList after the page, passing a
    ''' new empty one there; all other arguments, sPerc included, are passed through unchanged.
    ''' </summary>
    Private Function AddTableColumns(ByVal oGlobals As OcrLibGlobals, ByVal oScanType As Wrapper.Defines.OcrDocumentScanType, _
                                     ByVal obPage As OcrEngineDocumentPage, ByVal obLines As OcrEngineRecognizedLineCollection, _
                                     ByVal xDiff As Single, ByVal yDiff As Single, ByRef obTable As InvoiceTable, ByVal sPerc As ArrayList) As Boolean
        Return AddTableColumns(oGlobals, _
                        oScanType, _
                        obPage, _
                        New ArrayList, _
                        obLines, _
                        xDiff, _
                        yDiff, _
                        obTable, sPerc)
    End Function
#End Region

End Class
End Namespace

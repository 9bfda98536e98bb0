' Builds line-item result tables from OCR pages and adds them to the results. For each page with a
' recognised table area, it gathers vertical rules, joins broken ones, and fetches the text lines
' that become rows. It then defines the columns or reuses those of the first existing result
' table. Each row gets one field per column, filled from the first word that falls inside that
' column's horizontal span. Later pages append rows to the reused table. At the end, every row's
' quantity, price, discount and total are passed through CalcLineValues, and the resulting suspect
' flag is stored on those fields.
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.Engine

Namespace InvoiceLib
    Partial Friend Class InvoiceFreeformTable

        ''' <summary>
        ''' Tables collect in obResults, which is passed ByRef. xDiff scales the horizontal word
        ''' tolerance, and VATPercentages is handed on to row, column and percentage detection.
        ''' </summary>
        Friend Function PopulateDocTableRows(ByVal oGlobals As PELMEVEL.Engine.OcrLibGlobals, ByVal oScanType As OcrDocumentScanType, ByVal obLanguage As DocumentLanguage, ByVal obPages As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection, ByVal xDiff As Single, ByVal yDiff As Single, ByRef obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults, ByVal bDebugMode As Boolean, ByVal VATPercentages As ArrayList) As Boolean
            ' A single OcrFieldMgr serves all word checks on every page and the decimal parsing in
            ' the final pass.
            Dim obLookInWord As New PELMEVEL.Lib.OcrFieldMgr
            For i As Integer = 0 To obPages.Count - 1

                Dim obPage As PELMEVEL.OcrResults.OcrEngineDocumentPage = obPages.Item(i)
                ' A page whose table rectangle has a Y of zero or less has no table and produces
                ' nothing.
                If obPage.RecognizedTableRectangle.Y <= 0 Then Continue For

                Dim oTable As New InvoiceTable
                oTable.LocateRegion = obPage.RecognizedTableRectangle
                ' PageNumber is the zero-based index into obPages, and it is copied to the table,
                ' its columns, rows and fields.
                oTable.PageNumber = i

                ' vertical lines
                Dim obVertLines As PELMEVEL.OcrResults.OcrEngineRecognizedVertLineCollection
                obVertLines = obPage.VertLines

                Dim lstTable As ArrayList
                ' The search band starts 150 units above the table top and ends at its bottom. For
                ' Y=400 and Height=600 it covers 250 to 1000.
                lstTable = RetrieveLinesVert(obVertLines, oTable.LocateRegion.Y - 150, oTable.LocateRegion.Y + oTable.LocateRegion.Height, xDiff)


                If lstTable.Count > 0 Then

                    ' If the first rule sits more than 30% of the table width to the right of the
                    ' table's left edge, a 15-wide rule at X=0 is added to bound the first column.
                    ' With width 1000 the limit is 300, so a first rule 350 in from the edge
                    ' triggers it.
                    If (CType(lstTable(0), Drawing.Rectangle).X - (oTable.LocateRegion.X) > Convert.ToInt16(oTable.LocateRegion.Width * 0.3)) Then
                        lstTable.Insert(0, New Drawing.Rectangle(0, oTable.LocateRegion.Top, 15, oTable.LocateRegion.Height))
                    End If

                End If

                'remove lines that are close to each other
                Dim idxLine As Integer
                ' The loop walks backwards, so RemoveAt never shifts an entry that is still to be
                ' visited. A merged entry is compared again with its own predecessor, so a chain
                ' of fragments collapses into one rule.
                For idxLine = lstTable.Count - 1 To 1 Step -1

                    ' Only neighbouring entries are compared. Two rules count as one column edge
                    ' when their X values differ by 3 or less.
                    If Math.Abs(CType(lstTable(idxLine), Drawing.Rectangle).X - CType(lstTable(idxLine - 1), Drawing.Rectangle).X) <= 3 Then

                        Dim rTmp As Drawing.Rectangle = CType(lstTable(idxLine - 1), Drawing.Rectangle)

                        ' This branch covers the current rule starting where the previous one
                        ' ends. Example: previous Y=100 H=200 and current Y=302 H=150 gives
                        ' 302-100-200=2, so they merge into Y=100 H=350.
                        If Math.Abs((CType(lstTable(idxLine), Drawing.Rectangle).Y - CType(lstTable(idxLine - 1), Drawing.Rectangle).Y) - CType(lstTable(idxLine - 1), Drawing.Rectangle).Height) <= 3 Then

                            rTmp.Height = CType(lstTable(idxLine), Drawing.Rectangle).Height + CType(lstTable(idxLine - 1), Drawing.Rectangle).Height
                            lstTable(idxLine - 1) = rTmp
                            lstTable.RemoveAt(idxLine)

                        ElseIf Math.Abs((CType(lstTable(idxLine - 1), Drawing.Rectangle).Y - CType(lstTable(idxLine), Drawing.Rectangle).Y) - CType(lstTable(idxLine), Drawing.Rectangle).Height) <= 3 Then
                            ' This is the mirror case, where the previous rule starts just below
                            ' the current one, so the merged rule takes the current rule's higher
                            ' Y.
                            rTmp.Y = CType(lstTable(idxLine), Drawing.Rectangle).Y
                            rTmp.Height = CType(lstTable(idxLine), Drawing.Rectangle).Height + CType(lstTable(idxLine - 1), Drawing.Rectangle).Height
                            lstTable(idxLine - 1) = rTmp
                            lstTable.RemoveAt(idxLine)
                        End If


                    End If

                Next

                Dim obLines As PELMEVEL.OcrResults.OcrEngineRecognizedLineCollection
                ' With more than four rules left after merging, the rule-based overloads are used
                ' both here and for the columns. Otherwise the overloads without rules are used.
                If lstTable.Count > 4 Then
                    obLines = GetPageTableRows(oGlobals, oScanType, obPage, lstTable, xDiff, yDiff, VATPercentages)
                Else
                    obLines = GetPageTableRows(oGlobals, oScanType, obPage, xDiff, yDiff, VATPercentages)
                End If
                ' Columns are defined anew only when there is no result table yet or when the
                ' first table has no columns.
                Dim bEmptyTable As Boolean = (obResults.Tables.Count = 0)
                If Not (bEmptyTable) Then
                    bEmptyTable = (obResults.Tables(0).Columns.Count = 0)
                End If
                Dim obTable As New PELMEVEL.OcrResults.OcrEngineResultTable

                If bEmptyTable Then
                    If lstTable.Count > 4 Then
                        ' If no columns can be built, the page is skipped completely, with no
                        ' table, rows or debug output.
                        If Not AddTableColumns(oGlobals, oScanType, obPage, lstTable, obLines, xDiff, yDiff, oTable, VATPercentages) Then
                            Continue For
                        End If
                    Else
                        If Not AddTableColumns(oGlobals, oScanType, obPage, obLines, xDiff, yDiff, oTable, VATPercentages) Then
                            Continue For
                        End If
                    End If


                    obTable.Name = "Result Table"
                    obTable.PageNumber = oTable.PageNumber
                    obTable.ResultRectangle = oTable.LocateRegion
                    obTable.IsSuspect = False

                    For Each oColumn As InvoiceTableColumn In oTable.Columns


                        Dim obColRect As New Drawing.Rectangle
                        obColRect.X = oColumn.LocateRegion.X
                        obColRect.Width = oColumn.LocateRegion.Width
                        ' Each column keeps its own X and width but takes the full vertical extent
                        ' of the page's table. The InvoiceTableColumn is updated too.
                        obColRect.Y = obPage.RecognizedTableRectangle.Y
                        obColRect.Height = obPage.RecognizedTableRectangle.Height
                        oColumn.LocateRegion = obColRect

                        Dim obTableColumn As New PELMEVEL.OcrResults.OcrEngineResultTableColumn
                        obTableColumn.Name = oColumn.Name
                        obTableColumn.ResultRectangle = obColRect
                        obTableColumn.PageNumber = oTable.PageNumber
                        obTableColumn.DataType = GetDataType(oColumn.Name)
                        obTableColumn.IsSuspect = False
                        obTable.Columns.Add(obTableColumn)

                    Next
                Else

                    ' The reused table is taken out here and added back after its rows are filled,
                    ' so it ends up last in obResults.Tables.
                    obTable = obResults.Tables(0)
                    obResults.Tables.RemoveAt(0)

                End If

                ' Row numbers restart at 1 on every page, even when rows are appended to a reused
                ' table. nFirstRow marks where this page's rows begin in obTable.Rows.
                Dim nCounter As Integer = 1
                Dim nFirstRow As Integer = obTable.Rows.Count

                For Each obLine As PELMEVEL.OcrResults.OcrEngineRecognizedLine In obLines


                    Dim obRowRect As New Drawing.Rectangle
                    obRowRect.X = obPage.RecognizedTableRectangle.X
                    obRowRect.Width = obPage.RecognizedTableRectangle.Width
                    obRowRect.Y = obLine.RecognizedRectangle.Y
                    obRowRect.Height = obLine.RecognizedRectangle.Height

                    ' A line becomes a row only if its top Y lies within the table's top and
                    ' bottom, inclusive. The row spans the table's width, with the line's Y and
                    ' height.
                    If obLine.RecognizedRectangle.Y >= obPage.RecognizedTableRectangle.Top AndAlso obLine.RecognizedRectangle.Y <= obPage.RecognizedTableRectangle.Bottom Then
                        Dim obTableRow As New PELMEVEL.OcrResults.OcrEngineResultTableRow
                        obTableRow.Number = nCounter
                        obTableRow.Name = "Table Row"
                        obTableRow.ResultRectangle = obRowRect
                        obTableRow.PageNumber = oTable.PageNumber
                        obTableRow.IsSuspect = False
                        obTable.Rows.Add(obTableRow)
                        nCounter += 1
                    End If


                Next

                Dim colIdx As Integer = 0

                ' This holds debug rectangles for every row of obTable, earlier pages included,
                ' with column slots 0 to 15. Slots that are never set remain empty rectangles.
                Dim obRectArray As Drawing.Rectangle(,) = New Drawing.Rectangle(obTable.Rows.Count - 1, 15) {}

                For Each dbCol As PELMEVEL.OcrResults.OcrEngineResultTableColumn In obTable.Columns

                    ' Starting at nFirstRow places this page's fields on the rows just added, in
                    ' the same line order.
                    Dim rowIdx As Integer = nFirstRow
                    For lineIdx As Integer = 0 To obLines.Count - 1

                        Dim obLine As PELMEVEL.OcrResults.OcrEngineRecognizedLine = obLines(lineIdx)

                        ' This test picks the same lines as the row test above, also for columns
                        ' reused from an earlier page, which keeps rowIdx in step with obTable.Rows.
                        If obLine.RecognizedRectangle.Y >= obPage.RecognizedTableRectangle.Top AndAlso obLine.RecognizedRectangle.Y <= obPage.RecognizedTableRectangle.Bottom Then

                            Dim dbRow As PELMEVEL.OcrResults.OcrEngineResultTableRow
                            dbRow = obTable.Rows(rowIdx)
                            Dim dbField As New PELMEVEL.OcrResults.OcrEngineResultField
                            dbField.Name = dbCol.Name
                            dbField.DataType = GetDataType(dbCol.Name)
                            dbField.PageNumber = oTable.PageNumber

                            ' Non-string fields default to "0" and string fields to empty. So
                            ' every row gets a field for every column, even when no word matches.
                            If dbField.DataType <> PELMEVEL.OcrResults.OcrEngineResultFieldDataType.String Then
                                dbField.Value = "0"
                            Else
                                dbField.Value = String.Empty
                            End If

                            dbField.ResultRectangle = dbCol.ResultRectangle
                            dbField.IsSuspect = False

                            For Each obWord As PELMEVEL.OcrResults.OcrEngineRecognizedWord In obLine.Words


                                ' The tolerance is xDiff*30, rounded, on each side. With xDiff=1.2
                                ' a word may start up to 36 left of the column and end up to 36
                                ' past its right edge.
                                If obWord.RecognizedRectangle.X >= dbCol.ResultRectangle.X - Convert.ToInt32(xDiff * 30) AndAlso obWord.RecognizedRectangle.X + obWord.RecognizedRectangle.Width <= dbCol.ResultRectangle.X + dbCol.ResultRectangle.Width + Convert.ToInt32(xDiff * 30) Then

                                    Dim odCurrencyData As New CalcNumberField

                                    If dbField.DataType = PELMEVEL.OcrResults.OcrEngineResultFieldDataType.Float Then

                                        ' The whole word is tested first, using an empty second
                                        ' argument. When that succeeds, the value it found is
                                        ' taken directly.
                                        If Not obLookInWord.ExistsCurrencyInWord(oGlobals, obWord, "", odCurrencyData) Then
                                            ' Leaving the word loop here keeps the field at its
                                            ' default value.
                                            If obLookInWord.HasFirmInfo(oGlobals, obWord.RecognizedText, True) Then Exit For

                                            Dim WordsArr() As String = obWord.RecognizedText.Split(" "c)

                                            ' Text of three or more space-separated parts that
                                            ' begins and ends with letters, judged by IsLetters
                                            ' with 90, is treated as text and not as an amount.
                                            If WordsArr.Length > 2 AndAlso obLookInWord.IsLetters(WordsArr(0), 90) AndAlso obLookInWord.IsLetters(WordsArr(WordsArr.Length - 1), 90) Then Exit For

                                            ' Each part is tried on its own, and a later
                                            ' successful part overwrites an earlier one, so the
                                            ' last amount found wins.
                                            For wordIdx As Integer = 0 To WordsArr.Length - 1
                                                odCurrencyData = New CalcNumberField
                                                If obLookInWord.ExistsCurrencyInWord(oGlobals, obWord, WordsArr(wordIdx), odCurrencyData) Then
                                                    If odCurrencyData.Value <> String.Empty Then dbField.Value = odCurrencyData.Value
                                                End If
                                            Next
                                            ' This exit skips the empty-value fallback and the
                                            ' debug rectangle, so a float field keeps "0" or the
                                            ' last amount found.
                                            Exit For
                                        Else
                                            If odCurrencyData.Value <> String.Empty Then dbField.Value = odCurrencyData.Value
                                        End If

                                    ElseIf dbField.Name = "Table VAT" Then

                                        ' ExistsPercInWord also receives the lines and the current
                                        ' line index, along with the allowed VAT percentages.
                                        If obLookInWord.ExistsPercInWord(oGlobals, obWord, obLines, lineIdx, odCurrencyData, VATPercentages) Then
                                            ' Zero decimal groups are removed longest first:
                                            ' "19.00" becomes "19" and "5.000" becomes "5".
                                            ' Removing ".00" first would turn "5.000" into "50".
                                            Dim Val As Decimal = Convert.ToDecimal(odCurrencyData.Value.Replace(",000", "").Replace(".000", "").Replace(",00", "").Replace(".00", "").Replace(",0", "").Replace(".0", ""))
                                            dbField.Value = Val.ToString
                                        End If

                                    Else
                                        dbField.Value = obWord.RecognizedText.Trim
                                    End If

                                    ' The raw word text is used when the earlier steps left the
                                    ' value empty, for example a string-typed column with no
                                    ' percentage found.
                                    If dbField.Value = String.Empty Then
                                        dbField.Value = obWord.RecognizedText.Trim
                                    End If

                                    ' The matched word's rectangle is stored at the absolute row
                                    ' index and the debug column index for the file output.
                                    If bDebugMode Then
                                        obRectArray(rowIdx, colIdx) = obWord.RecognizedRectangle
                                    End If

                                    ' Only the first word inside the column's span is used for
                                    ' each line.
                                    Exit For


                                End If

                            Next

                            dbRow.Fields.Add(dbField)
                            rowIdx += 1

                        End If

                    Next
                    ' colIdx is used only to index the debug array, so it advances only in debug
                    ' mode.
                    If bDebugMode Then colIdx += 1
                Next

                ' One table is added per processed page, either new or the reused one moved to the
                ' end.
                obResults.Tables.Add(obTable)

                If bDebugMode Then
                    ' The debug file is appended to only if it already exists; it is never created
                    ' here.
                    Dim strOCRResultFilePath As String = OCRResultFile

                    If IO.File.Exists(strOCRResultFilePath) Then
                        Using fileWriter As IO.StreamWriter = IO.File.AppendText(strOCRResultFilePath)
                        Dim iTxtFileLine As Integer = 0
                        If obTable.Columns.Count > 0 Then
                            fileWriter.WriteLine("[ColumnsPage" + i.ToString + "]")
                            fileWriter.WriteLine("ColumnCount=" + obTable.Columns.Count.ToString)
                            For Each obColumnsText As PELMEVEL.OcrResults.OcrEngineResultTableColumn In obTable.Columns
                                fileWriter.WriteLine("Column" & iTxtFileLine.ToString & "=" & obColumnsText.ResultRectangle.X.ToString & vbTab & obColumnsText.ResultRectangle.Y.ToString & vbTab & obColumnsText.ResultRectangle.Width & vbTab & obColumnsText.ResultRectangle.Height & vbTab & obColumnsText.Name)
                                iTxtFileLine += 1
                            Next

                        End If

                        Dim iRowCount As Integer = 0

                        If obTable.Rows.Count > 0 Then
                            fileWriter.WriteLine("[RowsPage" + i.ToString + "]")
                            fileWriter.WriteLine("RowCount=" + obTable.Rows.Count.ToString)
                            For Each dbRow As PELMEVEL.OcrResults.OcrEngineResultTableRow In obTable.Rows
                                fileWriter.WriteLine("Row" & iRowCount.ToString & "Rect=" & dbRow.ResultRectangle.X.ToString & vbTab & dbRow.ResultRectangle.Y.ToString & vbTab & dbRow.ResultRectangle.Width & vbTab & dbRow.ResultRectangle.Height)

                                For jj As Integer = 0 To dbRow.Fields.Count - 1
                                    ' Each field is written with the rectangle stored for the same
                                    ' row and column position.
                                    fileWriter.WriteLine("Row" & iRowCount.ToString & "Column" & jj.ToString & "=" & obRectArray(iRowCount, jj).X.ToString & vbTab & obRectArray(iRowCount, jj).Y.ToString & vbTab & obRectArray(iRowCount, jj).Width & vbTab & obRectArray(iRowCount, jj).Height & vbTab & dbRow.Fields(jj).Value)
                                Next

                                iRowCount += 1
                            Next

                        End If
                        End Using

                    End If

                End If

            Next

            ' check total lines price
            For Each TBL As PELMEVEL.OcrResults.OcrEngineResultTable In obResults.Tables
                ' This pass covers every table in obResults, including any that were already there
                ' before the call.
                For Each ROW As PELMEVEL.OcrResults.OcrEngineResultTableRow In TBL.Rows
                    Dim bSuspect As Boolean = False
                    Dim FiQ As PELMEVEL.OcrResults.OcrEngineResultField = ROW.Fields.Find("Table Quantity")
                    ' A missing or unparsable field is not written back. A missing one enters the
                    ' check as 0.
                    Dim Quantity As Decimal = If(FiQ IsNot Nothing, obLookInWord.GetDecimalValue(FiQ.Value), 0)
                    Dim FiP As PELMEVEL.OcrResults.OcrEngineResultField = ROW.Fields.Find("Table Price")
                    Dim Price As Decimal = If(FiP IsNot Nothing, obLookInWord.GetDecimalValue(FiP.Value), 0)
                    Dim FiD As PELMEVEL.OcrResults.OcrEngineResultField = ROW.Fields.Find("Table Discount")
                    Dim Disc As Decimal = If(FiD IsNot Nothing, obLookInWord.GetDecimalValue(FiD.Value), 0)
                    Dim FiT As PELMEVEL.OcrResults.OcrEngineResultField = ROW.Fields.Find("Table Total")
                    Dim Total As Decimal = If(FiT IsNot Nothing, obLookInWord.GetDecimalValue(FiT.Value), 0)

                    ' Afterwards the four locals are written back only to fields that exist, and
                    ' each of those fields gets the same suspect flag.
                    CalcLineValues(Quantity, Price, Disc, Total, bSuspect)

                    If FiQ IsNot Nothing Then
                        FiQ.Value = Quantity.ToString
                        FiQ.IsSuspect = bSuspect
                    End If
                    If FiP IsNot Nothing Then
                        FiP.Value = Price.ToString
                        FiP.IsSuspect = bSuspect
                    End If
                    If FiD IsNot Nothing Then
                        FiD.Value = Disc.ToString
                        FiD.IsSuspect = bSuspect
                    End If
                    If FiT IsNot Nothing Then
                        FiT.Value = Total.ToString
                        FiT.IsSuspect = bSuspect
                    End If

                Next
            Next

            ' The result is True whenever obResults holds any table, including tables that were
            ' present on entry.
            Return (obResults.Tables.Count > 0)

        End Function

    End Class
End Namespace

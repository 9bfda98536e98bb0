' Turns the table region found on each scanned invoice page into result table rows and cells, then
' rechecks each line's amounts. PopulateTableRows collects the vertical rule lines around the
' table and joins broken pieces. It then picks the line-aware or the plain overloads of
' GetPageTableRows and AddTableColumns, depending on how many lines remain. Columns are built only
' when the results hold no table or the first table has no columns. Otherwise that first result
' table is taken out, this page's rows are appended to it, and it is added back at the end of the
' list. A final pass over every table feeds quantity, price, discount and total to CalcLineValues
' and marks the fields suspect as it reports.
Imports System.Drawing
Imports PELMEVEL.Common
Imports PELMEVEL.Lib
Imports PELMEVEL.Wrapper
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Engine

Namespace InvoiceLib
    Partial Friend Class InvoiceFreeformTable

#Region " Recognize Rows "

        ''' <summary>
        ''' Returns True when obResults holds at least one table after all pages, and that count
        ''' includes tables that were already present on entry. xDiff scales the horizontal
        ''' tolerance used to match words to columns. A page whose column detection fails is skipped
        ''' and adds no table.
        ''' </summary>
        Friend Function PopulateTableRows(ByVal oGlobals As PELMEVEL.Engine.OcrLibGlobals, ByVal oScanType As Defines.OcrDocumentScanType, ByVal obLanguage As Defines.DocumentLanguage, ByVal obPages As OcrEngineDocumentPageCollection, _
                                            ByVal xDiff As Single, ByVal yDiff As Single, ByRef obResults As OcrEngineProcessingResults, ByVal bDebugMode As Boolean) As Boolean
            Dim oFieldMgr As New PELMEVEL.Lib.OcrFieldMgr

            Dim nCurrentPage As Integer
            Dim oCurrentPage As OcrEngineDocumentPage

            For nCurrentPage = 0 To obPages.Count - 1
                oCurrentPage = obPages(nCurrentPage)
                ' A table rectangle with Y of zero or less is taken to mean no table was located
                ' on this page.
                If oCurrentPage.RecognizedTableRectangle.Y > 0 Then 'there is a table to be read
                    'add the table 
                    Dim oTable As New InvoiceTable()
                    oTable.LocateRegion = oCurrentPage.RecognizedTableRectangle
                    ' The vertical line search below starts 150 units above the table top and ends
                    ' at its bottom, so rules that begin in the header band are also picked up.
                    oTable.PageNumber = nCurrentPage
                    'get the vertlines
                    Dim alRowLines As ArrayList = RetrieveLinesVert(oCurrentPage.VertLines, _
                                                                        oTable.LocateRegion.Y - 150, _
                                                                        oTable.LocateRegion.Y + oTable.LocateRegion.Height, xDiff)
                    'check if must split the name column
                    If alRowLines.Count > 0 Then
                        'the table contains more columns
                        If CType(alRowLines(0), Rectangle).X - oTable.LocateRegion.X > Convert.ToInt16(oTable.LocateRegion.Width * 0.3) Then
                            ' When the first vertical line lies more than 30% of the table width
                            ' to the right of the table's left edge, a 15-wide line at X 0
                            ' spanning the table height is put in front. Example: table at X 100
                            ' with width 1000 and first line at X 450; 450 - 100 = 350 > 300, so
                            ' the extra line is inserted.
                            alRowLines.Insert(0, New Rectangle(0, oTable.LocateRegion.Top, 15, oTable.LocateRegion.Height))
                        End If
                    End If

                    Dim nRowLine As Integer
                    ' Walks backwards so that RemoveAt only touches entries already visited. After
                    ' a merge into index n-1, the next pass compares that grown entry with n-2, so
                    ' a chain of pieces collapses into one line.
                    For nRowLine = alRowLines.Count - 1 To 1 Step -1
                        If Math.Abs(CType(alRowLines(nRowLine), Rectangle).X - CType(alRowLines(nRowLine - 1), Rectangle).X) <= 3 Then
                            ' The two pieces are joined when their X values are within 3 and one
                            ' starts within 3 units of where the other ends. Example: previous (X
                            ' 100, Y 200, H 50) and current (X 101, Y 252, H 40) give |252 - 200 -
                            ' 50| = 2, so the previous piece grows to height 90 and the current
                            ' one is dropped.
                            If Math.Abs((CType(alRowLines(nRowLine), Rectangle).Y - CType(alRowLines(nRowLine - 1), Rectangle).Y) - CType(alRowLines(nRowLine - 1), Rectangle).Height) <= 3 Then
                                'they are connected
                                Dim oRect As Rectangle = CType(alRowLines(nRowLine - 1), Rectangle)
                                oRect.Height = CType(alRowLines(nRowLine), Rectangle).Height + CType(alRowLines(nRowLine - 1), Rectangle).Height
                                alRowLines.Item(nRowLine - 1) = oRect
                                alRowLines.RemoveAt(nRowLine)
                            ElseIf Math.Abs((CType(alRowLines(nRowLine - 1), Rectangle).Y - CType(alRowLines(nRowLine), Rectangle).Y) - CType(alRowLines(nRowLine), Rectangle).Height) <= 3 Then
                                'they are connected but the first lower was splitted in two parts due to an ocr error

                                Dim oRect As Rectangle = CType(alRowLines(nRowLine - 1), Rectangle)
                                ' In this case the current piece lies above the previous one, so
                                ' the merged line takes the current piece's top. The height is
                                ' again the sum of both heights, which ignores any small gap or
                                ' overlap.
                                oRect.Y = CType(alRowLines(nRowLine), Rectangle).Y
                                oRect.Height = CType(alRowLines(nRowLine), Rectangle).Height + CType(alRowLines(nRowLine - 1), Rectangle).Height
                                alRowLines.Item(nRowLine - 1) = oRect
                                alRowLines.RemoveAt(nRowLine)
                            End If
                        End If
                    Next

                    Dim oTableValues As OcrEngineRecognizedLineCollection
                    ' With more than four vertical lines, rows are split using those lines. With
                    ' four or fewer, GetPageTableRows works from the page text alone, and
                    ' AddTableColumns below uses the same test.
                    If alRowLines.Count > 4 Then 'there are more rows
                        oTableValues = GetPageTableRows(oGlobals, oScanType, oCurrentPage, alRowLines, xDiff, yDiff, obResults.VATPercentages)
                    Else
                        oTableValues = GetPageTableRows(oGlobals, oScanType, oCurrentPage, xDiff, yDiff, obResults.VATPercentages)
                    End If
                    Dim bComputeTableColumns As Boolean

                    bComputeTableColumns = obResults.Tables.Count = 0

                    ' Columns are computed only for the first table; every later page reuses the
                    ' existing column set.
                    If Not bComputeTableColumns Then bComputeTableColumns = obResults.Tables(0).Columns.Count = 0
                    'if the table columns are not calculated add the columns
                    Dim oResultTable As New OcrEngineResultTable
                    If bComputeTableColumns Then ' must calculate the collumns
                        If alRowLines.Count > 4 Then 'there are more columns
                            If Not AddTableColumns(oGlobals, oScanType, oCurrentPage, alRowLines, oTableValues, xDiff, yDiff, oTable, obResults.VATPercentages) Then
                                ' Skips the rest of this page, so no result table, rows or debug
                                ' output are produced for it.
                                Continue For
                            End If
                        Else
                            If Not AddTableColumns(oGlobals, oScanType, oCurrentPage, oTableValues, xDiff, yDiff, oTable, obResults.VATPercentages) Then
                                Continue For
                            End If
                        End If

                        oResultTable.Name = "Result Table"
                        oResultTable.PageNumber = oTable.PageNumber
                        oResultTable.ResultRectangle = oTable.LocateRegion
                        oResultTable.IsSuspect = False
                        Dim oInvoiceTableColumn As InvoiceTableColumn
                        For Each oInvoiceTableColumn In oTable.Columns
                            Dim rectCurrent As New Rectangle
                            rectCurrent.X = oInvoiceTableColumn.LocateRegion.X
                            rectCurrent.Width = oInvoiceTableColumn.LocateRegion.Width
                            ' Columns keep their detected X and width but span the whole
                            ' recognized table vertically. The same rectangle is also written back
                            ' into oTable.Columns.
                            rectCurrent.Y = oCurrentPage.RecognizedTableRectangle.Y
                            rectCurrent.Height = oCurrentPage.RecognizedTableRectangle.Height
                            oInvoiceTableColumn.LocateRegion = rectCurrent
                            Dim oResultTableColumn As New OcrEngineResultTableColumn
                            oResultTableColumn.Name = oInvoiceTableColumn.Name
                            oResultTableColumn.ResultRectangle = rectCurrent
                            oResultTableColumn.PageNumber = oTable.PageNumber
                            ' The data type derived from the column name decides below how each
                            ' cell value is parsed and what default value it gets.
                            oResultTableColumn.DataType = GetDataType(oInvoiceTableColumn.Name)
                            oResultTableColumn.IsSuspect = False
                            oResultTable.Columns.Add(oResultTableColumn)
                        Next
                    Else
                        ' The reused table is removed here and added again after this page's rows,
                        ' so it moves to the end of obResults.Tables.
                        oResultTable = obResults.Tables(0)
                        obResults.Tables.RemoveAt(0)
                    End If

                    'populate the rows
                    Dim nRowIndex As Integer = 1
                    ' In a reused table, this marks where this page's rows begin, so that cells
                    ' are attached to the new rows and not to earlier ones.
                    Dim nFirstNewRow As Integer = oResultTable.Rows.Count
                    Dim oCurrentRow As OcrEngineRecognizedLine
                    For Each oCurrentRow In oTableValues
                        Dim rectCurrent As New Rectangle
                        rectCurrent.X = oCurrentPage.RecognizedTableRectangle.X
                        rectCurrent.Width = oCurrentPage.RecognizedTableRectangle.Width
                        rectCurrent.Y = oCurrentRow.RecognizedRectangle.Y
                        rectCurrent.Height = oCurrentRow.RecognizedRectangle.Height
                        'test if valid row
                        If (oCurrentRow.RecognizedRectangle.Y >= oCurrentPage.RecognizedTableRectangle.Top) AndAlso (oCurrentRow.RecognizedRectangle.Y <= oCurrentPage.RecognizedTableRectangle.Bottom) Then
                            ' Only recognized lines whose top falls inside the table rectangle
                            ' become rows. Numbering restarts at 1 on each page, even when the
                            ' rows are appended to a reused table.
                            Dim oResultTableRow As New OcrEngineResultTableRow
                            oResultTableRow.Number = nRowIndex
                            oResultTableRow.Name = "Table Row"
                            oResultTableRow.ResultRectangle = rectCurrent
                            oResultTableRow.PageNumber = oTable.PageNumber
                            oResultTableRow.IsSuspect = False
                            oResultTable.Rows.Add(oResultTableRow)
                            nRowIndex = nRowIndex + 1
                        End If
                    Next
                    'add the fields
                    Dim nColumnIndex As Integer = 0
                    ' One debug rectangle slot per row and up to 16 columns, sized after this
                    ' page's rows are added so that it also covers rows carried over from a reused
                    ' table.
                    Dim aDebugRectangles(oResultTable.Rows.Count - 1, 15) As Rectangle
                    Dim oInvoiceTableColumnAux As OcrEngineResultTableColumn
                    For Each oInvoiceTableColumnAux In oResultTable.Columns
                        Dim oCurrentRowAux As OcrEngineRecognizedLine
                        Dim nCurrentRowIndex As Integer = 0
                        Dim nInvoiceTable As Integer
                        ' Applies the same top-inside-table filter as the row loop, so
                        ' nCurrentRowIndex advances in step with the rows just added.
                        For nInvoiceTable = 0 To oTableValues.Count - 1
                            oCurrentRowAux = oTableValues.Item(nInvoiceTable)
                            If (oCurrentRowAux.RecognizedRectangle.Y >= oCurrentPage.RecognizedTableRectangle.Top) AndAlso (oCurrentRowAux.RecognizedRectangle.Y <= oCurrentPage.RecognizedTableRectangle.Bottom) Then
                                Dim oLineAux1 As OcrEngineResultTableRow = oResultTable.Rows.Item(nFirstNewRow + nCurrentRowIndex)
                                Dim oResultField As New OcrEngineResultField
                                oResultField.Name = oInvoiceTableColumnAux.Name
                                oResultField.DataType = GetDataType(oInvoiceTableColumnAux.Name)
                                oResultField.PageNumber = oTable.PageNumber
                                ' A cell with no matching word keeps "0" for non-string types and
                                ' "" for string columns.
                                If oResultField.DataType <> OcrEngineResultFieldDataType.StringType Then
                                    oResultField.Value = "0"
                                Else
                                    oResultField.Value = ""
                                End If
                                oResultField.ResultRectangle = oInvoiceTableColumnAux.ResultRectangle
                                oResultField.IsSuspect = False
                                'get the value row
                                Dim obWord As OcrEngineRecognizedWord
                                For Each obWord In oCurrentRowAux.Words
                                    ' A word matches when it fits the column widened by 30 * xDiff
                                    ' on each side. Example: xDiff 1.0, column X 500 and width 100
                                    ' accept words starting at 470 or later and ending at 630 or
                                    ' earlier. Only the first matching word is used.
                                    If (obWord.RecognizedRectangle.X >= oInvoiceTableColumnAux.ResultRectangle.X - Convert.ToInt32(xDiff * 30.0F)) AndAlso _
                                        ((obWord.RecognizedRectangle.X + obWord.RecognizedRectangle.Width) <= oInvoiceTableColumnAux.ResultRectangle.X + oInvoiceTableColumnAux.ResultRectangle.Width + Convert.ToInt32(xDiff * 30.0F)) Then
                                        Dim oAux As New CalcNumberField
                                        If oResultField.DataType = OcrEngineResultFieldDataType.RealType Then
                                            ' The whole word is tried as an amount first; an empty
                                            ' result leaves the previous value in place.
                                            If oFieldMgr.ExistsCurrencyInWord(oGlobals, obWord, "", oAux) Then
                                                If oAux.Value <> "" Then
                                                    oResultField.Value = oAux.Value
                                                End If
                                            Else
                                                ' Words carrying firm information are not read as
                                                ' amounts. Otherwise the text is split on spaces,
                                                ' unless it has three or more parts that both start
                                                ' and end with letters, which looks like descriptive
                                                ' text.
                                                If Not oFieldMgr.HasFirmInfo(oGlobals, obWord.RecognizedText, True) Then
                                                    Dim aText As String() = obWord.RecognizedText.Split(" "c)
                                                    If aText.Length <= 2 OrElse Not oFieldMgr.IsLetters(aText(0), 90) OrElse Not oFieldMgr.IsLetters(aText(aText.Length - 1), 90) Then
                                                        Dim i As Integer
                                                        For i = 0 To aText.Length - 1
                                                            oAux = New CalcNumberField
                                                            ' Each part is tried in turn, and the last part that
                                                            ' yields a non-empty amount wins.
                                                            If oFieldMgr.ExistsCurrencyInWord(oGlobals, obWord, aText(i), oAux) Then
                                                                If oAux.Value <> "" Then
                                                                    oResultField.Value = oAux.Value
                                                                End If
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                                ' On this path the first matching word settles the
                                                ' cell, and both the raw-text fallback and the debug
                                                ' rectangle are skipped.
                                                Exit For
                                            End If
                                        ElseIf oResultField.Name = "Table VAT" Then
                                            If oFieldMgr.ExistsPercInWord(oGlobals, obWord, oTableValues, nInvoiceTable, oAux, obResults.VATPercentages) Then
                                                ' Trailing zero decimals are stripped longest first.
                                                ' Example: "19,000" becomes "19"; if ",0" were
                                                ' removed first it would become "1900".
                                                ' Convert.ToDecimal then parses the rest using the
                                                ' current culture.
                                                Dim nValue As Decimal = Convert.ToDecimal(oAux.Value.Replace(",000", "").Replace(".000", "").Replace(",00", "").Replace(".00", "").Replace(",0", "").Replace(".0", ""))
                                                oResultField.Value = nValue.ToString()
                                            End If
                                        ElseIf oResultField.Name = "Table Article" Then
                                            ' Long article text containing a space is cut to its
                                            ' first token. Example: "A1234 Widget blue" becomes
                                            ' "A1234", while "A1234" stays as it is.
                                            If obWord.RecognizedText.Length > 10 AndAlso obWord.RecognizedText.IndexOf(" ") > 0 Then
                                                oResultField.Value = obWord.RecognizedText.Substring(0, obWord.RecognizedText.IndexOf(" "))
                                            Else
                                                oResultField.Value = obWord.RecognizedText.Trim()
                                            End If
                                        Else
                                            oResultField.Value = obWord.RecognizedText.Trim()
                                        End If
                                        ' A branch that produced an empty value falls back to the
                                        ' word's raw trimmed text.
                                        If oResultField.Value = "" Then
                                            oResultField.Value = obWord.RecognizedText.Trim()
                                        End If
                                        If bDebugMode Then aDebugRectangles(nFirstNewRow + nCurrentRowIndex, nColumnIndex) = obWord.RecognizedRectangle
                                        Exit For
                                    End If
                                Next
                                ' The field is added even when no word matched, so every new row
                                ' gets one field per column in column order. The debug output
                                ' relies on this when it indexes fields by column.
                                oLineAux1.Fields.Add(oResultField)
                                nCurrentRowIndex = nCurrentRowIndex + 1
                            End If
                        Next
                        ' The column index is only needed for the debug array, so it only advances
                        ' in debug mode.
                        If bDebugMode Then nColumnIndex = nColumnIndex + 1
                    Next

                    ' The table is added whether it was newly built or reused, so one results
                    ' table can collect rows from several pages.
                    obResults.Tables.Add(oResultTable)

                    If bDebugMode Then
                        Dim sResultFile As String
                        sResultFile = OCRResultFile
                        ' Debug output is only appended when the result file already exists. It is
                        ' written as sections per page holding column rectangles, row rectangles
                        ' and each cell's word rectangle and value.
                        If IO.File.Exists(sResultFile) Then
                            Using writer As System.IO.StreamWriter = System.IO.File.AppendText(sResultFile)
                            Dim nColumn As Integer = 0
                            If oResultTable.Columns.Count > 0 Then
                                writer.WriteLine("[ColumnsPage" + nCurrentPage.ToString() + "]")
                                writer.WriteLine("ColumnCount=" + oResultTable.Columns.Count.ToString())
                                For Each oColumn As OcrEngineResultTableColumn In oResultTable.Columns
                                    writer.WriteLine("Column" + nColumn.ToString + "=" + oColumn.ResultRectangle.X.ToString() + vbTab + oColumn.ResultRectangle.Y.ToString() + vbTab + oColumn.ResultRectangle.Width.ToString() + vbTab + oColumn.ResultRectangle.Height.ToString() + vbTab + oColumn.Name)
                                    nColumn = nColumn + 1
                                Next
                            End If
                            Dim nCurrentRow As Integer = 0
                            If oResultTable.Rows.Count > 0 Then
                                writer.WriteLine("[RowsPage" + nCurrentPage.ToString() + "]")
                                writer.WriteLine("RowCount=" + oResultTable.Rows.Count.ToString())
                                For Each oRow As OcrEngineResultTableRow In oResultTable.Rows
                                    writer.WriteLine("Row" + nCurrentRow.ToString + "Rect=" + oRow.ResultRectangle.X.ToString() + vbTab + oRow.ResultRectangle.Y.ToString() + vbTab + oRow.ResultRectangle.Width.ToString() + vbTab + oRow.ResultRectangle.Height.ToString())
                                    Dim nFields As Integer
                                    For nFields = 0 To oRow.Fields.Count - 1
                                        ' Rows that came from earlier pages in a reused table
                                        ' print empty rectangles, because only this page's cells
                                        ' were recorded in aDebugRectangles.
                                        writer.WriteLine("Row" + nCurrentRow.ToString + "Column" + nFields.ToString + "=" + aDebugRectangles(nCurrentRow, nFields).X.ToString() + vbTab + aDebugRectangles(nCurrentRow, nFields).Y.ToString() + vbTab + aDebugRectangles(nCurrentRow, nFields).Width.ToString() + vbTab + aDebugRectangles(nCurrentRow, nFields).Height.ToString() + vbTab + CType(oRow.Fields.Item(nFields), OcrEngineResultField).Value)
                                    Next
                                    nCurrentRow = nCurrentRow + 1
                                Next
                            End If
                            End Using
                        End If
                    End If
                End If
            Next

            Dim oTable1 As OcrEngineResultTable
            ' Runs after all pages, so rows carried over from earlier calls into obResults are
            ' recalculated as well.
            For Each oTable1 In obResults.Tables
                Dim oRow1 As OcrEngineResultTableRow
                For Each oRow1 In oTable1.Rows
                    Dim bTableColumnsSuspected As Boolean = False

                    Dim nQuantity As Decimal = 0
                    Dim oQuantityResultField1 As OcrEngineResultField = CType(oRow1.Fields.Find("Table Quantity"), OcrEngineResultField)
                    ' A missing field counts as 0 in the calculation.
                    If oQuantityResultField1 <> Nothing Then
                        nQuantity = oFieldMgr.GetDecimalValue(oQuantityResultField1.Value)
                    End If
                    Dim nPrice As Decimal = 0
                    Dim oPriceResultField1 As OcrEngineResultField = CType(oRow1.Fields.Find("Table Price"), OcrEngineResultField)
                    If oPriceResultField1 <> Nothing Then
                        nPrice = oFieldMgr.GetDecimalValue(oPriceResultField1.Value)
                    End If
                    Dim nDiscount As Decimal = 0
                    Dim oDiscountResultField1 As OcrEngineResultField = CType(oRow1.Fields.Find("Table Discount"), OcrEngineResultField)
                    If oDiscountResultField1 <> Nothing Then
                        nDiscount = oFieldMgr.GetDecimalValue(oDiscountResultField1.Value)
                    End If
                    Dim nValue As Decimal = 0
                    Dim oValueResultField1 As OcrEngineResultField = CType(oRow1.Fields.Find("Table Total"), OcrEngineResultField)
                    If oValueResultField1 <> Nothing Then
                        nValue = oFieldMgr.GetDecimalValue(oValueResultField1.Value)
                    End If

                    ' CalcLineValues receives the four amounts and the suspect flag, and the
                    ' fields are then rewritten from these variables. Fields that are missing stay
                    ' missing, and present ones get the decimal's ToString form and the shared
                    ' suspect flag.
                    CalcLineValues(nQuantity, nPrice, nDiscount, nValue, bTableColumnsSuspected)
                    If oQuantityResultField1 <> Nothing Then
                        oQuantityResultField1.Value = nQuantity.ToString()
                        oQuantityResultField1.IsSuspect = bTableColumnsSuspected
                    End If
                    If oPriceResultField1 <> Nothing Then
                        oPriceResultField1.Value = nPrice.ToString()
                        oPriceResultField1.IsSuspect = bTableColumnsSuspected
                    End If
                    If oDiscountResultField1 <> Nothing Then
                        oDiscountResultField1.Value = nDiscount.ToString()
                        oDiscountResultField1.IsSuspect = bTableColumnsSuspected
                    End If
                    If oValueResultField1 <> Nothing Then
                        oValueResultField1.Value = nValue.ToString()
                        oValueResultField1.IsSuspect = bTableColumnsSuspected
                    End If
                Next
            Next

            ' Returns True if any table exists, even when every page was skipped on this call but
            ' tables were already present.
            Return obResults.Tables.Count > 0
        End Function
#End Region

    End Class
End Namespace

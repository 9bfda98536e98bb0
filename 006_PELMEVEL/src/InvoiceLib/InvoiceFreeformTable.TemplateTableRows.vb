' Rebuilds the rows of the template result tables page by page and then cleans up the line-item
' amounts. For each page with a recognized table rectangle and an existing result table, the table
' is taken out of obResults. It gets one row per template line inside the table rectangle, and
' each row gets one field per column by matching word positions against the column rectangles. The
' table is then put back at the same index. Decimal, VAT and text columns are parsed through
' OcrFieldMgr, with fallbacks to obResults.VATPercentages, and debug mode appends matched
' rectangles and values to the OCR result file. A final pass over every table runs CalcLineValues
' on each row, writes the amounts back, renumbers the rows and drops rows whose quantity, price
' and total are all zero.
Imports PELMEVEL.Engine
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Lib
Imports System.IO

Namespace InvoiceLib
Partial Friend Class InvoiceFreeformTable

    ''' <summary>
    ''' Returns True when obResults holds at least one table afterwards, even if no page was
    ''' rebuilt. xDiff scales the horizontal tolerances used to match words to columns. obResults
    ''' supplies the existing tables and the VAT percentages and is changed in place.
    ''' </summary>
    Friend Function PopulateTemplateTableRows(ByVal oGlobals As OcrLibGlobals, ByVal obPages As OcrEngineDocumentPageCollection, _
                                    ByVal xDiff As Single, ByVal yDiff As Single, ByRef obResults As OcrEngineProcessingResults, _
                                    ByVal bDebugMode As Boolean, ByVal iPageNumber As Integer) As Boolean

        ' One manager is reused for the currency, percentage, letter and firm checks here and for
        ' decimal parsing in the final pass.
        Dim obOcrFieldMgr As New OcrFieldMgr
        Dim iPage As Integer
        Dim obPage As OcrEngineDocumentPage
        Dim obTable As InvoiceTable
        Dim obResultTemplateRows As OcrEngineRecognizedLineCollection
        Dim obResultTemplate As OcrEngineResultTable
        Dim iRow As Integer
        Dim obResultRowRectangle As System.Drawing.Rectangle
        Dim obResultTableRow As OcrEngineResultTableRow
        ' Debug grid of the word rectangle matched for each (row, column) cell. Cells with no
        ' match keep an empty rectangle and are written as zeros.
        Dim obColumnsWordRectangle(,) As System.Drawing.Rectangle

        Dim iLine As Integer
        Dim obLine As OcrEngineRecognizedLine
        Dim obResultRowColumn As OcrEngineResultTableRow
        Dim obResultColumnField As OcrEngineResultField
        Dim obCalcNumberField As CalcNumberField
        Dim iWord As Integer
        Dim arrWords() As String
        Dim iWordIndex As Integer
        Dim i As Integer
        Dim arrWords1() As String
        Dim iWordIndex1 As Integer
        Dim iCharacterIndex As Integer
        Dim strLastTextItem As String
        Dim iStartColumn As Integer
        ' dVAT also holds the sentinels of the VAT searches below: 100 for the smallest-rate
        ' repair and -1 for the largest-rate fallback.
        Dim dVAT As Decimal = 0
        Dim iColumnIndex As Integer
        Dim sw As StreamWriter
        Dim iIndex As Integer
        Dim iColumnsPerRow As Integer
        Dim obObjectRectangle As System.Drawing.Rectangle
        Dim iIndexRow As Integer
        Dim bCalcFix As Boolean


        ' iPage is also the index into obResults.Tables, so once the pages outnumber the tables
        ' the loop stops and the extra pages get no rows.
        For iPage = 0 To obPages.Count - 1
            'Go through Template Pages
            If iPage >= obResults.Tables.Count Then Exit For

            obPage = obPages(iPage)

            obObjectRectangle = obPage.RecognizedTableRectangle

            ' Only pages whose table rectangle has Y above 0 are processed; a page whose table
            ' rectangle has Y of 0 leaves its result table untouched.
            If obObjectRectangle.Y > 0 Then


                ' obTable here only carries the page number that is copied onto each row and
                ' field.
                obTable = New InvoiceTable
                obTable.LocateRegion = obPage.RecognizedTableRectangle
                obTable.PageNumber = iPage


                ' The same line collection drives both row creation and column filling, which
                ' keeps the two passes aligned.
                obResultTemplateRows = GetTemplateTableRows(oGlobals, obPage, xDiff, yDiff)
                obResultTemplate = New OcrEngineResultTable
                'Insert Table Lines in Results Collection

                obResultTemplate = obResults.Tables(iPage)
                ' The table is removed now and inserted back at the same index once its rows are
                ' filled, so until then obResults.Tables is one entry shorter.
                obResults.Tables.RemoveAt(iPage)

                ' Row numbers are 1-based and count only the lines kept inside the table
                ' rectangle, so skipped lines leave no gaps.
                iRow = 1
                For Each obLine In obResultTemplateRows

                    'Row Rectangle
                    obResultRowRectangle = New System.Drawing.Rectangle
                    ' Each row spans the full table width and the line's own vertical extent. For
                    ' example, table X=100, Width=1500 and a line at Y=820, Height=30 give the row
                    ' rectangle (100, 820, 1500, 30).
                    obObjectRectangle = obPage.RecognizedTableRectangle
                    obResultRowRectangle.X = obObjectRectangle.X
                    obObjectRectangle = obPage.RecognizedTableRectangle
                    obResultRowRectangle.Width = obObjectRectangle.Width
                    obResultRowRectangle.Y = obLine.RecognizedRectangle.Y
                    obObjectRectangle = obLine.RecognizedRectangle
                    obResultRowRectangle.Height = obObjectRectangle.Height

                    obObjectRectangle = obLine.RecognizedRectangle
                    ' A line is kept when its top edge lies between the table's top and bottom,
                    ' both inclusive; its height may still run past the bottom.
                    If obObjectRectangle.Y >= obPage.RecognizedTableRectangle.Top Then
                        obObjectRectangle = obLine.RecognizedRectangle
                        If obObjectRectangle.Y <= obPage.RecognizedTableRectangle.Bottom Then

                            ' Rows start as not suspect; suspect flags are set later, only on the
                            ' amount fields.
                            obResultTableRow = New OcrEngineResultTableRow
                            obResultTableRow.Number = iRow
                            obResultTableRow.Name = "Table Row"
                            obResultTableRow.ResultRectangle = obResultRowRectangle
                            obResultTableRow.PageNumber = obTable.PageNumber
                            obResultTableRow.IsSuspect = False

                            obResultTemplate.Rows.Add(obResultTableRow)
                            iRow = iRow + 1

                        End If
                    End If

                Next

                'NOW Fill Rows with Column data

                '1. Get the colmn left postion
                ' if found value store it 
                '2. Then go through remaining columns and see whether there is a value between this columns start and next column's start
                ' this process is persued for all the column 
                iStartColumn = 0

                'For Debug case create the column object
                ReDim obColumnsWordRectangle(obResultTemplate.Rows.Count - 1, obResultTemplate.Columns.Count - 1)


                ' The debug grid above is sized from the rows just added and the template columns,
                ' and is rebuilt for every page. Columns are filled one at a time across all
                ' lines, so each row receives its fields in column order.
                For Each obColumn As OcrEngineResultTableColumn In obResultTemplate.Columns
                    '2-dimensional array (rows,columns)
                    iIndex = 0
                    ' iIndex counts the lines that fall inside this column's vertical span, and
                    ' the nth such line is written to the nth row. The column span and the table
                    ' rectangle must therefore select the same lines in the same order.
                    For iLine = 0 To obResultTemplateRows.Count - 1
                        obLine = obResultTemplateRows(iLine)

                        ' Vertical test of the line's top edge against the column rectangle, top
                        ' and bottom inclusive.
                        If obLine.RecognizedRectangle.Y >= obColumn.ResultRectangle.Top Then
                            If obLine.RecognizedRectangle.Y <= obColumn.ResultRectangle.Bottom Then

                                obResultRowColumn = obResultTemplate.Rows(iIndex)
                                obResultColumnField = New OcrEngineResultField
                                obResultColumnField.Name = obColumn.Name
                                ' The data type from GetDataType picks the parsing path below:
                                ' Decimal, the "Table VAT" name, or plain text.
                                obResultColumnField.DataType = GetDataType(obColumn.Name)
                                obResultColumnField.PageNumber = obTable.PageNumber

                                ' Non-text fields start at "0" so that a column with no matching
                                ' word still parses as a number; text fields start empty.
                                If obResultColumnField.DataType <> OcrEngineResultFieldDataType.Text Then
                                    obResultColumnField.Value = "0"
                                Else
                                    obResultColumnField.Value = ""
                                End If

                                ' The field rectangle is the column rectangle, not the matched
                                ' word.
                                obResultColumnField.ResultRectangle = obColumn.ResultRectangle
                                obResultColumnField.IsSuspect = False

                                ' Words are tried left to right and the first word that passes a
                                ' column test fills or rejects the field. The strict test requires
                                ' the whole word to lie inside the column widened on each side by
                                ' 30 pixels scaled by xDiff. With xDiff 1.5 the margin is 45, so
                                ' for a column at X=500, Width=100 a word passes if its X is at
                                ' least 455 and its right edge at most 645.
                                For iWord = 0 To obLine.Words.Count - 1
                                    'loop Words in Line

                                    'Suppose We have three fields (discount%) then we have two fields (Tot Amnt received) (Fin amount)
                                    '1. discount% if found in the current field then everything is fine
                                    '2. Discount % is not found in the current field and you come to next field's starting
                                    'point then Total Amount recieved and final amount then there is a break in between these two columns
                                    ' in the fields meaning Discount % 's value accidently falls between the TAR and FAR


                                    'Deviation 30 pixels
                                    If obLine.Words(iWord).RecognizedRectangle.X >= obColumn.ResultRectangle.X - Convert.ToInt32(xDiff * 30) AndAlso
                                                obLine.Words(iWord).RecognizedRectangle.X + obLine.Words(iWord).RecognizedRectangle.Width <=
                                                obColumn.ResultRectangle.X + obColumn.ResultRectangle.Width + Convert.ToInt32(xDiff * 30) Then


                                        obCalcNumberField = New CalcNumberField

                                        ' ExistsCurrencyInWord is first tried on the whole word,
                                        ' with an empty token. If that finds no amount, a word
                                        ' accepted by HasFirmInfo ends the search with the field
                                        ' left at "0"; otherwise the word is split on spaces and
                                        ' each token is tried.
                                        If obResultColumnField.DataType = OcrEngineResultFieldDataType.Decimal Then

                                            If obOcrFieldMgr.ExistsCurrencyInWord(oGlobals, obLine.Words(iWord), "", obCalcNumberField) = False Then
                                                If obOcrFieldMgr.HasFirmInfo(oGlobals, obLine.Words(iWord).RecognizedText, True) = True Then
                                                    Exit For
                                                Else
                                                    ' Three or more space-separated tokens with letters
                                                    ' at both ends mark the word as text rather than an
                                                    ' amount, and the search ends with the field
                                                    ' unchanged.
                                                    arrWords1 = obLine.Words(iWord).RecognizedText.Split(" ")
                                                    If arrWords1.Length > 2 Then
                                                        If obOcrFieldMgr.IsLetters(arrWords1(0), 90) = True AndAlso obOcrFieldMgr.IsLetters(arrWords1(arrWords1.Length - 1), 90) = True Then
                                                            'Dont sava the lette (9000 SVENIJA) (MALTA 2100)
                                                            Exit For
                                                        End If
                                                    End If

                                                    ' Every token is tried, and a later token with a
                                                    ' value overwrites an earlier one, so the rightmost
                                                    ' amount in the word wins.
                                                    For iWordIndex1 = 0 To arrWords1.Length - 1
                                                        obCalcNumberField = New CalcNumberField
                                                        If obOcrFieldMgr.ExistsCurrencyInWord(oGlobals, obLine.Words(iWord), arrWords1(iWordIndex1), obCalcNumberField) = True Then
                                                            If obCalcNumberField.Value <> "" Then
                                                                obResultColumnField.Value = obCalcNumberField.Value
                                                            End If
                                                        End If
                                                    Next
                                                    ' Leaves the word loop whether or not a token gave a
                                                    ' value, without recording a debug rectangle, so
                                                    ' later words of the line are never tried for this
                                                    ' column.
                                                    Exit For
                                                End If
                                            Else
                                                If obCalcNumberField.Value <> "" Then
                                                    ' Only the "Table Quantity" column gets this length
                                                    ' check; the other decimal columns take the parsed
                                                    ' value as it is.
                                                    If obResultColumnField.Name = "Table Quantity" AndAlso obCalcNumberField.Value.Length = 6 AndAlso obCalcNumberField.Value.IndexOf(".") = -1 AndAlso obCalcNumberField.Value.IndexOf(",") = -1 Then
                                                        'if number is like 108472  for quantity - then ai feel its NOT quantity
                                                        'Quantity can be fractional value - like 108,472  and would include , or . due to fraction
                                                        obResultColumnField.Value = "0"
                                                    Else
                                                        obResultColumnField.Value = obCalcNumberField.Value
                                                    End If
                                                End If
                                            End If

                                        ElseIf obResultColumnField.Name = "Table VAT" Then

                                            ' ExistsPercInWord also receives the whole line
                                            ' collection, the current line index and the known VAT
                                            ' percentages. Trailing zero decimals are stripped
                                            ' before conversion: "22.00" loses ".00" and becomes
                                            ' 22, and "20,000" loses ",000" and becomes 20.
                                            If obOcrFieldMgr.ExistsPercInWord(oGlobals, obLine.Words(iWord), obResultTemplateRows, iLine, obCalcNumberField, obResults.VATPercentages) = True Then
                                                dVAT = Convert.ToDecimal(obCalcNumberField.Value.Replace(",000", "").Replace(".000", "").Replace(",00", "").Replace(".00", "").Replace(",0", "").Replace(".0", ""))
                                                obResultColumnField.Value = dVAT.ToString
                                            End If

                                            'Repair the result 
                                            If obLine.Words(iWord).RecognizedText.Length <= 2 AndAlso _
                                                (obLine.Words(iWord).RecognizedText.ToLower.IndexOf("l") > -1 OrElse obLine.Words(iWord).RecognizedText.ToLower.IndexOf("i") > -1) Then

                                                ' A word of at most two characters that contains "l"
                                                ' or "i" in either case is replaced by the smallest
                                                ' nonzero rate in obResults.VATPercentages. With {0,
                                                ' 9.5, 22} the field becomes 9.5. With an empty
                                                ' list, only zeros, or only rates of 100 or more,
                                                ' dVAT stays 100 and the field is unchanged.
                                                dVAT = 100
                                                For i = 0 To obResults.VATPercentages.Count - 1
                                                    If Convert.ToDecimal(obResults.VATPercentages(i)) < dVAT AndAlso Convert.ToDecimal(obResults.VATPercentages(i)) <> 0 Then
                                                        dVAT = Convert.ToDecimal(obResults.VATPercentages(i))
                                                    End If
                                                Next
                                                If dVAT <> 100 Then
                                                    obResultColumnField.Value = dVAT.ToString
                                                End If
                                            End If

                                        Else
                                            ' Text columns that pass the strict test take the
                                            ' whole trimmed word.
                                            obResultColumnField.Value = obLine.Words(iWord).RecognizedText.Trim
                                        End If

                                        'Repair the data 
                                        If obResultColumnField.Value = "" Then
                                            ' Decimal fields start at "0" and so never reach this
                                            ' with an empty value; this covers VAT and text fields
                                            ' that no parse filled.
                                            obResultColumnField.Value = obLine.Words(iWord).RecognizedText.Trim
                                        End If

                                        ' The debug cell uses iStartColumn, which moves on only in
                                        ' debug mode, so it matches the column index exactly when
                                        ' the grid is written out.
                                        If bDebugMode Then obColumnsWordRectangle(iIndex, iStartColumn) = obLine.Words(iWord).RecognizedRectangle
                                        Exit For
                                    Else
                                        ' Loose test for words that fail the strict one. It passes
                                        ' when the word's left edge lies in the widened column, or
                                        ' when its right edge lies between 10 scaled pixels left
                                        ' of the column and 30 scaled pixels right of its end, so
                                        ' a word that starts inside a column may run past it.
                                        If (obLine.Words(iWord).RecognizedRectangle.X >= obColumn.ResultRectangle.X - Convert.ToInt32(xDiff * 30) AndAlso
                                            obLine.Words(iWord).RecognizedRectangle.X <= obColumn.ResultRectangle.X + obColumn.ResultRectangle.Width + Convert.ToInt32(xDiff * 30)) OrElse
                                            (obLine.Words(iWord).RecognizedRectangle.X + obLine.Words(iWord).RecognizedRectangle.Width >= obColumn.ResultRectangle.X - Convert.ToInt32(xDiff * 10) AndAlso
                                            obLine.Words(iWord).RecognizedRectangle.X + obLine.Words(iWord).RecognizedRectangle.Width <= obColumn.ResultRectangle.X + obColumn.ResultRectangle.Width + Convert.ToInt32(xDiff * 30)) Then

                                            'To Cater for those fields like Tot Amomt Recieved and Final Amount
                                            'these have common columns width for many fields - so above condition works like a charm for such unidentified columns
                                            obCalcNumberField = New CalcNumberField


                                            ' Same decimal handling as the strict branch, except
                                            ' that the six-character quantity check is not applied
                                            ' here.
                                            If obResultColumnField.DataType = OcrEngineResultFieldDataType.Decimal Then

                                                If obOcrFieldMgr.ExistsCurrencyInWord(oGlobals, obLine.Words(iWord), "", obCalcNumberField) = False Then
                                                    If obOcrFieldMgr.HasFirmInfo(oGlobals, obLine.Words(iWord).RecognizedText, True) = True Then
                                                        Exit For
                                                    Else
                                                        arrWords = obLine.Words(iWord).RecognizedText.Split(" ")
                                                        If arrWords.Length > 2 Then
                                                            If obOcrFieldMgr.IsLetters(arrWords(0), 90) = True AndAlso obOcrFieldMgr.IsLetters(arrWords(arrWords.Length - 1), 90) = True Then
                                                                'Dont sava the lette (9000 SVENIJA) (MALTA 2100)
                                                                Exit For
                                                            End If
                                                        End If

                                                        For iWordIndex = 0 To arrWords.Length - 1
                                                            obCalcNumberField = New CalcNumberField
                                                            If obOcrFieldMgr.ExistsCurrencyInWord(oGlobals, obLine.Words(iWord), arrWords(iWordIndex), obCalcNumberField) = True Then
                                                                If obCalcNumberField.Value <> "" Then
                                                                    obResultColumnField.Value = obCalcNumberField.Value
                                                                End If
                                                            End If
                                                        Next
                                                        Exit For
                                                    End If
                                                Else
                                                    If obCalcNumberField.Value <> "" Then
                                                        obResultColumnField.Value = obCalcNumberField.Value
                                                    End If
                                                End If

                                            ElseIf obResultColumnField.Name = "Table VAT" Then

                                                If obOcrFieldMgr.ExistsPercInWord(oGlobals, obLine.Words(iWord), obResultTemplateRows, iLine, obCalcNumberField, obResults.VATPercentages) = True Then
                                                    dVAT = Convert.ToDecimal(obCalcNumberField.Value.Replace(",000", "").Replace(".000", "").Replace(",00", "").Replace(".00", "").Replace(",0", "").Replace(".0", ""))
                                                    obResultColumnField.Value = dVAT.ToString
                                                End If


                                                ' For VAT the repair text is built only from
                                                ' characters whose left edge lies within the
                                                ' column's unwidened X range, stopping at the first
                                                ' one past the right edge. Text from a neighbouring
                                                ' column that shares the word is left out.
                                                strLastTextItem = ""
                                                For iCharacterIndex = 0 To obLine.Words(iWord).Characters.Count - 1
                                                    If obLine.Words(iWord).Characters(iCharacterIndex).RecognizedRectangle.X >= obColumn.ResultRectangle.X Then
                                                        If obLine.Words(iWord).Characters(iCharacterIndex).RecognizedRectangle.X > obColumn.ResultRectangle.X + obColumn.ResultRectangle.Width Then
                                                            Exit For
                                                        Else
                                                            strLastTextItem = strLastTextItem & obLine.Words(iWord).Characters(iCharacterIndex).RecognizedText.ToString
                                                        End If
                                                    End If
                                                Next

                                                'Repair the result 
                                                If strLastTextItem.Length <= 2 AndAlso (strLastTextItem.ToLower.IndexOf("l") > -1 OrElse strLastTextItem.ToLower.IndexOf("i") > -1) Then
                                                    ' Same smallest-nonzero-rate repair as in the strict
                                                    ' branch, applied to the clipped characters instead
                                                    ' of the whole word.
                                                    dVAT = 100
                                                    For iIndexRow = 0 To obResults.VATPercentages.Count - 1
                                                        If Convert.ToDecimal(obResults.VATPercentages(iIndexRow)) < dVAT AndAlso Convert.ToDecimal(obResults.VATPercentages(iIndexRow)) <> 0 Then
                                                            dVAT = Convert.ToDecimal(obResults.VATPercentages(iIndexRow))
                                                        End If
                                                    Next
                                                    If dVAT <> 100 Then
                                                        obResultColumnField.Value = dVAT.ToString
                                                    End If
                                                End If

                                            Else

                                                'This code for unidentified fields
                                                'eg. Discount % and Total Amomt Revd. Column in two different lines 
                                                'BUT actual word is in one particular Line far apart from this Field Rectangle

                                                For iCharacterIndex = 0 To obLine.Words(iWord).Characters.Count - 1
                                                    'start copying only if Words Character's rectangle's X starts from the 
                                                    'to the end of Word's Character's rec X upto the width of the Word's Rect X + width
                                                    If obLine.Words(iWord).Characters(iCharacterIndex).RecognizedRectangle.X > obColumn.ResultRectangle.X + obColumn.ResultRectangle.Width Then
                                                        Exit For
                                                    End If
                                                    ' Characters are appended until the first one that
                                                    ' starts past the column's right edge, with no
                                                    ' left-edge check. For a column ending at X=600,
                                                    ' characters at X=550, 580 and 610 give the text of
                                                    ' the first two only, and characters left of the
                                                    ' column are kept.
                                                    obResultColumnField.Value = obResultColumnField.Value & obLine.Words(iWord).Characters(iCharacterIndex).RecognizedText.ToString
                                                Next 'loop Characters in a Word
                                            End If

                                            ' The matched word rectangle goes into the debug grid
                                            ' before the word loop is left.
                                            If bDebugMode Then obColumnsWordRectangle(iIndex, iStartColumn) = obLine.Words(iWord).RecognizedRectangle
                                            Exit For
                                        End If

                                    End If

                                Next 'loop Words in a Line

                                ' A VAT field still empty after all words takes the largest rate
                                ' in obResults.VATPercentages, with -1 as the sentinel. With {9.5,
                                ' 22} it becomes 22; with an empty list it stays empty.
                                If obResultColumnField.Name = "Table VAT" AndAlso obResultColumnField.Value = "" Then
                                    'Take the field from elsewhere
                                    dVAT = -1
                                    For i = 0 To obResults.VATPercentages.Count - 1
                                        If Convert.ToDecimal(obResults.VATPercentages(i)) > dVAT Then dVAT = Convert.ToDecimal(obResults.VATPercentages(i))
                                    Next
                                    If dVAT <> -1 Then obResultColumnField.Value = dVAT.ToString
                                End If


                                ' The field joins the row chosen by iIndex, which gives one field
                                ' per column in each matched row.
                                obResultRowColumn.Fields.Add(obResultColumnField)
                                iIndex = iIndex + 1

                            End If
                        End If
                    Next 'loop all templaterows (lines)

                    ' The column index of the debug array advances only in debug mode. The array
                    ' holds one entry per template column in each row.
                    If bDebugMode Then iStartColumn = iStartColumn + 1

                Next 'next column


                ' Puts the rebuilt table back at its former index. When the collection is empty,
                ' iPage must have been 0, so Add gives the same position.
                If obResults.Tables.Count = 0 Then
                    obResults.Tables.Add(obResultTemplate)
                Else
                    obResults.Tables.Insert(iPage, obResultTemplate)
                End If

                ' The dump appends to OCRResultFile only when that file already exists; it is
                ' never created here.
                If bDebugMode = True Then
                    Dim strOCRResultFile As String = OCRResultFile
                    If File.Exists(strOCRResultFile) Then
                        sw = File.AppendText(strOCRResultFile)
                        ' Finally closes the writer even when a write throws.
                        Try


                        'insert now row and column (for debug purposes)
                        iColumnIndex = 0
                        ' Column section under a [ColumnsPageN] header with the count: each line
                        ' holds X, Y, Width, Height and the name, separated by tabs.
                        If obResultTemplate.Columns.Count > 0 Then
                            sw.WriteLine("[ColumnsPage" & iPage.ToString & "]")
                            sw.WriteLine("ColumnCount=" & obResultTemplate.Columns.Count.ToString)

                            For Each col As OcrEngineResultTableColumn In obResultTemplate.Columns
                                sw.WriteLine("Column" & iColumnIndex.ToString & "=" & col.ResultRectangle.X.ToString & vbTab & col.ResultRectangle.Y.ToString & vbTab & col.ResultRectangle.Width & vbTab & col.ResultRectangle.Height & vbTab & col.Name)
                                iColumnIndex = iColumnIndex + 1
                            Next
                        End If

                        iIndex = 0
                        If obResultTemplate.Rows.Count > 0 Then
                            sw.WriteLine("[RowsPage" & iPage.ToString & "]")
                            sw.WriteLine("RowCount=" & obResultTemplate.Rows.Count.ToString)

                            ' Row section: each row's rectangle, then for each field the matched
                            ' word rectangle from the debug grid and the field value. Cells with
                            ' no match print zeros.
                            For Each row As OcrEngineResultTableRow In obResultTemplate.Rows
                                sw.WriteLine("Row" & iIndex.ToString & "Rect=" & row.ResultRectangle.X.ToString & vbTab & row.ResultRectangle.Y.ToString & vbTab & row.ResultRectangle.Width & vbTab & row.ResultRectangle.Height)

                                'This is only for Debug purpose Only Draw Columns and Values
                                For iColumnsPerRow = 0 To row.Fields.Count - 1
                                    ' The field index iColumnsPerRow serves as the grid's column
                                    ' index, which relies on the fields having been added in
                                    ' column order.
                                    sw.WriteLine("Row" & iIndex.ToString & "Column" & iColumnsPerRow.ToString & "=" & obColumnsWordRectangle(iIndex, iColumnsPerRow).X.ToString & vbTab & obColumnsWordRectangle(iIndex, iColumnsPerRow).Y.ToString & vbTab & obColumnsWordRectangle(iIndex, iColumnsPerRow).Width & vbTab & obColumnsWordRectangle(iIndex, iColumnsPerRow).Height & vbTab & row.Fields(iColumnsPerRow).Value)
                                Next

                                iIndex = iIndex + 1
                            Next
                        End If

                        Finally
                            sw.Close()
                        End Try
                    End If
                End If
            End If

        Next 'iPage

        ' The post pass covers every table in obResults, including tables whose pages were not
        ' rebuilt above; Nothing entries are skipped.
        For Each obObjectTable As OcrEngineResultTable In obResults.Tables
            If Not (Nothing = obObjectTable) Then

                bCalcFix = False
                ' Each pass walks the rows from the start. When a row is removed the pass stops
                ' and starts again, because RemoveAt shifts the later rows while the For bound
                ' stays fixed. For rows with (quantity, price, total) of (2, 5, 10), (0, 0, 0) and
                ' (1, 3, 3), the first pass removes row 2 and the second renumbers the last row as
                ' 2.
                Do
                    bCalcFix = False
                    For iIndexRow = 0 To obObjectTable.Rows.Count - 1

                        Dim obRow As OcrEngineResultTableRow = obObjectTable.Rows(iIndexRow)
                        Dim bIsEmptyLine As Boolean = False

                        ' Fields are looked up by name; a missing field contributes 0 and is not
                        ' written back.
                        Dim obFieldQuantity As OcrEngineResultField = obRow.Fields.Find("Table Quantity")
                        Dim decQuantity As Decimal = If(obFieldQuantity <> Nothing, obOcrFieldMgr.GetDecimalValue(obFieldQuantity.Value), 0)

                        Dim obFieldPrice As OcrEngineResultField = obRow.Fields.Find("Table Price")
                        Dim decPrice As Decimal = If(obFieldPrice <> Nothing, obOcrFieldMgr.GetDecimalValue(obFieldPrice.Value), 0)

                        Dim obFieldDiscount As OcrEngineResultField = obRow.Fields.Find("Table Discount")
                        Dim decDiscount As Decimal = If(obFieldDiscount <> Nothing, obOcrFieldMgr.GetDecimalValue(obFieldDiscount.Value), 0)

                        Dim obFieldTotal As OcrEngineResultField = obRow.Fields.Find("Table Total")
                        Dim decTotal As Decimal = If(obFieldTotal <> Nothing, obOcrFieldMgr.GetDecimalValue(obFieldTotal.Value), 0)

                        ' The four amounts and the flag are read after the call and written into
                        ' the fields. Whatever CalcLineValues leaves in them becomes the field
                        ' text, and the flag becomes IsSuspect.
                        CalcLineValues(decQuantity, decPrice, decDiscount, decTotal, bIsEmptyLine)

                        If obFieldQuantity <> Nothing Then
                            ' Values are stored through Decimal.ToString, so the field text
                            ' follows the current culture's format rather than the text read from
                            ' the page.
                            obFieldQuantity.Value = decQuantity.ToString
                            obFieldQuantity.IsSuspect = bIsEmptyLine
                        End If

                        If obFieldPrice <> Nothing Then
                            obFieldPrice.Value = decPrice.ToString
                            obFieldPrice.IsSuspect = bIsEmptyLine
                        End If

                        If obFieldDiscount <> Nothing Then
                            obFieldDiscount.Value = decDiscount.ToString
                            obFieldDiscount.IsSuspect = bIsEmptyLine
                        End If

                        If obFieldTotal <> Nothing Then
                            obFieldTotal.Value = decTotal.ToString
                            obFieldTotal.IsSuspect = bIsEmptyLine
                        End If

                        ' Rows are renumbered from 1 on every pass, so the numbers stay
                        ' consecutive after removals.
                        obRow.Number = iIndexRow + 1

                        ' Removal uses the values after CalcLineValues and ignores the discount,
                        ' so a row that has only a discount is still dropped.
                        If decQuantity = 0 AndAlso decPrice = 0 AndAlso decTotal = 0 Then
                            obObjectTable.Rows.RemoveAt(iIndexRow)

                            bCalcFix = True

                            Exit For
                        End If

                    Next

                Loop While bCalcFix

            End If

        Next

        ' True means at least one table exists, not that any row or field was found.
        If obResults.Tables.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace

' Turns the first table region of an OCR template into per-page result tables, with one row per
' recognized text line and one text field per column and row. ProcessDocumentTable settles each
' page's table rectangle: the horizontal extent comes from the template and the vertical extent
' from the page's recognized table area. It then builds the column list and hands the page to
' GetPageTableRowsForDocument to fill rows and fields. The template's column regions are
' overwritten on every page, so each page's columns take that page's vertical bounds. Row order
' and field assignment both follow the order of the page's Lines collection.
Imports System.Drawing
Imports PELMEVEL.Common
Imports PELMEVEL.Config
Imports PELMEVEL.DAL
Imports PELMEVEL.Lib
Imports PELMEVEL.OcrResults
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.Util
Namespace TrainerLib
    Friend Class DocumentTable
        Public Sub ProcessDocumentTable(ByVal obDocument As OcrTemplateDocument, ByRef obResults As OcrEngineProcessingResults, ByRef obPages As OcrEngineDocumentPageCollection)

            ' When the template has no table regions, nothing is added to obResults. Otherwise
            ' only the first region is used, even if more exist.
            If (obDocument.TableRegions Is Nothing OrElse obDocument.TableRegions.Count = 0) Then Exit Sub
            Dim templateTableRect As New Rectangle 'Template table region location
            Dim dbu As New DbUtil
            Dim tableRegionobj As OcrTemplateTableRegion = obDocument.TableRegions(0)

            ' Each page yields exactly one result table, and its PageNumber is the zero-based loop
            ' index.
            For i As Integer = 0 To obPages.Count - 1
                Dim page As OcrEngineDocumentPage = obPages.Item(i)
                templateTableRect = New Rectangle
                ' Horizontal bounds always come from the template; vertical bounds come from the
                ' page's recognized table area.
                templateTableRect.X = tableRegionobj.RegionLocation.X
                templateTableRect.Width = tableRegionobj.RegionLocation.Width
                templateTableRect.Y = page.RecognizedTableRectangle.Y
                templateTableRect.Height = page.RecognizedTableRectangle.Height

                ' A missing (0) or too-high recognized top falls back to the template top. For
                ' example, template Y 200 and H 300 with recognized Y 150 and H 0 gives Y 200 and
                ' H 300. A nonzero recognized height is kept even when the top is moved, so the
                ' bottom can shift down.
                If templateTableRect.Y = 0 OrElse templateTableRect.Y < tableRegionobj.RegionLocation.Y Then
                    templateTableRect.Y = tableRegionobj.RegionLocation.Y
                End If
                If templateTableRect.Height = 0 Then
                    templateTableRect.Height = tableRegionobj.RegionLocation.Height
                End If

                ' Written back to the page because GetPageTableRowsForDocument filters lines and
                ' rows against this rectangle.
                page.RecognizedTableRectangle = templateTableRect

                Dim obDocumentTable As New OcrEngineResultTable
                obDocumentTable.Name = "Result Table"
                obDocumentTable.PageNumber = i
                ' The table's own rectangle is the template region, not the adjusted page
                ' rectangle.
                obDocumentTable.ResultRectangle = dbu.MakeRectangle(tableRegionobj.RegionLocation.GetRegionRectangle)
                obDocumentTable.IsSuspect = False
                If tableRegionobj.ColumnRegions.Count > 0 Then
                    For Each col As OcrTemplateColumnRegion In tableRegionobj.ColumnRegions
                        col.RegionLocation.X = col.RegionLocation.X
                        col.RegionLocation.Width = col.RegionLocation.Width
                        ' The template's column region itself is changed here, so it carries the
                        ' current page's vertical bounds. The column rectangle below, and the
                        ' field matching in GetPageTableRowsForDocument, rely on these bounds
                        ' equalling the page table rectangle.
                        col.RegionLocation.Y = page.RecognizedTableRectangle.Y
                        col.RegionLocation.Height = page.RecognizedTableRectangle.Height
                        Dim columnObj As New OcrEngineResultTableColumn
                        columnObj.Name = col.RegionField.Name

                        templateTableRect = New Rectangle
                        templateTableRect.X = col.RegionLocation.X
                        templateTableRect.Width = col.RegionLocation.Width
                        templateTableRect.Y = col.RegionLocation.Y
                        templateTableRect.Height = col.RegionLocation.Height
                        columnObj.ResultRectangle = templateTableRect
                        columnObj.PageNumber = i
                        columnObj.DataType = OcrEngineResultFieldDataType.Text
                        columnObj.IsSuspect = False
                        obDocumentTable.Columns.Add(columnObj)
                    Next
                End If
                ' Rows and fields are built only after all columns exist, since fields are created
                ' per column.
                GetPageTableRowsForDocument(page, obDocumentTable, i)
                obResults.Tables.Add(obDocumentTable)
            Next
        End Sub

        ''' <summary>
        ''' Collects copies of the page's lines that lie inside the table area and makes one row per
        ''' line. It then fills each column with one field per row by matching word positions to the
        ''' column's horizontal span.
        ''' </summary>
        Private Sub GetPageTableRowsForDocument(ByRef obPage As PELMEVEL.OcrResults.OcrEngineDocumentPage, ByRef obResTable As PELMEVEL.OcrResults.OcrEngineResultTable, ByVal PageNumber As Integer)
            Dim FldMgr As New OcrFieldMgr
            Dim obLineCollection As OcrEngineRecognizedLineCollection = New OcrEngineRecognizedLineCollection
            'RecognizedLine objects are extracted from the recognized table area of the page
            Dim TblStartY As Integer = obPage.RecognizedTableRectangle.Top + 10 'take a correction factor here, otherwise some unwanted lines are also being picked up
            Dim tblEndY As Integer = obPage.RecognizedTableRectangle.Bottom
            For i As Integer = 0 To obPage.Lines.Count - 1 'loop through each recognized line within the table
                Dim obRecLine As OcrEngineRecognizedLine = obPage.Lines(i)
                Dim wordcount As Integer = obRecLine.Words.Count
                ' Only the line's top edge is tested, so a line that starts inside the table but
                ' ends below its bottom is still kept.
                If obRecLine.RecognizedRectangle.Y >= TblStartY AndAlso obRecLine.RecognizedRectangle.Y <= tblEndY Then

                    ' The copy spans the full table width but keeps the line's own vertical
                    ' position and height.
                    Dim TempTableRect As Rectangle = obPage.RecognizedTableRectangle
                    TempTableRect.Y = obRecLine.RecognizedRectangle.Y
                    TempTableRect.Height = obRecLine.RecognizedRectangle.Height
                    Dim obRecLineinTable As New OcrEngineRecognizedLine
                    obRecLineinTable.RecognizedRectangle = TempTableRect
                    obRecLineinTable.RemoveRecognizedText()
                    For colCount As Integer = 0 To wordcount - 1 'loop through each column
                        Dim obRecWord As New OcrEngineRecognizedWord
                        ' Each word keeps its own rectangle and text, which the column matching
                        ' later compares against column bounds.
                        obRecWord.RecognizedRectangle = obRecLine.Words(colCount).RecognizedRectangle
                        obRecWord.RemoveRecognizedText()
                        obRecWord.AppendRecognizedText(obRecLine.Words(colCount).RecognizedText)
                        obRecLineinTable.Words.Add(obRecWord)
                    Next
                    Dim txt As String = ""
                    obRecLineinTable.RemoveRecognizedText()
                    ' The line text becomes the word texts joined by single spaces, so words "12"
                    ' and "Bolt" give "12 Bolt".
                    For Each w As OcrEngineRecognizedWord In obRecLineinTable.Words
                        txt += w.RecognizedText & " "
                    Next
                    obRecLineinTable.AppendRecognizedText(txt.Trim)
                    'End of extraction of recognized line from table
                    obLineCollection.Add(obRecLineinTable)
                End If
            Next

            ' Row numbers start at 1 and count only rows actually added, so they stay consecutive.
            Dim rowIndex As Integer = 1
            For Each recline As OcrEngineRecognizedLine In obLineCollection
                ' The row rectangle takes the table's horizontal span and the line's vertical
                ' span.
                Dim tablerect As New Rectangle
                tablerect.X = obPage.RecognizedTableRectangle.X
                tablerect.Width = obPage.RecognizedTableRectangle.Width
                tablerect.Y = recline.RecognizedRectangle.Y
                tablerect.Height = recline.RecognizedRectangle.Height
                If recline.RecognizedRectangle.Y >= obPage.RecognizedTableRectangle.Top AndAlso recline.RecognizedRectangle.Y <= obPage.RecognizedTableRectangle.Bottom Then 'only add the rows that fall within the table
                    Dim obrestablerow As New OcrEngineResultTableRow
                    obrestablerow.Number = rowIndex
                    obrestablerow.Name = SysMessages.RowNameMsg
                    obrestablerow.ResultRectangle = tablerect
                    obrestablerow.PageNumber = PageNumber
                    obrestablerow.IsSuspect = False
                    obResTable.Rows.Add(obrestablerow)
                    rowIndex += 1
                End If
            Next


            ' Fields are produced column by column. For each column, fldInd counts matched lines
            ' and picks the row at that index. This lines up with the rows because the column's
            ' vertical bounds equal the table rectangle that every collected line already fell
            ' within.
            For Each columnObj As OcrEngineResultTableColumn In obResTable.Columns

                Dim fldInd As Integer = 0
                For index As Integer = 0 To obLineCollection.Count - 1
                    Dim recLine As OcrEngineRecognizedLine = obLineCollection(index)
                    If recLine.RecognizedRectangle.Y >= columnObj.ResultRectangle.Top AndAlso recLine.RecognizedRectangle.Y <= columnObj.ResultRectangle.Bottom Then
                        Dim resultTRow As OcrEngineResultTableRow = obResTable.Rows(fldInd)
                        Dim tableField As New OcrEngineResultField
                        tableField.Name = columnObj.Name
                        tableField.DataType = OcrEngineResultFieldDataType.Text
                        tableField.PageNumber = PageNumber
                        ' DataType was just set to Text, so the value always starts as an empty
                        ' string and stays empty when no word fits the column.
                        If tableField.DataType <> OcrEngineResultFieldDataType.Text Then
                            tableField.Value = "0"
                        Else
                            tableField.Value = ""
                        End If
                        tableField.ResultRectangle = columnObj.ResultRectangle
                        tableField.IsSuspect = False
                        For Each word As OcrEngineRecognizedWord In recLine.Words
                            ' A word fits when it lies within the column widened by two maximum
                            ' character widths on each side. With column X 100, width 50 and
                            ' charWidth 8, a word must start at 84 or later and end at 166 or
                            ' earlier.
                            Dim charWidth As Integer = FldMgr.getMaxCharWidth(word)
                            If word.RecognizedRectangle.X >= (columnObj.ResultRectangle.X - Convert.ToInt32(charWidth * 2)) Then
                                If (word.RecognizedRectangle.X + word.RecognizedRectangle.Width) <= (columnObj.ResultRectangle.X + columnObj.ResultRectangle.Width + Convert.ToInt32(charWidth * 2)) Then
                                    ' The first fitting word ends the search, so a cell holding
                                    ' several words gets only that one.
                                    tableField.Value = word.RecognizedText.Trim()
                                    Exit For
                                End If
                            End If
                        Next

                        ' The same field object is shared by the row and the column.
                        resultTRow.Fields.Add(tableField)
                        columnObj.Fields.Add(tableField)
                        fldInd += 1 'continue with the next row result
                    End If
                Next
            Next
        End Sub


    End Class




End Namespace

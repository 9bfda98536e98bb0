' Builds the column list of an invoice table from recognized OCR lines, then labels each column
' with the fields it holds. The line with the most words sets the layout: words judged to be
' counters or dates, and words past the fourth that are not numeric, are dropped through
' DeleteColumn. Each remaining word beyond the columns obTable already has then becomes a column
' via ColumnRectangle. Unknown columns are named by GetColumnName. ITEM columns without field
' names are then classified by matching their detected traits against token patterns, chosen by
' how many columns precede them and by which quantity, unit price and total price columns exist.
' FuzzyLogicColumns and a required code/quantity column decide the Boolean result, and obTable is
' changed in place throughout.
#Region "Imports"
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.OcrResults
Imports MasterTokens = PELMEVEL.My.Resources.CustomMasterTokens

#End Region

Namespace InvoiceLib
Partial Class InvoiceFreeformTable

#Region "Methods => Operations => Add"

#Region "Methods => Operations => Add => AddTableColumns"
    ''' <summary>
    ''' Returns False when no line qualifies, when FuzzyLogicColumns rejects the table or when no
    ''' CODEQUANTITY column remains. DeleteColumn works on obLines, and the word count is re-read
    ''' from that same line after each call.
    ''' </summary>
    Private Function AddTableColumns(ByVal oGlobals As Engine.OcrLibGlobals, _
   ByVal oScanType As OcrDocumentScanType, _
   ByVal obPage As OcrEngineDocumentPage, _
   ByVal obVertLines As ArrayList, _
   ByVal obLines As OcrEngineRecognizedLineCollection, _
   ByVal xDiff As Single, _
   ByVal yDiff As Single, _
   ByRef obTable As InvoiceTable, _
   ByVal sPerc As ArrayList) As Boolean

        '-------------------------------------------------------------------------
        ' Add the columns found in the table into the structure. 

        ' If the table has 6 lines stabilich 6 columns...

        '-------------------------------------------------------------------------

        Dim lIndex As Integer
        Dim lCount As Integer

        '-------------------------------------------------------------------------
        ' First find the line that has most of the columns of the table (if there is tne same
        ' column count in more than one lines, this method will pick up the lowest of them).
        lIndex = GetMaxColsLine(obLines)

        ' GetMaxColsLine signals with -1 that no line qualifies, so there is no layout to copy and
        ' nothing is added to obTable.
        If lIndex = -1 Then
            Return False
        End If

        ' Kept for FuzzyLogicColumns at the end; the loops below index obLines afresh each time
        ' instead of using this reference.
        Dim oLine As OcrEngineRecognizedLine = obLines.Item(lIndex)

        ' Each word of the widest line stands for one candidate column, so the word count is the
        ' starting column count; it is refreshed after every deletion so the loop bound follows
        ' the shrinking line.
        Dim lColCount As Integer = obLines.Item(lIndex).Words.Count

        Dim lLeft As Integer
        Dim lWidth As Integer
        Dim i As Integer

        i = 0
        ' A Do loop is used because deletions change lColCount and some branches examine the same
        ' index again instead of moving on. The date check runs on every index that survives the
        ' earlier tests, and its i = i - 1 cancels the increment so the word that slid into that
        ' index is tested next.
        Do While i < lColCount

            ' Only the word's horizontal extent is taken; the Is* checks and DeleteColumn receive
            ' it together with xDiff.
            lLeft = (CType(obLines.Item(lIndex).Words.Item(i), OcrEngineRecognizedObject)).RecognizedRectangle.X
            ' Indices 1 to 3 and the last word never face the numeric test. With seven words, only
            ' indices 4 and 5 can be dropped for not being numeric, and a dropped index is tested
            ' again because Continue Do leaves i unchanged.
            lWidth = (CType(obLines.Item(lIndex).Words.Item(i), OcrEngineRecognizedObject)).RecognizedRectangle.Width
            '-------------------------------------------------------------------------
            ' Check if the first column is a counter, and drop the columns after the fourth
            ' (but not the last one) that are NOT numeric
            If i = 0 Then
                ' Continue Do skips the increment, so after a counter column is removed the word
                ' now at index 0 is tested again, and the date check is skipped on this pass.
                ' Example: for words counter, code, text, the word code becomes index 0 and is
                ' checked next.
                If IsColCounter(oGlobals, obLines, xDiff, lLeft, lWidth) = True Then
                    ' Delete the column from the columns collection
                    DeleteColumn(obLines, xDiff, lLeft, lWidth)
                    ' Re-count the columns
                    lColCount = obLines.Item(lIndex).Words.Count
                    ' Check again the first column to be the real one
                    Continue Do
                End If
            ElseIf i > 3 AndAlso i <> lColCount - 1 AndAlso IsColNumeric(oGlobals, obLines, xDiff, lLeft, lWidth) = False Then
                ' Delete the column from the columns collection
                DeleteColumn(obLines, xDiff, lLeft, lWidth)
                ' Re-count the columns
                lColCount = obLines.Item(lIndex).Words.Count
                ' Check again the same column to be the real one
                Continue Do
            End If

            'check if date is inbetween columns
            'like AUTO 429,00 22.02.2006 car wash etc

            If IsColDate(oGlobals, obLines, xDiff, lLeft, lWidth) = True Then
                ' Delete the column from the columns collection
                DeleteColumn(obLines, xDiff, lLeft, lWidth)
                ' Re-count the columns
                lColCount = obLines.Item(lIndex).Words.Count
                ' Check again the same column to be the real one
                i = i - 1
            End If

            '-------------------------------------------------------------------------
            ' Continue with next word
            i = i + 1
        Loop

        ' Starting at the current column count means only words beyond the columns obTable already
        ' holds are added. If obTable has as many columns as the line has words, the loop does not
        ' run. Example: 2 existing columns and 5 words add words 2, 3 and 4.
        For i = obTable.Columns.Count To lColCount - 1
            lLeft = (CType(obLines.Item(lIndex).Words.Item(i), OcrEngineRecognizedObject)).RecognizedRectangle.X
            lWidth = (CType(obLines.Item(lIndex).Words.Item(i), OcrEngineRecognizedObject)).RecognizedRectangle.Width

            Dim oColumn As InvoiceTableColumn
            ' ColumnRectangle builds the column from the word's left edge and width together with
            ' xDiff and sPerc. Number records the word index, which FindColumn later uses in Case
            ' 2.
            oColumn = ColumnRectangle(oGlobals, obLines, xDiff, lLeft, lWidth, obTable, sPerc)
            oColumn.Number = i
            obTable.Columns.Add(oColumn)
        Next
        '-------------------------------------------------------------------------
        ' Name the unknown columns
        '-------------------------------------------------------------------------

        Dim lColumnCount As Integer

        ' Only columns still carrying the UNKNOWN token are renamed, and GetColumnName receives
        ' the column's position in obTable along with the page, vertical lines and offsets.
        For lColumnCount = 0 To obTable.Columns.Count - 1
            Dim oColumn As InvoiceTableColumn = obTable.Columns.Item(lColumnCount)
            If oColumn.Name = MasterTokens.UNKNOWN Then
                oColumn.Name = GetColumnName(oGlobals, obPage, obVertLines, lColumnCount, xDiff, yDiff, obTable)
            End If
        Next

        '-------------------------------------------------------------------------
        ' Return true...
        '-------------------------------------------------------------------------
        '
        ' If there are no generic columns and a total price column exists, no need to continue
        If obTable.Columns.FindCount(MasterTokens.COLUMN) = 0 AndAlso obTable.Columns.Find(MasterTokens.TOTALPRICE) IsNot Nothing Then
            ' This early success skips classification, FuzzyLogicColumns and the quantity check,
            ' so a table with no generic COLUMN entries and a total price column is accepted as it
            ' stands.
            Return True
        End If

        '-------------------------------------------------------------------------
        ' Classify each of the columns
        '-------------------------------------------------------------------------
        Dim oPriceColumn As InvoiceTableColumn = Nothing
        ' iNumber counts the columns already passed in the current scan and picks which pattern
        ' set applies to the next unclassified ITEM column. It is reset together with K whenever a
        ' column is removed.
        Dim iNumber As Integer = 0
        Dim K As Integer
        K = 0
        ' The bound is read again on each pass because columns can be removed inside the loop.
        Do While K < obTable.Columns.Count
            Dim oColumn As InvoiceTableColumn = obTable.Columns.Item(K)

            ' A column counts as classified when its name is not ITEM or it already has field
            ' names; only an ITEM column with empty field names goes through pattern matching.
            ' Example: two named columns followed by an unclassified ITEM column reach the Select
            ' with iNumber = 2, so Case 2 applies.
            If oColumn.Name <> MasterTokens.ITEM OrElse oColumn.HasFieldNames <> "" Then
                ' Add the numeric value...
                iNumber += 1
            Else

                '-------------------------------------------------------------------------
                ' The column is a column kind of header (it has no field name)
                Dim bQty As Boolean = obTable.Columns.Find(MasterTokens.QUANTITY_COLUMN) IsNot Nothing
                ' These flags are evaluated again for every column because earlier iterations may
                ' rename columns to or from these tokens.
                Dim bPu As Boolean = obTable.Columns.Find(MasterTokens.PRICEUNIT_COLUMN) IsNot Nothing
                Dim bTp As Boolean = obTable.Columns.Find(MasterTokens.TOTALPRICE_COLUMN) IsNot Nothing

                '-------------------------------------------------------------------------
                ' Column gives the types of columns into the structure
                ' E.G. Γ, Π, ΣΥΝΟΛΟ
                '-------------------------------------------------------------------------
                Dim sColumnName As String = ""
                '-------------------------------------------------------------------------
                ' Check if there are less than 1,2 columns found then to check them
                ' separately else to compair them...
                '-------------------------------------------------------------------------
                Select Case iNumber
                    ' Each detected trait appends its token with a slash between tokens.
                    ' sColumnName therefore lists the traits in a fixed order and is compared as a
                    ' whole string against the pattern tokens below.
                    Case 0, 1
                        ' One line column
                        If IsColArticle(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            If sColumnName <> "" Then sColumnName &= "/"
                            sColumnName &= MasterTokens.CODE
                        End If
                        If IsColQuantity(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            If sColumnName <> "" Then sColumnName &= "/"
                            sColumnName &= MasterTokens.QUANTITY
                        End If
                        If IsColDescription(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            If sColumnName <> "" Then sColumnName &= "/"
                            sColumnName &= MasterTokens.DESCRIPTION
                        End If

                        ' A pattern is accepted only when the matching companion column exists.
                        ' The third and fourth branches also relabel the column found by the FIND
                        ' token, giving it its own field names and name.
                        If bQty AndAlso sColumnName = MasterTokens.ONE_PATTERN_1 Then
                            oColumn.HasFieldNames = MasterTokens.ONE_FIELDS_1
                        ElseIf bQty AndAlso sColumnName = MasterTokens.ONE_PATTERN_2 Then
                            oColumn.HasFieldNames = MasterTokens.ONE_FIELDS_2
                        ElseIf bTp AndAlso sColumnName = MasterTokens.ONE_PATTERN_3 Then
                            oColumn.HasFieldNames = MasterTokens.ONE_FIELDS_3
                            oPriceColumn = obTable.Columns.Find(MasterTokens.ONE_FIND_3)
                            oPriceColumn.HasFieldNames = MasterTokens.ONE_FIND_FIELDS_3
                            oPriceColumn.Name = MasterTokens.ONE_FIND_NAME_3
                        ElseIf bPu AndAlso sColumnName = MasterTokens.ONE_PATTERN_4 Then
                            oColumn.HasFieldNames = MasterTokens.ONE_FIELDS_4
                            oPriceColumn = obTable.Columns.Find(MasterTokens.ONE_FIND_4)
                            oPriceColumn.HasFieldNames = MasterTokens.ONE_FIND_FIELDS_4
                            oPriceColumn.Name = MasterTokens.ONE_FIND_NAME_4
                        Else
                            ' With no pattern match, the joined trait list itself becomes the
                            ' field names, which is empty when no trait was detected.
                            oColumn.HasFieldNames = sColumnName
                        End If

                    Case 2
                        ' Two lines column
                        If IsColArticle(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            If sColumnName <> "" Then sColumnName &= "/"
                            sColumnName &= MasterTokens.TWO_CODE
                        End If
                        If IsColQuantity(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            If sColumnName <> "" Then sColumnName &= "/"
                            sColumnName &= MasterTokens.TWO_QUANTITY
                        End If
                        If IsColDescription(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            If sColumnName <> "" Then sColumnName &= "/"
                            sColumnName &= MasterTokens.TWO_DESCRIPTION
                        End If
                        ' Price and discount share one token, so a column showing either trait
                        ' gets the same OTHERPRICE entry.
                        If IsColPrice(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True OrElse _
                            IsColDiscount(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) Then
                            If sColumnName <> "" Then sColumnName &= "/"
                            sColumnName &= MasterTokens.OTHERPRICE
                        End If

                        ' The first branch requires that no total price column exists, so the same
                        ' string can reach the later branches when one does.
                        If bQty AndAlso Not bTp AndAlso sColumnName = MasterTokens.TWO_PATTERN_1 Then
                            oColumn.HasFieldNames = MasterTokens.TWO_FIELDS_1
                        ElseIf bTp AndAlso sColumnName = MasterTokens.TWO_PATTERN_2 Then
                            oColumn.HasFieldNames = MasterTokens.TWO_FIELDS_2
                        ElseIf bQty AndAlso sColumnName = MasterTokens.TWO_PATTERN_3 Then
                            ' Clearing the field names here sends the column to the removal step
                            ' after the Select.
                            oColumn.HasFieldNames = ""
                        ElseIf bTp AndAlso sColumnName = MasterTokens.TWO_PATTERN_4 Then
                            oColumn.HasFieldNames = MasterTokens.TWO_FIELDS_4
                            oPriceColumn = obTable.Columns.Find(MasterTokens.TWO_FIND_4)
                            oPriceColumn.HasFieldNames = MasterTokens.TWO_FIND_FIELDS_4
                            oPriceColumn.Name = MasterTokens.TWO_FIND_NAME_4
                        ElseIf bQty AndAlso sColumnName = MasterTokens.TWO_PATTERN_5 Then
                            oColumn.HasFieldNames = MasterTokens.TWO_FIELDS_5
                            ' FindColumn takes this column's Number as well as the token, unlike
                            ' the plain Find calls elsewhere. The 5B lookup that follows runs
                            ' whether or not this one found a column.
                            oPriceColumn = obTable.Columns.FindColumn(oColumn.Number, MasterTokens.TWO_FIND_5)
                            If oPriceColumn IsNot Nothing Then
                                oPriceColumn.HasFieldNames = ""
                                oPriceColumn.Name = MasterTokens.TWO_FIND_NAME_5
                                ' K is moved to the found column's index, so the removal step
                                ' after the Select and the later K += 1 act on that index rather
                                ' than on the current column's.
                                K = obTable.Columns.IndexOf(oPriceColumn)
                                oColumn.HasFieldNames = ""
                            End If
                            oPriceColumn = obTable.Columns.Find(MasterTokens.TWO_FIND_5B)
                            If oPriceColumn IsNot Nothing Then
                                oPriceColumn.HasFieldNames = ""
                                oPriceColumn.Name = MasterTokens.TWO_FIND_NAME_5B
                                K = obTable.Columns.IndexOf(oPriceColumn)
                                oColumn.HasFieldNames = ""
                            End If
                        ElseIf bPu AndAlso sColumnName = MasterTokens.TWO_PATTERN_6 Then
                            oColumn.HasFieldNames = MasterTokens.TWO_FIELDS_6
                            oPriceColumn = obTable.Columns.Find(MasterTokens.TWO_FIND_6)
                            oPriceColumn.HasFieldNames = MasterTokens.TWO_FIND_FIELDS_6
                            oPriceColumn.Name = MasterTokens.TWO_FIND_NAME_6
                        Else
                            oColumn.HasFieldNames = sColumnName
                        End If

                    Case 3
                        ' Three lines column
                        If IsColQuantity(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            ' sColumnName is still empty at this point, so no separator goes
                            ' before the quantity token.
                            sColumnName &= MasterTokens.THREE_QUANTITY
                        End If
                        If IsColPrice(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True OrElse _
                            IsColDiscount(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            If sColumnName <> "" Then sColumnName &= "/"
                            sColumnName &= MasterTokens.THREE_OTHERPRICE
                        End If

                        ' As in Case 2, the first pattern is tied to the absence of a total price
                        ' column.
                        If Not bTp AndAlso sColumnName = MasterTokens.THREE_PATTERN_1 Then
                            oColumn.HasFieldNames = MasterTokens.THREE_FIELDS_1
                        ElseIf bTp AndAlso sColumnName = MasterTokens.THREE_PATTERN_2 Then
                            oColumn.HasFieldNames = MasterTokens.THREE_FIELDS_2
                        ElseIf bTp AndAlso sColumnName = MasterTokens.THREE_PATTERN_3 Then
                            oColumn.HasFieldNames = MasterTokens.THREE_FIELDS_3
                        ElseIf bPu AndAlso sColumnName = MasterTokens.THREE_PATTERN_4 Then
                            oColumn.HasFieldNames = MasterTokens.THREE_FIELDS_4
                            oPriceColumn = obTable.Columns.Find(MasterTokens.THREE_FIND_4)
                            oPriceColumn.HasFieldNames = MasterTokens.THREE_FIND_FIELDS_4
                            oPriceColumn.Name = MasterTokens.THREE_FIND_NAME_4
                        Else
                            oColumn.HasFieldNames = sColumnName
                        End If

                    ' From four preceding columns on, only the price or discount trait is checked.
                    ' Such a column either gets MORE_OTHERPRICE or ends up with no field names and
                    ' is removed.
                    Case Else
                        ' More than three line column
                        If IsColPrice(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True OrElse _
                            IsColDiscount(oGlobals, obLines, xDiff, oColumn.LocateRegion.X, oColumn.LocateRegion.Width) = True Then
                            sColumnName &= MasterTokens.MORE_OTHERPRICE
                        End If
                        oColumn.HasFieldNames = sColumnName
                End Select

                If oColumn.HasFieldNames = "" Then
                    ' After a removal the indices shift and iNumber no longer matches the
                    ' positions, so the scan restarts from the first column with both counters at
                    ' zero. If RemoveAt fails, the error is ignored and the column goes on to the
                    ' data type step with empty field names.
                    Try
                        ' Why we colud not remove column here???
                        obTable.Columns.RemoveAt(K)
                        K = 0
                        iNumber = 0
                        Continue Do
                    Catch
                    End Try
                End If

                '-------------------------------------------------------------------------
                ' Set column's data type
                If oColumn.HasFieldNames = MasterTokens.NUMERIC_FIELDS_1 OrElse oColumn.HasFieldNames = MasterTokens.NUMERIC_FIELDS_2 OrElse oColumn.HasFieldNames = MasterTokens.NUMERIC_FIELDS_3 Then
                    ' The data type follows from the field names: the three numeric field sets
                    ' give Numeric, any list containing the other-price-code token gives Article,
                    ' and everything else gives Text.
                    oColumn.DataType = OcrEngineResultFieldDataType.Numeric
                ElseIf oColumn.HasFieldNames.IndexOf(MasterTokens.OTHERPRICECODE) <> -1 Then
                    oColumn.DataType = OcrEngineResultFieldDataType.Article
                Else
                    oColumn.DataType = OcrEngineResultFieldDataType.Text
                End If

                ' A single field, with no slash, moves into the name with the STATIC prefix and
                ' the field list is cleared. A multi-field column keeps its slash-joined list and
                ' its ITEM name.
                If oColumn.HasFieldNames.IndexOf("/") = -1 Then
                    oColumn.Name = MasterTokens.STATIC & oColumn.HasFieldNames
                    oColumn.HasFieldNames = ""
                End If

                ' Accept it to count number of columns...
                iNumber += 1
            End If

            K += 1
        Loop

        '-------------------------------------------------------------------------
        ' Check table data to fuzzy logic
        If FuzzyLogicColumns(oGlobals, oScanType, oLine, lIndex, obTable) = False Then
            ' FuzzyLogicColumns receives the widest line and its index from the start of the
            ' method and can reject the whole table.
            Return False
        End If

        ' A CODEQUANTITY column is required: without it the method returns False even after a
        ' successful fuzzy check.
        Dim oQty As InvoiceTableColumn = obTable.Columns.Find(MasterTokens.CODEQUANTITY)
        If oQty IsNot Nothing Then
            Dim bQty As Boolean = CanBeColQuantity(oGlobals, obLines, xDiff, oQty.LocateRegion.X, oQty.LocateRegion.Width)
            ' Only for scan types other than Invoice are the code/quantity and
            ' quantity/other-price-code columns renamed to their header variants. This happens
            ' only when the first fails CanBeColQuantity and the second passes it.
            If Not oScanType = OcrDocumentScanType.Invoice Then
                'Check if the next column can be qty
                Dim oQty1 As InvoiceTableColumn = obTable.Columns.Find(MasterTokens.QUANTITY_OTHERPRICECODE)
                Dim bQty1 As Boolean = oQty1 IsNot Nothing AndAlso CanBeColQuantity(oGlobals, obLines, xDiff, oQty1.LocateRegion.X, oQty1.LocateRegion.Width)
                If Not bQty AndAlso bQty1 Then
                    oQty.Name = MasterTokens.CODEQUANTITY_HEADER
                    oQty1.Name = MasterTokens.QUANTITY_OTHERPRICECODE_HEADER
                End If
            End If
        Else
            Return False
        End If

        '-------------------------------------------------------------------------
        ' Return the result of columns count
        Return (obTable.Columns.Count > 0)

    End Function

#End Region
#End Region

End Class
End Namespace

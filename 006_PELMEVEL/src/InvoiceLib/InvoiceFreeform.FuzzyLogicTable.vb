' Assigns VAT percentages to invoice table lines by fitting their amounts into the per-VAT totals,
' then writes the results back into the OCR result tables. FuzzyLogicTable drives the work: it
' takes filtered, ascending lists from SortFields and GetMinTotal. With two totals it runs the
' GetSol subset search instead of greedy matching. The UpdateFieldTable overloads and
' AddFieldTable then edit obResults. GetSol returns its answer through the shared m_obFields,
' m_obFieldsCollection and isEnd, so they must be reset before the search starts. The remaining
' helpers build the amount and percentage lists from the engine globals and trim them.
Imports PELMEVEL.Lib.FieldConstants
Namespace InvoiceLib
Partial Friend Class InvoiceFreeform

#Region "Member variables"

#End Region

#Region "Private methods"
    ''' <summary>
    ''' Fills in the percentage of each table line that has none by fitting line amounts under the
    ''' per-VAT totals. Non-temporary and temporary lines are matched in separate passes, and the
    ''' non-temporary pass runs first in each round. When there are exactly two totals, a subset-sum
    ''' search replaces the greedy matching. With bFillTotals set, each total left unmatched becomes
    ''' a new row in the last result table, carrying its residual amount.
    ''' </summary>
    Private Sub FuzzyLogicTable(ByVal bFillTotals As Boolean, ByRef obResults As OcrResults.OcrEngineProcessingResults)
        Dim i As Integer
        Dim bChanged As Boolean = False

        'se mergesc vectorii
        Dim obFieldsTotalsSort As InvoiceTableTotalPerVATCollection = SortFields(m_obTableFields, m_obTableTotals, 3)
        ' A second list is built from the same inputs. This one is rebuilt after every match,
        ' and the matched total in it receives the residual amount.
        Dim newobFieldsTotalsSort As InvoiceTableTotalPerVATCollection = SortFields(m_obTableFields, m_obTableTotals, 3)
        'sort type 1 and 2 sort the fields by total per table/field
        Dim obFieldsPerc As InvoiceTableTotalPerVATCollection = SortFields(m_obTableFields, m_obTableTotals, 1)
        ' Type 1 keeps non-temporary lines and type 2 keeps temporary lines. In both cases only
        ' lines with an empty percentage that are not ready to verify are kept. Type 3 keeps
        ' totals that have a percentage and are not ready to verify. Every type returns its
        ' entries in ascending order of Total.
        Dim obFields As InvoiceTableTotalPerVATCollection = SortFields(m_obTableFields, m_obTableTotals, 2)

        'first add known VAT Pecentage
        If obFieldsTotalsSort.Count <> 2 Then
            'a solution formation

            'loop until no more matches are found
            Do
                ' A value of -1 means no candidate. iWMinimal and iLinieMinimal index the chosen
                ' line and total in the first pass, and iWTot is the line index for the
                ' temporary-line pass.
                Dim iWMinimal As Integer = -1
                Dim iWTot As Integer = -1
                Dim iLinieMinimal As Integer = -1
                bChanged = False

                ' Both lists are ascending, so walking the indices downward tries the largest line
                ' against the largest totals first. A line is assigned when a total equals it, or
                ' when exactly one unverified total is larger than it. A second larger total makes
                ' the choice ambiguous, and the line waits for a later round. Example with totals
                ' 40, 50 and 100: a line of 70 fits only under 100, but a line of 30 fits under
                ' 100 and 50, so it is skipped.
                For i = obFieldsPerc.Count - 1 To 0 Step -1
                    Dim obFldPerc As InvoiceTableTotalPerVAT = obFieldsPerc(i)
                    For j As Integer = newobFieldsTotalsSort.Count - 1 To 0 Step -1
                        Dim obFldTot As InvoiceTableTotalPerVAT = newobFieldsTotalsSort(j)

                        ' Totals already closed by an exact match are not offered to any further
                        ' line.
                        If Not newobFieldsTotalsSort(j).IsReadyToVerify Then
                            ' An exact fit overrides a larger total recorded earlier in this scan
                            ' and marks the total as used up.
                            If obFldTot.Total - obFldPerc.Total = 0 Then
                                newobFieldsTotalsSort(j).IsReadyToVerify = True
                                iWMinimal = i
                                iLinieMinimal = j
                                Exit For
                            ElseIf obFldTot.Total - obFldPerc.Total > 0 Then
                                If iWMinimal <> -1 Then
                                    iWMinimal = -1
                                    Exit For
                                Else
                                    iWMinimal = i
                                    iLinieMinimal = j
                                End If
                            End If
                        End If
                    Next ' pentru fiecare vector de totaluri


                    If iWMinimal <> -1 Then
                        newobFieldsTotalsSort(iLinieMinimal).Total = newobFieldsTotalsSort(iLinieMinimal).Total - obFieldsPerc(iWMinimal).Total
                        ' The line takes the total's percentage and loses its temporary mark, so
                        ' the type 1 re-sort below drops it from obFieldsPerc.
                        obFieldsPerc(iWMinimal).VATPercentage = newobFieldsTotalsSort(iLinieMinimal).VATPercentage
                        obFieldsPerc(iWMinimal).IsTemporary = False
                        obFieldsPerc(iWMinimal).IsReadyToVerify = True

                        'stergem campurile cu vectorii egali
                        UpdateFieldTable(obFieldsPerc(iWMinimal).VATCode, obFieldsPerc(iWMinimal).VATPercentage, obResults)
                        ' If obFieldsPerc holds an entry with that percentage, the assigned line's
                        ' amount is added to that entry's Total.
                        Dim obFld As InvoiceTableTotalPerVAT = obFieldsPerc.FindVATPerc(newobFieldsTotalsSort(iLinieMinimal).VATPercentage)


                        If Not obFld Is Nothing Then
                            obFld.Total += obFieldsPerc(iWMinimal).Total
                        End If

                        ' Re-filtering removes the line just assigned, because it now has a
                        ' percentage and is ready to verify.
                        obFieldsPerc = SortFields(obFieldsPerc, newobFieldsTotalsSort, 1)
                        'making at least one row for specific tableIndex 1,2,3 and 0 
                        Dim AddPercaForAdvanceRule As InvoiceTableTotalPerVATCollection = MergeTablesFields(obFieldsPerc, obFields, False)
                        ' Type 3 reads only its totals argument, so this rebuilds the totals list
                        ' from newobFieldsTotalsSort alone. Exactly matched totals fall out, and a
                        ' reduced total stays with its residual.
                        newobFieldsTotalsSort = SortFields(AddPercaForAdvanceRule, newobFieldsTotalsSort, 3)

                        iWMinimal = -1
                        iLinieMinimal = -1
                        ' Any assignment makes the Do loop run another round, so a residual
                        ' produced here can fit a line that was ambiguous before. The loop ends
                        ' after a round in which neither pass assigns a line.
                        bChanged = True

                    End If

                Next ' pentru fiecare vector de procent

                ' Exista ultimul total daca nu exista adaugam asa ca fortam inlocuirea
                If iWMinimal <> -1 Then
                    obFieldsTotalsSort(iLinieMinimal).Total = newobFieldsTotalsSort(iLinieMinimal).Total - obFieldsPerc(iWMinimal).Total
                    obFieldsPerc(iWMinimal).VATPercentage = newobFieldsTotalsSort(iLinieMinimal).VATPercentage
                    obFieldsPerc(iWMinimal).IsTemporary = False
                    obFieldsPerc(iWMinimal).IsReadyToVerify = True

                    'stergem campurile cu vectorii egali
                    UpdateFieldTable(obFieldsPerc(iWMinimal).VATCode, obFieldsPerc(iWMinimal).VATPercentage, obResults)
                    Dim obFld As InvoiceTableTotalPerVAT = obFieldsPerc.FindVATPerc(newobFieldsTotalsSort(iLinieMinimal).VATPercentage)


                    If Not (obFld Is Nothing) Then
                        obFld.Total += obFieldsPerc(iWMinimal).Total

                    End If

                    obFieldsPerc = SortFields(obFieldsPerc, newobFieldsTotalsSort, 1)
                    'making at least one row for specific tableIndex 1,2,3 and 0 
                    Dim AddPercaForAdvanceRule As InvoiceTableTotalPerVATCollection = MergeTablesFields(obFieldsPerc, obFields, False)
                    newobFieldsTotalsSort = SortFields(AddPercaForAdvanceRule, newobFieldsTotalsSort, 3)

                    bChanged = True
                End If

                ' acum avem 3 vectori de asociere:
                ' 1. vectorul procent vat
                ' 2. vector VAT total
                ' 3. vector de solutie totala

                ' acum dupa plasarea vectorilor conform regulii 2:
                ' daca in vectorul totaluri mai exista elemente, inseamna ca exista mai multa variante
                ' ca in ele se va gasi totalul

                iLinieMinimal = -1

                ' This second pass works on the temporary lines with the same rules, plus a
                ' tolerance. A total within MAX_MARGIN of a line counts as a match, which absorbs
                ' small rounding gaps between line amounts and printed totals.
                For i = obFields.Count - 1 To 0 Step -1
                    Dim obFldPerc As InvoiceTableTotalPerVAT = obFields(i)
                    For j As Integer = newobFieldsTotalsSort.Count - 1 To 0 Step -1
                        Dim obFldTot As InvoiceTableTotalPerVAT = newobFieldsTotalsSort(j)
                        If Not newobFieldsTotalsSort(j).IsReadyToVerify Then

                            If obFldTot.Total - obFldPerc.Total = 0 Then
                                newobFieldsTotalsSort(j).IsReadyToVerify = True
                                iWTot = i
                                iLinieMinimal = j
                                Exit For
                            ElseIf Math.Abs(obFldTot.Total - obFldPerc.Total) <= MAX_MARGIN Then
                                'the amount is within the margin
                                newobFieldsTotalsSort(j).IsReadyToVerify = True
                                iWTot = i
                                iLinieMinimal = j
                                Exit For

                            ElseIf obFldTot.Total - obFldPerc.Total > 0 Then
                                If iWTot <> -1 Then
                                    iWTot = -1
                                    Exit For
                                Else
                                    iWTot = i
                                    iLinieMinimal = j
                                End If
                            End If
                        End If
                    Next ' pentru fiecare vector de totaluri

                    If iWTot <> -1 Then
                        ' As in the first pass, the total is reduced to its residual after the
                        ' line is assigned.
                        newobFieldsTotalsSort(iLinieMinimal).Total = newobFieldsTotalsSort(iLinieMinimal).Total - obFields(iWTot).Total
                        obFields(iWTot).VATPercentage = newobFieldsTotalsSort(iLinieMinimal).VATPercentage
                        obFields(iWTot).IsTemporary = False
                        obFields(iWTot).IsReadyToVerify = True
                        ' The percentage is written into the VAT percentage field of the line's
                        ' own row, found by row and table number instead of by VAT code as in the
                        ' first pass.
                        UpdateFieldTable(obFields(iWTot).RowNbr, obFields(iWTot).TableNbr, obFields(iWTot).VATPercentage, obResults)

                        Dim obFld As InvoiceTableTotalPerVAT = obFieldsPerc.FindVATPerc(newobFieldsTotalsSort(iLinieMinimal).VATPercentage)

                        If Not obFld Is Nothing Then
                            obFld.Total += obFieldsPerc(iWMinimal).Total
                        End If

                        ' With IsTemporary now False and the line ready, the type 2 re-sort drops
                        ' it from obFields.
                        obFields = SortFields(obFields, newobFieldsTotalsSort, 2)
                        'making at least one row for specific tableIndex 1,2,3 and 0 
                        Dim AddAmountField As InvoiceTableTotalPerVATCollection = MergeTablesFields(obFieldsPerc, obFields, False)
                        newobFieldsTotalsSort = SortFields(AddAmountField, newobFieldsTotalsSort, 3)

                        iWTot = -1
                        iLinieMinimal = -1
                        bChanged = True
                    End If

                Next ' pentru fiecare vector de asociere

                'Exista ultimul total daca nu exista adaugam asa ca fortam inlocuirea

                If iWTot <> -1 Then

                    obFieldsTotalsSort(iLinieMinimal).Total = newobFieldsTotalsSort(iLinieMinimal).Total - obFields(iWTot).Total
                    obFields(iWTot).VATPercentage = newobFieldsTotalsSort(iLinieMinimal).VATPercentage
                    obFields(iWTot).IsTemporary = False
                    obFields(iWTot).IsReadyToVerify = True
                    UpdateFieldTable(obFields(iWTot).RowNbr, obFields(iWTot).TableNbr, obFields(iWTot).VATPercentage, obResults)
                    Dim obFld As InvoiceTableTotalPerVAT = obFieldsPerc.FindVATPerc(newobFieldsTotalsSort(iLinieMinimal).VATPercentage)


                    If Not obFld Is Nothing Then
                        obFld.Total += obFieldsPerc(iWMinimal).Total
                    End If

                    obFields = SortFields(obFields, newobFieldsTotalsSort, 2)
                    'making at least one row for specific tableIndex 1,2,3 and 0
                    Dim AddAmountField As InvoiceTableTotalPerVATCollection = MergeTablesFields(obFieldsPerc, obFields, False)


                    newobFieldsTotalsSort = SortFields(AddAmountField, newobFieldsTotalsSort, 3)

                    bChanged = True
                End If
            Loop While bChanged = True
        Else
            'first add known VAT Pecentage
            isEnd = False
            'If we get only 2 total totaly build the solution 
            m_obFields = New InvoiceTableTotalPerVATCollection
            ' GetSol reads and writes m_obFields, m_obFieldsCollection and isEnd, so all three are
            ' reset here. If no subset is found, m_obFieldsCollection stays this empty collection,
            ' and every line falls to the second total's percentage.
            m_obFieldsCollection = New InvoiceTableTotalPerVATCollection
            ' The search looks among the temporary lines for a set whose amounts add up exactly to
            ' the first total, the smaller one, since the list is ascending.
            GetSol(obFields, obFieldsTotalsSort.Item(0).Total)
            ' obFields is rebuilt from the original inputs because GetSol removes and reinserts
            ' items in the list it is given.
            obFields = SortFields(m_obTableFields, m_obTableTotals, 2)
            Dim bkeyfound As Boolean = False
            For j As Integer = 0 To obFields.Count - 1

                bkeyfound = False
                For k As Integer = 0 To m_obFieldsCollection.Count - 1

                    If obFields(j).Total = m_obFieldsCollection(k).Total Then
                        obFields(j).VATPercentage = newobFieldsTotalsSort(0).VATPercentage
                        obFields(j).IsTemporary = False
                        obFields(j).IsReadyToVerify = True
                        UpdateFieldTable(obFields(j).RowNbr, obFields(j).TableNbr, obFields(j).VATPercentage, obResults)
                        bkeyfound = True
                        Exit For
                    End If
                Next

                If Not bkeyfound Then
                    obFields(j).VATPercentage = newobFieldsTotalsSort(1).VATPercentage
                    obFields(j).IsTemporary = False
                    obFields(j).IsReadyToVerify = True
                    UpdateFieldTable(obFields(j).RowNbr, obFields(j).TableNbr, obFields(j).VATPercentage, obResults)
                End If
            Next
        End If


        ' Totals still not ready to verify after matching are written out as new rows so their
        ' amounts reach the result table. The row number is recomputed before each row, after the
        ' previous row has been added.
        If bFillTotals Then
            For i = 0 To newobFieldsTotalsSort.Count - 1
                If Not newobFieldsTotalsSort.Item(i).IsReadyToVerify Then
                    Dim obFld As New InvoiceTableTotalPerVAT
                    obFld.RowNbr = getMaxRowNbr(obResults) + 1
                    obFld.VATPercentage = newobFieldsTotalsSort.Item(i).VATPercentage
                    obFld.Total = newobFieldsTotalsSort.Item(i).Total

                    AddFieldTable(obFld, obResults)
                End If
            Next
        End If
    End Sub

    ' will work only on 2 totals 
    ' pentru fiecare total exista un vector procent cu campuri
    ' ca daca suma printre liniile de pe un vector total prin vector se obrine cea ghasita in documentul orginal
    Private Function GetSol(ByVal obTableFieldsTemp As InvoiceTableTotalPerVATCollection, ByVal dRemaining As Decimal) As InvoiceTableTotalPerVATCollection
        ' The result comes back through shared state. On success, m_obFields (also published as
        ' m_obFieldsCollection) holds the chosen items and isEnd is True, which makes every
        ' recursive level return at once. dRemaining is passed by value, so each level undoes its
        ' own subtractions when it backtracks.
        For i0 As Integer = 0 To obTableFieldsTemp.Count - 1
            ' Depth-first search for a subset of fields whose totals add up to dRemaining exactly. The
            ' list is expected in ascending order, and an item smaller than the last one chosen is
            ' skipped, so each subset is tried once and never as a reordered copy. Example: fields
            ' 10, 20, 30 and dRemaining 40 try 10+20, overshoot with 30, back out 20, then take 10+30.
            If Not m_obFields.Count > 0 OrElse Not obTableFieldsTemp.Item(i0).Total < m_obFields.Item(m_obFields.Count - 1).Total Then
                dRemaining -= obTableFieldsTemp.Item(i0).Total
                If dRemaining = 0 Then
                    m_obFields.Add(obTableFieldsTemp.Item(i0))
                    m_obFieldsCollection = m_obFields
                    isEnd = True
                    Return m_obFieldsCollection
                ElseIf dRemaining > 0 Then
                    m_obFields.Add(obTableFieldsTemp.Item(i0))
                    ' The chosen item is removed before recursing so deeper levels cannot pick it
                    ' again. On backtrack it is reinserted at the same index, so this level's loop
                    ' continues at the right item.
                    obTableFieldsTemp.Remove(obTableFieldsTemp.Item(i0))
                    GetSol(obTableFieldsTemp, dRemaining)
                    If isEnd Then
                        Return m_obFieldsCollection
                    Else
                        dRemaining += m_obFields.Item(m_obFields.Count - 1).Total
                        obTableFieldsTemp.Insert(i0, m_obFields.Item(m_obFields.Count - 1))
                        m_obFields.Remove(m_obFields.Item(m_obFields.Count - 1))
                    End If
                Else
                    ' An overshoot is undone at once and the next, larger item is tried.
                    dRemaining += obTableFieldsTemp.Item(i0).Total
                End If
            End If
        Next

        ' When no subset is found on this level, the value returned is whatever
        ' m_obFieldsCollection already held. The caller shown relies on isEnd and the field rather
        ' than on this return value.
        Return m_obFieldsCollection
    End Function

    ''' <summary>
    ''' Appends a total to m_obTableTotals with an empty VAT code. The amount passed as iTotalExcl
    ''' becomes the entry's Total.
    ''' </summary>
    Private Sub AddTotalField(ByVal iTotalExcl As Decimal, ByVal sVATPerc As String, ByVal bIsReadyToVerify As Boolean)
        Dim obFld As New InvoiceTableTotalPerVAT
        obFld.Total = iTotalExcl
        obFld.VATCode = ""
        obFld.VATPercentage = sVATPerc
        obFld.IsReadyToVerify = bIsReadyToVerify

        m_obTableTotals.Add(obFld)
    End Sub

    ''' <summary>
    ''' Concatenates both lists, optionally clearing IsTemporary first, then applies the type 1
    ''' filter and sort. With bDelTemp False, temporary entries are dropped from the result, while
    ''' with True they survive. Entries that already have a percentage or are ready to verify are
    ''' dropped either way.
    ''' </summary>
    Private Function MergeTablesFields(ByVal obTableFields1 As InvoiceTableTotalPerVATCollection, ByVal obTableFields2 As InvoiceTableTotalPerVATCollection, ByVal bDelTemp As Boolean) As InvoiceTableTotalPerVATCollection
        Dim obFieldsNew As New InvoiceTableTotalPerVATCollection
        Dim obField As InvoiceTableTotalPerVAT

        If Not obTableFields1 Is Nothing Then
            For Each obField In obTableFields1
                If bDelTemp Then
                    obField.IsTemporary = False
                End If
                obFieldsNew.Add(obField)
            Next
        End If

        If Not obTableFields2 Is Nothing Then
            For Each obField In obTableFields2
                If bDelTemp Then
                    obField.IsTemporary = False
                End If
                obFieldsNew.Add(obField)
            Next
        End If

        Return SortFields(obFieldsNew, Nothing, 1)
    End Function

    ''' <summary>
    ''' Returns the highest row number of the last OCR table. Any exception while reading that table
    ''' leaves the result at 0.
    ''' </summary>
    Private Function getMaxRowNbr(ByVal obResults As OcrResults.OcrEngineProcessingResults) As Integer
        Dim iRows As Integer = 0
        Dim obTable As OcrResults.OcrEngineResultTable
        Try
            obTable = obResults.Tables(obResults.Tables.Count - 1)
            iRows = obTable.Rows.FindMaxRowNbr
        Catch
        End Try

        getMaxRowNbr = iRows
    End Function

    ''' <summary>
    ''' Appends a new row to the last OCR table, numbered by obFld.RowNbr, with one field for each
    ''' column of that table. The row and its fields are flagged suspect and given empty rectangles.
    ''' </summary>
    Private Sub AddFieldTable(ByVal obFld As InvoiceTableTotalPerVAT, ByRef obResults As OcrResults.OcrEngineProcessingResults)
        Dim obTable As OcrResults.OcrEngineResultTable
        Dim obTableRow As OcrResults.OcrEngineResultTableRow
        Dim obTableField As OcrResults.OcrEngineResultField
        Dim obTableCol As OcrResults.OcrEngineResultTableColumn

        obTable = obResults.Tables(obResults.Tables.Count - 1)
        obTableRow = New OcrResults.OcrEngineResultTableRow
        obTableRow.Number = obFld.RowNbr
        obTableRow.Name = FieldConstants.m_sTableName
        obTableRow.ResultRectangle = New Drawing.Rectangle
        obTableRow.PageNumber = obTable.PageNumber
        obTableRow.IsSuspect = True

        For Each obTableCol In obTable.Columns
            obTableField = New OcrResults.OcrEngineResultField
            obTableField.Name = obTableCol.Name
            obTableField.DataType = obTableCol.DataType
            obTableField.PageNumber = obTable.PageNumber
            obTableField.ResultRectangle = New Drawing.Rectangle
            obTableField.IsSuspect = True

            ' The values make the row consistent for an amount without VAT: factor 1, VAT 0, and
            ' both Total and TotalExcl equal to the amount. Columns not listed here keep their
            ' default value.
            Select Case obTableField.Name
                Case FieldConstants.m_sFactorName
                    obTableField.Value = "1"

                Case FieldConstants.m_sTotalName
                    obTableField.Value = obFld.Total.ToString

                Case FieldConstants.m_sTotalVATName
                    obTableField.Value = "0"

                Case FieldConstants.m_sTotalExclName
                    obTableField.Value = obFld.Total.ToString

                Case FieldConstants.m_sVATPercName
                    obTableField.Value = obFld.VATPercentage
            End Select

            obTableRow.Fields.Add(obTableField)
        Next

        obResults.Tables(obResults.Tables.Count - 1).Rows.Add(obTableRow)
    End Sub

    'updates the VAT code field with the VAT percentage
    Private Sub UpdateFieldTable(ByVal sVATCode As String, ByVal sVATPerc As String, ByRef obResults As OcrResults.OcrEngineProcessingResults)
        Dim obTable As OcrResults.OcrEngineResultTable
        Dim obTableRow As OcrResults.OcrEngineResultTableRow
        Dim obTableField As OcrResults.OcrEngineResultField

        ' Every row of every table is scanned. Each VAT code field whose value equals sVATCode is
        ' overwritten with the percentage, so all lines sharing that code change at once.
        For Each obTable In obResults.Tables
            For Each obTableRow In obTable.Rows
                obTableField = obTableRow.Fields.Find(FieldConstants.m_sVATCodeName)

                If Not obTableField Is Nothing Then
                    If obTableField.Value = sVATCode Then
                        obTableField.Value = sVATPerc
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Writes sVATPerc to the VAT percentage field of the first row numbered iRowNbr. With several
    ''' tables, only tables from index iTableNbr onward are searched, and with a single table the
    ''' index is ignored. The sub stops after the first write, but a found row that lacks the field
    ''' lets the search go on into later tables.
    ''' </summary>
    Private Sub UpdateFieldTable(ByVal iRowNbr As Integer, ByVal iTableNbr As Integer, ByVal sVATPerc As String, ByRef obResults As OcrResults.OcrEngineProcessingResults)
        Dim obTable As OcrResults.OcrEngineResultTable
        Dim obTableRow As OcrResults.OcrEngineResultTableRow
        Dim obTableField As OcrResults.OcrEngineResultField

        For iTableIndex As Integer = 0 To obResults.Tables.Count - 1
            obTable = obResults.Tables.Item(iTableIndex)
            'following lines added to process tables from different pages
            'If statement added to filter tableIndex 0,1,2,3 for different possition on pages 
            If (obResults.Tables.Count <= 1) OrElse (iTableIndex >= iTableNbr) Then
                obTableRow = obTable.Rows.Find(iRowNbr)

                If Not obTableRow Is Nothing Then
                    obTableField = obTableRow.Fields.Find(FieldConstants.m_sVATPercName)
                    If Not obTableField Is Nothing Then
                        obTableField.Value = sVATPerc
                        Exit Sub
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the amounts of one row from iTotal, using the same table filter as the percentage
    ''' overload. It stops at the first matching row that has a TotalExcl field, even when that
    ''' row's other fields are missing. Example: iTotal 100 with factor 1.19 writes 100 to TotalExcl
    ''' and 119 to Total.
    ''' </summary>
    Private Sub UpdateFieldTable(ByVal iRowNbr As Integer, ByVal iTableNbr As Integer, ByVal iTotal As Decimal, ByRef obResults As OcrResults.OcrEngineProcessingResults)
        Dim obOcrFieldMgr As New [Lib].OcrFieldMgr
        Dim obTable As OcrResults.OcrEngineResultTable
        Dim obTableRow As OcrResults.OcrEngineResultTableRow
        Dim obTableField As OcrResults.OcrEngineResultField


        For iTableIndex As Integer = 0 To obResults.Tables.Count - 1
            obTable = obResults.Tables.Item(iTableIndex)
            Dim iRowIndex As Integer = 0 'index for traversing the table rows
            If (obResults.Tables.Count <= 1) OrElse (iTableIndex >= iTableNbr) Then  'condition added for checking tableIndex 0,1,2,3' 
                obTableRow = obTable.Rows.Find(iRowNbr)

                If Not obTableRow Is Nothing Then
                    obTableField = obTableRow.Fields.Find(FieldConstants.m_sTotalExclName)
                    If Not obTableField Is Nothing Then
                        ' The TotalExcl field takes iTotal as given. The Total field takes iTotal
                        ' multiplied by the VAT factor.
                        obTableField.Value = iTotal.ToString
                        ' If the row has no Factor field, Total receives iTotal unchanged.
                        Dim iTotalExcl As Decimal = iTotal

                        obTableField = obTableRow.Fields.Find(FieldConstants.m_sFactorName)
                        If Not obTableField Is Nothing Then
                            Dim iVATFactor As Decimal = obOcrFieldMgr.GetDecimalValue(obTableField.Value)

                            ' A factor of 0 is treated as 1 and
                            ' written back as "1".
                            If iVATFactor = 0 Then  'for VAT 0 the factor is set to 1
                                iVATFactor = 1
                                obTableField.Value = "1"
                            End If

                            'aproximarea se face la 3 zecimale pt. ca pana la 0.02 diferenta
                            iTotalExcl = Math.Round(iTotal * iVATFactor, 3, MidpointRounding.AwayFromZero)
                        End If

                        obTableField = obTableRow.Fields.Find(FieldConstants.m_sTotalName)
                        If Not obTableField Is Nothing Then
                            obTableField.Value = iTotalExcl.ToString
                        End If

                        obTableField = obTableRow.Fields.Find(FieldConstants.m_sVATPercName)
                        If Not obTableField Is Nothing Then
                            ' The percentage is read from m_obTableFields at a running index: the
                            ' row counts of all tables before iTableNbr, plus iRowNbr, minus one.
                            ' Example: tables holding 5 and 4 rows, iTableNbr 2 and row 3 give
                            ' index 5+4+3-1 = 11. An out-of-range index is traced under
                            ' m_sMessage, and the field keeps its value.
                            Try
                                iRowIndex = 0
                                For iRowCount As Integer = 0 To iTableNbr - 1
                                    iRowIndex += obResults.Tables.Item(iRowCount).Rows.Count
                                Next
                                iRowIndex = iRowIndex + iRowNbr
                                obTableField.Value = m_obTableFields.Item(iRowIndex - 1).VATPercentage
                            Catch ex As Exception
                                Trace.WriteLine(ex.Message, m_sMessage)
                            End Try
                        End If
                        Exit Sub

                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recomputes TotalExcl of one row as quantity times price, rounded to 2 decimals with halves
    ''' away from zero. A missing quantity or price field counts as 0, so the result is 0. Example:
    ''' 3 × 2.335 = 7.005 gives 7.01. The table filter and first-match stop are the same as in the
    ''' other row overloads.
    ''' </summary>
    Private Sub UpdateFieldTable(ByVal iRowNbr As Integer, ByVal iTableNbr As Integer, ByRef obResults As OcrResults.OcrEngineProcessingResults)
        Dim obOcrFieldMgr As New [Lib].OcrFieldMgr
        Dim obTable As OcrResults.OcrEngineResultTable
        Dim obTableRow As OcrResults.OcrEngineResultTableRow
        Dim obTableField As OcrResults.OcrEngineResultField
        Dim obTotalExclField As OcrResults.OcrEngineResultField

        For iTableIndex As Integer = 0 To obResults.Tables.Count - 1
            obTable = obResults.Tables.Item(iTableIndex)
            If (obResults.Tables.Count <= 1) OrElse (iTableIndex >= iTableNbr) Then
                obTableRow = obTable.Rows.Find(iRowNbr)

                If Not obTableRow Is Nothing Then
                    obTotalExclField = obTableRow.Fields.Find(FieldConstants.m_sTotalExclName)

                    If Not obTotalExclField Is Nothing Then
                        Dim iQty As Decimal = 0
                        Dim iPrice As Decimal = 0

                        obTableField = obTableRow.Fields.Find(FieldConstants.m_sQtyName)
                        If Not obTableField Is Nothing Then
                            iQty = obOcrFieldMgr.GetDecimalValue(obTableField.Value)
                        End If

                        obTableField = obTableRow.Fields.Find(FieldConstants.m_sPriceName)
                        If Not obTableField Is Nothing Then
                            iPrice = obOcrFieldMgr.GetDecimalValue(obTableField.Value)
                        End If

                        obTotalExclField.Value = Math.Round(iQty * iPrice, 2, MidpointRounding.AwayFromZero).ToString

                        Exit Sub
                    End If

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies a percentage to a total entry at most once per bDone flag, and only when TotalExcl
    ''' equals Total and is nonzero. On success it fills obFld, sets the caller's bDone, and
    ''' rewrites matching VAT codes in the results. With bSpecial set, it also calls DeleteLine on
    ''' m_obTableFields. The return value says whether it applied.
    ''' </summary>
    Private Function UpdateFieldTable(ByRef obFld As InvoiceTableTotalPerVAT, ByRef bDone As Boolean, _
                                            ByVal iTotalExcl As Decimal, ByVal iTotal As Decimal, _
                                            ByVal sVATPerc As String, ByVal bSpecial As Boolean, _
                                            ByRef obResults As OcrResults.OcrEngineProcessingResults) As Boolean
        If Not bDone AndAlso iTotalExcl = iTotal AndAlso iTotal <> 0 Then
            obFld.VATPercentage = sVATPerc
            obFld.Total = iTotal
            obFld.IsReadyToVerify = True

            bDone = True

            UpdateFieldTable(obFld.VATCode, sVATPerc, obResults)

            If bSpecial = True Then
                m_obTableFields.DeleteLine()
            End If

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' obTableList is read only for types 1 and 2, and obTotalList only for type 3, so the unused
    ''' one may be Nothing.
    ''' </summary>
    Private Function SortFields(ByVal obTableList As InvoiceTableTotalPerVATCollection, _
                                     ByVal obTotalList As InvoiceTableTotalPerVATCollection, ByVal iType As Integer) As InvoiceTableTotalPerVATCollection
        Dim obListDoneTemp As New InvoiceTableTotalPerVATCollection
        Dim obListDone As New InvoiceTableTotalPerVATCollection
        Dim obTableField As New InvoiceTableTotalPerVAT

        ' creare lista

        If iType = 3 Then
            For i As Integer = 0 To obTotalList.Count - 1
                ' bSortFlag - flag to sort incomplete data TotalList only whith one total 
                Dim bSortFlag As Boolean = True
                ' A total is kept only when it has a percentage, is not ready to verify, and
                ' ExitsVATPerc returns False for its percentage among the entries kept so far.
                ' Totals without a percentage, or already verified, keep bSortFlag True and are
                ' skipped.
                If obTotalList.Item(i).VATPercentage <> "" AndAlso Not obTotalList.Item(i).IsReadyToVerify Then
                    'bSortFlag is set if the VATPercentage key is duplicated
                    bSortFlag = obListDoneTemp.ExitsVATPerc(obTotalList.Item(i).VATPercentage)
                End If
                If Not bSortFlag Then
                    obListDoneTemp.Add(obTotalList.Item(i))

                End If
            Next
        Else
            For i As Integer = 0 To obTableList.Count - 1
                ' Table lines are kept only while they still lack a percentage and are not ready
                ' to verify.
                If obTableList.Item(i).VATPercentage = "" AndAlso Not obTableList.Item(i).IsReadyToVerify Then
                    obListDoneTemp.Add(obTableList.Item(i))
                End If
            Next
        End If



        'sortam lista
        While GetMinTotal(obListDoneTemp, obTableField, iType = 2)
            ' GetMinTotal removes each minimum from obListDoneTemp, so the loop drains it in
            ' ascending order of Total. Type 2 takes temporary entries and the other types take
            ' non-temporary ones. Entries with the other IsTemporary value are left behind and
            ' discarded.
            obListDone.Add(obTableField)
        End While

        SortFields = obListDone
    End Function

    ' get item with minimal values, bTemp is searched value for IsTemporary in obTableFields, obTableField reference to collection item with minimum totals  
    Private Function GetMinTotal(ByRef obTableFields As InvoiceTableTotalPerVATCollection, _
                                    ByRef obTableField As InvoiceTableTotalPerVAT, ByVal bTemp As Boolean) As Boolean
        Dim iMinTot As Decimal = 0
        Dim i, iPos As Integer
        Dim obFld As InvoiceTableTotalPerVAT
        Dim bFlag As Boolean = True

        ' bFlag makes the first matching entry the starting minimum, and the strict comparison
        ' keeps the earliest of equal totals. Example: matching totals 30, 10, 10 pick the 10 at
        ' index 1.
        iPos = -1
        For i = 0 To obTableFields.Count - 1
            obFld = obTableFields.Item(i)

            If obFld.IsTemporary = bTemp Then
                If bFlag OrElse obFld.Total < iMinTot Then
                    iMinTot = obFld.Total
                    iPos = i
                    bFlag = False
                End If
            End If
        Next

        If iPos = -1 Then
            obTableField = Nothing
            GetMinTotal = False
        Else
            obTableField = obTableFields.Item(iPos)
            ' Removing the entry from the ByRef collection is what lets repeated calls walk the
            ' list in ascending order.
            obTableFields.RemoveAt(iPos)

            GetMinTotal = True
        End If
    End Function

    ''' <summary>
    ''' Builds the candidate percentage list from all global percentages, including those in the
    ''' table part. If there are no table fields, the full list is returned.
    ''' </summary>
    Private Function CreateTablePercList(ByVal oGlobals As Engine.OcrLibGlobals, ByVal sPerc As ArrayList) As CalcNumberFieldCollection
        Dim obOcrFieldMgr As New [Lib].OcrFieldMgr
        Dim obList As New CalcNumberFieldCollection
        Dim obfield As CalcNumberField
        Dim i As Integer

        FillPercentageList(oGlobals, obList, False)

        If m_obTableFields Is Nothing Then
            Return obList
        End If

        i = 0
        ' Drops each nonzero percentage that m_obTableFields.Find locates by its text. After a
        ' removal, i becomes -1, so the next increment restarts the scan at index 0.
        While i < obList.Count
            Dim value As Decimal = obOcrFieldMgr.GetDecimalValue(obList.Item(i).Value)
            If value <> 0 AndAlso Not m_obTableFields.Find(value.ToString) Is Nothing Then
                obList.RemoveAt(i)
                If obList.Count = 0 Then
                    Exit While
                End If
                i = -1
            End If
            i += 1
        End While

        ' Percentages not yet found in the table fields are preferred. Only when none remain does
        ' the list fall back to the nonzero values of sPerc that the table fields do contain.
        If obList.Count > 0 Then
            Return obList
        End If

        For i = 0 To sPerc.Count - 1
            Dim percValue As Decimal = obOcrFieldMgr.GetDecimalValue(sPerc.Item(i).ToString)
            If percValue <> 0 AndAlso Not m_obTableFields.Find(percValue.ToString) Is Nothing Then
                obfield = New CalcNumberField
                obfield.Value = percValue.ToString
                obfield.FieldType = CalcNumberField.FldType.Percentage
                obList.Add(obfield)
            End If
        Next

        Return obList
    End Function

#End Region

#Region "Public methods - add amounts and percentages"
    ''' <summary>
    ''' Rebuilds m_obAmountList from at most the last 19 entries of the global currency list.
    ''' Special entries are skipped, and so are table-part entries when bSkipTable is set. The cap
    ''' applies before this filtering, so fewer than 19 may result. Example: with 25 entries, the
    ''' copy starts at index 6.
    ''' </summary>
    Private Sub FillAmountList(ByVal oGlobals As Engine.OcrLibGlobals, ByVal bSkipTable As Boolean)
        Dim iStart As Integer = 0


        m_obAmountList = New CalcNumberFieldCollection

        If oGlobals.CurrencyList.Count > 19 Then
            iStart = oGlobals.CurrencyList.Count - 19
        End If

        For iItem As Integer = iStart To oGlobals.CurrencyList.Count - 1
            If Not oGlobals.CurrencyList.Item(iItem).IsSpecial Then

                Dim obfield As New CalcNumberField
                obfield.Value = oGlobals.CurrencyList.Item(iItem).Value
                obfield.FieldSign = oGlobals.CurrencyList.Item(iItem).FieldSign
                obfield.FieldType = oGlobals.CurrencyList.Item(iItem).FieldType
                obfield.PageNumber = oGlobals.CurrencyList.Item(iItem).PageNumber
                obfield.LineNumber = oGlobals.CurrencyList.Item(iItem).LineNumber
                obfield.Rectangle = oGlobals.CurrencyList.Item(iItem).Rectangle
                obfield.IsInTransferPart = oGlobals.CurrencyList.Item(iItem).IsInTransferPart
                obfield.IsInTablePart = oGlobals.CurrencyList.Item(iItem).IsInTablePart

                If bSkipTable Then
                    If Not oGlobals.CurrencyList.Item(iItem).IsInTablePart Then
                        m_obAmountList.Add(obfield)
                    End If
                Else
                    m_obAmountList.Add(obfield)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Replaces the caller's collection with copies of every global percentage, dropping table-part
    ''' entries when bSkipTable is set. Unlike FillAmountList, it has no count cap and no
    ''' special-entry filter.
    ''' </summary>
    Public Sub FillPercentageList(ByVal oGlobals As Engine.OcrLibGlobals, ByRef obPercentageList As CalcNumberFieldCollection, ByVal bSkipTable As Boolean)
        obPercentageList = New CalcNumberFieldCollection

        For iItem As Integer = 0 To oGlobals.PercentageList.Count - 1
            Dim obfield As New CalcNumberField
            obfield.Value = oGlobals.PercentageList.Item(iItem).Value
            obfield.FieldSign = oGlobals.PercentageList.Item(iItem).FieldSign
            obfield.FieldType = oGlobals.PercentageList.Item(iItem).FieldType
            obfield.PageNumber = oGlobals.PercentageList.Item(iItem).PageNumber
            obfield.LineNumber = oGlobals.PercentageList.Item(iItem).LineNumber
            obfield.Rectangle = oGlobals.PercentageList.Item(iItem).Rectangle
            obfield.IsInTablePart = oGlobals.PercentageList.Item(iItem).IsInTablePart
            obfield.IsInTransferPart = oGlobals.PercentageList.Item(iItem).IsInTransferPart
            If bSkipTable Then
                If Not oGlobals.PercentageList.Item(iItem).IsInTablePart Then
                    obPercentageList.Add(obfield)
                End If
            Else
                obPercentageList.Add(obfield)
            End If

        Next

    End Sub
#End Region

#Region "Public methods - additional functions"
    ''' <summary>
    ''' Removes amounts until at most iKeep remain or the list is empty, so an iKeep of 0 empties
    ''' it.
    ''' </summary>
    Friend Sub DeleteAllCurrency(ByVal iKeep As Integer)
        While CountCurrency() > iKeep
            If Not DeleteCurrency() Then Exit Sub
        End While
    End Sub

    ''' <summary>
    ''' Removes the first item the enumeration yields and returns at once, before the enumerator
    ''' moves on. On an empty list it returns False, which ends the caller's loop.
    ''' </summary>
    Private Function DeleteCurrency() As Boolean
        Dim obField As CalcNumberField

        For Each obField In m_obAmountList
            m_obAmountList.Remove(obField)
            Return True
        Next

        Return False
    End Function

    Private Function CountCurrency() As Integer
        Return m_obAmountList.Count
    End Function

    ''' <summary>
    ''' Empties m_obPercentageList one item at a time, stopping when DeletePercentage finds nothing
    ''' left.
    ''' </summary>
    Friend Sub DeleteAllPercentage()
        While DeletePercentage()
        End While
    End Sub

    Private Function DeletePercentage() As Boolean
        Dim obField As CalcNumberField

        For Each obField In m_obPercentageList
            m_obPercentageList.Remove(obField)
            Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the numeric value of the first sPerc entry that CheckPercExist reports in
    ''' m_obAmountList, or -1 when no entry is found. The rectangle that CheckPercExist fills is not
    ''' used.
    ''' </summary>
    Private Function HasKnownPercentage(ByVal sPerc As ArrayList) As Decimal
        Dim obOcrFieldMgr As New [Lib].OcrFieldMgr
        Dim iVATPercentage As Decimal
        Dim i As Integer
        Dim rcVATPerc As New Drawing.Rectangle

        For i = 0 To sPerc.Count - 1
            rcVATPerc = New Drawing.Rectangle
            If obOcrFieldMgr.CheckPercExist(sPerc.Item(i).ToString, m_obAmountList, rcVATPerc) Then
                iVATPercentage = obOcrFieldMgr.GetDecimalValue(sPerc.Item(i).ToString)
                Return iVATPercentage
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Returns True only when exactly one entry passes CheckPercExist, ignoring entries whose value
    ''' is 0 when bSkipZero is set. A second hit returns False at once but leaves the first hit's
    ''' value and rectangle in the ByRef arguments. A value listed twice counts as two hits.
    ''' </summary>
    Private Function HasOneKnownPercentage(ByVal sPerc As ArrayList, ByVal bSkipZero As Boolean, _
                                           ByRef iVATPercentage As Decimal, ByRef rcVATPerc As Drawing.Rectangle) As Boolean
        Dim obOcrFieldMgr As New [Lib].OcrFieldMgr
        Dim i As Integer

        iVATPercentage = -1
        For i = 0 To sPerc.Count - 1
            If (Not bSkipZero OrElse Not obOcrFieldMgr.GetDecimalValue(sPerc.Item(i).ToString) = 0) Then
                Dim rcPerc As Drawing.Rectangle = New Drawing.Rectangle
                If obOcrFieldMgr.CheckPercExist(sPerc.Item(i).ToString, m_obAmountList, rcPerc) Then
                    If iVATPercentage <> -1 Then
                        Return False
                    Else
                        rcVATPerc = rcPerc
                        iVATPercentage = obOcrFieldMgr.GetDecimalValue(sPerc.Item(i).ToString)
                    End If
                End If
            End If
        Next

        Return iVATPercentage <> -1
    End Function

#End Region

End Class
End Namespace

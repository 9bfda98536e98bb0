' Reconciles the line items read from invoice tables with the VAT totals read from the free text
' of the invoice, and fills amount fields in the OCR results. CompareTableWithFreeform first calls
' _sumLineTotalPerVAT through a SumLineTotalPerVAT overload. That call rebuilds m_obTableFields
' from the table rows, counts VAT codes on both sides and returns the uncovered remainder in
' iCalcTotal. The method then picks a branch from the two counts and the sign of that remainder.
' Most branches recompute with an option, run FuzzyLogicTable and write totals back with
' UpdateFieldTable, all through the shared m_obTableFields and m_obTableTotals.
' CalcAmountsForAllPerc separately tries a list of percentages to place the total amounts.
Imports System.Drawing

Imports PELMEVEL.Engine
Imports PELMEVEL.Lib
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Wrapper.Defines


Namespace InvoiceLib

    Partial Friend Class InvoiceFreeform

#Region "Members"

#End Region

#Region "Compare"

#Region "Freeform"

        ' fuzzy logic for the arrays of percentages
        Private Function CalcAmountsForAllPerc(ByVal obLanguage As DocumentLanguage, ByVal sPerc As ArrayList, ByVal iTotalWithoutVAT As Decimal, ByVal iTotalWithVAT As Decimal, ByVal iTotalDiscount As Decimal, ByRef b2ToBeChecked As Boolean, ByRef obResults As OcrEngineProcessingResults) As Boolean
            ' Returns True on the first entry that places an amount, and False when the list is
            ' empty or every entry fails. b2ToBeChecked is only ever set to True here and is never
            ' reset.
            Dim f As New PELMEVEL.Lib.OcrFieldMgr
            Dim iVat As Decimal
            ' Holds the incoming excl amount. The zero branch overwrites iTotalWithoutVAT and
            ' restores it from here, so every entry starts from the caller's value. The parameter
            ' is ByVal, so the caller never sees these changes.
            Dim iTotalWithoutVATIn As Decimal = iTotalWithoutVAT
            ' Entries are tried in order. A non-zero percentage returns only on success, and a
            ' zero entry returns only when the amount is found; otherwise the next entry is tried.
            For j As Integer = 0 To sPerc.Count - 1
                ' Each entry is parsed from its text form. An entry that parses to zero goes to
                ' the amount lookup instead of the percentage calculation.
                iVat = f.GetDecimalValue(sPerc(j).ToString)
                ' is it p1, p2, p3, p4 ?
                If iVat <> 0 Then
                    ' iTotalDiscount is used only by this call, and True is passed for every
                    ' percentage entry.
                    If CalcAmountField(obLanguage, obResults, iVat, iTotalWithoutVAT, iTotalWithVAT, iTotalDiscount, True) = True Then
                        Return True
                    End If
                Else
                    ' is it t1,t2, t3, t4 ?
                    Dim iRowNbr As Integer = 0
                    Dim iConf As Decimal = 0
                    Dim oRect As New Rectangle
                    ' AmountExists searches for the incl amount and fills row, confidence and
                    ' rectangle through its ByRef arguments. A result of 2 or more counts as
                    ' found.
                    Dim iExists As Integer = AmountExists(obLanguage, iTotalWithVAT, iRowNbr, iConf, oRect)
                    If iExists >= 2 Then
                        ' Written even when the method goes on because excl differs from incl, so
                        ' this field can stay set while later entries are tried.
                        f.UpdateResultField(mlDefines.FLD_TOTAL_AMOUNT, iRowNbr, iTotalWithVAT.ToString, oRect, iConf, obResults)
                        ' Only when both totals are equal does the method end here. Otherwise the
                        ' lookup below runs again.
                        If iTotalWithoutVAT = iTotalWithVAT Then
                            Try
                                Dim iCalc As Decimal = f.GetDecimalValue(iTotalWithVAT.ToString)
                                ' If the total amount itself equals one of the known VAT
                                ' percentages, the caller is told to check it again. For example,
                                ' an incl total of 21 with 21 in VATPercentages sets the flag.
                                ' Parse errors are ignored and True is still returned.
                                If f.IsKnownPercentage(iCalc, obResults.VATPercentages) Then
                                    b2ToBeChecked = True
                                End If
                            Catch
                            End Try
                            Return True
                        End If
                    End If
                    ' Out values are reset so the second lookup does not start from the first
                    ' lookup's row, confidence or rectangle.
                    iRowNbr = 0
                    iConf = 0
                    oRect = New Rectangle
                    iExists = AmountExists(obLanguage, iTotalWithVAT, iRowNbr, iConf, oRect)
                    If iExists >= 2 Then
                        ' Found on the second lookup: the incl amount is also taken as the excl
                        ' amount, which means zero VAT, and is stored as the excl total.
                        iTotalWithoutVAT = iTotalWithVAT
                        f.UpdateResultField(mlDefines.FLD_TOTAL_AMOUNT_EXCL, iRowNbr, iTotalWithoutVAT.ToString, oRect, iConf, obResults)
                        Try
                            Dim iCalc As Decimal = f.GetDecimalValue(iTotalWithVAT.ToString)
                            If f.IsKnownPercentage(iCalc, obResults.VATPercentages) Then
                                b2ToBeChecked = True
                            End If
                        Catch
                        End Try
                        Return True
                    Else
                        iTotalWithoutVAT = iTotalWithVAT
                        ' Not found: the incl amount is still written, but into the guess field,
                        ' and the next entry is tried with the original excl amount.
                        f.UpdateResultField(mlDefines.FLD_TOTAL_AMOUNT_EXCL_GUESS, iRowNbr, iTotalWithoutVAT.ToString, oRect, iConf, obResults)
                        iTotalWithoutVAT = iTotalWithoutVATIn
                        Continue For
                    End If
                End If
            Next
            ' No entry placed an amount.
            Return False
        End Function
#End Region

        ''' <summary>
        ''' Branches on three results of the first SumLineTotalPerVAT call. These are whether the
        ''' tables hold fewer, as many or more VAT codes than the freeform slots, and whether the
        ''' remainder iCalcTotal is zero, positive (freeform total not yet covered by table lines)
        ''' or negative (table lines exceed it). No branch acts when that first call already reports
        ''' a full match (bTotalLine True). The branch with more table codes and a positive
        ''' remainder returns at once. The conditions are mutually exclusive, so their order does
        ''' not matter.
        ''' </summary>
        Public Sub CompareTableWithFreeform(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obPages As OcrEngineDocumentPageCollection, ByVal xDiff As Single, ByRef obResults As OcrEngineProcessingResults)
            Dim fobj As New PELMEVEL.Lib.OcrFieldMgr

            Dim iCalcTotal As Decimal = 0
            Dim iNbrOfTableVATCodes, iNbrOfVATCodes As Integer
            ' First pass with no options. It rebuilds m_obTableFields and m_obTableTotals and sets
            ' the two counts and the remainder that every branch below reads.
            Dim bTotalLine As Boolean = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, obResults)
            If iNbrOfTableVATCodes = iNbrOfVATCodes AndAlso iCalcTotal = 0 Then
                If Not bTotalLine Then
                    ' Counts agree and nothing is left over, but not every entry matched a slot.
                    ' Fuzzy matching runs, and each entry with a percentage and a non-zero total
                    ' is written back with that total.
                    FuzzyLogicTable(False, obResults)
                    Dim obTotal As InvoiceTableTotalPerVAT
                    For Each obTotal In m_obTableFields
                        If obTotal.VATPercentage <> "" AndAlso obTotal.Total <> 0 Then
                            UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                        End If
                    Next
                End If
            ElseIf iNbrOfTableVATCodes = iNbrOfVATCodes AndAlso iCalcTotal > 0 Then
                If Not bTotalLine Then
                    ' Remainder is positive. The line items are summed from price times quantity,
                    ' rounded to cents with halves away from zero, and compared to the freeform
                    ' excl total. For example, a sum of 15.005 rounds to 15.01 and must equal an
                    ' excl total of 15.01.
                    Dim iSum As Decimal = Math.Round(m_obTableFields.SumTotalsByPriceAndQuantity(obResults), 2, MidpointRounding.AwayFromZero)
                    Dim iTotalWithoutVAT As Decimal = fobj.GetAmountField(obResults, "Total Amount (VAT excl.)")
                    If iSum = iTotalWithoutVAT Then
                        Dim obTotal As InvoiceTableTotalPerVAT
                        For Each obTotal In m_obTableFields
                            If obTotal.VATPercentage <> "" Then
                                ' The price-times-quantity sum matches, so rows are updated
                                ' without passing a total. The recomputation after this loop adds
                                ' a temporary T entry only for a remainder that is still positive.
                                UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obResults)
                            End If
                        Next
                        bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, obResults)
                        FuzzyLogicTable(False, obResults)
                        Return
                    Else
                        ' Sums disagree. The recomputation with bAddTmpFld turns any positive
                        ' remainder into a new temporary T entry before fuzzy matching. Each entry
                        ' with a percentage and a non-zero total is then written with its table
                        ' total.
                        bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, obResults)
                        FuzzyLogicTable(False, obResults)
                        Dim obTotal As InvoiceTableTotalPerVAT
                        For Each obTotal In m_obTableFields
                            If obTotal.VATPercentage <> "" AndAlso obTotal.Total <> 0 Then
                                UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                            End If
                        Next
                        iSum = Math.Round(m_obTableFields.SumTotals(), 2, MidpointRounding.AwayFromZero)
                        If iSum = iTotalWithoutVAT Then
                            Return
                        End If
                    End If
                End If
            ElseIf iNbrOfTableVATCodes < iNbrOfVATCodes AndAlso iCalcTotal = 0 Then
                If Not bTotalLine Then
                    ' Fewer table codes than freeform slots and nothing left over. The
                    ' recomputation with bAddTmpFld adds a T entry only if the recomputed
                    ' remainder turns out positive.
                    bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, obResults)
                    FuzzyLogicTable(False, obResults)
                    Dim obTotal As InvoiceTableTotalPerVAT
                    For Each obTotal In m_obTableFields
                        If obTotal.VATPercentage <> "" AndAlso obTotal.Total <> 0 Then
                            UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                        End If
                    Next
                End If
            ElseIf iNbrOfTableVATCodes < iNbrOfVATCodes AndAlso iCalcTotal > 0 Then
                If Not bTotalLine Then
                    Dim iSum As Decimal = Math.Round(m_obTableFields.SumTotalsByPriceAndQuantity(obResults), 2, MidpointRounding.AwayFromZero)
                    Dim iTotalWithoutVAT As Decimal = fobj.GetAmountField(obResults, "Total Amount (VAT excl.)")
                    If iSum = iTotalWithoutVAT Then
                        Dim obTotal As InvoiceTableTotalPerVAT
                        For Each obTotal In m_obTableFields
                            If obTotal.VATPercentage <> "" Then
                                UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obResults)
                            End If
                        Next
                        bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, obResults)
                        FuzzyLogicTable(False, obResults)
                        Return
                    Else
                        bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, obResults)
                        FuzzyLogicTable(False, obResults)
                        Dim obTotal As InvoiceTableTotalPerVAT
                        For Each obTotal In m_obTableFields
                            If obTotal.VATPercentage <> "" AndAlso obTotal.Total <> 0 Then
                                UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                            End If
                        Next
                        iSum = Math.Round(m_obTableFields.SumTotals(), 2, MidpointRounding.AwayFromZero)
                        If iSum = iTotalWithoutVAT Then
                            Return
                        End If
                    End If
                End If
            ElseIf iNbrOfTableVATCodes < iNbrOfVATCodes AndAlso iCalcTotal < 0 Then
                If Not bTotalLine Then
                    Dim iSum As Decimal = Math.Round(m_obTableFields.SumTotals(), 2, MidpointRounding.AwayFromZero)
                    ' Remainder is negative. If the rounded entry totals equal the freeform incl
                    ' total, the table lines are treated as amounts that include VAT.
                    Dim iTotalAmount As Decimal = fobj.GetAmountField(obResults, "Total Amount")
                    If iSum = iTotalAmount Then
                        ' Fourth overload: recomputes against the incl per-VAT fields.
                        ' bAddTotalLine is False here, so the amount 0 is not used.
                        bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, False, True, 0, obResults)
                        FuzzyLogicTable(False, obResults)
                        Dim obTotal As InvoiceTableTotalPerVAT
                        For Each obTotal In m_obTableFields
                            If obTotal.VATPercentage <> "" Then
                                ' Converts each line total from incl to excl using its percentage.
                                ' For example, 121.00 at 21 gives 121 * 100 / 121 = 100.00,
                                ' rounded to cents with halves away from zero. Entries without a
                                ' percentage keep their total.
                                obTotal.Total = Math.Round(obTotal.Total * 100 / (100 + fobj.GetDecimalValue(obTotal.VATPercentage)), 2, MidpointRounding.AwayFromZero)
                                UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                            End If
                        Next
                        iSum = Math.Round(m_obTableFields.SumTotals(), 2, MidpointRounding.AwayFromZero)
                        Dim iTotalToWithoutVAT As Decimal = fobj.GetAmountField(obResults, "Total Amount (VAT excl.)")
                        ' tolerance of MAX_MARGIN to add or remove
                        If iSum - MAX_MARGIN <= iTotalToWithoutVAT AndAlso iTotalToWithoutVAT <= iSum + MAX_MARGIN Then
                            Return
                        Else
                            ' Outside the margin, the first table in the results is removed, and
                            ' the method then ends without further writes.
                            obResults.Tables.RemoveAt(0)
                        End If
                    ElseIf iSum >= iTotalAmount Then
                        Dim iSumVatCodeTotPer As Decimal = Math.Round(m_obTableFields.SumTotalsByPriceAndQuantity(obResults), 2, MidpointRounding.AwayFromZero)
                        Dim iTotalWithoutVAT As Decimal = fobj.GetAmountField(obResults, "Total Amount (VAT excl.)")
                        ' The OrElse below updates an entry that has either a percentage or a
                        ' non-zero total, unlike the AndAlso tests in the other branches.
                        If iSumVatCodeTotPer <= iTotalWithoutVAT Then
                            Dim obTotal As InvoiceTableTotalPerVAT
                            For Each obTotal In m_obTableFields
                                If obTotal.VATPercentage <> "" OrElse obTotal.Total <> 0 Then
                                    UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obResults)
                                End If
                            Next
                            bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, obResults)
                            FuzzyLogicTable(False, obResults)
                        Else
                            ' Third overload: bAddTotalLine with iAmount set to the remainder as
                            ' it stood before the call. iCalcTotal is ByRef and is recomputed
                            ' inside, but the ByVal amount keeps the earlier negative value. A
                            ' total field is added only if the recomputed table count exceeds the
                            ' freeform count.
                            bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, iCalcTotal, obResults)
                            FuzzyLogicTable(False, obResults)
                            Dim obTotal As InvoiceTableTotalPerVAT
                            For Each obTotal In m_obTableFields
                                If obTotal.VATPercentage <> "" OrElse obTotal.Total <> 0 Then
                                    UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                                End If
                            Next
                            iSum = Math.Round(m_obTableFields.SumTotals(), 2, MidpointRounding.AwayFromZero)
                            If iSum = iTotalWithoutVAT Then
                                Return
                            End If
                        End If
                    End If
                End If
            ElseIf iNbrOfTableVATCodes > iNbrOfVATCodes AndAlso iCalcTotal = 0 Then
                If Not bTotalLine Then
                    ' More table codes than slots and nothing left over. bAddTotalLine with amount
                    ' 0 adds a total field of 0 at the highest known percentage, provided the
                    ' recomputed counts and remainder still meet the condition in
                    ' _sumLineTotalPerVAT.
                    bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, 0, obResults)
                    FuzzyLogicTable(False, obResults)
                    Dim obTotal As InvoiceTableTotalPerVAT
                    For Each obTotal In m_obTableFields
                        If obTotal.VATPercentage <> "" AndAlso obTotal.Total <> 0 Then
                            UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                        End If
                    Next
                End If
            ElseIf iNbrOfTableVATCodes > iNbrOfVATCodes AndAlso iCalcTotal > 0 Then
                Return ' tables ok: the sum of all total tables is compare with total amount freeform
            ElseIf iNbrOfTableVATCodes > iNbrOfVATCodes AndAlso iCalcTotal < 0 Then
                If Not bTotalLine Then
                    ' Table lines exceed the freeform total. An extra total field is added with
                    ' the negative remainder as its amount, then fuzzy matching runs and nothing
                    ' is written back here.
                    bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, iCalcTotal, obResults)
                    FuzzyLogicTable(False, obResults)
                    Return
                End If
            ElseIf iNbrOfTableVATCodes = iNbrOfVATCodes AndAlso iCalcTotal < 0 Then
                ' Same steps as the fewer-codes negative branch, except that removing the first
                ' table returns explicitly.
                If Not bTotalLine Then
                    Dim iSum As Decimal = Math.Round(m_obTableFields.SumTotals(), 2, MidpointRounding.AwayFromZero)
                    Dim iTotalAmount As Decimal = fobj.GetAmountField(obResults, "Total Amount")
                    If iSum = iTotalAmount Then
                        bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, False, True, 0, obResults)
                        FuzzyLogicTable(False, obResults)
                        Dim obTotal As InvoiceTableTotalPerVAT
                        For Each obTotal In m_obTableFields
                            If obTotal.VATPercentage <> "" Then
                                obTotal.Total = Math.Round(obTotal.Total * 100 / (100 + fobj.GetDecimalValue(obTotal.VATPercentage)), 2, MidpointRounding.AwayFromZero)
                                UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                            End If
                        Next
                        iSum = Math.Round(m_obTableFields.SumTotals(), 2, MidpointRounding.AwayFromZero)
                        Dim iTotalToWithoutVAT As Decimal = fobj.GetAmountField(obResults, "Total Amount (VAT excl.)")
                        ' tolerance of MAX_MARGIN to add or remove
                        If iSum - MAX_MARGIN <= iTotalToWithoutVAT AndAlso iTotalToWithoutVAT <= iSum + MAX_MARGIN Then
                            Return
                        Else
                            obResults.Tables.RemoveAt(0)
                            Return
                        End If
                    ElseIf iSum >= iTotalAmount Then
                        Dim iSumVatCodeTotPer As Decimal = Math.Round(m_obTableFields.SumTotalsByPriceAndQuantity(obResults), 2, MidpointRounding.AwayFromZero)
                        Dim iTotalWithoutVAT As Decimal = fobj.GetAmountField(obResults, "Total Amount (VAT excl.)")
                        If iSumVatCodeTotPer <= iTotalWithoutVAT Then
                            Dim obTotal As InvoiceTableTotalPerVAT
                            For Each obTotal In m_obTableFields
                                If obTotal.VATPercentage <> "" OrElse obTotal.Total <> 0 Then
                                    UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obResults)
                                End If
                            Next
                            bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, obResults)
                            FuzzyLogicTable(False, obResults)
                        Else
                            bTotalLine = SumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, True, iCalcTotal, obResults)
                            FuzzyLogicTable(False, obResults)
                            Dim obTotal As InvoiceTableTotalPerVAT
                            For Each obTotal In m_obTableFields
                                If obTotal.VATPercentage <> "" OrElse obTotal.Total <> 0 Then
                                    UpdateFieldTable(obTotal.RowNbr, obTotal.TableNbr, obTotal.Total, obResults)
                                End If
                            Next
                            iSum = Math.Round(m_obTableFields.SumTotals(), 2, MidpointRounding.AwayFromZero)
                            If iSum = iTotalWithoutVAT Then
                                Return
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

        ' Return "Nbr of VAT codes in the tables"
        ' Return "Nbr of VAT codes in the freeform"
        ' Calc total price per vat from the VAT codes in the VAT codes in table
        Private Function SumLineTotalPerVAT(ByVal oGlobals As OcrLibGlobals, ByRef iNbrOfTableVATCodes As Integer, ByRef iNbrOfVATCodes As Integer, ByRef iCalcTotal As Decimal, ByRef obResults As OcrEngineProcessingResults) As Boolean
            ' No options: only counts, remainder and slot matching.
            Return _sumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, False, False, False, 0, obResults)
        End Function

        Private Function SumLineTotalPerVAT(ByVal oGlobals As OcrLibGlobals, ByRef iNbrOfTableVATCodes As Integer, ByRef iNbrOfVATCodes As Integer, ByRef iCalcTotal As Decimal, ByVal bAddTmpFld As Boolean, ByRef obResults As OcrEngineProcessingResults) As Boolean
            ' bAddTmpFld only: a positive remainder becomes a temporary T entry and a new table
            ' field.
            Return _sumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, bAddTmpFld, False, False, 0, obResults)
        End Function

        Private Function SumLineTotalPerVAT(ByVal oGlobals As OcrLibGlobals, ByRef iNbrOfTableVATCodes As Integer, ByRef iNbrOfVATCodes As Integer, ByRef iCalcTotal As Decimal, ByVal bAddTotalLine As Boolean, ByVal iAmount As Decimal, ByRef obResults As OcrEngineProcessingResults) As Boolean
            ' bAddTotalLine with iAmount: may add a total field at the highest known percentage.
            Return _sumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, False, bAddTotalLine, False, iAmount, obResults)
        End Function

        Private Function SumLineTotalPerVAT(ByVal oGlobals As OcrLibGlobals, ByRef iNbrOfTableVATCodes As Integer, ByRef iNbrOfVATCodes As Integer, ByRef iCalcTotal As Decimal, ByVal bAddTotalLine As Boolean, ByVal bTotalLineIncl As Boolean, ByVal iAmount As Decimal, ByRef obResults As OcrEngineProcessingResults) As Boolean
            ' Also passes bTotalLineIncl, which swaps the per-VAT totals for their incl fields.
            Return _sumLineTotalPerVAT(oGlobals, iNbrOfTableVATCodes, iNbrOfVATCodes, iCalcTotal, False, bAddTotalLine, bTotalLineIncl, iAmount, obResults)
        End Function

        ' SumLineTotalPerVAT overload method
        Private Function _sumLineTotalPerVAT(ByVal oGlobals As OcrLibGlobals, ByRef iNbrOfTableVATCodes As Integer, ByRef iNbrOfVATCodes As Integer, ByRef iCalcTotal As Decimal, ByVal bAddTmpFld As Boolean, ByVal bAddTotalLine As Boolean, ByVal bTotalLineIncl As Boolean, ByVal iAmount As Decimal, ByRef obResults As OcrEngineProcessingResults) As Boolean
            ' Rebuilds m_obTableFields from every table row and reads up to four per-VAT totals
            ' and percentages from the freeform fields. It subtracts each entry's total from the
            ' freeform total to get the remainder, then tries to match each coded entry to a slot.
            ' Returns True only when the remainder is 0, both counts agree, and the number of
            ' entries equals the number of used slots. For example, two coded entries matched to
            ' slots 1 and 2 give 2 = 2 and True. None of the four overloads sets bAddTmpFld and
            ' bAddTotalLine together.
            Dim f As New PELMEVEL.Lib.OcrFieldMgr

            ' Created fresh on each call, so entries never carry over from an earlier pass.
            ' Callers that loop over m_obTableFields afterwards see only this pass.
            m_obTableFields = New InvoiceTableTotalPerVATCollection

            ' Numbers temporary entries T1, T2 and so on across all tables. Its value after the
            ' loop is the next free number for the extra entry added at the end.
            Dim iCpt As Integer = 1
            ' Keeps the row number of the last row visited, so the extra temporary entry can be
            ' placed after it.
            Dim iCptRow As Integer = 0
            For i As Integer = 0 To obResults.Tables.Count - 1
                Dim obTable As OcrEngineResultTable = obResults.Tables(i)
                For Each obTableRow As OcrEngineResultTableRow In obTable.Rows
                    Dim obTotalPerVAT As New InvoiceTableTotalPerVAT
                    Dim obTotalField As OcrEngineResultField = DirectCast(obTableRow.Fields.Find(mlDefines.FLD_LINE_TOTAL), OcrEngineResultField)
                    Dim obVatCodeField As OcrEngineResultField = DirectCast(obTableRow.Fields.Find(mlDefines.FLD_LINE_VATCODE), OcrEngineResultField)
                    Dim sVatCode As String = If(obVatCodeField <> Nothing, obVatCodeField.Value, "")
                    ' Each row without a VAT code gets its own temporary entry, so two such rows
                    ' become T1 and T2. A missing line total counts as 0.
                    If sVatCode = "" Then 'no vatcode, temporary field is created
                        obTotalPerVAT.RowNbr = obTableRow.Number
                        obTotalPerVAT.TableNbr = i
                        obTotalPerVAT.VATCode = "T" & iCpt.ToString
                        obTotalPerVAT.Total = If(obTotalField <> Nothing, f.GetDecimalValue(obTotalField.Value), 0)
                        obTotalPerVAT.IsTemporary = True
                        m_obTableFields.Add(obTotalPerVAT)
                        iCpt += 1
                    Else ' vatcode exists
                        ' Rows sharing a VAT code merge into one entry that keeps the row and
                        ' table number of the first such row. For example, rows of 40.00 and 60.00
                        ' with the same code give one entry of 100.00.
                        obTotalPerVAT = m_obTableFields.Find(sVatCode)
                        If obTotalPerVAT Is Nothing Then 'the total table doesn't contain the tva
                            obTotalPerVAT = New InvoiceTableTotalPerVAT
                            obTotalPerVAT.RowNbr = obTableRow.Number
                            obTotalPerVAT.TableNbr = i
                            obTotalPerVAT.VATCode = sVatCode
                            obTotalPerVAT.Total = If(obTotalField <> Nothing, f.GetDecimalValue(obTotalField.Value), 0)
                            obTotalPerVAT.IsTemporary = False
                            m_obTableFields.Add(obTotalPerVAT)
                        ElseIf obTotalField <> Nothing Then
                            obTotalPerVAT.Total = obTotalPerVAT.Total + f.GetDecimalValue(obTotalField.Value)
                        End If
                    End If
                    iCptRow = obTableRow.Number
                Next
            Next

            ' total tva Freeform
            Dim iTotal1 As Decimal = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT1)
            Dim iTotal2 As Decimal = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT2)
            Dim iTotal3 As Decimal = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT3)
            Dim iTotal4 As Decimal = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT4)
            Dim iTotal_TotalAmount As Decimal = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT_TOTAL)
            ' When table lines are treated as incl amounts, the incl per-VAT fields replace the
            ' excl ones, including the grand total used for the remainder.
            If bTotalLineIncl Then
                iTotal1 = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT1_INCL)
                iTotal2 = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT2_INCL)
                iTotal3 = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT3_INCL)
                iTotal4 = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT4_INCL)
                iTotal_TotalAmount = f.GetAmountField(obResults, mlDefines.FLD_TOTAL_PER_VAT_TOTAL_INCL)
            End If
            ' Percentages are read as amounts and kept as text for AddTotalField and the slot
            ' matching.
            Dim sTotalProduct1 As String = f.GetAmountField(obResults, mlDefines.FLD_VAT_PERC1).ToString
            Dim sTotalProduct2 As String = f.GetAmountField(obResults, mlDefines.FLD_VAT_PERC2).ToString
            Dim sTotalProduct3 As String = f.GetAmountField(obResults, mlDefines.FLD_VAT_PERC3).ToString
            Dim sTotalProduct4 As String = f.GetAmountField(obResults, mlDefines.FLD_VAT_PERC4).ToString
            Dim sTotalProduct_TotalAmount As String = f.GetAmountField(obResults, mlDefines.FLD_VAT_PERC_TOTAL).ToString
            ' With no per-VAT totals at all, the grand total and its percentage fill slot 1, so a
            ' single-rate invoice still has one slot to match.
            If iTotal1 = 0 AndAlso iTotal2 = 0 AndAlso iTotal3 = 0 AndAlso iTotal4 = 0 Then
                iTotal1 = iTotal_TotalAmount
                sTotalProduct1 = sTotalProduct_TotalAmount
            End If
            Dim b1Used As Boolean = False
            Dim b2Used As Boolean = False
            Dim b3Used As Boolean = False
            Dim b4Used As Boolean = False

            iNbrOfTableVATCodes = m_obTableFields.CountVATCodes
            ' Each non-zero slot counts once, since Convert.ToInt32 of a Boolean gives 1 or 0. A
            ' minimum of 1 is applied, so four zero slots still count as one code.
            iNbrOfVATCodes = Convert.ToInt32(iTotal1 <> 0) + Convert.ToInt32(iTotal2 <> 0) + _
                Convert.ToInt32(iTotal3 <> 0) + Convert.ToInt32(iTotal4 <> 0)
            If iNbrOfVATCodes = 0 Then iNbrOfVATCodes = 1
            ' The remainder starts at the freeform grand total. Every entry's total, temporary
            ' ones included, is subtracted below.
            iCalcTotal = iTotal_TotalAmount

            ' Sum of all temporary entries, used below when a coded entry's own total matches no
            ' slot.
            Dim iTotalTemp As Decimal = m_obTableFields.SumTempTotals

            Dim iCpt1 As Integer
            For iCpt1 = 0 To m_obTableFields.Count - 1
                Dim obTotalPerVAT As InvoiceTableTotalPerVAT = m_obTableFields(iCpt1)
                iCalcTotal = iCalcTotal - obTotalPerVAT.Total
                ' Snapping to 0 within MAX_MARGIN happens after each subtraction, so small
                ' rounding gaps leave no remainder. For example, 150.00 minus 100.00 and then
                ' 50.00 ends at exactly 0.
                If Math.Abs(iCalcTotal) <= MAX_MARGIN Then
                    iCalcTotal = 0
                End If
                ' Only coded entries are matched to slots. Three rounds try the entry's own total,
                ' then that total plus all temporary totals, then the temporary totals alone, each
                ' across slots 1 to 4. The first UpdateFieldTable call that returns True ends the
                ' search. The last two rounds pass True instead of False, and the flags they leave
                ' are counted at the end.
                If Not obTotalPerVAT.IsTemporary Then ' just recalc tva codes from table
                    ' field 1
                    Dim iTotalVatCode As Decimal = obTotalPerVAT.Total

                    ' search first in order to the 4 total tva
                    If Not UpdateFieldTable(obTotalPerVAT, b1Used, iTotal1, iTotalVatCode, sTotalProduct1, False, obResults) Then
                        If Not UpdateFieldTable(obTotalPerVAT, b2Used, iTotal2, iTotalVatCode, sTotalProduct2, False, obResults) Then
                            If Not UpdateFieldTable(obTotalPerVAT, b3Used, iTotal3, iTotalVatCode, sTotalProduct3, False, obResults) Then
                                If Not UpdateFieldTable(obTotalPerVAT, b4Used, iTotal4, iTotalVatCode, sTotalProduct4, False, obResults) Then

                                    ' search with totaltemp = sum(tmp tva code) in order to the 4 total tva
                                    iTotalVatCode = obTotalPerVAT.Total + iTotalTemp
                                    ' Example: a coded entry of 80.00 plus untagged lines
                                    ' totalling 20.00 gives 100.00, which can match a slot of
                                    ' 100.00.
                                    If Not UpdateFieldTable(obTotalPerVAT, b1Used, iTotal1, iTotalVatCode, sTotalProduct1, True, obResults) Then
                                        If Not UpdateFieldTable(obTotalPerVAT, b2Used, iTotal2, iTotalVatCode, sTotalProduct2, True, obResults) Then
                                            If Not UpdateFieldTable(obTotalPerVAT, b3Used, iTotal3, iTotalVatCode, sTotalProduct3, True, obResults) Then
                                                If Not UpdateFieldTable(obTotalPerVAT, b4Used, iTotal4, iTotalVatCode, sTotalProduct4, True, obResults) Then

                                                    ' search with totaltemp in order to the 4 total tva
                                                    iTotalVatCode = iTotalTemp
                                                    If Not UpdateFieldTable(obTotalPerVAT, b1Used, iTotal1, iTotalVatCode, sTotalProduct1, True, obResults) Then
                                                        If Not UpdateFieldTable(obTotalPerVAT, b2Used, iTotal2, iTotalVatCode, sTotalProduct2, True, obResults) Then
                                                            If Not UpdateFieldTable(obTotalPerVAT, b3Used, iTotal3, iTotalVatCode, sTotalProduct3, True, obResults) Then
                                                                Call UpdateFieldTable(obTotalPerVAT, b4Used, iTotal4, iTotalVatCode, sTotalProduct4, True, obResults)
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' end of for

            m_obTableTotals = New InvoiceTableTotalPerVATCollection()
            ' m_obTableTotals is rebuilt here. A slot is added when it has a total or a percentage
            ' text other than "0" or empty, with the used flag left by the matching above.
            If iTotal1 <> 0 OrElse (sTotalProduct1 <> "0" AndAlso sTotalProduct1 <> "") Then
                AddTotalField(iTotal1, sTotalProduct1, b1Used)
            End If
            If iTotal2 <> 0 OrElse (sTotalProduct2 <> "0" AndAlso sTotalProduct2 <> "") Then
                AddTotalField(iTotal2, sTotalProduct2, b2Used)
            End If
            If iTotal3 <> 0 OrElse (sTotalProduct3 <> "0" AndAlso sTotalProduct3 <> "") Then
                AddTotalField(iTotal3, sTotalProduct3, b3Used)
            End If
            If iTotal4 <> 0 OrElse (sTotalProduct4 <> "0" AndAlso sTotalProduct4 <> "") Then
                AddTotalField(iTotal4, sTotalProduct4, b4Used)
            End If

            ' A positive remainder is a freeform amount the tables do not cover. It becomes a new
            ' temporary entry after the last row of the last table, numbered with the next T code,
            ' and AddFieldTable also adds it to the results. A freeform total of 150.00 against
            ' table lines of 120.00 gives an entry of 30.00.
            If bAddTmpFld AndAlso iCalcTotal > 0 Then ' Still some VAT Amount
                Dim obTotalPerVAT As New InvoiceTableTotalPerVAT
                obTotalPerVAT.RowNbr = iCptRow + 1
                obTotalPerVAT.TableNbr = obResults.Tables.Count - 1
                obTotalPerVAT.VATCode = "T" & iCpt.ToString
                obTotalPerVAT.VATPercentage = ""
                obTotalPerVAT.Total = iCalcTotal
                obTotalPerVAT.IsTemporary = True
                m_obTableFields.Add(obTotalPerVAT)

                AddFieldTable(obTotalPerVAT, obResults)
            End If
            Dim sPerc As String
            ' Runs only when the table has more VAT codes than the freeform and nothing remains
            ' or the table lines exceed the total.
            ' The added field gets the highest percentage returned by getMaxPerc and the amount
            ' passed in.
            If bAddTotalLine AndAlso iNbrOfTableVATCodes > iNbrOfVATCodes AndAlso iCalcTotal <= 0 Then
                ' getMaxPerc picks from the document's VAT percentages, and the result is passed
                ' as text like the other slot percentages.
                sPerc = getMaxPerc(oGlobals, obResults.VATPercentages).ToString
                AddTotalField(iAmount, sPerc, False)
            End If
            ' Temporary entries are included in m_obTableFields.Count, but only coded entries are
            ' matched above. Equality therefore needs as many used slots as there are entries of
            ' both kinds.
            If iCalcTotal = 0 AndAlso iNbrOfTableVATCodes = iNbrOfVATCodes Then
                Dim iNbr As Integer = Convert.ToInt32(b1Used) + Convert.ToInt32(b2Used) + Convert.ToInt32(b3Used) + Convert.ToInt32(b4Used)
                Return m_obTableFields.Count = iNbr
            End If
            ' Any remainder or count mismatch gives False, and the caller then takes one of its
            ' recompute branches.
            Return False
        End Function


#End Region

    End Class

End Namespace

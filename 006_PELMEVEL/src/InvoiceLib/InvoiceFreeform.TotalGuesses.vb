Imports System.Drawing
Imports Wrapper = PELMEVEL.Wrapper
Imports OcrResults = PELMEVEL.OcrResults
Imports ResultMgr = PELMEVEL.OcrResults.OcrEngineProcessingResults

Namespace InvoiceLib
Partial Friend Class InvoiceFreeform

    ''' <summary>
    ''' Walks the recognised amounts from last to first, trying each as the net total. It resets the
    ''' net, discount and VAT totals to 0 on entry, and the gross too unless bSkipCalc is set, and
    ''' returns True only if a non-zero net is left. The first
    ''' candidate that completes a match ends the search.
    ''' </summary>
    Private Function GuessTotalWithoutVAT(ByVal oGlobals As Engine.OcrLibGlobals, ByVal obPages As OcrResults.OcrEngineDocumentPageCollection, ByVal obLanguage As Wrapper.Defines.DocumentLanguage, ByRef obResults As ResultMgr, ByRef iTotalWithoutVAT As Decimal, ByRef iTotalDiscount As Decimal, ByRef iTotalVAT As Decimal, ByRef iTotalWithVAT As Decimal, ByVal bSkipCalc As Boolean) As Boolean
        Dim obFldMgr As New [Lib].OcrFieldMgr
        Dim sPerc As ArrayList = obResults.VATPercentages
        Dim rFoundRectangle As New Rectangle
        Dim iPageNumber As Integer = 0 'Page where the current amount is found
        Dim iConfidence As Decimal = 0
        Dim iFirstPerc As Decimal

        iTotalWithoutVAT = 0
        iTotalDiscount = 0
        iTotalVAT = 0
        If bSkipCalc = False Then iTotalWithVAT = 0

        'Get first percentage found as discount
        iFirstPerc = getFirstDiscountPerc()

        'Case 1: Zero-line. Just get the first total line found
        'Case 2: Check 1 line total
        'Case 3: Check all VAT Perc and see if VAT + total = total with VAT 
        'Case 4: Start calc at bottom and go to top

        For i As Integer = m_obAmountList.Count - 1 To 0 Step -1
            Dim obFld As CalcNumberField = m_obAmountList(i)
            'Skip errors
            If obFld.Value.IndexOf("*"c) = -1 Then
                ' Any exception while parsing or matching this candidate is swallowed, and the
                ' loop moves on to the next amount. Fields already written to obResults for it are
                ' not rolled back.
                Try
                    Dim bFound As Boolean = False
                    'Get total amount 
                    Dim iTotal As Decimal = obFldMgr.GetDecimalValue(obFld.Value)
                    'If skip calc then only check largest value
                    If bSkipCalc = True Then
                        'Get largest value down
                        bFound = iTotalWithoutVAT < iTotal AndAlso iTotal < iTotalWithVAT
                    Else
                        bFound = iTotalWithoutVAT < iTotal
                    End If

                    If bFound = True Then
                        'If found amount is a discount, correct the total amount 
                        If obFld.FieldSign = CalcNumberField.FldSign.Negative Then iTotal = -1 * iTotal
                        iTotalWithoutVAT = iTotal
                        'No need during VAT calculation
                        If bSkipCalc = True Then
                            obFldMgr.UpdateResultField(ConstsInvoice.TotalWithoutVAT, obFld.PageNumber, iTotalWithoutVAT.ToString, obFld.Rectangle, obFld.OCRSuspectPercentage, obResults)
                            Continue For
                        End If

                        'Now check if total can be found with one of the percentages
                        bFound = False

                        'Look for VAT amount
                        '----------------------------------------------
                        For iPercLoop As Integer = 0 To sPerc.Count - 1

                            'Check if the percentage can be found 
                            Dim iPerc As Decimal = obFldMgr.GetDecimalValue(sPerc(iPercLoop).ToString)
                            If iPerc <> 0 Then
                                ' Amounts are rounded to cents, with midpoint away from zero. For
                                ' example, a net of 100.00 at 21% gives VAT 21.00 and a gross of
                                ' 121.00, and a VAT of 10.005 rounds to 10.01.
                                Dim iVAT As Decimal = Math.Round(iTotalWithoutVAT * iPerc / 100, 2, MidpointRounding.AwayFromZero)
                                Dim iTotalIncl As Decimal = Math.Round(iTotalWithoutVAT + iVAT, 2, MidpointRounding.AwayFromZero)

                                'Start looking for amounts not at position i, but i-1 of ithe start point was other then 0
                                Dim iStartIndex As Integer = 0
                                ' The VAT search starts a little above the candidate. i > 3 starts
                                ' at i - 3 (i = 10 starts at 7), i = 1 to 3 starts at i - 1, and i
                                ' = 0 starts at 0.
                                If i > 3 Then
                                    iStartIndex = i - 3
                                ElseIf i <> 0 Then
                                    iStartIndex = i - 1
                                End If

                                ' iTotalIncl minus iTotal is the computed VAT, so the whole block
                                ' is skipped when the VAT rounds to one cent or less. For example,
                                ' a net of 0.04 at 21% gives 0.01 VAT, and then the net and the
                                ' gross cannot be told apart.
                                If Not (Math.Abs(iTotal - iTotalIncl) <= 0.01D AndAlso iPerc <> 0) Then
                                    'Now check VAT (iVAT) percentage
                                    ' eg Second case, start calc at top
                                    '------------------------------------------------
                                    If AmountExists(obLanguage, iVAT, iPageNumber, iConfidence, rFoundRectangle, iStartIndex) > 0 Then

                                        'Add all necessary result fields
                                        iTotalVAT = iVAT
                                        'Dubbel code here if-statement smaller         
                                        obFldMgr.UpdateResultField(ConstsInvoice.TotalWithoutVAT, obFld.PageNumber, iTotalWithoutVAT.ToString, obFld.Rectangle, obFld.OCRSuspectPercentage, obResults)
                                        obFldMgr.UpdateResultField(ConstsInvoice.TotalVat, iPageNumber, iVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                        ' The rate comes from the VAT percentage list, not from a
                                        ' position on the page. That is why it has page 0, no
                                        ' rectangle and confidence 100.
                                        obFldMgr.UpdateResultField(ConstsInvoice.VATPercentage, 0, iPerc.ToString, Nothing, 100, obResults)
                                        '------------------------------------------------

                                        'Ok, total VAT amount found.
                                        'Now check total amount (iTotalIncl)
                                        '------------------------------------------------
                                        If AmountExists(obLanguage, iTotalIncl, iPageNumber, iConfidence, rFoundRectangle) > 0 Then

                                            'Add all necessary fields
                                            iTotalWithVAT = iTotalIncl
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalWithVAT, iPageNumber, iTotalIncl.ToString, rFoundRectangle, iConfidence, obResults)
                                            bFound = True

                                            ' This leaves only the rate loop. The bFound check
                                            ' after that loop then ends the candidate loop too.
                                            Exit For '------------------ found all aomunts so exit for
                                        End If
                                        '------------------------------------------------
                                        ' Second case, start calc at top, if discount is present
                                        'NEW FEATURE
                                        '------------------------------------------------
                                        Dim iMaxAmount As Decimal = getMaxAmount(0)
                                        ' The discount and split-total path is tried only when
                                        ' getMaxAmount(0) returns a positive amount.
                                        If iMaxAmount > 0 Then
                                            Dim bWasFound As Boolean = False
                                            Dim iDiscount As Decimal = 0

                                            ' The start index i - 4 may be negative, and
                                            ' GuessMissingAmount clamps it to 0. iMaxAmount is
                                            ' passed in as the gross. On success, iDiscount holds
                                            ' gross minus VAT minus net, which can be negative.
                                            If GuessMissingAmount(i - 4, iTotalWithoutVAT, iTotalVAT, iMaxAmount, iDiscount) = True Then

                                                'Partnercode 1103
                                                'problem:
                                                'totalamount is split on 2 lines, with different VAT
                                                'eg:
                                                '495,00      21     103,95
                                                '41,00        6       2,46
                                                '536,00          103,95
                                                '41,00            2,46
                                                '577,00          107,93
                                                'Check this here, then there is a total amount !
                                                If iMaxAmount - iTotalWithoutVAT - iTotalVAT - obFldMgr.GetAmountField(obResults, ConstsInvoice.TotalVATByPerc) = 0 Then
                                                    ' Exact equality with no rounding tolerance. The
                                                    ' largest amount must equal the net plus this VAT
                                                    ' plus the TotalVATByPerc amount already stored, as
                                                    ' with a total split over two VAT rates.
                                                    bFound = True
                                                    Exit For  '------------------ found all aomunts so exit for 
                                                End If

                                                Dim iPerFound As Decimal

                                                'Update + get New values
                                                If AmountExists(obLanguage, iDiscount, iPageNumber, iConfidence, rFoundRectangle) > 0 Then
                                                    'check if found amount is a discount, eg NOT part of OK views
                                                    iPerFound = Math.Round(Math.Abs(iDiscount) / iTotalWithoutVAT * 100, 2, MidpointRounding.AwayFromZero)
                                                    ' A discount is accepted only if it is above 0% and
                                                    ' at most 5% of the net, and a discount keyword is
                                                    ' found at its position. For example, 5.00 on 200.00
                                                    ' is 2.50%. Math.Abs lets a negative difference
                                                    ' count as well.
                                                    bWasFound = iPerFound > 0 AndAlso iPerFound <= MAX_DISCOUNT
                                                    If bWasFound Then bWasFound = obFldMgr.HasKeyword(oGlobals, obPages(iPageNumber), rFoundRectangle, ConstsInvoice.TotalDiscountHasKeyWords)

                                                    If bWasFound Then
                                                        ' The net changes by the signed difference in both
                                                        ' branches. For example, a max of 116.00 with net
                                                        ' 100.00 and VAT 21.00 gives a difference of -5.00,
                                                        ' and the net becomes 95.00.
                                                        iTotalWithoutVAT = iTotalWithoutVAT + iDiscount

                                                        iTotalDiscount = iDiscount
                                                        ' The percentage is recomputed against the adjusted
                                                        ' net and rounded to one decimal. It is checked
                                                        ' against the same 0 to 5 range again before the
                                                        ' field is added.
                                                        Dim iPerc2 As Decimal = Math.Round(iTotalDiscount / iTotalWithoutVAT * 100, 1, MidpointRounding.AwayFromZero)
                                                        If iPerc2 > 0 AndAlso iPerc2 <= MAX_DISCOUNT Then
                                                            obFldMgr.AddResultField(ConstsInvoice.DiscPerc, iPageNumber, OcrResults.OcrEngineResultFieldDataType.Amount, iDiscount.ToString, rFoundRectangle, iConfidence, obResults)
                                                        End If
                                                    Else
                                                        'Rewrite calcs to take into account the
                                                        iTotalWithoutVAT = iTotalWithoutVAT + iDiscount

                                                        If m_iKnownPercFound <= 1 Then
                                                            'Update fields for totaldiscount and exlusive discount
                                                            'Not a discount line, but a normal total line
                                                            obFldMgr.UpdateResultField(ConstsInvoice.NegSubTotal, iPageNumber, iDiscount.ToString, rFoundRectangle, iConfidence, obResults)
                                                            obFldMgr.UpdateResultField(ConstsInvoice.NegSubTotalWithoutVAT, iPageNumber, iDiscount.ToString, rFoundRectangle, iConfidence, obResults)
                                                            obFldMgr.UpdateResultField(ConstsInvoice.NegSubDisc, iPageNumber, "0", Nothing, 0, obResults)

                                                            ' The sub-line field names use the rate index plus
                                                            ' one (rate 0 becomes "1"). GetTotalWithVATZero
                                                            ' reads these same names for indices 1 to 4.
                                                            obFldMgr.UpdateResultField((iPercLoop + 1).ToString & ConstsInvoice.SubPerc, iPageNumber, obFld.Value, obFld.Rectangle, iConfidence, obResults)
                                                            ' The return value is ignored. The call is there for
                                                            ' the page, confidence and rectangle it leaves for
                                                            ' the field written next.
                                                            AmountExists(obLanguage, iVAT, iPageNumber, iConfidence, rFoundRectangle)
                                                            obFldMgr.UpdateResultField((iPercLoop + 1).ToString & ConstsInvoice.SubTotalVat, iPageNumber, iVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                                            'We have a new row
                                                            AmountExists(obLanguage, iTotalIncl, iPageNumber, iConfidence, rFoundRectangle)
                                                            obFldMgr.UpdateResultField((iPercLoop + 1).ToString & ConstsInvoice.SubTotalWithVat, iPageNumber, iTotalIncl.ToString, rFoundRectangle, iConfidence, obResults)

                                                            m_iKnownPercFound = 2
                                                            bLinesFound = True
                                                        End If
                                                    End If

                                                    ' In this path the gross is taken to be the largest
                                                    ' amount, not net plus VAT.
                                                    iTotalWithVAT = iMaxAmount

                                                    'Update values 1 last time
                                                    AmountExists(obLanguage, iTotalVAT, iPageNumber, iConfidence, rFoundRectangle)
                                                    obFldMgr.UpdateResultField(ConstsInvoice.TotalVat, obFld.PageNumber, iTotalVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                                    AmountExists(obLanguage, iTotalWithoutVAT, iPageNumber, iConfidence, rFoundRectangle)
                                                    obFldMgr.UpdateResultField(ConstsInvoice.TotalWithoutVAT, obFld.PageNumber, iTotalWithoutVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                                    AmountExists(obLanguage, iTotalWithVAT, iPageNumber, iConfidence, rFoundRectangle)
                                                    obFldMgr.UpdateResultField(ConstsInvoice.TotalWithVAT, iPageNumber, iTotalWithVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                                    If m_iKnownPercFound <= 1 Then
                                                        obFldMgr.UpdateResultField(ConstsInvoice.VATPercentage, 0, iPerc.ToString, Nothing, 0, obResults)
                                                    End If
                                                    bFound = True

                                                    Exit For '------------------ found all aomunts so exit for 

                                                End If
                                            Else
                                                'Second case, start calc at top till two chechks:
                                                '   1) Last 2 found percentages != cents pattern
                                                '       And VAT % = cents pattern
                                                'or
                                                '   2) We know that there are known percentage
                                                If m_iKnownPercFound >= 2 Then
                                                    'Get total incl VAT still 0
                                                    Dim iZeroTotalIncludingVAT As Decimal = GetTotalWithVATZero(obResults, iMaxAmount, sPerc)

                                                    ' The zero-rate gross is recorded only if that exact
                                                    ' amount appears among the recognised amounts.
                                                    If AmountExists(obLanguage, iZeroTotalIncludingVAT, iPageNumber, iConfidence, rFoundRectangle) > 0 Then

                                                        obFldMgr.UpdateResultField(ConstsInvoice.TotalIncVatByPercZero, iPageNumber, iZeroTotalIncludingVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                                        obFldMgr.UpdateResultField(ConstsInvoice.NegTotalWithVat, iPageNumber, iZeroTotalIncludingVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    'Third case, use found percentage value to calc not just with 2 Euro compare, but with more margin
                                    '------------------------------------------------
                                    If AmountExists(obLanguage, iTotalIncl, iPageNumber, iConfidence, rFoundRectangle, i) > 0 Then
                                        ' Because iTotalIncl - iTotalWithoutVAT is the computed
                                        ' VAT, this limits the VAT to MAX_MARGIN. The found gross
                                        ' must not be the candidate's own rectangle, and the
                                        ' search starts at the candidate itself.
                                        If rFoundRectangle.Contains(obFld.Rectangle) = False AndAlso iPerc <> 0 AndAlso Math.Abs(iTotalIncl - iTotalWithoutVAT) <= MAX_MARGIN Then
                                            iTotalWithVAT = iTotalIncl
                                            'VAT By Percentage Suspect
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalWithoutVAT, obFld.PageNumber, iTotalWithoutVAT.ToString, obFld.Rectangle, obFld.OCRSuspectPercentage, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalVATByPerc, obFld.PageNumber, iVAT.ToString, Nothing, 0, obResults)

                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalWithVATByPerc, iPageNumber, iTotalIncl.ToString, rFoundRectangle, iConfidence, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.VATPercByPerc, 0, iPerc.ToString, Nothing, 0, obResults)
                                            bFound = True
                                            Exit For
                                        End If

                                        'No or wrong VAT percentage 
                                        'NEW CASE : check for a higher margin margin = 4,07 eg
                                        If rFoundRectangle.Contains(obFld.Rectangle) = False AndAlso iPerc <> 0 AndAlso Math.Abs(iTotalIncl - iTotalWithoutVAT) <= MAX_MARGIN_SUSPECT AndAlso Math.Abs(iTotalIncl) > 1 Then
                                            iTotalWithVAT = iTotalIncl
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalWithoutVAT, obFld.PageNumber, iTotalWithoutVAT.ToString, obFld.Rectangle, 100, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectTotalVATByPerc, obFld.PageNumber, iVAT.ToString, Nothing, 0, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectTotalWithVATByPerc, iPageNumber, iTotalIncl.ToString, rFoundRectangle, 100, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectVATPercByPerc, 0, iPerc.ToString, Nothing, 0, obResults)
                                            bFound = True
                                            Exit For
                                        End If
                                    End If

                                    'Check for percentage starting from the highest --> iFirstPerc
                                    ' calc discount percentage before calc percentage
                                    '------------------------------------------ 
                                    'First check iFirstPerc if it doesn't equal 0, then use this same routine.
                                    'If iFirstPerc = 0 then lets check for the presence off a known discount percentage.

                                    '------------------------------------------
                                    'NEW STUFF for cases where the discount is missed by the OCR engine
                                    '------------------------------------------
                                    'If a discount percentage is found, then we come directly in this loop
                                    'Otherwise we look at th edifference between the total with VAT and the total without VAT
                                    'If the result is almost = what we expect to be if that amount where the total discount amount 
                                    'then we will also label this as a discount. 
                                    'example can be seen in file 2808Recnum862_2

                                    Dim iDiscountPerc As Decimal = iFirstPerc
                                    ' A discount percentage read from the page takes priority.
                                    ' GuessDiscountPerc is asked only when none was found.
                                    If iDiscountPerc = 0 Then iDiscountPerc = GuessDiscountPerc(iTotalWithoutVAT)

                                    If iDiscountPerc > 0 Then
                                        ' For example, a net of 200.00 with a 2% discount gives a
                                        ' discount of 4.00 and a discounted net of 196.00. At 21%
                                        ' the VAT is 41.16, and the gross is built on the
                                        ' undiscounted net: 200.00 + 41.16 = 241.16.
                                        Dim iDiscount As Decimal = Math.Round(iTotalWithoutVAT * iDiscountPerc / 100, 2, MidpointRounding.AwayFromZero)
                                        Dim iTotalWithoutVAT2 As Decimal = iTotalWithoutVAT - iDiscount

                                        iVAT = Math.Round(iTotalWithoutVAT2 * iPerc / 100, 2, MidpointRounding.AwayFromZero)
                                        iTotalIncl = Math.Round(iTotalWithoutVAT + iVAT, 2, MidpointRounding.AwayFromZero)
                                        If AmountExists(obLanguage, iVAT, iPageNumber, iConfidence, rFoundRectangle, i) > 0 Then

                                            iTotalVAT = iVAT
                                            iTotalDiscount = iDiscount
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalWithoutVAT, obFld.PageNumber, iTotalWithoutVAT.ToString, obFld.Rectangle, obFld.OCRSuspectPercentage, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalVat, iPageNumber, iTotalVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.DiscPerc, iPageNumber, iTotalDiscount.ToString, Nothing, 0, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.VATPercByPerc, iPageNumber, iPerc.ToString, Nothing, 0, obResults)

                                            iTotalWithVAT = iTotalWithoutVAT + iVAT
                                            If AmountExists(obLanguage, iTotalIncl, iPageNumber, iConfidence, rFoundRectangle) > 0 Then
                                                obFldMgr.UpdateResultField(ConstsInvoice.TotalWithVATByPerc, iPageNumber, iTotalWithVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                            Else
                                                ' When the computed gross is not on the page, it is
                                                ' still recorded, but as a suspect field.
                                                obFldMgr.UpdateResultField(ConstsInvoice.SuspectTotalWithVATByPerc, iPageNumber, iTotalWithVAT.ToString, rFoundRectangle, True, iConfidence, obResults)
                                            End If

                                            bFound = True
                                            Exit For
                                        End If
                                    End If

                                    'Check last case with iTotalVAT, found on line
                                    '---------------------------------------------
                                    If iTotalVAT <> 0 Then
                                        If AmountExists(obLanguage, iTotalWithoutVAT, iPageNumber, iConfidence, rFoundRectangle, i) > 0 Then
                                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectTotalWithoutVatByTotal, iPageNumber, iTotalWithoutVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                        End If
                                        If AmountExists(obLanguage, iTotalVAT, iPageNumber, iConfidence, rFoundRectangle, i) > 0 Then
                                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectTotalVatByTotal, iPageNumber, iTotalVAT.ToString, rFoundRectangle, iConfidence, obResults)
                                        End If
                                        ' The gross is derived, not searched for. The two lookups
                                        ' above only attach positions when the amounts are found.
                                        iTotalWithVAT = Math.Round(iTotalWithoutVAT + iTotalVAT, 2, MidpointRounding.AwayFromZero)

                                        obFldMgr.UpdateResultField(ConstsInvoice.NegTotalLine, iPageNumber, iTotalWithoutVAT.ToString, Nothing, True, iConfidence, obResults)
                                        obFldMgr.UpdateResultField(ConstsInvoice.SuspectVATPercByTotal, 0, iPerc.ToString, Nothing, 0, obResults)
                                        bFound = True
                                        Exit For
                                    End If
                                    '---------------------------------------------
                                End If
                            End If
                        Next 'For iPercLoop As Integer = 0 To sPerc.Count - 1
                        '---------------------------------------------
                        If bFound = True Then Exit For
                        iTotalWithoutVAT = 0

                    End If

                Catch
                    If bSkipCalc = False Then iTotalWithoutVAT = 0
                End Try
            End If
        Next i

        'Check end result
        Return iTotalWithoutVAT <> 0

    End Function

    ''' <summary>
    ''' Calculates the total amount incl VAT when percentage = 0.
    ''' </summary>
    ''' <param name="obResults">The Engine processing result in which we will save all information 
    ''' needed to fill in the extraction results set.</param>
    ''' <param name="iTotalIncl">The total amount</param>
    ''' <param name="sPerc">The received percentages which the GuessWithoutVAT function.</param>
    ''' <returns>The computed total amount incl VAT when percentage = 0.</returns>
    ''' <remarks>
    ''' Up till now we supposed that we could find the amounts and percentages at the same postition, 
    ''' therefore this Function computes the VAT and the total amounts incl VAT
    ''' calculate total VAT 
    ''' </remarks>
    Private Function GetTotalWithVATZero(ByRef obResults As ResultMgr, ByVal iTotalIncl As Decimal, ByVal sPerc As ArrayList) As Decimal

        ' Subtracts each of the four VAT sub-line totals and its VAT from the given total. sPerc
        ' must hold at least four entries, or ArrayList throws ArgumentOutOfRangeException.
        Dim obFldMgr As New [Lib].OcrFieldMgr
        Dim iTotalVat As Decimal
        Dim iTotalWithoutVAT As Decimal = iTotalIncl
        For i As Integer = 1 To 4
            iTotalVat = obFldMgr.GetAmountField(obResults, i & ConstsInvoice.SubTotalWithVat)
            Dim iPerc As Decimal = obFldMgr.GetDecimalValue(sPerc(i - 1).ToString)
            Dim iVat As Decimal = Math.Round(iTotalVat * iPerc / 100, 2, MidpointRounding.AwayFromZero)
            iTotalWithoutVAT = iTotalWithoutVAT - iTotalVat - iVat
        Next i

        Return iTotalWithoutVAT
    End Function

    ''' <summary>
    ''' Looks for a VAT amount next to the VAT-rate subtotal line and derives the net and gross from
    ''' it. When no known percentage is found, it returns False before the ByRef totals are reset,
    ''' so they keep the caller's values.
    ''' </summary>
    Private Function GuessTotalVAT(ByVal obLanguage As Wrapper.Defines.DocumentLanguage, ByVal yDiff As Single, ByVal xDiff As Single, ByRef obResults As ResultMgr, ByRef iTotalWithoutVAT As Decimal, ByRef iTotalVAT As Decimal, ByRef iTotalWithVAT As Decimal) As Boolean

        Dim obFldMgr As New [Lib].OcrFieldMgr
        Dim rSubTotalLine As New Rectangle
        Dim iConfidence As Decimal = 0
        Dim iTotalWithoutVATPerc As Decimal = 0 'Total is some cases 100 % we will name this TotalWithoutVAT
        Dim sPerc As ArrayList = obResults.VATPercentages 'List of perc found in OCR Engine

        'If no VAT Perc found no point in searching for VAT amounts
        '-------------------------------------------------
        If HasOneKnownPercentage(sPerc, True, iTotalWithoutVATPerc, rSubTotalLine) = False Then Return False

        iTotalWithoutVAT = 0
        iTotalVAT = 0
        iTotalWithVAT = 0


        'Start the calc again, this time check if the total is found arround the x-coord of the VAT Rate Subtotal line
        '--------------------------------------------------
        For i As Integer = m_obAmountList.Count - 1 To 0 Step -1
            Dim obFld As CalcNumberField = m_obAmountList(i)
            'Skip errors
            If obFld.Value.IndexOf("*"c) = -1 Then
                Try
                    Dim bFound As Boolean = False
                    Dim iTotal As Decimal
                    ' The match window is plus or minus 100 * yDiff vertically and 800 * xDiff
                    ' horizontally around the subtotal line. With yDiff = 1 the amount's Y must be
                    ' within 100 of the line.
                    If obFld.Rectangle.Y - Convert.ToInt32(100 * yDiff) <= rSubTotalLine.Y AndAlso rSubTotalLine.Y <= obFld.Rectangle.Y + Convert.ToInt32(100 * yDiff) AndAlso obFld.Rectangle.X >= rSubTotalLine.X - Convert.ToInt32(800 * xDiff) AndAlso obFld.Rectangle.X <= rSubTotalLine.X + Convert.ToInt32(800 * xDiff) Then
                        bFound = True
                    End If

                    iTotal = obFldMgr.GetDecimalValue(obFld.Value)
                    If obFld.FieldSign = CalcNumberField.FldSign.Negative Then iTotal = -1 * iTotal

                    If bFound = True Then

                        ' !!!!!!!!!! HANDLE TWO LINES WITH NUMBERS !!!!!!!!!
                        ' -----------------------------
                        Dim rFoundRectangle As New Rectangle
                        Dim iPageNumber As Integer = 0 'Page where current amount is found
                        ' An amount that AmountExists reports more than once is passed over, so
                        ' the next one up is tried.
                        If AmountExists(obLanguage, iTotal, iPageNumber, iConfidence, rFoundRectangle) > 1 Then
                            Continue For
                        Else
                            If obFld.FieldSign = CalcNumberField.FldSign.Negative Then iTotal = -1 * iTotal

                            iTotalVAT = iTotal
                            ' For example, VAT 21.00 at 21% gives a net of 100.00 and a gross of
                            ' 121.00. A rate of 0 throws DivideByZeroException, which the Catch
                            ' below swallows, so that candidate is skipped.
                            iTotalWithoutVAT = Math.Round(iTotalVAT * 100 / iTotalWithoutVATPerc, 2, MidpointRounding.AwayFromZero)
                            iTotalWithVAT = Math.Round(iTotalWithoutVAT + iTotalVAT, 2, MidpointRounding.AwayFromZero)

                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectTotalVATByAmount, obFld.PageNumber, iTotalVAT.ToString, obFld.Rectangle, 0, obResults)
                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectTotalWithoutVATByPercAmount, obFld.PageNumber, iTotalWithoutVAT.ToString, Nothing, 0, obResults)
                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectVatRateSubTotal, obFld.PageNumber, iTotalWithoutVAT.ToString, Nothing, 0, obResults)
                            obFldMgr.UpdateResultField(ConstsInvoice.SuspectVATPercByPercAmount, 0, iTotalWithoutVATPerc.ToString, Nothing, 0, obResults)

                            ' The first match from the bottom wins.
                            Exit For
                        End If
                    End If

                Catch
                End Try
            End If
        Next


        'Check end result
        Return iTotalVAT <> 0

    End Function

    ''' <summary>
    ''' Checks whether gross minus VAT minus net matches a recognised amount to within MAX_MARGIN.
    ''' On success, iTotalAmount gets the difference itself, not the matched field's value.
    ''' </summary>
    Private Function GuessMissingAmount(ByVal iStartIndex As Integer, ByVal iTotalWithoutVAT As Decimal, ByVal iTotalVAT As Decimal, ByVal iTotalWithVAT As Decimal, ByRef iTotalAmount As Decimal) As Boolean

        'Check for the existence of a missing amount (failed by OCR)
        '------------------------------------------------
        Dim obFldMgr As New [Lib].OcrFieldMgr
        Dim iMissingAmount As Decimal
        Dim iDiff As Decimal

        ' For example, a gross of 121.00 with VAT 21.00 and a net of 95.00 gives a difference of
        ' 5.00.
        iDiff = iTotalWithVAT - iTotalVAT - iTotalWithoutVAT
        ' A zero difference, net or gross means there is nothing to look for, and iTotalAmount is
        ' left unchanged.
        If iDiff = 0 OrElse iTotalWithoutVAT = 0 OrElse iTotalWithVAT = 0 Then Return False

        Dim bNeedsToBeSubstracted As Boolean = iDiff < 0
        If bNeedsToBeSubstracted Then
            iMissingAmount = Math.Round(Math.Abs(iDiff) / iTotalWithoutVAT * 100, 1, MidpointRounding.AwayFromZero)
            bNeedsToBeSubstracted = (iMissingAmount > 0 AndAlso iMissingAmount <= 5)
        End If

        If iDiff > 0 Then
            iMissingAmount = Math.Round(iDiff / iTotalWithoutVAT * 100, 1, MidpointRounding.AwayFromZero)
        End If

        If iStartIndex < 0 Then iStartIndex = 0

        ' From here on, a False result leaves iTotalAmount at 0.
        iTotalAmount = 0

        For i As Integer = iStartIndex To m_obAmountList.Count - 1
            Dim obFld As CalcNumberField = m_obAmountList(i)

            ' Nothing can match when the net is not positive, although the loop still runs to the
            ' end.
            If iTotalWithoutVAT > 0 AndAlso obFld.Value.IndexOf("*"c) = -1 Then
                Try
                    Dim iAmount As Decimal = obFldMgr.GetDecimalValue(obFld.Value)
                    If obFld.FieldSign = CalcNumberField.FldSign.Negative Then iAmount = -1 * iAmount

                    'So only need to find one higher amount of iDiff => missing from a previous OCR fail
                    If Math.Abs(iAmount) > 0 Then
                        Dim iValueToBeFound As Decimal = 0
                        If bNeedsToBeSubstracted Then
                            iValueToBeFound = iDiff + Math.Abs(iAmount)
                        Else
                            ' For example, a difference of 5.00 against a field of 5.00 gives 0,
                            ' which is within MAX_MARGIN, so it matches.
                            iValueToBeFound = iDiff - Math.Abs(iAmount)
                        End If

                        If Math.Abs(iValueToBeFound) <= MAX_MARGIN Then
                            iTotalAmount = iDiff
                            Return True
                        End If
                    End If
                    '------------------------------------------------------
                Catch
                End Try
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Tries each VAT rate against the largest of the first five amounts. It treats one other
    ''' amount as a discount or extra line and returns True on the first combination whose net or
    ''' VAT is found on the page.
    ''' </summary>
    Private Function GuessTotalDiscountOrZeroLine(ByVal oGlobals As Engine.OcrLibGlobals, ByVal obPages As OcrResults.OcrEngineDocumentPageCollection, ByVal obLanguage As Wrapper.Defines.DocumentLanguage, ByRef obResults As ResultMgr) As Boolean

        Dim obFldMgr As New [Lib].OcrFieldMgr
        ' At most five amounts are passed to getMaxAmount. Fewer are passed when the list is
        ' shorter.
        Dim iNbrChecked As Integer = If(m_obAmountList.Count <= 5, m_obAmountList.Count, 5)
        Dim iMaxField As Decimal = getMaxAmount(iNbrChecked)

        If iMaxField <= 0 Then Return False

        Dim sPerc As ArrayList = obResults.VATPercentages
        Dim rMax As New Rectangle 'Rectangle of the max amount
        Dim iPageLoop As Integer = 0 'Page of last amount checked
        Dim iConfPerc As Decimal = 0
        ' This sets rMax, iPageLoop and iConfPerc to the largest amount's position before any
        ' match is tried.
        AmountExists(obLanguage, iMaxField, iPageLoop, iConfPerc, rMax)

        'Outer loop, start getting each percentage one by one
        '-------------------------------------------------
        For iPercLoop As Integer = 0 To sPerc.Count - 1
            Dim iPerc As Decimal = obFldMgr.GetDecimalValue(sPerc(iPercLoop).ToString)
            If iPerc <> 0 Then

                'Small loop, try to check if you can find the required percentage
                '-----------------------------------------------------------------
                For i As Integer = 0 To m_obAmountList.Count - 1
                    Dim obFld As CalcNumberField = m_obAmountList(i)
                    If obFld.Value.IndexOf("*"c) = -1 Then

                        'Inner loop checks:
                        Dim iLinItem As Decimal
                        Dim iVatFound As Decimal
                        Dim iExclTot As Decimal ' Total excluding VAT

                        'Add current value to found values
                        iLinItem = obFldMgr.GetDecimalValue(obFld.Value)
                        If obFld.FieldSign = CalcNumberField.FldSign.Negative Then
                            iLinItem = -1 * iLinItem
                        End If

                        'If found amount == max amount then no point in checking
                        If iLinItem <> iMaxField Then
                            'Check 1 : exclusive total of the max amount plus the line amount
                            iExclTot = Math.Round((iMaxField * 100 / (100 + iPerc)) + Math.Abs(iLinItem), 2, MidpointRounding.AwayFromZero)

                            'Check 2 : VAT amount
                            iVatFound = Math.Round(iExclTot * (iPerc / 100), 2, MidpointRounding.AwayFromZero)

                            If AmountExists(obLanguage, iExclTot, iPageLoop, iConfPerc, rMax) > 0 OrElse _
                                AmountExists(obLanguage, iVatFound, iPageLoop, iConfPerc, rMax) > 0 Then

                                obFldMgr.UpdateResultField(ConstsInvoice.NegTotalLine, iPageLoop, iMaxField.ToString, rMax, iConfPerc, obResults)
                                AmountExists(obLanguage, iVatFound, iPageLoop, iConfPerc, rMax)
                                obFldMgr.UpdateResultField(ConstsInvoice.TotalVATByPerc, iPageLoop, iVatFound.ToString, Nothing, 0, obResults)
                                AmountExists(obLanguage, iExclTot, iPageLoop, iConfPerc, rMax)
                                obFldMgr.UpdateResultField(ConstsInvoice.TotalWithoutVatByPercTotal, iPageLoop, iExclTot.ToString, Nothing, 0, obResults)
                                obFldMgr.UpdateResultField(ConstsInvoice.TotalPercByPercTotal, 0, iPerc.ToString, Nothing, 100, obResults)
                                obFldMgr.AddResultField(ConstsInvoice.TotalDiscount, iPageLoop, OcrResults.OcrEngineResultFieldDataType.Amount, Math.Abs(iLinItem).ToString, obFld.Rectangle, obFld.OCRSuspectPercentage, obResults)
                                Return True
                            Else
                                '(a) By Perc
                                iExclTot = Math.Round((iMaxField - Math.Abs(iLinItem)) * 100 / (100 + iPerc), 2, MidpointRounding.AwayFromZero)

                                iVatFound = Math.Round(iExclTot * (iPerc / 100), 2, MidpointRounding.AwayFromZero)

                                'Condition (1) Amount Tot excl VAT can't be found
                                Dim bFoundExclAmnt As Boolean = AmountExists(obLanguage, iExclTot, iPageLoop, iConfPerc, rMax) > 0
                                If bFoundExclAmnt OrElse AmountExists(obLanguage, iVatFound, iPageLoop, iConfPerc, rMax) > 0 Then

                                    'No point in searching for the other, if VAT found calc = 0, then iExclTot = total and this must be found in list
                                    If iVatFound <= 0.02D Then
                                        Continue For
                                    End If

                                    If Not bFoundExclAmnt Then

                                        'Condition (2) Discount found, eg
                                        '11.33 + 400 = 411.33
                                        Dim iPercFound As Decimal = Math.Round(Math.Abs(iLinItem) / iExclTot * 100, 2, MidpointRounding.AwayFromZero)
                                        ' The discount must be above 0% and at most 5% of the net.
                                        ' For example, 11.33 on 400.00 is 2.83%. It also needs a
                                        ' discount keyword at the line item's position.
                                        Dim bFound As Boolean = iPercFound > 0 AndAlso iPercFound <= MAX_DISCOUNT
                                        If bFound Then bFound = obFldMgr.HasKeyword(oGlobals, obPages(iPageLoop), obFld.Rectangle, ConstsInvoice.TotalDiscountHasKeyWords)

                                        Dim iTotal As Decimal = iExclTot + Math.Abs(iLinItem)
                                        ' Either net plus discount is found on the page, or the
                                        ' keyword check passed.
                                        If AmountExists(obLanguage, iTotal, iPageLoop, iConfPerc, rMax) <> 0 OrElse bFound = True Then
                                            'Match found follow rules
                                            obFldMgr.UpdateResultField(ConstsInvoice.NegTotalDisc, iPageLoop, iMaxField.ToString, rMax, iConfPerc, obResults)
                                            AmountExists(obLanguage, iVatFound, iPageLoop, iConfPerc, rMax)
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalVATByPerc, iPageLoop, iVatFound.ToString, Nothing, 0, obResults)
                                            AmountExists(obLanguage, iTotal, iPageLoop, iConfPerc, rMax)
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalWithoutVatByPercTax, iPageLoop, iTotal.ToString, Nothing, 0, obResults)
                                            obFldMgr.UpdateResultField(ConstsInvoice.TotalPercByPercTax, 0, iPerc.ToString, Nothing, 100, obResults)
                                            obFldMgr.AddResultField(ConstsInvoice.TotalDiscount, iPageLoop, OcrResults.OcrEngineResultFieldDataType.Amount, Math.Abs(iLinItem).ToString, obFld.Rectangle, obFld.OCRSuspectPercentage, obResults)
                                            Return True
                                        End If
                                    End If

                                    'Vat % = 0
                                    '(c) By perc (by Total stil some cases for inner company issue)
                                    obFldMgr.UpdateResultField(ConstsInvoice.NegTotalLine, iPageLoop, iMaxField.ToString, rMax, iConfPerc, obResults)
                                    AmountExists(obLanguage, iVatFound, iPageLoop, iConfPerc, rMax)
                                    obFldMgr.UpdateResultField(ConstsInvoice.StickyTotalVatByPerc, iPageLoop, iVatFound.ToString, rMax, iConfPerc, obResults)
                                    AmountExists(obLanguage, iExclTot, iPageLoop, iConfPerc, rMax)

                                    'Failed By total 
                                    '-----------------------------------------------
                                    'TotalWithVAT computed by 'TotalWithoutVat + total Discount'
                                    obFldMgr.UpdateResultField(ConstsInvoice.StickyTotalWithVATByPerc, iPageLoop, Convert.ToString(iExclTot + iLinItem), rMax, iConfPerc, obResults)

                                    obFldMgr.UpdateResultField(ConstsInvoice.TotalVAT, 0, "0", Nothing, 100, obResults)

                                    obFldMgr.UpdateResultField(ConstsInvoice.DiscPerc, iPageLoop, iPerc.ToString, Nothing, 100, obResults)
                                    AmountExists(obLanguage, iVatFound, iPageLoop, iConfPerc, rMax)
                                    obFldMgr.UpdateResultField(ConstsInvoice.NegSubTotalVat, iPageLoop, iVatFound.ToString, rMax, iConfPerc, obResults)
                                    AmountExists(obLanguage, iExclTot, iPageLoop, iConfPerc, rMax)
                                    obFldMgr.UpdateResultField(ConstsInvoice.NegSubTotalWithoutVAT, iPageLoop, iExclTot.ToString, rMax, iConfPerc, obResults)

                                    'condition pos
                                    Dim iDiscTot As Decimal = iExclTot + iVatFound
                                    AmountExists(obLanguage, iDiscTot, iPageLoop, iConfPerc, rMax)
                                    obFldMgr.UpdateResultField(ConstsInvoice.NegSubTotal, iPageLoop, iDiscTot.ToString, rMax, iConfPerc, obResults)
                                    obFldMgr.UpdateResultField(ConstsInvoice.NegSubDisc, iPageLoop, "0", Nothing, 100, obResults)
                                    obFldMgr.UpdateResultField(ConstsInvoice.TotalDiscount, iPageLoop, iLinItem.ToString, obFld.Rectangle, obFld.OCRSuspectPercentage, obResults)

                                    'Subtotal excl vat
                                    obFldMgr.UpdateResultField(ConstsInvoice.NegSubTotalWithoutVATDisc, iPageLoop, "0", rMax, iConfPerc, obResults)
                                    obFldMgr.UpdateResultField(ConstsInvoice.NegDiscNotInclInNegSubTotal, iPageLoop, Convert.ToString(iLinItem), rMax, iConfPerc, obResults)

                                    Return True
                                End If
                            End If
                        End If
                        '-------------------------------------------------------------------
                    End If
                Next 'were all values checked ?
                '-------------------------------------------------
            End If
        Next
        '-------------------------------------------------
        Return False
    End Function

    ''' <summary>
    ''' Gets the total amount matching with the Keywords.
    ''' </summary>
    ''' <param name="obResults">The Engine processing result in which we will save all information 
    ''' needed to fill in the extraction results set.</param>
    ''' <returns>TRUE if the total amount maching with the Keyword is found, FALSE otherwise.</returns>
    ''' <remarks></remarks>
    Private Function GuessTotalWithKeyWord(ByVal obLanguage As Wrapper.Defines.DocumentLanguage, ByVal obPages As OcrResults.OcrEngineDocumentPageCollection, ByRef obResults As ResultMgr) As Boolean


        Dim obFldMgr As New [Lib].OcrFieldMgr
        Dim bLineFound(2) As Boolean ' Last 3 total lines
        Dim bFound As Boolean = False
        Dim iNbrOfValidLines As Integer = 0 'was summing label and amount fields found
        Dim oMaxFld(2) As CalcNumberField 'array of type CalcNumberField, 3 positions

        ' Three largest amounts are needed, so fewer than three amounts returns False straight
        ' away.
        If m_obAmountList.Count < 3 Then Return False

        oMaxFld(0) = getMaxAmountField(0, oMaxFld(0))
        oMaxFld(1) = getMaxAmountField(0, oMaxFld(0))
        oMaxFld(2) = getMaxAmountField(0, oMaxFld(1))

        For i As Integer = 0 To 2
            ' Lines are lower-cased first, so "TTC" matches in any case. A line that also holds
            ' "avant jour comptable" is cleared again on the next line.
            bLineFound(i) = IIf(obPages(oMaxFld(i).PageNumber).Lines(oMaxFld(i).LineNumber).RecognizedText.ToLower.IndexOf("ttc") > -1, True, False)

            'Extra check, the discount label also contains 'TTC'
            bLineFound(i) = IIf(obPages(oMaxFld(i).PageNumber).Lines(oMaxFld(i).LineNumber).RecognizedText.ToLower.IndexOf("avant jour comptable") > -1, False, bLineFound(i))

            If bLineFound(i) = True Then iNbrOfValidLines += 1
        Next

        ' Exactly one keyword line is needed. With zero, two or three of them, the fallback below
        ' is used.
        If iNbrOfValidLines = 1 Then ' Only one line found with total !
            For i As Integer = 0 To 2
                If bLineFound(i) Then
                    Dim obFld As CalcNumberField = oMaxFld(i)
                    'Check if there is also a negative amount found ?
                    'if order = negative then positve then this is the total, 
                    'else it is the discount
                    If i <> 0 Then
                        Dim iPage As Integer = 0
                        Dim rRectangle As New Rectangle
                        Dim iConf As Decimal = 0
                        'Get difference between largest 2
                        Dim iAmt2Find As Decimal = obFldMgr.GetDecimalValue(oMaxFld(0).Value) - obFldMgr.GetDecimalValue(oMaxFld(i).Value)
                        If AmountExists(obLanguage, iAmt2Find, iPage, iConf, rRectangle) > 0 Then

                            'Found difference, now check the line numbers of the 2
                            'max amounts.
                            'The largest amount needs to be above the lower 
                            If oMaxFld(0).LineNumber > oMaxFld(i).LineNumber Then obFld = oMaxFld(0)
                        End If
                    End If

                    ' The same value goes to both the with-VAT and the line-item fields, and the
                    ' discount is set to 0.
                    obFldMgr.UpdateResultField(ConstsInvoice.TotWithVatHasKeWords, obFld.PageNumber, obFld.Value.ToString, obFld.Rectangle, 0, obResults)
                    obFldMgr.UpdateResultField(ConstsInvoice.TotLinItemHasKeWords, obFld.PageNumber, obFld.Value.ToString, obFld.Rectangle, 0, obResults)
                    obFldMgr.UpdateResultField(ConstsInvoice.TotDiscHasKeWords, 0, "0", Nothing, 0, obResults)
                    bFound = True
                    Exit For
                End If
            Next
        End If

        If bFound = False Then
            Dim iFldPos As Integer = m_obAmountList.Count - 1
            Dim sLine As String
            Dim obFld As CalcNumberField = m_obAmountList(iFldPos)

            'Check the line of the last amount found
            sLine = obPages(obFld.PageNumber).Lines(obFld.LineNumber).RecognizedText.ToLower
            ' The fallback looks only at the line of the last amount in the list. That line must
            ' contain "infinity", "netto a/c", or both "x" and "=".
            If sLine.IndexOf("infinity") > -1 OrElse _
                    sLine.IndexOf("netto a/c") > -1 OrElse _
                    (sLine.IndexOf("x") > -1 AndAlso sLine.IndexOf("=") > -1) Then

                obFldMgr.UpdateResultField(ConstsInvoice.VerifyTotWithVatHasKeWords, obFld.PageNumber, obFld.Value.ToString, obFld.Rectangle, 0, obResults)
                obFldMgr.UpdateResultField(ConstsInvoice.VerifyTotLinItemHasKeWords, obFld.PageNumber, obFld.Value.ToString, obFld.Rectangle, 0, obResults)
                obFldMgr.UpdateResultField(ConstsInvoice.VerifyTotDiscHasKeWords, 0, "0", Nothing, 0, obResults)
                bFound = True
            End If
        End If

        Return bFound
    End Function
    ''' <summary>
    ''' Gets the total amounts without VAT when VAT = 0.
    ''' </summary>
    ''' <param name="obResults">The Engine processing result in which we will save all information 
    ''' needed to fill in the extraction results set.</param>
    ''' <param name="iStartIndex">Index from where we will start the search of the amounts (default 0).</param>
    ''' <param name="iNbrFound">Number of amounts already searched.</param>
    ''' <param name="iTotalWithoutVAT">The total amount without VAT.</param>
    ''' <param name="iTotalWithVAT">The total amount.</param>
    ''' <returns>TRUE if the amount is found amounts are found, FALSE otherwise.</returns>
    ''' <remarks></remarks>
    Private Function GuessTotalWithVATZero(ByVal obLanguage As Wrapper.Defines.DocumentLanguage, ByRef obResults As ResultMgr, ByVal iStartIndex As Integer, ByVal iNbrFound As Integer, ByRef iTotalWithoutVAT As Decimal, ByRef iTotalWithVAT As Decimal) As Boolean

        Return GuessTotalWithVATZero(obLanguage, obResults, iStartIndex, iNbrFound, iTotalWithoutVAT, iTotalWithVAT, False, False)

    End Function

End Class
End Namespace

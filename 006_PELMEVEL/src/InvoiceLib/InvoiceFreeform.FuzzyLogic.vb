' Chooses the invoice totals for a freeform invoice from its OCR amounts: net amount, VAT, gross
' amount, deposit and discount. It tries several calculation passes and grades the outcome.
' FuzzyLogicFreeform runs _fuzzyLogicFreeform up to three times with different pass types and
' zero-VAT settings, then normalises the totals and publishes a score held in m_iFndPerc.
' _fuzzyLogicFreeform refills the shared m_obAmountList and m_obPercentageList and gets a first
' guess from StartCalcFuzzyLogic. It then reconciles that guess against the largest recent amounts
' and may recurse with another pass type. All passes write into the same obResults and share the
' class's amount and percentage lists, so each step depends on how the previous fill and
' DeleteAllCurrency calls left them.
Imports System.Drawing

Namespace InvoiceLib

Partial Friend Class InvoiceFreeform


#Region "Fuzzy Logic Freeform"

    '###################################################################################
    ' Name: FuzzyLogicFreeform
    '###################################################################################
    Public Function FuzzyLogicFreeform(ByVal oGlobals As Engine.OcrLibGlobals, _
                                       ByVal obLanguage As Wrapper.Defines.DocumentLanguage, _
                                       ByVal obPages As OcrResults.OcrEngineDocumentPageCollection, _
                                       ByVal obFirm As OcrFirmInfo, _
                                       ByVal xDiff As Single, _
                                       ByVal yDiff As Single, _
                                       ByVal bProcessLines As Boolean, _
                                       ByRef obResults As PELMEVEL.OcrResults.OcrEngineProcessingResults) As Boolean
        ' The score depends on which pass succeeds first: the first pass gives 90 or 100, the
        ' second 70 or 80 and the third 40 or 50. If no pass succeeds the score stays 30. Every
        ' pass writes into obResults, so a later pass starts from whatever fields the earlier one
        ' left.
        Dim obOcrUtil As PELMEVEL.Lib.OcrFieldMgr = New PELMEVEL.Lib.OcrFieldMgr()
        ' Starts True so that a success in the first or second pass keeps it; only the third pass
        ' assigns it.
        Dim bToBeChecked As Boolean = True
        Dim iCnt As Integer = 0
        ' Score kept when all three passes fail.
        m_iFndPerc = 30


        ' First pass: type 0 without zero-VAT inclusion; if it succeeds, the outer Else at the end
        ' of this block scores 90 or 100.
        If Not _fuzzyLogicFreeform(oGlobals, obLanguage, obPages, obFirm, xDiff, yDiff, bProcessLines, obResults, 0, False) Then
            ' Second pass: type 1 with zero-VAT inclusion, tried only after the first pass failed.
            If Not _fuzzyLogicFreeform(oGlobals, obLanguage, obPages, obFirm, xDiff, yDiff, bProcessLines, obResults, 1, True) Then
                ' Third pass: type 0 again, now with zero-VAT inclusion; its result becomes the
                ' return value, subject to the score check at the end.
                bToBeChecked = _fuzzyLogicFreeform(oGlobals, obLanguage, obPages, obFirm, xDiff, yDiff, bProcessLines, obResults, 0, True)
                If bToBeChecked Then
                    ' Counts how many of the three totals report a suspect percentage of exactly
                    ' 100. A count of 0 to 2 gives 50 and a count of 3 gives 40, and 40 later
                    ' makes the method return False.
                    iCnt = If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total Amount (VAT excl.)") = 100, 1, 0)
                    iCnt += If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total VAT") = 100, 1, 0)
                    iCnt += If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total Amount") = 100, 1, 0)
                    m_iFndPerc = If(iCnt <= 2, 50, 40)
                Else
                    ' When all three passes fail, a positive amount in Invoice Transfer
                    ' CurrencyList becomes both net and gross total at 0 percent VAT; the score
                    ' stays 30 and the method still returns False.
                    Dim dFctAmount As Decimal = obOcrUtil.GetAmountField(obResults, "Invoice Transfer CurrencyList")
                    If dFctAmount > 0 Then
                        obOcrUtil.UpdateResultField("Total Amount (VAT excl.)", 1, dFctAmount.ToString(), Nothing, True, 100, obResults)
                        obOcrUtil.UpdateResultField("Total Amount", 1, dFctAmount.ToString(), Nothing, True, 100, obResults)
                        obOcrUtil.UpdateResultField("VAT Percentage", 0, "0", Nothing, 0, obResults)
                    End If
                End If
            Else
                ' Same suspect count as above: a count of 0 to 2 gives 70 and a count of 3 gives
                ' 80.
                iCnt = If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total Amount (VAT excl.)") = 100, 1, 0)
                iCnt += If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total VAT") = 100, 1, 0)
                iCnt += If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total Amount") = 100, 1, 0)
                m_iFndPerc = If(iCnt <= 2, 70, 80)
            End If
        Else
            ' First-pass success: a count of 0 to 2 fully suspect totals gives 90 and a count of 3
            ' gives 100.
            iCnt = If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total Amount (VAT excl.)") = 100, 1, 0)
            iCnt += If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total VAT") = 100, 1, 0)
            iCnt += If(obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total Amount") = 100, 1, 0)
            m_iFndPerc = If(iCnt <= 2, 90, 100)
        End If

        ' These steps run on every path, including the one where all passes failed: empty total
        ' fields are dropped, the fields are initialised, the totals are recalculated and then
        ' compared with the invoice.
        DeleteResultEmptyTotalFields(obResults)
        Dim obUtil As New InvoiceUtil()
        obUtil.InitializeFields(obResults)
        obUtil.CalcTotalFields(obResults)

        CompareAmountWithInvoice(obLanguage, obResults)

        ' A negative gross total marks the invoice as type C, stores the absolute values of all
        ' three totals and recalculates; e.g. -121.00 becomes 121.00 with type C.
        If obOcrUtil.GetAmountField(obResults, "Total Amount") < 0 Then
            obOcrUtil.UpdateResultField("InvoiceType", "C", 0, obResults)
            obOcrUtil.UpdateResultFieldABS("Total Amount (VAT excl.)", obResults)
            obOcrUtil.UpdateResultFieldABS("Total VAT", obResults)
            obOcrUtil.UpdateResultFieldABS("Total Amount", obResults)
            obUtil.CalcTotalFields(obResults)
        End If

        ' Stores the score as a float field in the results.
        obOcrUtil.AddResultField("CalcSupectPerc", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_FLOAT, Me.m_iFndPerc.ToString(), 0, obResults)
        ' Only a successful pass with a score of at least 50 returns True, so a third-pass success
        ' scored 40 still returns False.
        If bToBeChecked Then bToBeChecked = m_iFndPerc >= 50
        Return bToBeChecked
    End Function

    '###################################################################################
    ' Name: _FuzzyLogicFreeform
    '###################################################################################
    Public Function _fuzzyLogicFreeform(ByVal oGlobals As Engine.OcrLibGlobals, _
                                       ByVal obLanguage As Wrapper.Defines.DocumentLanguage, _
                                       ByVal obPages As OcrResults.OcrEngineDocumentPageCollection, _
                                       ByVal obFirm As OcrFirmInfo, _
                                       ByVal xDiff As Single, _
                                       ByVal yDiff As Single, _
                                       ByVal bProcessLines As Boolean, _
                                       ByRef obResults As PELMEVEL.OcrResults.OcrEngineProcessingResults, _
                                       ByVal bType As Integer, _
                                       ByVal bVATZeroIncl As Boolean) As Boolean

        ' Runs one calculation pass. Types 0 and 1 differ only in how m_obAmountList and
        ' m_obPercentageList are filled; any other type drops percentages and calculated fields
        ' and recomputes from the current lists. For types 0 and 1 it returns False whenever
        ' StartCalcFuzzyLogic flags the result for checking, even if totals were written.
        ' Recursion goes from type 0 to types 1 and 2 and from type 1 to type 2 only; type 2 never
        ' recurses, so the depth is bounded.
        Dim obOcrUtil As PELMEVEL.Lib.OcrFieldMgr = New PELMEVEL.Lib.OcrFieldMgr()
        Dim bToBeChecked As Boolean = False
        Dim bKnownFound As Boolean = False
        If bType = 0 OrElse bType = 1 Then
            If bType = 0 Then
                ' Type 0 fills both lists with the True option first. It falls back to the False
                ' option when no amount is found, or when at most three are found and lines are
                ' not processed.
                FillAmountList(oGlobals, True)
                FillPercentageList(oGlobals, m_obPercentageList, True)
                If m_obAmountList.Count = 0 OrElse (m_obAmountList.Count <= 3 AndAlso Not bProcessLines) Then
                    FillAmountList(oGlobals, False)
                    FillPercentageList(oGlobals, m_obPercentageList, False)
                End If
            Else
                ' Type 1 always fills both lists with the False option.
                FillAmountList(oGlobals, False)
                FillPercentageList(oGlobals, m_obPercentageList, False)
            End If
            InitFields(obResults)
            ' Calculate Total Amounts and Total VAT
            bToBeChecked = False
            ' bToBeChecked is passed by reference; StartCalcFuzzyLogic sets it on its fixed firm
            ' VAT path and also hands it to CalcAmountsForAllPerc. Its value decides whether this
            ' pass returns False at the end of the branch.
            bKnownFound = StartCalcFuzzyLogic(oGlobals, obPages, obLanguage, obFirm, xDiff, yDiff, bToBeChecked, obResults, bVATZeroIncl)

            If bKnownFound Then
                ' The start index is Count - 5, or 0 with five or fewer amounts; e.g. 8 amounts
                ' give start index 3, the fifth amount from the end.
                Dim iStart As Integer = If(m_obAmountList.Count <= 5, 0, m_obAmountList.Count - 5)
                Dim dMaxLastFive As Decimal = getMaxAmount(iStart)
                Dim obUtil As New InvoiceUtil()
                obUtil.CalcTotalFields(obResults)
                Dim dKnownPercAmount As Decimal = 0
                ' The sum of the four line-total slots is kept in dKnownPercAmount to show whether
                ' per-percentage lines were found. If the sum is zero, the overall Total Amount is
                ' used instead.
                Dim dTotalAmount As Decimal = obOcrUtil.GetAmountField(obResults, "1: Line Total Amount") + _
                                       obOcrUtil.GetAmountField(obResults, "2: Line Total Amount") + _
                                       obOcrUtil.GetAmountField(obResults, "3: Line Total Amount") + _
                                       obOcrUtil.GetAmountField(obResults, "4: Line Total Amount")
                dKnownPercAmount = dTotalAmount
                If dTotalAmount = 0 Then
                    dTotalAmount = obOcrUtil.GetAmountField(obResults, "Total Amount")
                End If
                Dim dDeposit As Decimal = obOcrUtil.GetAmountField(obResults, "Total Deposit")


                ' Set when the largest recent amount exceeds the absolute value of total plus
                ' deposit by more than MAX_MARGIN. E.g. a largest amount of 150.00 against a total
                ' of 121.00 with no deposit sets it for any MAX_MARGIN under 29.00.
                Dim bDeleteAmount As Boolean = (dMaxLastFive > System.Math.Abs(dTotalAmount + dDeposit) + MAX_MARGIN OrElse _
                    (dMaxLastFive > System.Math.Abs(dTotalAmount) AndAlso dMaxLastFive > System.Math.Abs(dTotalAmount + dDeposit) + MAX_MARGIN))
                ' The gap is treated as an amount still to be explained only when no deposit is
                ' recorded yet.
                If bDeleteAmount AndAlso dDeposit = 0 Then
                    'Resolve Currency Fields
                    Dim rFieldRect As New Rectangle
                    ' The gap between the largest recent amount and the total, e.g. 150.00 -
                    ' 121.00 = 29.00. The steps below try to explain it as an extra VAT line, a
                    ' deposit or a discount.
                    dDeposit = dMaxLastFive - dTotalAmount
                    Dim dFieldConf As Decimal = 0
                    Dim iFieldPage As Integer = 0
                    Dim bCalculate As Boolean = False
                    If dKnownPercAmount = 0 OrElse dDeposit <> 0 Then
                        ' Refills the list with the False option and removes amounts equal to any
                        ' current total, so only unused amounts remain. The index steps back after
                        ' each removal so the element that moves into position i is checked too.
                        FillAmountList(oGlobals, False)
                        DeleteAllCurrency(7)
                        Dim i As Integer = 0
                        While i < m_obAmountList.Count
                            Dim obVal As Decimal = Convert.ToDecimal(m_obAmountList.Item(i).Value)
                            If obVal = obOcrUtil.GetAmountField(obResults, "Total Amount") OrElse _
                                obVal = obOcrUtil.GetAmountField(obResults, "Total Amount (VAT excl.)") OrElse _
                                obVal = obOcrUtil.GetAmountField(obResults, "Total VAT") Then
                                m_obAmountList.Remove(m_obAmountList.Item(i))
                                i -= 1
                            End If
                            i += 1
                        End While


                        ' Each nonzero VAT percentage is tried by treating the gap as a gross line
                        ' amount and splitting it into net and VAT, rounded to cents away from
                        ' zero. E.g. a gap of 121.00 at 21 percent gives net 100.00 and VAT 21.00.
                        If m_obAmountList.Count > 0 Then
                            Dim dVATAmount As Decimal = dDeposit
                            Dim obVATPercentages As ArrayList = obResults.VATPercentages
                            For j As Integer = 0 To obVATPercentages.Count - 1
                                Dim dVATPerc As Decimal = Convert.ToDecimal(obVATPercentages(j).ToString)
                                If dVATPerc <> 0 Then
                                    Dim dVATAmountWithoutVAT As Decimal = System.Math.Round(dVATAmount * 100 / (100 + dVATPerc), 2, MidpointRounding.AwayFromZero)
                                    Dim dTotalVat As Decimal = System.Math.Round(dVATAmount - dVATAmountWithoutVAT, 2, MidpointRounding.AwayFromZero)

                                    ' The split is accepted when either part is printed on the
                                    ' page. AmountExists also returns the page, confidence and
                                    ' rectangle of the match, and the fields written below use
                                    ' them.
                                    If Me.AmountExists(obLanguage, dVATAmountWithoutVAT, iFieldPage, dFieldConf, rFieldRect) > 0 OrElse _
                                       Me.AmountExists(obLanguage, dTotalVat, iFieldPage, dFieldConf, rFieldRect) > 0 Then
                                        ' Turns the zero-based percentage index into the one-based
                                        ' slot number used in names such as 2: Line Total VAT. The
                                        ' loop ends with Exit For at the end of this branch, so
                                        ' the changed j never drives another iteration.
                                        j += 1

                                        ' Search for free field
                                        Dim obTestField As OcrResults.OcrEngineResultField = CType(obResults.Fields.Find(j.ToString() & ": Line Total VAT"), OcrResults.OcrEngineResultField)
                                        ' Creates the four fields of the slot when its VAT field
                                        ' does not exist yet, so the updates below have targets.
                                        If obTestField Is Nothing Then
                                            obOcrUtil.AddResultField(j.ToString() & ": Line VAT Percentage", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_PERCENTAGE, "", 0, obResults)
                                            obOcrUtil.AddResultField(j.ToString() & ": Line Total Amount (VAT excl.)", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_NUMBER, "0", 0, obResults)
                                            obOcrUtil.AddResultField(j.ToString() & ": Line Total VAT", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_NUMBER, "0", 0, obResults)
                                            obOcrUtil.AddResultField(j.ToString() & ": Line Total Amount", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_NUMBER, "0", 0, obResults)
                                        End If

                                        obOcrUtil.UpdateResultField(j.ToString() & ": Line Total VAT", iFieldPage, dTotalVat.ToString(), rFieldRect, dFieldConf, obResults)
                                        obOcrUtil.UpdateResultField(j.ToString() & ": Line Total Amount (VAT excl.)", iFieldPage, dVATAmountWithoutVAT.ToString(), rFieldRect, dFieldConf, obResults)

                                        obOcrUtil.UpdateResultField(j.ToString() & ": Line Total Amount", iFieldPage, dVATAmount.ToString(), rFieldRect, dFieldConf, obResults)
                                        obOcrUtil.UpdateResultField(j.ToString() & ": Line VAT Percentage", iFieldPage, dVATPerc.ToString(), Nothing, 0, obResults)

                                        ' Add to totals
                                        Dim decVATPerc As Decimal
                                        Dim decVATAmount As Decimal
                                        Dim decVATAmountZERO As Decimal
                                        Dim decTotalAmount As Decimal

                                        ' Picks the slot for the existing totals from the text of
                                        ' the current VAT Percentage: text containing 19 or 21
                                        ' maps to slot 1, text containing 12 to slot 2, anything
                                        ' else to slot 3. This is a substring test, so 6 maps to 3
                                        ' and 9.21 would map to 1.
                                        Dim lFoundFix As Integer = 0
                                        decVATPerc = obOcrUtil.GetAmountField(obResults, "VAT Percentage")
                                        If decVATPerc.ToString().IndexOf("19") > -1 OrElse decVATPerc.ToString().IndexOf("21") > -1 Then
                                            lFoundFix = 1
                                        ElseIf decVATPerc.ToString().IndexOf("12") > -1 Then
                                            lFoundFix = 2
                                        Else
                                            lFoundFix = 3
                                        End If


                                        decVATAmount = obOcrUtil.GetAmountField(obResults, "Total VAT")
                                        decVATAmountZERO = obOcrUtil.GetAmountField(obResults, "Total Amount (VAT excl.)")
                                        decTotalAmount = obOcrUtil.GetAmountField(obResults, "Total Amount")
                                        decVATPerc = obOcrUtil.GetAmountField(obResults, "VAT Percentage")

                                        ' Search for free field
                                        Dim obTestField2 As OcrResults.OcrEngineResultField = CType(obResults.Fields.Find(lFoundFix.ToString() & ": Line Total VAT"), OcrResults.OcrEngineResultField)
                                        If obTestField2 Is Nothing Then
                                            obOcrUtil.AddResultField(lFoundFix.ToString() & ": Line VAT Percentage", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_PERCENTAGE, "", 0, obResults)
                                            obOcrUtil.AddResultField(lFoundFix.ToString() & ": Line Total Amount (VAT excl.)", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_NUMBER, "0", 0, obResults)
                                            obOcrUtil.AddResultField(lFoundFix.ToString() & ": Line Total VAT", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_NUMBER, "0", 0, obResults)
                                            obOcrUtil.AddResultField(lFoundFix.ToString() & ": Line Total Amount", OcrResults.OcrEngineResultFieldDataType.CONFTYPE_NUMBER, "0", 0, obResults)
                                        End If
                                        ' If the gap falls into the same slot as the existing
                                        ' totals, its parts are added to the overall totals.
                                        ' Otherwise the existing totals are copied into their own
                                        ' slot, so both rates appear as lines.
                                        If j = lFoundFix Then
                                            decVATAmount += dTotalVat
                                            decVATAmountZERO += dVATAmountWithoutVAT
                                            decTotalAmount += dVATAmount

                                            obOcrUtil.UpdateResultField("Total VAT", iFieldPage, decVATAmount.ToString(), rFieldRect, dFieldConf, obResults)
                                            obOcrUtil.UpdateResultField("Total Amount (VAT excl.)", iFieldPage, decVATAmountZERO.ToString(), rFieldRect, dFieldConf, obResults)
                                            obOcrUtil.UpdateResultField("Total Amount", iFieldPage, decTotalAmount.ToString(), rFieldRect, dFieldConf, obResults)
                                            obOcrUtil.UpdateResultField("VAT Percentage", iFieldPage, decVATPerc.ToString(), Nothing, 0, obResults)
                                        Else
                                            obOcrUtil.UpdateResultField(lFoundFix.ToString() & ": Line Total VAT", iFieldPage, decVATAmount.ToString(), rFieldRect, dFieldConf, obResults)
                                            obOcrUtil.UpdateResultField(lFoundFix.ToString() & ": Line Total Amount (VAT excl.)", iFieldPage, decVATAmountZERO.ToString(), rFieldRect, dFieldConf, obResults)
                                            obOcrUtil.UpdateResultField(lFoundFix.ToString() & ": Line Total Amount", iFieldPage, decTotalAmount.ToString(), rFieldRect, dFieldConf, obResults)
                                            obOcrUtil.UpdateResultField(lFoundFix.ToString() & ": Line VAT Percentage", iFieldPage, decVATPerc.ToString(), Nothing, 0, obResults)
                                        End If

                                        ' Reset Deposit - Total Amount is ok
                                        bDeleteAmount = False
                                        ' Clearing bDeleteAmount above skips the type-0 discount
                                        ' search at the end, since the gap is now explained.
                                        bKnownFound = True
                                        bCalculate = True


                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        ' Without a VAT split, the list is refilled with the True option and
                        ' amounts in the table part are removed. A single remaining amount equal
                        ' to the largest recent amount is then taken as a VAT-free total.
                        If Not bCalculate Then
                            FillAmountList(oGlobals, True)
                            DeleteAllCurrency(7)
                            i = 0
                            While i < m_obAmountList.Count
                                If m_obAmountList(i).IsInTablePart Then
                                    m_obAmountList.Remove(m_obAmountList.Item(i))
                                    i -= 1
                                End If
                                i += 1
                            End While
                            If m_obAmountList.Count = 1 AndAlso Convert.ToDecimal(m_obAmountList.Item(0).Value) = dMaxLastFive Then
                                obOcrUtil.UpdateResultField("Total Amount (VAT excl.)", m_obAmountList.Item(0).PageNumber, m_obAmountList.Item(0).Value.ToString(), m_obAmountList.Item(0).Rectangle, 0, obResults)
                                obOcrUtil.UpdateResultField("Total Amount", m_obAmountList.Item(0).PageNumber, m_obAmountList.Item(0).Value.ToString(), m_obAmountList.Item(0).Rectangle, 0, obResults)
                                obOcrUtil.UpdateResultField("Total VAT", 0, "0", Nothing, 0, obResults)
                                obOcrUtil.UpdateResultField("VAT Percentage", 0, "0", Nothing, 0, obResults)
                            End If
                        End If

                    End If

                    ' The transfer amount is tried next. If it equals the largest recent amount,
                    ' it becomes the total at 0 percent. If there is no VAT percentage yet,
                    ' GuessTotalWithVAT reruns with it as a candidate. If Total Amount has suspect
                    ' percentage 0, the transfer amount replaces the totals at 0 percent.
                    If Not bCalculate Then
                        Dim dFctAmount As Decimal = obOcrUtil.GetAmountField(obResults, "Invoice Transfer CurrencyList")
                        If dFctAmount <> 0 AndAlso dMaxLastFive = dFctAmount Then
                            obOcrUtil.UpdateResultField("Total Amount (VAT excl.)", 1, dFctAmount.ToString(), Nothing, True, 100, obResults)
                            obOcrUtil.UpdateResultField("Total Amount", 1, dFctAmount.ToString(), Nothing, True, 100, obResults)
                            obOcrUtil.UpdateResultField("VAT Percentage", 0, "0", Nothing, 0, obResults)
                            bCalculate = True
                        ElseIf dFctAmount <> 0 AndAlso obOcrUtil.GetAmountField(obResults, "VAT Percentage") = 0 Then
                            Dim decAmountWithoutVAT As Decimal = 0
                            Dim decTotalVAT As Decimal = 0
                            Dim decKnPerc As Decimal = 0
                            Dim decTotalAmount As Decimal = 0
                            FillAmountList(oGlobals, True)
                            DeleteAllCurrency(6)
                            ' Appends the transfer amount to a freshly filled list so
                            ' GuessTotalWithVAT can choose it; the local decimal outputs are not
                            ' used afterwards.
                            Dim culAmount As CalcNumberField = New CalcNumberField
                            culAmount.Value = dFctAmount.ToString()
                            m_obAmountList.Add(culAmount)
                            GuessTotalWithVAT(obLanguage, obResults, decAmountWithoutVAT, decTotalVAT, decKnPerc, decTotalAmount, False)
                            bCalculate = True
                        ElseIf dFctAmount <> 0 AndAlso obOcrUtil.GetAmountFieldOCRSuspectPercentage(obResults, "Total Amount") = 0 Then
                            obOcrUtil.UpdateResultField("Total Amount (VAT excl.)", 1, dFctAmount.ToString(), Nothing, True, 100, obResults)
                            obOcrUtil.UpdateResultField("Total Amount", 1, dFctAmount.ToString(), Nothing, True, 100, obResults)
                            obOcrUtil.UpdateResultField("VAT Percentage", 0, "0", Nothing, 0, obResults)
                            bCalculate = True
                        End If

                    End If
                    ' If the gap is printed on the page, it is stored as Total Deposit unless the
                    ' largest amount still exceeds total plus deposit; this recheck applies no
                    ' MAX_MARGIN.
                    If Not bCalculate Then

                        If Me.AmountExists(obLanguage, dDeposit, iFieldPage, dFieldConf, rFieldRect) > 0 Then
                            bDeleteAmount = (dMaxLastFive > System.Math.Abs(dTotalAmount + dDeposit) OrElse (dMaxLastFive > System.Math.Abs(dTotalAmount) AndAlso dMaxLastFive > System.Math.Abs(dTotalAmount + dDeposit)))
                            If Not bDeleteAmount Then
                                obOcrUtil.UpdateResultField("Total Deposit", iFieldPage, dDeposit.ToString(), rFieldRect, dFieldConf, obResults)
                            End If
                        Else
                            ' If the gap is not printed, net plus gap is tested instead. When that
                            ' sum is on the page and the total exceeds the gap, the gap is stored
                            ' as Total Discount. For a VAT-free result (net equal to gross), both
                            ' totals become the sum; e.g. net 100.00 and gap 10.00 give 110.00.
                            Dim dTotalAmountZERO As Decimal = obOcrUtil.GetAmountField(obResults, "Total Amount (VAT excl.)")
                            If dTotalAmountZERO <> dTotalAmount Then
                                dTotalAmountZERO += dDeposit
                                If Me.AmountExists(obLanguage, dTotalAmountZERO, iFieldPage, dFieldConf, rFieldRect) > 0 AndAlso dTotalAmount > dDeposit Then
                                    obOcrUtil.UpdateResultField("Total Discount", iFieldPage, dDeposit.ToString(), Nothing, 0, obResults)
                                    If obOcrUtil.GetAmountField(obResults, "Total Amount (VAT excl.)") = obOcrUtil.GetAmountField(obResults, "Total Amount") Then
                                        obOcrUtil.UpdateResultField("Total Amount", iFieldPage, dTotalAmountZERO.ToString(), rFieldRect, dFieldConf, obResults)
                                        obOcrUtil.UpdateResultField("Total Amount (VAT excl.)", iFieldPage, dTotalAmountZERO.ToString(), rFieldRect, dFieldConf, obResults)
                                    End If
                                End If
                            End If
                            ' The gap counts as handled here, so the later discount search does
                            ' not run.
                            bDeleteAmount = False
                        End If
                    End If
                Else
                    ' The difference between the total and getMaxAmount(iStart, dMaxLastFive) is
                    ' tested as a table discount, but only when it differs from Total VAT.
                    Dim dMaxAmount As Decimal = getMaxAmount(iStart, dMaxLastFive)
                    Dim dMaxTotalVAT As Decimal = dTotalAmount - dMaxAmount

                    If dMaxTotalVAT <> obOcrUtil.GetAmountField(obResults, "Total VAT") Then

                        DeleteAllCurrency(6)
                        For i As Integer = 0 To (m_obAmountList.Count - 1)
                            Dim rFieldRect As New Rectangle
                            Dim dFieldConf As Decimal = 0
                            Dim iFieldPage As Integer = 0
                            Dim dAmount As Decimal = obOcrUtil.GetDecimalValue(m_obAmountList.Item(i).Value)

                            ' Amounts within MAX_MARGIN of Total VAT are skipped so the VAT amount
                            ' is not mistaken for a discount.
                            If (dAmount > (obOcrUtil.GetAmountField(obResults, "Total VAT") - MAX_MARGIN)) AndAlso (dAmount < (obOcrUtil.GetAmountField(obResults, "Total VAT") + MAX_MARGIN)) Then
                                Continue For
                            End If
                            ' An amount equal to the difference is stored as Total Discount only
                            ' if its line has the Table Discount keyword; any non-empty HasKeyword
                            ' result counts as a match. The line is read from the page at index
                            ' iFieldPage, which stays 0 here.
                            If dAmount = dMaxTotalVAT AndAlso Not obOcrUtil.HasKeyword(oGlobals, obPages(iFieldPage).Lines(m_obAmountList.Item(i).LineNumber), "Table Discount") = "" Then
                                obOcrUtil.UpdateResultField("Total Discount", iFieldPage, dMaxTotalVAT.ToString(), rFieldRect, dFieldConf, obResults)
                                Exit For
                            End If
                        Next

                    End If
                    ' As in the gap branch, when no VAT percentage is set, GuessTotalWithVAT
                    ' reruns with the transfer amount appended to a refilled list.
                    Dim dFctAmount As Decimal = obOcrUtil.GetAmountField(obResults, "Invoice Transfer CurrencyList")
                    If dFctAmount <> 0 AndAlso obOcrUtil.GetAmountField(obResults, "VAT Percentage") = 0 Then
                        Dim decAmountWithoutVAT As Decimal = 0
                        Dim decTotalVAT As Decimal = 0
                        Dim decKnPerc As Decimal = 0
                        Dim decTotalAmount As Decimal = 0
                        FillAmountList(oGlobals, True)
                        DeleteAllCurrency(6)
                        Dim culAmount As CalcNumberField = New CalcNumberField
                        culAmount.Value = dFctAmount.ToString()
                        m_obAmountList.Add(culAmount)
                        GuessTotalWithVAT(obLanguage, obResults, decAmountWithoutVAT, decTotalVAT, decKnPerc, decTotalAmount, False)
                    End If
                End If

                ' Only a type-0 pass with an unexplained gap searches for a discount or zero-rated
                ' line. The search runs only when the total equals net times (100 + rate) / 100
                ' plus deposit within 0.02; e.g. net 100.00 at 21 percent with deposit 10.00
                ' matches a total of 131.00.
                If bType = 0 AndAlso bDeleteAmount Then
                    FillAmountList(oGlobals, False)
                    DeleteAllCurrency(6)
                    If System.Math.Abs(dTotalAmount - (obOcrUtil.GetAmountField(obResults, "Total Amount (VAT excl.)") * (100 + obOcrUtil.GetAmountField(obResults, "VAT Percentage")) / 100) - dDeposit) <= 0.02D Then
                        bKnownFound = GuessTotalDiscountOrZeroLine(oGlobals, obPages, obLanguage, obResults)
                        ' If no such line is found, the amount list is restored the same way a
                        ' type-0 pass first fills it.
                        If Not bKnownFound Then
                            FillAmountList(oGlobals, True)
                            If m_obAmountList.Count = 0 OrElse (m_obAmountList.Count <= 3 AndAlso Not bProcessLines) Then
                                FillAmountList(oGlobals, False)
                            End If
                        End If
                    End If
                End If
            End If

            ' A pass flagged for checking returns False here without retrying. Otherwise a found
            ' result, or a firm with multiple VAT percentages, ends the pass with True.
            If Not bToBeChecked Then
                If bKnownFound OrElse obFirm.m_bMultipleVATPercentage Then
                    Return True
                Else
                    ' With at most three currency amounts, only a type-0 pass retries, as type 1.
                    ' With more amounts, type 2 is tried first. If that fails, a type-0 pass
                    ' retries as type 1 and a type-1 pass runs the discount and zero-line search.
                    If CountCurrency() <= 3 Then
                        'Zero Rated is Coming
                        If bType = 0 Then
                            bKnownFound = _fuzzyLogicFreeform(oGlobals, obLanguage, obPages, obFirm, xDiff, yDiff, bProcessLines, obResults, 1, bVATZeroIncl)
                        End If
                    Else
                        'First try Exclude Columns Rows are separated
                        bKnownFound = _fuzzyLogicFreeform(oGlobals, obLanguage, obPages, obFirm, xDiff, yDiff, bProcessLines, obResults, 2, bVATZeroIncl)
                        If bKnownFound Then
                            Return True
                        ElseIf bType = 0 Then
                            bKnownFound = _fuzzyLogicFreeform(oGlobals, obLanguage, obPages, obFirm, xDiff, yDiff, bProcessLines, obResults, 1, bVATZeroIncl)
                        Else
                            FillAmountList(oGlobals, False)
                            bKnownFound = GuessTotalDiscountOrZeroLine(oGlobals, obPages, obLanguage, obResults)
                        End If
                    End If
                End If
            Else
                Return False
            End If
        Else
            ' Type 2 keeps the current amount list but drops the percentages. It removes every
            ' result field from START_CALC_AMOUNTS onward except Invoice Transfer CurrencyList,
            ' stepping back after each removal, and then recalculates.
            DeleteAllPercentage()
            Dim i As Integer = START_CALC_AMOUNTS
            While i < obResults.Fields.Count
                If obResults.Fields.Item(i).Name <> "Invoice Transfer CurrencyList" Then
                    obResults.Fields.RemoveAt(i)
                    i -= 1
                End If
                i += 1
            End While
            InitFields(obResults)
            bToBeChecked = False
            bKnownFound = StartCalcFuzzyLogic(oGlobals, obPages, obLanguage, obFirm, xDiff, yDiff, bToBeChecked, obResults, bVATZeroIncl)

        End If

        ' Reached by type 2 and by types 0 and 1 after a retry or search, whose outcome becomes
        ' the result.
        Return bKnownFound


    End Function

    '###################################################################################
    ' Name: StartCalcFuzzyLogic
    '###################################################################################
    Private Function StartCalcFuzzyLogic(ByVal oGlobals As Engine.OcrLibGlobals, ByVal obPages As OcrResults.OcrEngineDocumentPageCollection, ByVal obLanguage As Wrapper.Defines.DocumentLanguage, ByVal obFirm As OcrFirmInfo, _
                               ByVal xDiff As Single, ByVal yDiff As Single, ByRef b2ToBeChecked As Boolean, ByRef obResults As PELMEVEL.OcrResults.OcrEngineProcessingResults, ByVal bVATZeroIncl As Boolean) As Boolean

        ' Makes the first guess of the totals for a pass and writes it into obResults. It records
        ' the deposit and tries per-percentage line totals when several known percentages are
        ' seen. It then runs GuessTotalWithVAT and works through further Guess* fallbacks. The
        ' return value tells the caller whether a usable result was found.
        Dim obOcrUtil As PELMEVEL.Lib.OcrFieldMgr = New PELMEVEL.Lib.OcrFieldMgr()
        Dim decVATPerc As Decimal = 0
        Dim decVATAmount As Decimal = 0
        Dim decVATAmountZERO As Decimal = 0
        Dim decTotalAmount As Decimal = 0
        Dim decCashBack As Decimal = 0
        Dim rFoundRect As Rectangle = New Rectangle
        Dim iPage As Integer = 0
        Dim decConf As Decimal = 0


        'Resolve Currency Fields
        Dim decDeposit As Decimal = obOcrUtil.GetAmountField(obResults, "Total Deposit") - obOcrUtil.GetAmountField(obResults, "Total Cash back")
        ' The deposit here is deposit minus cash back; e.g. 10.00 and 2.50 give 7.50. If printed
        ' on the page it is stored as line-1 deposit with its location, otherwise as line-1
        ' discount without a rectangle.
        If decDeposit <> 0 Then
            If Me.AmountExists(obLanguage, decDeposit, iPage, decConf, rFoundRect) > 0 Then
                obOcrUtil.UpdateResultField("1: Line Total Deposit", iPage, decDeposit.ToString(), rFoundRect, decConf, obResults)
            Else
                obOcrUtil.UpdateResultField("1: Line Total Discount", iPage, decDeposit.ToString(), Nothing, decConf, obResults)
            End If
        End If

        ' Finds the highest VAT percentage, e.g. 21 from 6 and 21. With no percentages or a
        ' highest of 0 it uses 1, which the net estimate near the end then divides by.
        Dim dMaxPerc As Decimal = 0
        Dim obVATPercentages As ArrayList = obResults.VATPercentages
        For i As Integer = 0 To obVATPercentages.Count - 1
            If dMaxPerc = 0 OrElse dMaxPerc < obOcrUtil.GetDecimalValue(obVATPercentages(i).ToString) Then
                dMaxPerc = obOcrUtil.GetDecimalValue(obVATPercentages(i).ToString)
            End If
        Next
        If dMaxPerc = 0 Then
            dMaxPerc = 1
        End If
        ' bLinesFound records whether per-percentage line totals were found and becomes the result
        ' in the multi-rate case. m_iKnownPercFound is not assigned in this method before it is
        ' read, so its value comes from HasMultiLinePerc or earlier code.
        Me.bLinesFound = False
        HasMultiLinePerc(oGlobals, xDiff, yDiff, obResults.VATPercentages)
        If Me.m_iKnownPercFound > 1 Then
            ' Line totals per percentage are guessed only when the firm has no fixed VAT
            ' percentage. KeepLastPercFound first processes the found percentages, and receives
            ' the VAT list when percentages are laid out horizontally.
            If obFirm.m_strVATPercentage Is Nothing OrElse obFirm.m_strVATPercentage.Trim() = "" Then
                Dim iLinesFound As Integer = 0
                If Not oGlobals.IsHorizontalPercList Then
                    KeepLastPercFound()
                Else
                    KeepLastPercFound(obVATPercentages)
                End If

                If m_obPercentageList.Count > 1 Then
                    Dim decPerc As Decimal
                    For Each obPerc As CalcNumberField In m_obPercentageList
                        decPerc = Convert.ToDecimal(obPerc.Value.Replace("", "").Replace("", "").Replace("", "").Replace("", "").Replace("", "").Replace("", ""))
                        ' Each found percentage equal to the known VAT percentage at index j gets
                        ' slot j + 1. GuessLineTotals then searches using that percentage's
                        ' rectangle and page, and every success is counted.
                        For j As Integer = 0 To obVATPercentages.Count - 1
                            Dim decVATPerc2 As Decimal = Convert.ToDecimal(obVATPercentages(j).ToString)

                            If decVATPerc2 = decPerc Then
                                If GuessLineTotals(oGlobals, obLanguage, j + 1, xDiff, yDiff, obPerc.Rectangle, decPerc, False, obResults, obPerc.PageNumber) Then

                                    iLinesFound += 1
                                    If Not Me.bLinesFound Then
                                        Me.bLinesFound = True
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' Case Total Amount found Amounts for Percentages not found
                    If Me.m_obPercentageList.Count = 2 Then
                        ' With exactly two percentages, a success of GuessLineTotalsWithOnlyVAT
                        ' sets the line count to 2.
                        If GuessLineTotalsWithOnlyVAT(oGlobals, obLanguage, xDiff, yDiff, obResults) Then
                            iLinesFound = 2
                            Me.bLinesFound = True
                        End If

                    End If

                Else
                    ' Fewer than two percentages means the single-rate path is taken below.
                    Me.m_iKnownPercFound = 1

                End If

                ' A nonzero integer counts as True, so any found lines replace the
                ' known-percentage count; with none found, the earlier value stays.
                If iLinesFound Then
                    Me.m_iKnownPercFound = iLinesFound
                End If
            End If

        End If
        If Me.m_iKnownPercFound <= 1 Then
            DeleteAllCurrency(6)
        End If
        ' First VAT-based guess; the checks below read decVATAmountZERO, decVATAmount and
        ' decTotalAmount after this call.
        GuessTotalWithVAT(obLanguage, obResults, decVATAmountZERO, decCashBack, decVATAmount, decTotalAmount, False)
        If decVATAmountZERO <> 0 Then
            ' The net is kept unless two amounts above the total exist. If getMaxAmount, called
            ' with the total and then with its own first result, returns a value above the total
            ' both times, the net resets to 0 and the fallbacks below run.
            Dim dMaxAmount As Decimal = getMaxAmount(0, decTotalAmount)
            'Another Amount without VAT could not found then reset it 
            If dMaxAmount > decTotalAmount Then
                Dim dAmountWithoutMax As Decimal = getMaxAmount(0, dMaxAmount)
                If dAmountWithoutMax > decTotalAmount Then
                    decVATAmountZERO = 0
                End If
            End If

        End If
        If decVATAmountZERO = 0 Then
            ' Saves the current VAT and total before the fallbacks change them. If
            ' GuessTotalWithoutVAT and then GuessTotalWithVATZero both fail, the net is rebuilt
            ' from the saved values; e.g. total 121.00 and VAT 21.00 give net 100.00.
            Dim decSecMaxAmountZERO As Decimal = decVATAmount
            Dim decSecMaxTotal As Decimal = decTotalAmount
            If Not GuessTotalWithoutVAT(oGlobals, obPages, obLanguage, obResults, decVATAmountZERO, decCashBack, decVATAmount, decTotalAmount, False) AndAlso Not GuessTotalWithVATZero(obLanguage, obResults, Me.m_obAmountList.Count - 4, 3, decVATAmountZERO, decTotalAmount, False, True) Then

                If decSecMaxTotal <> 0 AndAlso decSecMaxAmountZERO <> 0 Then
                    decVATAmountZERO = decSecMaxTotal - decSecMaxAmountZERO
                    obOcrUtil.UpdateResultField("Total Amount (VAT excl.)", iPage, decVATAmountZERO.ToString(), Nothing, 0, obResults)

                    decVATAmount = decSecMaxAmountZERO
                    ' VAT and total get a location and confidence only when found on the page; the
                    ' net above is written without a rectangle.
                    If Me.AmountExists(obLanguage, decVATAmount, iPage, decConf, rFoundRect) > 0 Then
                        obOcrUtil.UpdateResultField("Total VAT", iPage, decVATAmount.ToString(), rFoundRect, decConf, obResults)
                    End If

                    decTotalAmount = decSecMaxTotal
                    If Me.AmountExists(obLanguage, decTotalAmount, iPage, decConf, rFoundRect) > 0 Then
                        obOcrUtil.UpdateResultField("Total Amount", iPage, decTotalAmount.ToString(), rFoundRect, decConf, obResults)
                    End If

                ElseIf bVATZeroIncl Then
                    ' With zero VAT allowed, the chain tries GuessTotalVAT, then
                    ' GuessTotalWithKeyWord, then GuessTotalWithVATZero with different start
                    ' indexes and counts, stopping at the first success.
                    If Not GuessTotalVAT(obLanguage, yDiff, xDiff, obResults, decVATAmountZERO, decVATAmount, decTotalAmount) Then
                        'BPN Search
                        If Not GuessTotalWithKeyWord(obLanguage, obPages, obResults) Then
                            ' Last 4 Amounts
                            If m_obAmountList.Count >= 3 Then
                                ' With three or more amounts the search starts at Count - 4, near
                                ' the end of the list, before rescanning from 0.
                                If Not GuessTotalWithVATZero(obLanguage, obResults, Me.m_obAmountList.Count - 4, 2, decVATAmountZERO, decTotalAmount) Then
                                    If Not GuessTotalWithVATZero(obLanguage, obResults, 0, 2, decVATAmountZERO, decTotalAmount) Then
                                        If Not GuessTotalWithVATZero(obLanguage, obResults, 0, 2, decVATAmountZERO, decTotalAmount, True, False) Then
                                            GuessTotalWithVATZero(obLanguage, obResults, 0, 1, decVATAmountZERO, decTotalAmount)
                                        End If
                                    End If
                                End If
                            Else
                                ' With fewer than three amounts, a success with count argument 1
                                ' is refined using the page percentage from getPagePerc, where -1
                                ' means none was found.
                                If Not GuessTotalWithVATZero(obLanguage, obResults, 0, 2, decVATAmountZERO, decTotalAmount) Then

                                    If GuessTotalWithVATZero(obLanguage, obResults, 0, 1, decVATAmountZERO, decTotalAmount) Then

                                        Dim decFurtherPerc As Decimal = getPagePerc(oGlobals, obResults.VATPercentages)
                                        If decFurtherPerc <> -1 Then

                                            decVATPerc = decFurtherPerc
                                            ' Derives the net from the gross at the page
                                            ' percentage, e.g. 121.00 at 21 percent gives 100.00.
                                            ' The fields are updated only if that net is printed
                                            ' on the page.
                                            Dim decTempVatAmount2 As Decimal = System.Math.Round((decTotalAmount * 100) / (100 + (decVATPerc)), 2, MidpointRounding.AwayFromZero)
                                            Dim decTempVatAmount As Decimal = System.Math.Round(decTotalAmount - decVATAmountZERO, 2, MidpointRounding.AwayFromZero)
                                            If Me.AmountExists(obLanguage, decTempVatAmount2, iPage, decConf, rFoundRect) >= 1 Then
                                                decVATAmountZERO = decTempVatAmount2
                                                decVATAmount = decTempVatAmount
                                                obOcrUtil.UpdateResultField("Total Amount (VAT excl.)", iPage, decVATAmountZERO.ToString(), Nothing, True, 0, obResults)
                                                obOcrUtil.UpdateResultField("Total VAT", iPage, decSecMaxAmountZERO.ToString(), Nothing, True, 0, obResults)
                                                obOcrUtil.UpdateResultField("Total Amount", iPage, decTotalAmount.ToString(), rFoundRect, True, decConf, obResults)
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
        'Reset Amount Zero

        If decTotalAmount > 0 Then
            ' Estimates the net at the highest rate, e.g. total 121.00 at 21 percent gives 100.00.
            ' If the found net is below both the estimate minus and the estimate plus MAX_MARGIN,
            ' the total moves into the net and the total is cleared; e.g. a net of 50.00 becomes
            ' 121.00 with total 0.
            Dim TempMaxAmountLastE As Decimal = System.Math.Round((decTotalAmount * 100) / (100 + dMaxPerc), 2, MidpointRounding.AwayFromZero)
            If TempMaxAmountLastE - MAX_MARGIN > decVATAmountZERO AndAlso TempMaxAmountLastE + MAX_MARGIN > decVATAmountZERO Then
                decVATAmountZERO = decTotalAmount
                decTotalAmount = 0
            End If
        End If
        ' A firm VAT percentage found in the known VAT list overrides everything above. The larger
        ' absolute value of the last two amounts becomes the total, CalcAmountWithFixVAT derives
        ' the rest at that rate, and the result is flagged for checking.
        If obFirm.m_strVATPercentage IsNot Nothing AndAlso obFirm.m_strVATPercentage.Trim() <> "" Then
            If obOcrUtil.IsKnownPercentage(obOcrUtil.GetDecimalValue(obFirm.m_strVATPercentage), obResults.VATPercentages) Then
                decVATPerc = obOcrUtil.GetDecimalValue(obFirm.m_strVATPercentage)
                Dim decLastAmount1 As Decimal = 0
                Dim decLastAmount2 As Decimal = 0
                Me.GuessLastTwoAmounts(decLastAmount1, decLastAmount2)
                decTotalAmount = If(System.Math.Abs(decLastAmount1) > System.Math.Abs(decLastAmount2), decLastAmount1, decLastAmount2)
                CalcAmountWithFixVAT(obResults, decVATPerc, decTotalAmount)
                b2ToBeChecked = True
                Return True
            End If
        Else
            ' Without a firm percentage, the single-rate case computes amounts for all VAT
            ' percentages. Not applied to <> makes the test an equality, so a successful result
            ' whose Total VAT equals the VAT Percentage value is rejected when HasKnownPercentage
            ' reports a known percentage.
            If Me.m_iKnownPercFound <= 1 Then

                Dim bCheck As Boolean = CalcAmountsForAllPerc(obLanguage, obVATPercentages, decVATAmountZERO, decTotalAmount, decCashBack, b2ToBeChecked, obResults)

                If bCheck AndAlso Not obOcrUtil.GetAmountField(obResults, "Total VAT") <> obOcrUtil.GetAmountField(obResults, "VAT Percentage") Then
                    If HasKnownPercentage(obVATPercentages) > 0 Then
                        Return False
                    End If
                End If
                Return bCheck
            Else
                ' With several known percentages, the result is whether any line totals were
                ' found.
                Return Me.bLinesFound


            End If

        End If

        ' Reached when the firm percentage is set but is not in the known VAT list; the result is
        ' then whether line totals were found.
        Return Me.bLinesFound

    End Function

#End Region


End Class
End Namespace

' Checks invoice amounts against the amounts recognised on the document and writes confirmed VAT
' lines into the OCR result fields. AmountExists is the common lookup. It scans m_obAmountList for
' exact, margin, thousand-fold or '*' wildcard matches and returns the recognised value, page,
' rectangle and suspect percentage through ByRef arguments. It can also rewrite list entries it
' matched. CalcAmountField tries up to seven placements of the caller's amounts through
' UpdateResultLine, which completes each line with InvoiceUtil.FuzzyLogicLine, confirms it through
' AmountExists and writes it with OcrFieldMgr. GuessTotalWithVAT instead picks a total with VAT
' from the list and derives net and VAT amounts from obResults.VATPercentages, and all of these
' depend on m_obAmountList, MARGIN and MAX_MARGIN being set before they run.
Option Strict Off
Option Explicit On 

Imports System.Drawing
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.Common
Imports PELMEVEL.Lib
Imports PELMEVEL.OcrResults

Namespace InvoiceLib
Partial Friend Class InvoiceFreeform

    Private Const START_CALC_AMOUNTS As Integer = 33

    Private Const MAX_DISCOUNT As Decimal = 5D

    ''' <summary>
    ''' Recognised amounts searched by every AmountExists overload and scanned backwards by
    ''' GuessTotalWithVAT; entries are read by index, and the thousand-fold match in AmountExists
    ''' rewrites an entry's Value and FieldSign in place, so later lookups see the rewritten entry.
    ''' </summary>
    Private m_obAmountList As CalcNumberFieldCollection
    Private m_obPercentageList As CalcNumberFieldCollection

    Private m_obTableFields As InvoiceTableTotalPerVATCollection
    Private m_obTableTotals As InvoiceTableTotalPerVATCollection

    Private m_iKnownPercFound As Integer
    Private bLinesFound As Boolean

    'decimal values to count for margins when calculating values
    Private MAX_MARGIN_SUSPECT As Decimal
    ''' <summary>
    ''' Serves both as the floor below which AmountExists refuses to look an amount up at all and as
    ''' the wider tolerance it allows around recognised values over 100; it has no initialiser here,
    ''' so it is zero until set.
    ''' </summary>
    Private MAX_MARGIN As Decimal
    ''' <summary>
    ''' Narrower tolerance, applied to recognised values of any size: a recognised value within plus
    ''' or minus MARGIN of the searched amount replaces the searched amount.
    ''' </summary>
    Private MARGIN As Decimal

    Private m_obFields As InvoiceTableTotalPerVATCollection
    Private m_obFieldsCollection As InvoiceTableTotalPerVATCollection

    Private isEnd As Boolean
    Private m_iFndPerc As Integer

#Region " Fuzzy Logic Support "

    ' Updates the numeric result fields with the matching amounts found
    ' in the recognised amount list
    Private Sub CompareAmountWithInvoice(ByVal obLanguage As DocumentLanguage, ByRef obResults As OcrEngineProcessingResults)
        ' Every numeric result field is pushed through the five-argument AmountExists, so there is
        ' no transfer-form skipping and no '*' wildcard matching, and the last match wins; the
        ' field is then rewritten from the ByRef results whether or not a match was found.
        Dim dgridfield As OcrEngineResultField
        Dim ofieldMgr As New OcrFieldMgr

        For Each dgridfield In obResults.Fields
            If dgridfield.DataType = OcrEngineResultFieldDataType.numeric Then
                Dim amount As Decimal = ofieldMgr.GetAmountField(obResults, dgridfield.Name)
                Dim pageNumber As Integer = dgridfield.PageNumber
                Dim dSuspectPercentage As Decimal = 0
                Dim rcAmount As Rectangle = dgridfield.ResultRectangle
                ' On no match the page and suspect value come back untouched, but a nonzero amount
                ' still gets its existing rectangle offset through AddRectangleOffset(5, 10); an
                ' amount that rounds to zero or is below MAX_MARGIN returns before anything is
                ' touched.
                Me.AmountExists(obLanguage, amount, pageNumber, dSuspectPercentage, rcAmount)
                ' amount may now be the recognised value instead of the one read, and negated when
                ' a margin match came from a negative field, e.g. a read 99.98 lying within MARGIN
                ' of a recognised 100 is stored as that recognised value.
                dgridfield.Value = amount.ToString()
                dgridfield.ResultRectangle = rcAmount
                dgridfield.PageNumber = pageNumber
                dgridfield.OCRSuspectPercentage = dSuspectPercentage
            End If
        Next
    End Sub

    'Add a result line of VAT percentage, TotalWithOUtVAT, Discount and VAT
    Private Function UpdateResultLine(ByVal obLanguage As DocumentLanguage, ByRef obResults As OcrEngineProcessingResults, ByVal iVATPercentage As Decimal, ByVal iTotalVAT As Decimal, _
            ByVal bIsSupectTotalVAT As Boolean, ByVal iTotalDeposit As Decimal, ByVal bIsSupectTotalDeposit As Boolean, ByVal iTotalDiscount As Decimal, ByVal bIsSupectTotalDiscount As Boolean, _
            ByVal iTotalWithoutVAT As Decimal, ByVal bIsSupectTotalWithoutVAT As Boolean, ByVal iTotalWithVAT As Decimal, ByVal bIsSupectTotalWithVAT As Boolean, ByVal iTotalWithVATExtra As Decimal, ByVal iStep As Integer, ByVal bCheck As Boolean) As Boolean
        ' Completes one VAT line with InvoiceUtil.FuzzyLogicLine, looks up the total without VAT,
        ' the VAT amount and the total with VAT among the recognised amounts, and writes the line
        ' only when the combination required by iStep was found or bCheck is False. The ByVal
        ' amount parameters serve as working copies: AmountExists may replace them with the
        ' recognised value, and whatever they then hold is what gets written. Returns False when
        ' nothing was written, which CalcAmountField uses to move on to its next attempt.
        Dim ioFieldMgr As New OcrFieldMgr
        Dim rcTotalWithoutVAT As Rectangle = New Rectangle
        Dim iPageTotalWithoutVAT As Integer = 0
        Dim dSuspectTotalWithoutVAT As Decimal = 0
        Dim bTotalWithoutVATFound As Boolean = False

        Dim rcTotalVAT As Rectangle = New Rectangle
        Dim iPageTotalVAT As Integer = 0
        Dim dSuspectTotalVAT As Decimal = 0
        Dim bTotalVATFound As Boolean = False

        Dim rcTotalWithVAT As Rectangle = New Rectangle
        Dim iPageTotalWithVAT As Integer = 0
        Dim dSuspectTotalWithVAT As Decimal = 0
        Dim bTotalWithVATFound As Boolean = False

        ' The discount is never looked up, so it is always written with page 0, an empty rectangle
        ' and suspect 0.
        Dim rcTotalDiscount As Rectangle = New Rectangle
        Dim iPageTotalDiscount As Integer = 0
        Dim dSuspectTotalDiscount As Decimal = 0

        Dim oFuzzyLogic As New InvoiceUtil
        oFuzzyLogic.FuzzyLogicLine(iVATPercentage, iTotalVAT, bIsSupectTotalVAT, iTotalDeposit, bIsSupectTotalDeposit, iTotalDiscount, bIsSupectTotalDiscount, iTotalWithoutVAT, bIsSupectTotalWithoutVAT, iTotalWithVAT, bIsSupectTotalWithVAT, obResults.VATPercentages)

        ' bErrorAllowed True lets recognised values containing '*' match digit by digit, and
        ' bTakePrev False keeps the last match; a count above zero means at least one entry
        ' matched, so duplicates on the document still count as found.
        bTotalWithoutVATFound = Me.AmountExists(obLanguage, iTotalWithoutVAT, iPageTotalWithoutVAT, dSuspectTotalWithoutVAT, rcTotalWithoutVAT, False, True) > 0
        bTotalVATFound = Me.AmountExists(obLanguage, iTotalVAT, iPageTotalVAT, dSuspectTotalVAT, rcTotalVAT, False, True) > 0
        bTotalWithVATFound = Me.AmountExists(obLanguage, iTotalWithVAT, iPageTotalWithVAT, dSuspectTotalWithVAT, rcTotalWithVAT, False, True) > 0

        'we consider pages just to be identical this should be evaluated or rectangle might help in the future
        Dim iPageTotalAmount As Integer
        ' The percentage fields take the page of the total without VAT when that was found, else
        ' the VAT page, which stays 0 when neither was found.
        If bTotalWithoutVATFound = True Then
            iPageTotalAmount = iPageTotalWithoutVAT
        Else
            iPageTotalAmount = iPageTotalVAT
        End If

        Dim bUseLine As Boolean = False
        Dim bIsOnlyTotalVAT As Boolean = False

        ' Step 1 needs only a found VAT amount; steps 2 and 5 need a positive total without VAT
        ' plus a found total without VAT or VAT amount; steps 3 and 4 need a positive total with
        ' VAT plus a found VAT amount or total with VAT; steps 6 and 7 need a positive VAT amount
        ' plus a found total without or with VAT. Step 10 only marks the only-VAT branch below,
        ' and any other value leaves both flags False.
        Select Case iStep
            Case 1
                bUseLine = bTotalVATFound
            Case 2
                bUseLine = (bTotalWithoutVATFound = True OrElse bTotalVATFound = True) AndAlso iTotalWithoutVAT > 0
            Case 3
                bUseLine = (bTotalVATFound = True OrElse bTotalWithVATFound = True) AndAlso iTotalWithVAT > 0
            Case 4
                bUseLine = (bTotalVATFound = True OrElse bTotalWithVATFound = True) AndAlso iTotalWithVAT > 0
            Case 5
                bUseLine = (bTotalVATFound = True OrElse bTotalWithoutVATFound = True) AndAlso iTotalWithoutVAT > 0
            Case 6
                bUseLine = (bTotalWithoutVATFound = True OrElse bTotalWithVATFound = True) AndAlso iTotalVAT > 0
            Case 7
                bUseLine = (bTotalWithoutVATFound = True OrElse bTotalWithVATFound = True) AndAlso iTotalVAT > 0
            Case 10
                bIsOnlyTotalVAT = (bTotalVATFound = True OrElse (bTotalWithoutVATFound = True AndAlso iTotalWithoutVAT > 0))
        End Select

        ' bCheck False writes the line whatever was found, so with it the first attempt made by
        ' CalcAmountField always succeeds.
        If (bUseLine = True OrElse bCheck = False) Then
            'check if we are over end of page, i.e. total, last items or such things
            If bTotalWithoutVATFound = True Then
                ' Total without VAT and VAT amount were found but the total with VAT was not, so
                ' the gap between the caller's original total with VAT and the line's total is
                ' looked up: 1250 original and 1200 on the line gives 50, and if 50 is on the
                ' document the diff fields are written with it before the normal line fields.
                If bTotalVATFound = True AndAlso bTotalWithVATFound = False Then
                    Dim iTotalWithVATExtraCopy As Decimal = iTotalWithVATExtra - iTotalWithVAT
                    If iTotalWithVATExtraCopy > 0 Then
                        'check is amount exists
                        Dim rcAmount As Rectangle = New Rectangle
                        Dim iPage As Integer = 0
                        Dim dSuspectPercentage As Decimal = 0
                        Dim bFound As Boolean = False
                        bFound = Me.AmountExists(obLanguage, iTotalWithVATExtraCopy, iPage, dSuspectPercentage, rcAmount, False, True) > 0

                        If bFound = True Then
                            ioFieldMgr.UpdateResultField(FieldDef.VAT_PROCENT, iPageTotalAmount, iVATPercentage.ToString, New Rectangle, 0, obResults)
                            ioFieldMgr.UpdateResultField(FieldDef.VAT_AMOUNT, iPageTotalWithoutVAT, iTotalWithoutVAT.ToString, rcTotalWithoutVAT, dSuspectTotalWithoutVAT, obResults)
                            ioFieldMgr.UpdateResultField(FieldDef.VAT, iPageTotalVAT, iTotalVAT.ToString, rcTotalVAT, dSuspectTotalVAT, obResults)
                            ioFieldMgr.UpdateResultField(FieldDef.TOTAL_VAT, iPageTotalWithVAT, iTotalWithVAT.ToString, rcTotalWithVAT, dSuspectTotalWithVAT, obResults)
                            ioFieldMgr.UpdateResultField(FieldDef.VAT_DIFF, iPageTotalWithoutVAT, "0", New Rectangle, 0, obResults)
                            ioFieldMgr.UpdateResultField(FieldDef.VAT_AMOUNT_DIFF, iPageTotalWithoutVAT, iTotalWithVATExtraCopy.ToString, rcTotalWithoutVAT, dSuspectTotalWithoutVAT, obResults)
                            ioFieldMgr.UpdateResultField(FieldDef.VAT_DIFF, iPageTotalVAT, "0", New Rectangle, dSuspectTotalVAT, obResults)
                            ioFieldMgr.UpdateResultField(FieldDef.VAT_VAT_DIFF, iPageTotalWithVAT, iTotalWithVATExtraCopy.ToString, rcTotalWithVAT, dSuspectTotalWithVAT, obResults)
                        End If
                    End If
                End If
            End If

            ' These five fields are written on every accepted line, after any diff fields above.
            ioFieldMgr.UpdateResultField(FieldDef.PRECENT, iPageTotalAmount, iVATPercentage.ToString, New Rectangle, 0, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.AMOUNT, iPageTotalWithoutVAT, iTotalWithoutVAT.ToString, rcTotalWithoutVAT, dSuspectTotalWithoutVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.DISCOUNT, iPageTotalDiscount, iTotalDiscount.ToString, rcTotalDiscount, dSuspectTotalDiscount, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.VAT, iPageTotalVAT, iTotalVAT.ToString, rcTotalVAT, dSuspectTotalVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.TOTAL_VAT, iPageTotalWithVAT, iTotalWithVAT.ToString, rcTotalWithVAT, dSuspectTotalWithVAT, obResults)
            Return True
        ElseIf bIsOnlyTotalVAT = True Then
            ioFieldMgr.UpdateResultField(FieldDef.DISCOUNT, iPageTotalWithoutVAT, "0", Nothing, dSuspectTotalWithoutVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.AMOUNT, iPageTotalWithoutVAT, iTotalWithVATExtra.ToString, rcTotalWithoutVAT, dSuspectTotalWithoutVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.VAT, iPageTotalVAT, "0", Nothing, dSuspectTotalVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.TOTAL_VAT, iPageTotalWithVAT, iTotalWithVATExtra.ToString, rcTotalWithVAT, dSuspectTotalWithVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.PRECENT, iPageTotalVAT, iVATPercentage.ToString, Nothing, dSuspectTotalVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.AMOUNT, iPageTotalWithoutVAT, iTotalWithoutVAT.ToString, rcTotalWithoutVAT, dSuspectTotalWithoutVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.VAT, iPageTotalVAT, iTotalVAT.ToString, rcTotalVAT, dSuspectTotalVAT, obResults)
            ioFieldMgr.UpdateResultField(FieldDef.TOTAL_VAT, iPageTotalWithVAT, iTotalWithVAT.ToString, rcTotalWithVAT, dSuspectTotalWithVAT, obResults)
            Return True
        Else
            Return False
        End If
    End Function

    'Function is used to test if value exists
    'if suspect fuzzy logic is used
    Friend Function AmountExists(ByVal obLanguage As DocumentLanguage, ByRef iAmount As Decimal, ByRef iPageNumber As Integer, ByRef iSuspectPercentage As Decimal, ByRef rcAmount As Rectangle) As Integer
        ' Default lookup: the last match wins, there is no '*' wildcard matching, the search
        ' starts at the first entry and the transfer form is included.
        Return Me.AmountExists(obLanguage, iAmount, iPageNumber, iSuspectPercentage, rcAmount, False, False, 0, False)
    End Function

    'Function is used to test if value exists
    'if suspect fuzzy logic is used
    '(here we can specify if the transfer form part is to be skipped)
    Friend Function AmountExists(ByVal obLanguage As DocumentLanguage, ByRef iAmount As Decimal, ByRef iPageNumber As Integer, ByRef iSuspectPercentage As Decimal, ByRef rcAmount As Rectangle, ByVal bSkipTransferForm As Boolean) As Integer
        ' Same as the default lookup, but entries flagged as lying in the transfer part can be
        ' skipped.
        Return Me.AmountExists(obLanguage, iAmount, iPageNumber, iSuspectPercentage, rcAmount, False, False, 0, bSkipTransferForm)
    End Function

    'Function is used to test if value exists
    'if suspect fuzzy logic is used from a start position
    Friend Function AmountExists(ByVal obLanguage As DocumentLanguage, ByRef iAmount As Decimal, ByRef iPageNumber As Integer, ByRef iSuspectPercentage As Decimal, ByRef rcAmount As Rectangle, ByVal iStartPos As Integer) As Integer
        ' Same as the default lookup, but the search starts at index iStartPos of the amount list,
        ' so earlier entries cannot match.
        Return Me.AmountExists(obLanguage, iAmount, iPageNumber, iSuspectPercentage, rcAmount, False, False, iStartPos, False)
    End Function

    Private Function AmountExists(ByVal obLanguage As DocumentLanguage, ByRef iAmount As Decimal, ByRef iPageNumber As Integer, ByRef iSuspectPercentage As Decimal, ByRef rcAmount As Rectangle, ByVal bTakePrev As Boolean, ByVal bErrorAllowed As Boolean) As Integer
        ' Lets callers ask for the match before the last one (bTakePrev) and allow '*' wildcard
        ' matching (bErrorAllowed), searching from the start of the list.
        Return Me.AmountExists(obLanguage, iAmount, iPageNumber, iSuspectPercentage, rcAmount, bTakePrev, bErrorAllowed, 0, False)
    End Function

    Private Function AmountExists(ByVal obLanguage As DocumentLanguage, ByRef iAmount As Decimal, ByRef iPageNumber As Integer, ByRef iSuspectPercentage As Decimal, ByRef rcAmount As Rectangle, ByVal bTakePrev As Boolean, ByVal bErrorAllowed As Boolean, ByVal bSkipTransferForm As Boolean) As Integer
        ' Adds transfer-form skipping to the bTakePrev and bErrorAllowed variant.
        Return Me.AmountExists(obLanguage, iAmount, iPageNumber, iSuspectPercentage, rcAmount, bTakePrev, bErrorAllowed, 0, bSkipTransferForm)
    End Function


    Private Function AmountExists( _
        ByVal obLanguage As DocumentLanguage, ByRef iAmount As Decimal, _
        ByRef iPageNumber As Integer, ByRef iSuspectPercentage As Decimal, ByRef rcAmount As Rectangle, _
        ByVal bTakePrev As Boolean, ByVal bErrorAllowed As Boolean, _
        ByVal iStartPos As Integer, ByVal bSkipTransferForm As Boolean) As Integer

        ' Scans m_obAmountList from iStartPos and counts entries that match the absolute value of
        ' iAmount exactly, within MARGIN, within MAX_MARGIN for recognised values over 100, at a
        ' thousandth of it, or through '*' wildcards when bErrorAllowed is True. Each match
        ' overwrites the ByRef outputs, so after the loop they describe the last match, and the
        ' match before it is kept aside for bTakePrev. Returns the number of matches, and callers
        ' treat any count above zero as found.
        Dim ioFieldMgr As New OcrFieldMgr
        Dim dbUtil As New PELMEVEL.Util.DbUtil

        Dim iRet As Integer = 0

        'check that value given isn't null and if it is less than our minimum
        'matching value..
        If Math.Round(iAmount, 1, MidpointRounding.AwayFromZero) = 0 OrElse Math.Abs(iAmount) < Me.MAX_MARGIN Then
            Return iRet
        End If

        Dim iPrevAmount As Decimal = 0
        Dim iPrevSuspect As Decimal = 0
        Dim rcPrevAmount As Rectangle = New Rectangle
        Dim iPrevPage As Integer = 0

        ' bNegative is set only by the two margin matches, from the matched entry's FieldSign, and
        ' is applied to iAmount once, after the loop.
        Dim bNegative As Boolean = False
        Dim bPevNegative As Boolean = False

        'for all the numeric fields..
        For j As Integer = iStartPos To m_obAmountList.Count - 1
            Dim amount As CalcNumberField = m_obAmountList(j)

            'Don't allow matches in the transfer form at the middle.
            If bSkipTransferForm AndAlso amount.IsInTransferPart Then
                Continue For
            End If

            ' Values without '*' are always parsed and compared numerically; values with '*' go to
            ' the digit-wise comparison only when bErrorAllowed is True, and otherwise are handed
            ' to GetDecimalValue like any other value, with a parse failure swallowed by the empty
            ' Catch.
            If bErrorAllowed = False OrElse amount.Value.IndexOf("*"c) = -1 Then

                Try
                    Dim amountValue As Decimal = ioFieldMgr.GetDecimalValue(amount.Value)
                    ' An exact match moves only the location and suspect; iAmount and bNegative
                    ' keep what they held before.
                    If amountValue = Math.Abs(iAmount) Then
                        ' Before a second or later match overwrites the outputs, the current ones
                        ' are saved, so the saved set always belongs to the second-to-last match.
                        If iRet > 0 Then
                            bPevNegative = bNegative
                            iPrevAmount = iAmount
                            rcPrevAmount = rcAmount
                            iPrevPage = iPageNumber
                            iPrevSuspect = iSuspectPercentage
                        End If

                        rcAmount = amount.Rectangle
                        iPageNumber = amount.PageNumber
                        iSuspectPercentage = amount.OCRSuspectPercentage
                        iRet += 1
                    Else
                        ' A recognised value within MARGIN on either side is taken: with MARGIN at
                        ' 0.05, a searched 100.02 matches a recognised 100.00, and iAmount becomes
                        ' 100.00 with the entry's sign.
                        If (amountValue - Me.MARGIN <= Math.Abs(iAmount) AndAlso Math.Abs(iAmount) <= amountValue + Me.MARGIN) Then
                            If iRet > 0 Then
                                bPevNegative = bNegative
                                iPrevAmount = iAmount
                                rcPrevAmount = rcAmount
                                iPrevPage = iPageNumber
                                iPrevSuspect = iSuspectPercentage
                            End If

                            rcAmount = amount.Rectangle
                            iPageNumber = amount.PageNumber
                            iSuspectPercentage = amount.OCRSuspectPercentage

                            iAmount = amountValue
                            bNegative = (amount.FieldSign = CalcNumberField.FldSign.Negative)
                            iRet += 1
                        Else
                            If (amountValue - Me.MAX_MARGIN <= Math.Abs(iAmount) AndAlso Math.Abs(iAmount) <= amountValue + Me.MAX_MARGIN) Then
                                'only process if we have a small amount over 100
                                If amountValue > 100 Then
                                    If iRet > 0 Then
                                        iPrevAmount = iAmount
                                        bPevNegative = bNegative
                                        rcPrevAmount = rcAmount
                                        iPrevPage = iPageNumber
                                        iPrevSuspect = iSuspectPercentage
                                    End If

                                    rcAmount = amount.Rectangle
                                    iPageNumber = amount.PageNumber
                                    iSuspectPercentage = amount.OCRSuspectPercentage

                                    iAmount = amountValue
                                    bNegative = (amount.FieldSign = CalcNumberField.FldSign.Negative)
                                    iRet += 1
                                End If
                            Else
                                ' The recognised value is a thousandth of the searched one, e.g.
                                ' 1.25 read for 1250; the list entry itself is rewritten to the
                                ' searched amount, with its sign taken from the current bNegative,
                                ' while iAmount is left as searched.
                                If amountValue * 1000 = Math.Abs(iAmount) Then
                                    If iRet > 0 Then
                                        iPrevAmount = iAmount
                                        bPevNegative = bNegative
                                        rcPrevAmount = rcAmount
                                        iPrevPage = iPageNumber
                                        iPrevSuspect = iSuspectPercentage
                                    End If

                                    rcAmount = amount.Rectangle
                                    iPageNumber = amount.PageNumber
                                    iSuspectPercentage = amount.OCRSuspectPercentage

                                    amount.Value = iAmount.ToString
                                    amount.FieldSign = If(bNegative = True, CalcNumberField.FldSign.Negative, CalcNumberField.FldSign.Positive)
                                    iRet += 1
                                End If
                            End If
                        End If
                    End If
                Catch
                End Try
            Else
                ' For the wildcard comparison, both strings are compared through
                ' DbUtil.GetValueInt with their last three characters removed, which for a value
                ' written with a separator and two decimals is the whole-number part. Then the
                ' first decimal is compared, or the second when the first is '*': '1234.5*' for
                ' 1234.56 matches on 1234 and then on 5. A string shorter than three characters
                ' throws and is skipped by the empty Catch.
                Try
                    If dbUtil.GetValueInt(amount.Value.Substring(0, amount.Value.Length - 3)) = dbUtil.GetValueInt(iAmount.ToString().Substring(0, iAmount.ToString().Length - 3)) Then

                        Dim sSecondLastChar As String = amount.Value.Substring(amount.Value.Length - 2, 1)
                        Dim sLastChar As String = amount.Value.Substring(amount.Value.Length - 1, 1)

                        ' This branch never changes iAmount or the sign; only location, suspect
                        ' and the count move.
                        If sSecondLastChar <> "*" AndAlso iAmount.ToString().Substring(iAmount.ToString().Length - 2, 1) = sSecondLastChar Then
                            If iRet > 0 Then
                                iPrevAmount = iAmount
                                bPevNegative = bNegative
                                rcPrevAmount = rcAmount
                                iPrevPage = iPageNumber
                                iPrevSuspect = iSuspectPercentage
                            End If

                            rcAmount = amount.Rectangle
                            iPageNumber = amount.PageNumber
                            iSuspectPercentage = amount.OCRSuspectPercentage

                            iRet += 1
                        Else
                            If sLastChar <> "*" AndAlso iAmount.ToString().Substring(iAmount.ToString().Length - 1, 1) = sLastChar Then
                                If iRet > 0 Then
                                    iPrevAmount = iAmount
                                    bPevNegative = bNegative
                                    rcPrevAmount = rcAmount
                                    iPrevPage = iPageNumber
                                    iPrevSuspect = iSuspectPercentage
                                End If

                                rcAmount = amount.Rectangle
                                iPageNumber = amount.PageNumber
                                iSuspectPercentage = amount.OCRSuspectPercentage

                                iRet += 1
                            End If
                        End If
                    End If
                Catch

                End Try

            End If
        Next

        ' bTakePrev swaps in the saved second-to-last match and lowers the count by one; with a
        ' single match the saved values are all zero, so iAmount becomes 0 and rcAmount empty, and
        ' with no match the return value is -1.
        If bTakePrev = True Then
            iAmount = iPrevAmount
            bNegative = bPevNegative
            rcAmount = rcPrevAmount
            iPageNumber = iPrevPage
            iSuspectPercentage = iPrevSuspect
            iRet -= 1
        End If

        ' Any nonzero amount gets its rectangle widened through AddRectangleOffset(5, 10), even
        ' when no entry matched and rcAmount is still the caller's own rectangle; an empty
        ' rectangle (Nothing for the Rectangle structure) is left as it is, and a zero amount
        ' clears the rectangle.
        If iAmount <> 0 Then
            If rcAmount <> Nothing Then
                rcAmount = ioFieldMgr.AddRectangleOffset(rcAmount, 5, 10)
            End If
        Else
            rcAmount = Nothing
        End If

        ' The sign is applied last, so iAmount comes back negative only when the match that set
        ' bNegative came from a negative field.
        If bNegative Then
            iAmount = -1 * iAmount
        End If

        Return iRet
    End Function

    'Add a result line of VAT percentage, TotalWithOUtVAT, Discount and VAT
    Private Sub CalcAmountWithFixVAT(ByRef obResults As OcrEngineProcessingResults, ByVal iVATPercentage As Decimal, ByVal iTotalWithVAT As Decimal)
        ' Fills a line from a VAT percentage and a total with VAT alone: every other amount starts
        ' at 0 and is marked suspect, while the total with VAT is not. FuzzyLogicLine works on the
        ' copies, and whatever they then hold is added as new result fields, with the discount
        ' fixed at '0'. Unlike UpdateResultLine, nothing is checked against the recognised
        ' amounts.
        Dim bIsSupectTotalVAT As Boolean = True
        Dim bIsSupectTotalDeposit As Boolean = True
        Dim bIsSupectTotalDiscount As Boolean = True
        Dim bIsSupectTotalWithoutVAT As Boolean = True
        Dim bIsSupectTotalWithVAT As Boolean = False

        Dim iVATPercentageCopy As Decimal = iVATPercentage
        Dim iTotalVATCopy As Decimal = 0
        Dim iTotalDepositCopy As Decimal = 0
        Dim iTotalDiscountCopy As Decimal = 0
        Dim iTotalWithoutVATCopy As Decimal = 0
        Dim iTotalWithVATCopy As Decimal = iTotalWithVAT

        Dim oFuzzyLogic As New InvoiceUtil
        oFuzzyLogic.FuzzyLogicLine(iVATPercentageCopy, iTotalVATCopy, bIsSupectTotalVAT, iTotalDepositCopy, bIsSupectTotalDeposit, iTotalDiscountCopy, bIsSupectTotalDiscount, iTotalWithoutVATCopy, bIsSupectTotalWithoutVAT, iTotalWithVATCopy, bIsSupectTotalWithVAT, obResults.VATPercentages)

        Dim ioFieldMgr As New OcrFieldMgr
        ioFieldMgr.AddResultField(FieldDef.PRECENT, OcrEngineResultFieldDataType.percentage, iVATPercentageCopy.ToString, 0, obResults)
        ioFieldMgr.AddResultField(FieldDef.DISCOUNT, OcrEngineResultFieldDataType.numeric, "0", 0, obResults)
        ioFieldMgr.AddResultField(FieldDef.AMOUNT, OcrEngineResultFieldDataType.numeric, iTotalWithoutVATCopy.ToString, 0, obResults)
        ioFieldMgr.AddResultField(FieldDef.VAT, OcrEngineResultFieldDataType.numeric, iTotalVATCopy.ToString, 0, obResults)
        ioFieldMgr.AddResultField(FieldDef.TOTAL_VAT, OcrEngineResultFieldDataType.numeric, iTotalWithVATCopy.ToString, 0, obResults)
    End Sub

    'Add a result line of VAT percentage, TotalWithOUtVAT, Discount and VAT
    Private Function CalcAmountField(ByVal obLanguage As DocumentLanguage, ByRef obResults As OcrEngineProcessingResults, ByVal iVATPercentage As Decimal, ByVal iTotalWithoutVAT As Decimal, ByVal iTotalWithVAT As Decimal, ByVal iTotalDiscount As Decimal, ByVal bCheck As Boolean) As Boolean
        ' Tries up to seven readings of the caller's amounts through UpdateResultLine, as steps 1
        ' to 7, stopping at the first reading that writes a line; before each attempt the copies
        ' are reset and one input is placed in a different slot. Returns False when all three
        ' inputs are zero, without calling UpdateResultLine, or when all seven attempts fail. The
        ' original iTotalWithVAT is passed each time as iTotalWithVATExtra for the diff check.
        Dim bIsSupectTotalVAT As Boolean = True
        Dim bIsSupectTotalDeposit As Boolean = True
        Dim bIsSupectTotalDiscount As Boolean = True
        Dim bIsSupectTotalWithoutVAT As Boolean = True
        Dim bIsSupectTotalWithVAT As Boolean = True

        Dim iVATPercentageCopy As Decimal = 0
        Dim iTotalVATCopy As Decimal = 0
        Dim iTotalDepositCopy As Decimal = 0
        Dim iTotalDiscountCopy As Decimal = 0
        Dim iTotalWithoutVATCopy As Decimal = 0
        Dim iTotalWithVATCopy As Decimal = 0

        ' Step 1 uses the inputs as given and marks an input suspect only when it is zero.
        bIsSupectTotalWithoutVAT = (iTotalWithoutVAT = 0)
        bIsSupectTotalWithVAT = (iTotalWithVAT = 0)

        iVATPercentageCopy = iVATPercentage
        iTotalDepositCopy = 0
        iTotalDiscountCopy = iTotalDiscount

        iTotalWithoutVATCopy = 0
        iTotalWithoutVATCopy = iTotalWithoutVAT
        iTotalVATCopy = 0
        iTotalWithVATCopy = iTotalWithVAT

        Dim bOk As Boolean = True
        If iTotalWithoutVAT = 0 AndAlso iTotalDiscount = 0 AndAlso iTotalWithVAT = 0 Then
            bOk = False
        Else
            If UpdateResultLine(obLanguage, obResults, iVATPercentageCopy, iTotalVATCopy, bIsSupectTotalVAT, iTotalDepositCopy, bIsSupectTotalDeposit, iTotalDiscountCopy, bIsSupectTotalDiscount, iTotalWithoutVATCopy, bIsSupectTotalWithoutVAT, iTotalWithVATCopy, bIsSupectTotalWithVAT, iTotalWithVAT, 1, bCheck) = False Then
                ' Step 2 keeps only the total with VAT, with the total without VAT zeroed and
                ' marked suspect and the discount dropped.
                bIsSupectTotalWithoutVAT = True
                bIsSupectTotalWithVAT = False

                iTotalDiscountCopy = 0
                iTotalDepositCopy = 0

                iTotalWithoutVATCopy = 0
                iTotalVATCopy = 0
                iTotalWithVATCopy = iTotalWithVAT

                If UpdateResultLine(obLanguage, obResults, iVATPercentageCopy, iTotalVATCopy, bIsSupectTotalVAT, iTotalDepositCopy, bIsSupectTotalDeposit, iTotalDiscountCopy, bIsSupectTotalDiscount, iTotalWithoutVATCopy, bIsSupectTotalWithoutVAT, iTotalWithVATCopy, bIsSupectTotalWithVAT, iTotalWithVAT, 2, bCheck) = False Then

                    ' Step 3 keeps only the total without VAT, and the total with VAT is the
                    ' suspect one.
                    bIsSupectTotalWithoutVAT = False
                    bIsSupectTotalWithVAT = True

                    iTotalDiscountCopy = 0
                    iTotalDepositCopy = 0

                    iTotalWithoutVATCopy = iTotalWithoutVAT
                    iTotalVATCopy = 0
                    iTotalWithVATCopy = 0

                    If UpdateResultLine(obLanguage, obResults, iVATPercentageCopy, iTotalVATCopy, bIsSupectTotalVAT, iTotalDepositCopy, bIsSupectTotalDeposit, iTotalDiscountCopy, bIsSupectTotalDiscount, iTotalWithoutVATCopy, bIsSupectTotalWithoutVAT, iTotalWithVATCopy, bIsSupectTotalWithVAT, iTotalWithVAT, 3, bCheck) = False Then
                        ' Step 4 places the input total with VAT in the total-without-VAT slot.
                        bIsSupectTotalWithoutVAT = False
                        bIsSupectTotalWithVAT = True

                        iTotalDiscountCopy = 0
                        iTotalDepositCopy = 0

                        iTotalWithoutVATCopy = iTotalWithVAT
                        iTotalVATCopy = 0
                        iTotalWithVATCopy = 0

                        If UpdateResultLine(obLanguage, obResults, iVATPercentageCopy, iTotalVATCopy, bIsSupectTotalVAT, iTotalDepositCopy, bIsSupectTotalDeposit, iTotalDiscountCopy, bIsSupectTotalDiscount, iTotalWithoutVATCopy, bIsSupectTotalWithoutVAT, iTotalWithVATCopy, bIsSupectTotalWithVAT, iTotalWithVAT, 4, bCheck) = False Then
                            ' Step 5 places the input total without VAT in the total-with-VAT
                            ' slot.
                            bIsSupectTotalWithoutVAT = False
                            bIsSupectTotalWithVAT = True

                            iTotalDiscountCopy = 0
                            iTotalDepositCopy = 0

                            iTotalWithoutVATCopy = 0
                            iTotalVATCopy = 0
                            iTotalWithVATCopy = iTotalWithoutVAT

                            If UpdateResultLine(obLanguage, obResults, iVATPercentageCopy, iTotalVATCopy, bIsSupectTotalVAT, iTotalDepositCopy, bIsSupectTotalDeposit, iTotalDiscountCopy, bIsSupectTotalDiscount, iTotalWithoutVATCopy, bIsSupectTotalWithoutVAT, iTotalWithVATCopy, bIsSupectTotalWithVAT, iTotalWithVAT, 5, bCheck) = False Then

                                ' Step 6 places the input total without VAT in the VAT slot, which
                                ' is the only slot marked suspect.
                                bIsSupectTotalWithoutVAT = False
                                bIsSupectTotalWithVAT = False
                                bIsSupectTotalVAT = True

                                iTotalDiscountCopy = 0
                                iTotalDepositCopy = 0

                                iTotalWithoutVATCopy = 0
                                iTotalVATCopy = iTotalWithoutVAT
                                iTotalWithVATCopy = 0

                                If UpdateResultLine(obLanguage, obResults, iVATPercentageCopy, iTotalVATCopy, bIsSupectTotalVAT, iTotalDepositCopy, bIsSupectTotalDeposit, iTotalDiscountCopy, bIsSupectTotalDiscount, iTotalWithoutVATCopy, bIsSupectTotalWithoutVAT, iTotalWithVATCopy, bIsSupectTotalWithVAT, iTotalWithVAT, 6, bCheck) = False Then

                                    ' Step 7 places the input total with VAT in the VAT slot.
                                    bIsSupectTotalWithoutVAT = False
                                    bIsSupectTotalWithVAT = False
                                    bIsSupectTotalVAT = True

                                    iTotalDiscountCopy = 0
                                    iTotalDepositCopy = 0

                                    iTotalWithoutVATCopy = 0
                                    iTotalVATCopy = iTotalWithVAT
                                    iTotalWithVATCopy = 0

                                    If UpdateResultLine(obLanguage, obResults, iVATPercentageCopy, iTotalVATCopy, bIsSupectTotalVAT, iTotalDepositCopy, bIsSupectTotalDeposit, iTotalDiscountCopy, bIsSupectTotalDiscount, iTotalWithoutVATCopy, bIsSupectTotalWithoutVAT, iTotalWithVATCopy, bIsSupectTotalWithVAT, iTotalWithVAT, 7, bCheck) = False Then

                                        bOk = False
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return bOk
    End Function

    'Loop through the amountList to find the value with the biggest
    'value and then use it as total with vat 'VAT_AMOUT_TOTALVAT' field.
    '
    'Dev note: This method is a redundant copy of 'GuessMissingAmount' from
    'MISCs, but adapted to the InvoiceFreeform collection objects.
    Private Function GuessTotalWithVAT(ByVal obLanguage As DocumentLanguage, ByRef obResults As OcrEngineProcessingResults, _
                                       ByRef iTotalWithoutVAT As Decimal, ByRef iTotalDiscount As Decimal, _
                                       ByRef iTotalVAT As Decimal, ByRef iTotalWithVAT As Decimal, _
                                       ByVal bSkipCalc As Boolean) As Boolean

        ' Walks m_obAmountList from the last entry to the first and takes each '*'-free entry that
        ' exceeds the current total with VAT as a candidate. For each nonzero percentage in
        ' obResults.VATPercentages, the candidate is split into net and VAT amounts, which are
        ' looked up with AmountExists. The first candidate that yields a written line ends the
        ' search. The four ByRef totals are zeroed on entry and return what was found.
        Dim ioFieldMgr As New OcrFieldMgr
        Dim iVATList As ArrayList = obResults.VATPercentages

        Dim rcAmount As Rectangle = New Rectangle
        Dim iPageNumber As Integer = 0
        Dim dSuspectPercentage As Decimal = 0

        iTotalWithoutVAT = 0
        iTotalDiscount = 0
        iTotalVAT = 0
        iTotalWithVAT = 0

        For j As Integer = Me.m_obAmountList.Count - 1 To 0 Step -1
            Dim amount As CalcNumberField = Me.m_obAmountList(j)
            If amount.Value.IndexOf("*"c) = -1 Then

                Try
                    Dim iAmount As Decimal = ioFieldMgr.GetDecimalValue(amount.Value)
                    If iTotalWithVAT < iAmount Then
                        If amount.FieldSign = CalcNumberField.FldSign.Negative Then
                            iAmount = -1 * iAmount
                        End If

                        iTotalWithVAT = iAmount
                        Dim bUpdateLine As Boolean = False

                        ' With bSkipCalc the candidate is only written to TOTAL_VAT and kept, so
                        ' each later entry larger than it replaces it and the last write holds the
                        ' largest value met; no VAT split is tried.
                        If (bSkipCalc = True) Then
                            'New function, now just set and wait for ocr linear pass.
                            ioFieldMgr.UpdateResultField(FieldDef.TOTAL_VAT, amount.PageNumber, iTotalWithVAT.ToString, amount.Rectangle, amount.OCRSuspectPercentage, obResults)
                            Continue For
                        End If

                        For i As Integer = 0 To iVATList.Count - 1
                            Dim iVATPercentage As Decimal = ioFieldMgr.GetDecimalValue(iVATList(i).ToString())
                            If iVATPercentage <> 0 Then
                                ' With 1250 at 25 percent this gives 1250 * 100 / 125 = 1000.00
                                ' net and 250.00 VAT, both rounded to cents away from zero.
                                Dim iTotalWithoutVATCopy As Decimal = Math.Round((iTotalWithVAT * 100) / (100 + iVATPercentage), 2, MidpointRounding.AwayFromZero)
                                Dim iTotalVATCopy As Decimal = Math.Round(iTotalWithVAT - iTotalWithoutVATCopy, 2, MidpointRounding.AwayFromZero)

                                ' AmountExists may replace iTotalVATCopy with the recognised value
                                ' inside the margins, so iTotalVAT receives the amount as read
                                ' from the document; rcAmount, page and suspect are shared by all
                                ' lookups in this method.
                                If (Me.AmountExists(obLanguage, iTotalVATCopy, iPageNumber, dSuspectPercentage, rcAmount) > 0) Then
                                    'Found VAT.
                                    iTotalVAT = iTotalVATCopy
                                    iTotalWithoutVAT = iTotalWithoutVATCopy

                                    'Add missing fields.
                                    ioFieldMgr.UpdateResultField(FieldDef.TOTAL_VAT, amount.PageNumber, iTotalWithVAT.ToString, amount.Rectangle, amount.OCRSuspectPercentage, obResults)
                                    ioFieldMgr.UpdateResultField(FieldDef.VAT, iPageNumber, iTotalVATCopy.ToString, rcAmount, dSuspectPercentage, obResults)
                                    ioFieldMgr.UpdateResultField(FieldDef.AMOUNT_CALC, iPageNumber, iTotalWithoutVAT.ToString, New Rectangle, amount.OCRSuspectPercentage, obResults)
                                    ioFieldMgr.UpdateResultField(FieldDef.OVRIG_PROC, 0, iVATPercentage.ToString, New Rectangle, 100, obResults)

                                    'Check if monetary amount exists
                                    If (Me.AmountExists(obLanguage, iTotalWithoutVATCopy, iPageNumber, dSuspectPercentage, rcAmount) > 0) Then
                                        'Monetary amount exists the was correct!
                                        'No check of margin is required for 
                                        'Without monetary amount.
                                        ioFieldMgr.UpdateResultField(FieldDef.BELOPP, iPageNumber, iTotalWithoutVATCopy.ToString, rcAmount, dSuspectPercentage, obResults)
                                        ' The net amount was found as well, so it is written to
                                        ' BELOPP and the candidate is accepted.
                                        bUpdateLine = True
                                    Else
                                        'No monetary amount was found add, try
                                        'to use a fuzzy logic approach and check the margin!
                                        Dim bUseFuzzyValue As Boolean = False
                                        ' GuessMissingAmount supplies a further amount in
                                        ' iFuzzyTotalWithoutVAT, which must itself be found on the
                                        ' document before it is used.
                                        Dim iFuzzyTotalWithoutVAT As Decimal = 0
                                        If GuessMissingAmount(0, iTotalWithoutVATCopy, iTotalVAT, iTotalWithVAT, iFuzzyTotalWithoutVAT) AndAlso _
                                            (Me.AmountExists(obLanguage, iFuzzyTotalWithoutVAT, iPageNumber, dSuspectPercentage, rcAmount) > 0) Then
                                            ' //This code should be used to run after all other things
                                            ' //have been checked.
                                            If (bUseFuzzyValue) Then
                                                iTotalWithoutVAT = iTotalWithoutVAT - iFuzzyTotalWithoutVAT
                                                ioFieldMgr.AddResultField(FieldDef.REST_AMOUNT, iPageNumber, OcrEngineResultFieldDataType.numeric, iFuzzyTotalWithoutVAT.ToString, rcAmount, dSuspectPercentage, obResults)

                                                If (Me.AmountExists(obLanguage, iTotalWithoutVAT, iPageNumber, dSuspectPercentage, rcAmount) > 0) Then
                                                    ioFieldMgr.UpdateResultField(FieldDef.AMOUNT_TOT_VAT, iPageNumber, iTotalWithoutVAT.ToString, rcAmount, dSuspectPercentage, obResults)
                                                    ioFieldMgr.UpdateResultField(FieldDef.VAT_PROCENT, 0, iVATPercentage.ToString, New Rectangle, 100, obResults)
                                                End If
                                            Else
                                                ' The fuzzy amount is added to the net total and the
                                                ' sum must also be found; the margin is then the
                                                ' fuzzy part as a percentage of that sum, e.g. 20 on
                                                ' 1020 is 1.96, rounded to 2.0, and only a margin
                                                ' above 0 and up to 5 adds OVRIG_AVRUNDNING.
                                                iTotalWithoutVAT = iTotalWithoutVAT + iFuzzyTotalWithoutVAT
                                                If (Me.AmountExists(obLanguage, iTotalWithoutVAT, iPageNumber, dSuspectPercentage, rcAmount) > 0) Then
                                                    ioFieldMgr.UpdateResultField(FieldDef.TOTAL_WO_VAT, iPageNumber, iTotalWithoutVAT.ToString, rcAmount, dSuspectPercentage, obResults)
                                                    ioFieldMgr.UpdateResultField(FieldDef.TOTAL_WO_VAT_VAT_PERC, 0, iVATPercentage.ToString, New Rectangle, 100, obResults)

                                                    Dim iMargin As Decimal = Math.Round(iFuzzyTotalWithoutVAT / iTotalWithoutVAT * 100, 1, MidpointRounding.AwayFromZero)
                                                    If (iMargin > 0 AndAlso iMargin <= 5) Then
                                                        ioFieldMgr.AddResultField(FieldDef.OVRIG_AVRUNDNING, iPageNumber, OcrEngineResultFieldDataType.numeric, iFuzzyTotalWithoutVAT.ToString, rcAmount, dSuspectPercentage, obResults)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Once the VAT amount was found, the candidate is accepted
                                        ' even when neither the net amount nor the fuzzy amount
                                        ' could be confirmed.
                                        bUpdateLine = True
                                    End If

                                    ' Exit For leaves only the percentage loop; the candidate loop
                                    ' ends below through bUpdateLine.
                                    Exit For
                                Else
                                    'No VAT amount exists was found so we can't
                                    'guess that this value is TotalWithVAT!
                                    'If the suspect value is over 0.15 we can assume that this value
                                    'is a monetary amount... (a bit suspicious but better than nothing?)
                                    If (iTotalWithoutVATCopy > 0.15D AndAlso Me.AmountExists(obLanguage, iTotalWithoutVATCopy, iPageNumber, dSuspectPercentage, rcAmount) > 0) Then
                                        'Monetary amount exists the was correct!
                                        iTotalWithoutVAT = iTotalWithoutVATCopy

                                        ' The VAT amount was not found, but the derived net amount
                                        ' is over 0.15 and on the document, so TOTAL_VAT,
                                        ' AMOUNT_CALC and VAT_PROCENT are written while iTotalVAT
                                        ' stays 0.
                                        ioFieldMgr.UpdateResultField(FieldDef.TOTAL_VAT, amount.PageNumber, iTotalWithVAT.ToString, amount.Rectangle, amount.OCRSuspectPercentage, obResults)
                                        ioFieldMgr.UpdateResultField(FieldDef.AMOUNT_CALC, iPageNumber, iTotalWithoutVATCopy.ToString, rcAmount, dSuspectPercentage, obResults)
                                        ioFieldMgr.UpdateResultField(FieldDef.VAT_PROCENT, 0, iVATPercentage.ToString, New Rectangle, 100, obResults)

                                        bUpdateLine = True

                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                        ' A candidate for which no percentage worked is dropped by zeroing
                        ' iTotalWithVAT, so the next entry only has to be positive to be tried.
                        If bUpdateLine = False Then
                            iTotalWithVAT = 0
                        Else
                            Exit For
                        End If
                    End If
                Catch

                End Try
            End If
        Next

        ' Nonzero means a candidate was accepted, or, with bSkipCalc, that any entry was taken;
        ' the net and VAT outputs can still be 0, as on the net-only path or with bSkipCalc.
        Return iTotalWithVAT <> 0
    End Function

#End Region

End Class
End Namespace

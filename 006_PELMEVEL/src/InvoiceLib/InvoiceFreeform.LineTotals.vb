' Works out invoice totals and per-line net, VAT and gross amounts from the OCR'd amount and
' percentage lists this class holds (m_obAmountList, m_obPercentageList), and writes them into
' obResults through OcrFieldMgr. The matching is geometric (rectangles scaled by xDiff/yDiff on
' the same page) and arithmetic (net × (100 + p)/100 compared to candidates within MAX_MARGIN),
' with AmountExists used to check that a derived value also appears on the page. GuessLineTotals
' decrements the shared counter m_iKnownPercFound when it gives up on a line, and
' DeleteResultEmptyTotalFields removes field groups that stayed at zero.
Option Strict On

#Region "Imports"

Imports System.Drawing
Imports PELMEVEL.InvoiceCommon
Imports PELMEVEL.Lib
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Engine

#End Region

Namespace InvoiceLib
  Partial Friend Class InvoiceFreeform

#Region "Constants & Variables"

#End Region

#Region "Private Methods"


    ''' <summary>
    ''' Takes the largest amount from iStartIndex onward, or the value getMaxAmount returns when
    ''' given that maximum if bUseTotalPrev is set. It accepts the amount only if AmountExists
    ''' reports at least iNbrFound occurrences, and then stores it as both the with-VAT and
    ''' without-VAT total. The page, suspect percentage and rectangle passed to AmountExists are
    ''' what the two total fields are written with, so they must stay in that call.
    ''' bSkipTransferForm is not read here.
    ''' </summary>
    Private Function GuessTotalWithVATZero(ByVal obLanguage As DocumentLanguage, ByRef obResults As OcrEngineProcessingResults, ByVal iStartIndex As Integer, ByVal iNbrFound As Integer, ByRef iTotalWithoutVAT As Decimal, ByRef iTotalWithVAT As Decimal, ByVal bUseTotalPrev As Boolean _
      , ByVal bSkipTransferForm As Boolean) As Boolean

      Dim rc As New Rectangle
      Dim ofld As New OcrFieldMgr
      Dim iPageNumber As Integer = 0
      Dim OcrSuspectPercentage As Decimal = 0
      Dim iTotal As Decimal = getMaxAmount(iStartIndex)

      If bUseTotalPrev Then iTotal = getMaxAmount(iStartIndex, iTotal)

      If AmountExists(obLanguage, iTotal, iPageNumber, OcrSuspectPercentage, rc) >= iNbrFound Then
        ' The flag written with both totals is the negation of ExistsPerc(0), passed in the
        ' boolean argument position of UpdateResultField.
        Dim bVAT0Exists As Boolean = Not ExistsPerc(0)

        ' With zero VAT the net and gross totals are equal, so one amount fills both. For example,
        ' a maximum of 250.00 found often enough gives 250.00 for each.
        iTotalWithVAT = iTotal
        iTotalWithoutVAT = iTotalWithVAT

        ofld.UpdateResultField(ᙵ.dbf, iPageNumber, iTotalWithoutVAT.ToString(), rc, bVAT0Exists, OcrSuspectPercentage, obResults)
        ofld.UpdateResultField(ᙵ.dbh, iPageNumber, iTotalWithVAT.ToString(), rc, bVAT0Exists, OcrSuspectPercentage, obResults)
        ' The third field is reset to "0" on page 0 with an empty rectangle, independent of where
        ' the total was found.
        ofld.UpdateResultField(ᙵ.dbj, 0, "0", New Rectangle(), 0, obResults)
      End If
      ' Both totals are ByRef and are only assigned inside the If. When the occurrence check
      ' fails, the result reflects whatever iTotalWithVAT the caller passed in.
      Return If(iTotalWithVAT <> 0, True, False)

    End Function

    ''' <summary>
    ''' Walks m_obAmountList from the end and returns the first two strictly positive signed values
    ''' it meets, last one first. For example, values 10, 25, 40 give iTotalWithVAT1 = 40 and
    ''' iTotalWithVAT2 = 25, and the scan stops after the second. Both outputs start at 0 and stay 0
    ''' if too few positive amounts exist.
    ''' </summary>
    Private Sub GuessLastTwoAmounts(ByRef iTotalWithVAT1 As Decimal, ByRef iTotalWithVAT2 As Decimal)
      Dim ofld As New OcrFieldMgr
      iTotalWithVAT1 = 0
      iTotalWithVAT2 = 0

      For i As Integer = m_obAmountList.Count - 1 To 0 Step -1

        Dim field As CalcNumberField = m_obAmountList(i)

        Try
          ' Parse errors from GetDecimalValue are swallowed by the empty Catch, so an unreadable
          ' amount is simply skipped.
          Dim Value2 As Decimal = ofld.GetDecimalValue(field.Value)
          If field.FieldSign = CalcNumberField.FldSign.Negative Then
            Value2 = -1D * Value2
          End If

          ' Zero and negative signed values are never taken. A field marked Negative is multiplied
          ' by -1 again after assignment, so its stored value has the sign of the parsed text.
          If (Value2 > 0) Then
            If (iTotalWithVAT1 = 0) Then
              iTotalWithVAT1 = Value2
              If field.FieldSign = CalcNumberField.FldSign.Negative Then
                iTotalWithVAT1 = -1D * iTotalWithVAT1
              End If
            ElseIf (iTotalWithVAT2 = 0) Then
              iTotalWithVAT2 = Value2
              If field.FieldSign = CalcNumberField.FldSign.Negative Then
                iTotalWithVAT2 = -1D * iTotalWithVAT2
              End If
              Exit For
            End If
          End If
        Catch

        End Try
      Next
    End Sub

    Private Function GuessLineTotals(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal lineNbr As Integer, ByVal xDiff As Single, ByVal yDiff As Single, ByVal rc As Rectangle, ByVal iVATPercentage As Decimal, ByVal bSkipVerify As Boolean, ByRef obResults As OcrEngineProcessingResults, ByVal PageNbr As Integer) As Boolean
      Dim iWOVAT As Decimal = 0
      Dim iVAT As Decimal = 0
      Dim iWVAT As Decimal = 0
      Dim ofld As New OcrFieldMgr
      Dim iPercList As New PELMEVEL.InvoiceLib.CalcNumberFieldCollection
      Dim bLine As Boolean = True


      Dim iPageNr As Integer = 0
      Dim oSuspectPerc As Decimal = 0

      For i As Integer = 0 To m_obAmountList.Count - 1
        Dim oAmtFld As PELMEVEL.InvoiceLib.CalcNumberField = m_obAmountList(i)

        If oAmtFld.PageNumber = PageNbr Then

          Dim bAddToPercList As Boolean = False

          If Not oGlobals.IsHorizontalPercList Then
            ' Vertical layout: the amount must lie 10 to 100 scaled units below the percentage and
            ' from 50 units left to 100 units right of it. With yDiff = 1, rc.Y = 500 accepts Y
            ' values from 511 to 599.
            bAddToPercList = (oAmtFld.Rectangle.Y > rc.Y + Convert.ToInt32(10 * yDiff) AndAlso oAmtFld.Rectangle.Y < (rc.Y + Convert.ToInt32(100 * yDiff)) AndAlso oAmtFld.Rectangle.X >= rc.X - Convert.ToInt32(50 * xDiff) AndAlso oAmtFld.Rectangle.X <= rc.X + Convert.ToInt32(100 * xDiff))
          Else
            ' Horizontal layout: the amount must sit on the same row, within 11 scaled units of
            ' rc.Y in either direction.
            bAddToPercList = (oAmtFld.Rectangle.Y - Convert.ToInt32(11 * yDiff) <= rc.Y) AndAlso rc.Y <= (oAmtFld.Rectangle.Y + Convert.ToInt32(11 * yDiff))
            If bAddToPercList Then

              ' The amount's X is expressed as a multiple of the percentage field's right edge,
              ' rounded to one decimal. It is 0 when rc.X is not positive, and then neither
              ' distance rule below can exclude the amount.
              Dim iXPercFld As Double = If(rc.X > 0, Math.Round(oAmtFld.Rectangle.X / rc.Right, 1), 0.0)

              ' An amount starting within one scaled unit of the percentage's own X is treated as
              ' the same column and rejected.
              If oAmtFld.Rectangle.X - Convert.ToInt32(1 * xDiff) <= rc.X AndAlso rc.X <= oAmtFld.Rectangle.X + Convert.ToInt32(1 * xDiff) Then
                bAddToPercList = False
              Else
                ' Far-right amounts are rejected. For example, rc.X = 200, rc.Right = 300 and
                ' amount X = 1800 give a ratio of 6.0 and a distance of 1600, so both rules apply.
                If iXPercFld > 5 AndAlso oAmtFld.Rectangle.X - rc.X >= 900 Then bAddToPercList = False
                If iXPercFld >= 4 AndAlso oAmtFld.Rectangle.X - rc.X >= 1500 Then bAddToPercList = False
              End If
              ' Every row-aligned amount is collected here, including ones just rejected, and the
              ' whole list is later passed to CalcTotalLine.
              iPercList.Add(oAmtFld)
            End If
          End If

          If bAddToPercList Then
            If bLine Then
              ' Only until the first candidate is accepted: skip it if it is more than 150 pixels
              ' below the percentage, or, at 0% VAT, if the next list entry is on the same page
              ' and line, so a later amount on that line is preferred.
              If oAmtFld.Rectangle.Y - rc.Y > 150 OrElse (iVATPercentage = 0 AndAlso i + 1 < m_obAmountList.Count AndAlso oAmtFld.PageNumber = m_obAmountList(i + 1).PageNumber AndAlso oAmtFld.LineNumber = m_obAmountList(i + 1).LineNumber) Then
                Continue For
              End If
              bLine = False
            End If
          End If

          If bAddToPercList Then
            Try
              ' Value1 is the signed amount. The remaining checks compare absolute values so that
              ' credit lines classify like normal ones.
              Dim Value1 As Decimal = ofld.GetDecimalValue(oAmtFld.Value)
              If oAmtFld.FieldSign = CalcNumberField.FldSign.Negative Then Value1 = -1D * Value1

              ' A candidate at least as large as the current net is tested first as its gross,
              ' then as a gross whose VAT part matches the known VAT. Failing both, it becomes the
              ' net if it is within 1001 scaled units horizontally.
              If (Math.Abs(iWOVAT) <= Math.Abs(Value1)) Then
                Dim iWOVatTemp As Decimal
                ' Expected gross from the current net. For example, net 100.00 at 21% gives
                ' 121.00, so a candidate within MAX_MARGIN of 121.00 becomes iWVAT. While the net
                ' is still 0, the expected value is 0.
                iWOVatTemp = Math.Abs(Math.Round(iWOVAT * Convert.ToDecimal((100.0 + iVATPercentage) / 100), 2, MidpointRounding.AwayFromZero))
                If (iWOVatTemp - MAX_MARGIN <= Math.Abs(Value1) AndAlso Math.Abs(Value1) <= iWOVatTemp + MAX_MARGIN) Then
                  iWVAT = Value1
                  ofld.UpdateResultField(lineNbr.ToString + ᙵ.dbl, oAmtFld.PageNumber, iWVAT.ToString, oAmtFld.Rectangle, oAmtFld.OCRSuspectPercentage, obResults)
                  Continue For
                ElseIf iWOVAT <> 0 Then
                  Dim iVATTemp As Decimal
                  ' Extracts the VAT share of a gross amount. At 21%, 121.00 × 21 / 121 = 21.00;
                  ' if that matches the known VAT, the net is rewritten as 121.00 − 21.00 = 100.00
                  ' and keeps the location of the existing net field.
                  iVATTemp = Math.Round(Value1 * iVATPercentage / Convert.ToDecimal(100.0 + iVATPercentage), 2, MidpointRounding.AwayFromZero)
                  If (Math.Abs(iVAT) - MAX_MARGIN <= Math.Abs(iVATTemp) AndAlso Math.Abs(iVATTemp) <= Math.Abs(iVAT) + MAX_MARGIN) Then
                    iWOVAT = Value1 - iVAT
                    Dim oRectTemp As Rectangle = ofld.GetAmountFieldRectangle(obResults, lineNbr.ToString + ᙵ.dbn)
                    Dim iPageNr1 As Integer = ofld.GetAmountFieldPageNumber(obResults, lineNbr.ToString + ᙵ.ᥘᙒ)
                    Dim oSuspectPerc1 As Decimal = ofld.GetAmountFieldOCRSuspectPercentage(obResults, lineNbr.ToString + ᙵ.dbq)
                    ofld.UpdateResultField(lineNbr.ToString + ᙵ.dbr, iPageNr1, iWOVAT.ToString, oRectTemp, oSuspectPerc1, obResults)
                    iWVAT = Value1
                    ofld.UpdateResultField(lineNbr.ToString + ᙵ.ᥒᙒ, oAmtFld.PageNumber, iWVAT.ToString, oAmtFld.Rectangle, oAmtFld.OCRSuspectPercentage, obResults)
                    Continue For
                  End If
                ElseIf Math.Abs(oAmtFld.Rectangle.X - rc.X) <= 1001.0F * xDiff Then
                  iWOVAT = Value1
                  ofld.UpdateResultField(lineNbr.ToString + ᙵ.ᥔᙒ, oAmtFld.PageNumber, iWOVAT.ToString, oAmtFld.Rectangle, oAmtFld.OCRSuspectPercentage, obResults)
                Else
                  Continue For
                End If
              End If

              ' A candidate under 30% of the net is either a deduction or the VAT. For example,
              ' net 100.00 and candidate 21.00: if 79.00 appears on the page it becomes the net;
              ' otherwise 21.00 matches 100 × 21% and is stored as VAT.
              If Math.Abs(Value1) < Math.Abs(iWOVAT) / 10 * 3 Then
                Dim oRectTemp As Rectangle = oAmtFld.Rectangle
                Dim iPageNr1 As Integer = oAmtFld.PageNumber
                Dim oSuspectPerc1 As Decimal = oAmtFld.OCRSuspectPercentage

                Dim Value2 As Decimal = iWOVAT - Value1
                If AmountExists(obLanguage, Value2, iPageNr1, oSuspectPerc1, oRectTemp) > 0 Then

                  iWOVAT = Value2
                  ofld.UpdateResultField(lineNbr.ToString + ᙵ.ᥖᙒ, iPageNr1, iWOVAT.ToString, oRectTemp, oSuspectPerc1, obResults)
                Else
                  ' VAT is accepted only when the candidate equals net × percentage / 100 within
                  ' MAX_MARGIN, without rounding.
                  If Math.Abs(Math.Abs(Value1) - Math.Abs(iWOVAT * Convert.ToDecimal(iVATPercentage / 100.0))) <= MAX_MARGIN Then
                    iVAT = Value1
                    ofld.UpdateResultField(lineNbr.ToString + ᙵ.dbs, iPageNr1, iVAT.ToString(), oRectTemp, oSuspectPerc1, obResults)
                  End If
                End If
              End If

              ' A larger candidate can show that the earlier "net" was really its VAT. At 21%, net
              ' 21.00 and candidate 100.00 give 21.00, so the values swap: VAT 21.00 takes the old
              ' net's location, and 100.00 becomes the net.
              If Math.Abs(iWOVAT) < Math.Abs(Value1) AndAlso iWOVAT <> 0 Then
                Dim iVATTemp As Decimal = Math.Round(Value1 * Convert.ToDecimal(iVATPercentage / 100.0), 2, MidpointRounding.AwayFromZero)
                Dim oRectTemp As Rectangle
                If (Math.Abs(iWOVAT) - MAX_MARGIN <= Math.Abs(iVATTemp) AndAlso Math.Abs(iVATTemp) <= Math.Abs(iWOVAT) + MAX_MARGIN) Then
                  iVAT = iWOVAT
                  iWOVAT = Value1

                  oRectTemp = ofld.GetAmountFieldRectangle(obResults, lineNbr.ToString + ᙵ.ᥚᙒ)
                  iPageNr = ofld.GetAmountFieldPageNumber(obResults, lineNbr.ToString + ᙵ.ᥙᙒ)
                  oSuspectPerc = ofld.GetAmountFieldOCRSuspectPercentage(obResults, lineNbr.ToString + ᙵ.ᥞᙒ)

                  ofld.UpdateResultField(lineNbr.ToString + ᙵ.ᥠᙒ, iPageNr, iVAT.ToString, oRectTemp, oSuspectPerc, obResults)
                  ofld.UpdateResultField(lineNbr.ToString + ᙵ.ᥢᙒ, oAmtFld.PageNumber, iWOVAT.ToString, oAmtFld.Rectangle, oAmtFld.OCRSuspectPercentage, obResults)
                ElseIf Math.Abs(iWOVAT) < Math.Abs(Value1) Then

                  oRectTemp = oAmtFld.Rectangle
                  Dim iPageNr1 As Integer = oAmtFld.PageNumber
                  Dim oSuspectPerc1 As Decimal = oAmtFld.OCRSuspectPercentage

                  ' Otherwise the candidate becomes the net only if its computed VAT amount is
                  ' also found on the page. Here the VAT field takes the location AmountExists
                  ' reports.
                  If AmountExists(obLanguage, iVATTemp, iPageNr1, oSuspectPerc1, oRectTemp) > 0 Then
                    iVAT = iVATTemp
                    iWOVAT = Value1
                    ofld.UpdateResultField(lineNbr.ToString + ᙵ.ᥤᙒ, iPageNr1, iVAT.ToString, oRectTemp, oSuspectPerc1, obResults)
                    ofld.UpdateResultField(lineNbr.ToString + ᙵ.ᥦᙒ, oAmtFld.PageNumber, iWOVAT.ToString, oAmtFld.Rectangle, oSuspectPerc1, obResults)
                  End If
                End If
              End If
            Catch
            End Try
          End If
        End If

      Next

      iPageNr = ofld.GetAmountFieldPageNumber(obResults, lineNbr.ToString + ᙵ.ᥨᙒ)
      ' The VAT percentage is always written for the line, on the page read back from an existing
      ' line field, before any verification can delete fields.
      ofld.UpdateResultField(lineNbr.ToString + ᙵ.ᥪᙒ, iPageNr, iVATPercentage.ToString(), 0D, obResults)

      ' Verification runs when no net was found, or when neither VAT nor gross was found.
      If Not bSkipVerify AndAlso (iWOVAT = 0 OrElse (iVAT = 0 AndAlso iWVAT = 0)) Then
        If iVATPercentage <> 0 AndAlso (iWOVAT <> 0 OrElse iWVAT <> 0) Then
          ' With a nonzero percentage and at least a net or gross found, CalcTotalLine gets a
          ' second attempt using the collected iPercList. If it fails, the line's four fields are
          ' removed and the line no longer counts toward m_iKnownPercFound.
          If Not CalcTotalLine(obLanguage, obResults, iVATPercentage, lineNbr, iPercList) Then
            m_iKnownPercFound -= 1
            ofld.DeleteResultField(lineNbr.ToString + ᙵ.ᥬᙒ, obResults)
            ofld.DeleteResultField(lineNbr.ToString + ᙵ.dbu, obResults)
            ofld.DeleteResultField(lineNbr.ToString + ᙵ.ᥰᙒ, obResults)
            ofld.DeleteResultField(lineNbr.ToString + ᙵ.ᥲᙒ, obResults)
            Return False
          End If
        ElseIf iWOVAT = 0 AndAlso iWVAT = 0 AndAlso iWVAT = 0 Then
          m_iKnownPercFound -= 1
          ofld.DeleteResultField(lineNbr.ToString + ᙵ.ᙂᙓ, obResults)
          ofld.DeleteResultField(lineNbr.ToString + ᙵ.ᙄᙓ, obResults)
          ofld.DeleteResultField(lineNbr.ToString + ᙵ.ᙆᙓ, obResults)
          ofld.DeleteResultField(lineNbr.ToString + ᙵ.ᙈᙓ, obResults)
          Return False
        End If
      End If
      Return True
    End Function

    ''' <summary>
    ''' For each percentage field, takes the first same-page amount below it within 150 pixels and
    ''' treats that amount as the VAT. It derives the base as amount × 100 / percentage, so 21.00 at
    ''' 21 gives 100.00. Two bases are needed, and their sum must appear on the page. It returns
    ''' False for a horizontal percentage layout.
    ''' </summary>
    Private Function GuessLineTotalsWithOnlyVAT(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal xDiff As Single, ByVal yDiff As Single, ByRef obResults As OcrEngineProcessingResults) As Boolean
      Dim ofld As New OcrFieldMgr
      Dim iPerc1 As Integer = 0
      Dim iPerc2 As Integer = 0
      Dim iPageNr As Integer = 0
      Dim Perc1 As Decimal = 0D
      Dim Perc2 As Decimal = 0D
      Dim TotalsAmt As Decimal = 0D
      For IndexA As Integer = 0 To m_obPercentageList.Count - 1
        Dim fldPerc As CalcNumberField = m_obPercentageList(IndexA)
        Dim rcFldPerc As Rectangle = fldPerc.Rectangle
        iPageNr = fldPerc.PageNumber

        For IndexB As Integer = 0 To m_obAmountList.Count - 1
          Dim fldAmt As CalcNumberField = m_obAmountList(IndexB)

          If fldAmt.PageNumber = fldPerc.PageNumber Then
            Dim bValidField As Boolean = False

            If Not oGlobals.IsHorizontalPercList Then
              bValidField = (fldAmt.Rectangle.Y > rcFldPerc.Y + Convert.ToInt32(10 * yDiff) AndAlso fldAmt.Rectangle.Y < (rcFldPerc.Y + Convert.ToInt32(100 * yDiff)) AndAlso fldAmt.Rectangle.X >= rcFldPerc.X - Convert.ToInt32(50 * xDiff) AndAlso fldAmt.Rectangle.X <= rcFldPerc.X + Convert.ToInt32(100 * xDiff))
            Else

              ' The layout check only runs once a same-page amount is met, so with no such amount
              ' the method ends through the Perc1/Perc2 test instead.
              Return False
            End If

            If bValidField AndAlso (fldAmt.Rectangle.Y - rcFldPerc.Y <= 150) Then
              Dim TotAmt As Decimal = ofld.GetDecimalValue(fldAmt.Value)
              Dim Total As Decimal = ofld.GetDecimalValue(fldPerc.Value)

              ' Index 0 fills Perc1. Every later percentage overwrites Perc2, so with three or
              ' more percentages the last one that finds an amount wins.
              If IndexA = 0 Then
                iPerc1 = IndexB
                Perc1 = Math.Abs(Math.Round(TotAmt * 100 / Total, 2, MidpointRounding.AwayFromZero))
                Exit For
              Else
                iPerc2 = IndexB
                Perc2 = Math.Abs(Math.Round(TotAmt * 100 / Total, 2, MidpointRounding.AwayFromZero))
                Exit For
              End If
            End If
          End If
        Next
      Next
      ' Perc2 is nonzero only if a second percentage entry was processed, which guarantees that
      ' m_obPercentageList(1) exists below.
      If (Not Perc1 = 0D) AndAlso (Not Perc2 = 0D) Then
        Dim rc As New Rectangle
        Dim conf As Decimal = 0D

        TotalsAmt = Perc1 + Perc2

        ' The combined base must itself be on the page, checked on the page of the last percentage
        ' field. For example, bases 100.00 and 50.00 require 150.00 to be found.
        If AmountExists(obLanguage, TotalsAmt, iPageNr, conf, rc) <= 0 Then
          Return False
        End If

        ' Selects which of four numbered field groups receives this rate, by testing the
        ' percentage text for marker substrings in order. The literal "6" selects group 3, and
        ' anything unmatched selects group 4.
        Dim count As Integer = 1
        If m_obPercentageList(0).Value.IndexOf(ᙵ.ᙊᙓ) > -1 OrElse m_obPercentageList(0).Value.IndexOf(ᙵ.ᙘᙓ) > -1 Then
          count = 1
        ElseIf m_obPercentageList(0).Value.IndexOf(ᙵ.ᙎᙓ) > -1 Then
          count = 2
        ElseIf m_obPercentageList(0).Value.IndexOf("6") > -1 Then
          count = 3
        Else
          count = 4
        End If

        ' The group's fields are created on demand, one string and three decimals initialised to
        ' empty or "0", so the updates below always have a target.
        Dim fld As OcrEngineResultField = CType(obResults.Fields.Find(count.ToString & ᙵ.ᙾᙓ), OcrEngineResultField)
        If fld Is Nothing Then
          ofld.AddResultField(count.ToString & ᙵ.ᙒᙓ, OcrEngineResultFieldDataType.String, "", 0.0D, obResults)
          ofld.AddResultField(count.ToString & ᙵ.ᙔᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
          ofld.AddResultField(count.ToString & ᙵ.ᙖᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
          ofld.AddResultField(count.ToString & ᙵ.ᙀᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
        End If

        ' Gross = base + VAT. For example, base 100.00 plus amount 21.00 gives 121.00. Amount,
        ' base, gross and percentage text are written with an empty rectangle and zero confidence.
        Dim Tot2 As Decimal = Perc1 + ofld.GetDecimalValue(m_obAmountList(iPerc1).Value)

        ofld.UpdateResultField(count.ToString & ᙵ.ᙚᙓ, iPageNr, m_obAmountList(iPerc1).Value, New Rectangle(), 0, obResults)
        ofld.UpdateResultField(count.ToString & ᙵ.ᙙᙓ, iPageNr, Perc1.ToString, New Rectangle(), 0, obResults)
        ofld.UpdateResultField(count.ToString & ᙵ.ᙞᙓ, iPageNr, Tot2.ToString, New Rectangle(), 0, obResults)
        ofld.UpdateResultField(count.ToString & ᙵ.ᙠᙓ, iPageNr, m_obPercentageList(0).Value, New Rectangle(), 0, obResults)

        ' The second rate is placed the same way. If both rates map to the same group, the second
        ' write overwrites the first.
        If m_obPercentageList(1).Value.IndexOf(ᙵ.ᙢᙓ) > -1 OrElse m_obPercentageList(1).Value.IndexOf(ᙵ.ᙤᙓ) > -1 Then
          count = 1
        ElseIf m_obPercentageList(1).Value.IndexOf(ᙵ.ᙦᙓ) > -1 Then
          count = 2
        ElseIf m_obPercentageList(1).Value.IndexOf("6") > -1 Then
          count = 3
        Else
          count = 4
        End If

        fld = CType(obResults.Fields.Find(count.ToString & ᙵ.ᙨᙓ), OcrEngineResultField)
        If fld Is Nothing Then
          ofld.AddResultField(count.ToString & ᙵ.ᙪᙓ, OcrEngineResultFieldDataType.String, "", 0.0D, obResults)
          ofld.AddResultField(count.ToString & ᙵ.ᙬᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
          ofld.AddResultField(count.ToString & ᙵ.dbw, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
          ofld.AddResultField(count.ToString & ᙵ.ᙰᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
        End If

        Tot2 = Perc2 + ofld.GetDecimalValue(m_obAmountList(iPerc2).Value)

        ofld.UpdateResultField(count.ToString & ᙵ.ᙲᙓ, iPageNr, m_obAmountList(iPerc2).Value, New Rectangle(), 0, obResults)
        ofld.UpdateResultField(count.ToString & ᙵ.ᝂᙓ, iPageNr, Perc2.ToString, New Rectangle(), 0, obResults)
        ofld.UpdateResultField(count.ToString & ᙵ.ᝄᙓ, iPageNr, Tot2.ToString, New Rectangle(), 0, obResults)
        ofld.UpdateResultField(count.ToString & ᙵ.ᝆᙓ, iPageNr, m_obPercentageList(1).Value, New Rectangle(), 0, obResults)

        Return True
      Else
        Return False
      End If
    End Function

    ''' <summary>
    ''' Registers 22 result fields up front, strings as empty and decimals as "0", each with zero
    ''' confidence, so later UpdateResultField calls find existing fields.
    ''' </summary>
    Private Sub InitFields(ByRef obResults As OcrEngineProcessingResults)
      Dim oFldMgr As New OcrFieldMgr

      oFldMgr.AddResultField(ᙵ.ᝈᙓ, OcrEngineResultFieldDataType.String, "", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝊᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0, obResults)
      oFldMgr.AddResultField(ᙵ.dby, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝎᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.dbz, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.dcb, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.dcd, OcrEngineResultFieldDataType.String, "", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.dcf, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝀᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.dci, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.dck, OcrEngineResultFieldDataType.String, "", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.dcm, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝠᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝢᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝤᙓ, OcrEngineResultFieldDataType.String, "", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝦᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝨᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝪᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝬᙓ, OcrEngineResultFieldDataType.String, "", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝮᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.ᝰᙓ, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
      oFldMgr.AddResultField(ᙵ.dcq, OcrEngineResultFieldDataType.Decimal, "0", 0.0D, obResults)
    End Sub

    ''' <summary>
    ''' Checks four field groups independently. When both control values of a group parse to zero,
    ''' all four fields of that group are deleted, so groups nothing was written to do not appear in
    ''' the results.
    ''' </summary>
    Private Sub DeleteResultEmptyTotalFields(ByRef obResults As OcrEngineProcessingResults)
      Dim oFldMgr As New OcrFieldMgr

      ' Both values must be zero. A group with, for example, 0 in one control field and 12.50 in
      ' the other is kept.
      If oFldMgr.GetDecimalValue(oFldMgr.GetResultFieldValue(ᙵ.គᙓ, obResults)) = 0 AndAlso oFldMgr.GetDecimalValue(oFldMgr.GetResultFieldValue(ᙵ.ងᙓ, obResults)) = 0 Then
        oFldMgr.DeleteResultField(ᙵ.ឆᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.ឈᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.ដᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.មᙓ, obResults)
      End If

      If oFldMgr.GetDecimalValue(oFldMgr.GetResultFieldValue(ᙵ.ណᙓ, obResults)) = 0 AndAlso oFldMgr.GetDecimalValue(oFldMgr.GetResultFieldValue(ᙵ.dcr, obResults)) = 0 Then
        oFldMgr.DeleteResultField(ᙵ.ធᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.បᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.ពᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.កᙓ, obResults)
      End If

      If oFldMgr.GetDecimalValue(oFldMgr.GetResultFieldValue(ᙵ.រᙓ, obResults)) = 0 AndAlso oFldMgr.GetDecimalValue(oFldMgr.GetResultFieldValue(ᙵ.យᙓ, obResults)) = 0 Then
        oFldMgr.DeleteResultField(ᙵ.ឞᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.ហᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.អᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.ឤᙓ, obResults)
      End If

      If oFldMgr.GetDecimalValue(oFldMgr.GetResultFieldValue(ᙵ.ឦᙓ, obResults)) = 0 AndAlso oFldMgr.GetDecimalValue(oFldMgr.GetResultFieldValue(ᙵ.ឨᙓ, obResults)) = 0 Then
        oFldMgr.DeleteResultField(ᙵ.ឪᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.ឬᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.ឮᙓ, obResults)
        oFldMgr.DeleteResultField(ᙵ.ឰᙓ, obResults)
      End If
    End Sub
#End Region

  End Class
End Namespace

' Partial class code that finds, filters and reads the percentages and amounts collected on a
' freeform invoice. HasMultiLinePerc counts how many known percentages line up with one another,
' using CheckMulitplePercY with a rectangle that is carried from one check to the next. The two
' KeepLastPercFound overloads cut m_obPercentageList down, either to one entry per known
' percentage or to the first two-line group. The getMax and Guess helpers pick values out of
' m_obAmountList or the table percentage list. CalcTotalLine derives VAT and total-including
' amounts for one line and writes them into the OCR results.
Imports PELMEVEL.Engine
Imports PELMEVEL.Lib

Namespace InvoiceLib
  Partial Friend Class InvoiceFreeform


    ''' <summary>
    ''' Counts, in m_iKnownPercFound, the run of known percentages outside the table part that sit
    ''' near the previously matched one. rc is shared by reference across all iterations, so each
    ''' check compares against the rectangle of the last known percentage that CheckMulitplePercY
    ''' accepted as a value.
    ''' </summary>
    Private Sub HasMultiLinePerc(ByVal oGlobals As OcrLibGlobals, ByVal xDiff As Single, ByVal yDiff As Single, ByVal sPerc As ArrayList)
      Dim oManager As New OcrFieldMgr()
      Dim rc As Rectangle = New Rectangle
      m_iKnownPercFound = 0
      For iPerc As Integer = 0 To m_obPercentageList.Count - 1
        Try
          If m_obPercentageList(iPerc).IsInTablePart Then Continue For
          Dim dValue As Decimal = oManager.GetDecimalValue(m_obPercentageList(iPerc).Value)
          If oManager.IsKnownPercentage(dValue, sPerc) Then
            ' First verify if the percentage next to it is the exact one that is close to the found percentage.
            If CheckMulitplePercY(oGlobals, yDiff, xDiff, iPerc, rc, sPerc) Then
              m_iKnownPercFound = m_iKnownPercFound + 1
            Else
              ' Check the percentage above it. If we already found a percentage and we are not nicely on the same line, than we changed line. The index of m_iKnownPercFound should be equal to the index of the percentage list.
              ' If we didn't find the exact percentage by checking the current percentage and the one next to it, we could have found a percentage with OCR issues. This percentage is placed in the middle of a multiline table.
              ' We will check if the percentage is close above the current percentage.
              If CheckMulitplePercY(oGlobals, yDiff, xDiff, iPerc - 1, rc, sPerc) Then
                m_iKnownPercFound = m_iKnownPercFound + 1
              Else
                ' A page break between two entries after a run has started counts as one more
                ' match and ends the scan. This return skips the extra increment after the loop.
                If iPerc > 0 AndAlso m_iKnownPercFound > 0 AndAlso m_obPercentageList(iPerc - 1).PageNumber <> m_obPercentageList(iPerc).PageNumber Then
                  m_iKnownPercFound = m_iKnownPercFound + 1
                  Return
                Else
                  ' If amount is less then the percentage it could be Discount2, which is always on the same line, and we didn't expect to find the same percentage. So use this percentage value to continue.
                  If m_iKnownPercFound > 0 AndAlso dValue = 0 Then
                    m_iKnownPercFound = m_iKnownPercFound + 1
                    Return
                  End If
                  m_iKnownPercFound = 0
                End If
              End If
            End If
          End If
        Catch
          ' Do nothing. continue to the next percentage.
        End Try
      Next
      ' The count holds matches against a predecessor, so a nonzero run gets one more to include
      ' its first member. For example, three aligned percentages give 2 matches and a final count
      ' of 3.
      If m_iKnownPercFound > 0 Then
        m_iKnownPercFound = m_iKnownPercFound + 1
      End If
    End Sub

    ''' <summary>
    ''' Returns True only when the entry at iIndex is a known percentage and lies inside a window
    ''' around rc. As a side effect, rc becomes that entry's rectangle whenever its value is known,
    ''' even if the position does not match. Windows scale with the diff factors. With yDiff 1 and
    ''' rc.Y 500, Y must be in 400..600; X is allowed ±250*xDiff for vertical lists and ±150*xDiff
    ''' for horizontal ones.
    ''' </summary>
    Private Function CheckMulitplePercY(ByVal oGlobals As OcrLibGlobals, ByVal yDiff As Single, ByVal xDiff As Single, ByVal iIndex As Integer, ByRef rc As Rectangle, ByVal sPerc As ArrayList) As Boolean
      If iIndex < 0 Then Return False
      Dim oManager As New OcrFieldMgr()
      Dim bPosY As Boolean = False
      If Not oGlobals.IsHorizontalPercList AndAlso m_obPercentageList(iIndex).Rectangle.Y - System.Convert.ToInt32(100 * yDiff) <= rc.Y AndAlso m_obPercentageList(iIndex).Rectangle.Y + System.Convert.ToInt32(100 * yDiff) >= rc.Y AndAlso m_obPercentageList(iIndex).Rectangle.X - System.Convert.ToInt32(250 * xDiff) <= rc.X AndAlso m_obPercentageList(iIndex).Rectangle.X + System.Convert.ToInt32(250 * xDiff) >= rc.X Then
        bPosY = True
      End If
      If oGlobals.IsHorizontalPercList AndAlso m_obPercentageList(iIndex).Rectangle.Y - System.Convert.ToInt32(100 * yDiff) <= rc.Y AndAlso m_obPercentageList(iIndex).Rectangle.Y + System.Convert.ToInt32(100 * yDiff) >= rc.Y AndAlso m_obPercentageList(iIndex).Rectangle.X >= rc.X - System.Convert.ToInt32(150 * xDiff) AndAlso m_obPercentageList(iIndex).Rectangle.X <= rc.X + System.Convert.ToInt32(150 * xDiff) Then
        bPosY = True
      End If
      ' Verify the percentage also. When the user changed one percentage (only the results for the specific percentage removed), we should recalculate not only the current item but also the percentage that is located in the same percentage.
      If oManager.IsKnownPercentage(oManager.GetDecimalValue(m_obPercentageList(iIndex).Value.Replace(ᙵ.ᡊᙓ, "").Replace(ᙵ.ᡘᙓ, "").Replace(ᙵ.ᡎᙓ, "").Replace(ᙵ.dfr, "").Replace(ᙵ.ᡒᙓ, "").Replace(ᙵ.ᡔᙓ, "")), sPerc) = False Then Return False
      rc = m_obPercentageList(iIndex).Rectangle
      Return bPosY
    End Function

    ''' <summary>
    ''' For each known percentage, removes matching fields from the front of the list until
    ''' CheckPercExistTwice reports at most one. This leaves the occurrence that is furthest down
    ''' the list.
    ''' </summary>
    Private Sub KeepLastPercFound(ByVal sPerc As ArrayList)
      Dim oManager As New OcrFieldMgr()
      For iIndex As Integer = 0 To sPerc.Count - 1
        Dim iCount As Integer = oManager.CheckPercExistTwice(sPerc(iIndex).ToString, m_obPercentageList)
        ' The inner loop stops right after each removal and counts again, so the enumeration never
        ' goes on over a changed list. A field matches either by exact text or by equal parsed
        ' decimal. Fields that fail to parse are skipped.
        While iCount > 1
          For Each oField As CalcNumberField In m_obPercentageList
            If oField.Value = sPerc(iIndex).ToString Then
              m_obPercentageList.Remove(oField)
              Exit For
            Else
              Try
                If Decimal.Parse(oField.Value) = Decimal.Parse(sPerc(iIndex).ToString) Then
                  m_obPercentageList.Remove(oField)
                  Exit For
                End If
              Catch
              End Try
            End If
          Next
          iCount = oManager.CheckPercExistTwice(sPerc(iIndex).ToString, m_obPercentageList)
        End While
      Next
    End Sub

    ''' <summary>
    ''' Keeps only a group of fields that share a line, using a 10-pixel tolerance on Y. For Ys of
    ''' 100, 300, 305 and 500, it keeps 100 and 300, then restarts with 300, adds 305 as the same
    ''' line, and stops at 500. The result is [300, 305].
    ''' </summary>
    Private Sub KeepLastPercFound()
      Dim obPerc As New CalcNumberFieldCollection
      Dim iLastPosY As Integer = 0
      Dim bIsFirstLine As Boolean = True
      For Each oField As CalcNumberField In m_obPercentageList
        ' Together the two tests are true only when Y is more than 10 above the previous Y, which
        ' is treated as a new line. iLastPosY starts at 0.
        If (iLastPosY - 10 < oField.Rectangle.Y) AndAlso (oField.Rectangle.Y > iLastPosY + 10) Then
          If bIsFirstLine Then
            obPerc.Add(oField)
          End If
          If obPerc.Count = 2 AndAlso bIsFirstLine <> False Then
            obPerc = New CalcNumberFieldCollection
            obPerc.Add(oField)
          ElseIf obPerc.Count >= 2 AndAlso Not bIsFirstLine Then
            Exit For
          End If
        Else
          obPerc.Add(oField)
          bIsFirstLine = False
        End If
        iLastPosY = oField.Rectangle.Y
      Next
      m_obPercentageList = New CalcNumberFieldCollection
      m_obPercentageList = obPerc
    End Sub

    ''' <summary>
    ''' Works from the last amount back; the first one whose 20-fold value (MAX_DISCOUNT * 4) is
    ''' below the total gives the percentage. Amount 4 with total 100 gives 4.0. Returns 0 for a
    ''' total of zero or less, or when nothing qualifies.
    ''' </summary>
    Private Function GuessDiscountPerc(ByVal iTotalExcl As Decimal) As Decimal
      Dim oManager As New OcrFieldMgr()
      If iTotalExcl > 0 Then
        For iIndex As Integer = m_obAmountList.Count - 1 To 0 Step -1
          Dim obField As CalcNumberField = m_obAmountList(iIndex)
          Try
            Dim dTmp As Decimal = oManager.GetDecimalValue(obField.Value) * (MAX_DISCOUNT * 4)
            If dTmp < iTotalExcl Then
              Return Decimal.Round(oManager.GetDecimalValue(obField.Value) / iTotalExcl * 100, 1, MidpointRounding.AwayFromZero)
            End If
          Catch
          End Try
        Next
      End If
      Return 0
    End Function

    ''' <summary>
    ''' True when some field in m_obAmountList is typed as a percentage and its integer value equals
    ''' iPerc. The backward order does not change the result.
    ''' </summary>
    Private Function ExistsPerc(ByVal iPerc As Integer) As Boolean
      Dim oManager As New OcrFieldMgr()
      Dim iPercAmount As Integer = iPerc
      For iIndex As Integer = m_obAmountList.Count - 1 To 0 Step -1
        Dim obField As CalcNumberField = m_obAmountList(iIndex)
        If obField.FieldType = CalcNumberField.FldType.Percentage AndAlso oManager.GetIntValue(obField.Value) = iPercAmount Then Return True
      Next
      Return False
    End Function

    ''' <summary>
    ''' Scans from the end, so it returns the last-positioned percentage in the range above 0 up to
    ''' MAX_DISCOUNT. It returns 0 if none qualifies.
    ''' </summary>
    Private Function getFirstDiscountPerc() As Decimal
      Dim oManager As New OcrFieldMgr()
      For iIndex As Integer = m_obPercentageList.Count - 1 To 0 Step -1
        Dim obField As CalcNumberField = m_obPercentageList(iIndex)
        Try
          Dim dTmp As Decimal = oManager.GetDecimalValue(obField.Value)
          If dTmp > 0 AndAlso dTmp <= MAX_DISCOUNT Then Return dTmp
        Catch
        End Try
      Next
      Return 0
    End Function

    ''' <summary>
    ''' Returns the Y of the largest amount from iStartIndex on. A negative start is clamped to 0.
    ''' Ties keep the earliest entry, and 0 is returned when no amount is above zero.
    ''' </summary>
    Private Function getMaxAmountY(ByVal iStartIndex As Integer) As Integer
      Dim iPos As Integer = 0
      Dim iMaxAmount As Decimal = 0
      If iStartIndex < 0 Then iStartIndex = 0
      Dim oManager As New OcrFieldMgr()
      For iIndex As Integer = iStartIndex To m_obAmountList.Count - 1
        Dim obField As CalcNumberField = m_obAmountList(iIndex)
        Try
          Dim iAmount As Decimal = oManager.GetDecimalValue(obField.Value)
          If iAmount > iMaxAmount Then
            iMaxAmount = iAmount
            iPos = obField.Rectangle.Y
          End If
        Catch
        End Try
      Next
      Return iPos
    End Function

    Private Function getMaxAmount(ByVal iStartIndex As Integer) As Decimal
      Return getMaxAmount(iStartIndex, 0)
    End Function

    ''' <summary>
    ''' Like the overload above, but an amount exactly equal to dSkipAmount is ignored. With the
    ''' default skip of 0, nothing extra is excluded, because zero never beats the starting maximum.
    ''' </summary>
    Private Function getMaxAmount(ByVal iStartIndex As Integer, ByVal dSkipAmount As Decimal) As Decimal
      Dim iMaxAmount As Decimal = 0
      If iStartIndex < 0 Then iStartIndex = 0
      Dim oManager As New OcrFieldMgr()
      For iIndex As Integer = iStartIndex To m_obAmountList.Count - 1
        Dim obField As CalcNumberField = m_obAmountList(iIndex)
        Try
          Dim iAmount As Decimal = oManager.GetDecimalValue(obField.Value)
          If iAmount > iMaxAmount AndAlso iAmount <> dSkipAmount Then
            iMaxAmount = iAmount
          End If
        Catch
        End Try
      Next
      Return iMaxAmount
    End Function

    ''' <summary>
    ''' Scans backward, so among equal maxima the entry with the highest index wins. When nothing
    ''' qualifies, the fresh CalcNumberField created here is returned.
    ''' </summary>
    Private Function getMaxAmountField(ByVal iStartIndex As Integer, ByVal dSkipAmount As CalcNumberField) As CalcNumberField
      Dim oManager As New OcrFieldMgr()
      Dim oMaxField As New CalcNumberField
      If iStartIndex < 0 Then iStartIndex = 0
      For iIndex As Integer = m_obAmountList.Count - 1 To iStartIndex Step -1
        Dim obField As CalcNumberField = m_obAmountList(iIndex)
        Try
          Dim iAmount As Decimal = oManager.GetDecimalValue(obField.Value)
          If dSkipAmount Is Nothing OrElse dSkipAmount.Value = "" Then
            If iAmount > oManager.GetDecimalValue(oMaxField.Value) Then
              oMaxField = obField
            End If
          Else
            'Check if value is smaller than current skip value, so if we skip the same value, it won't calculate a wrong value further on!
            If iAmount > oManager.GetDecimalValue(oMaxField.Value) AndAlso iAmount < oManager.GetDecimalValue(dSkipAmount.Value) AndAlso obField.Rectangle <> dSkipAmount.Rectangle Then
              oMaxField = obField
            End If
          End If
        Catch
        End Try
      Next
      Return oMaxField
    End Function

    ''' <summary>
    ''' Largest value in the table percentage list built from sPerc, or 0 when none is positive.
    ''' </summary>
    Private Function getMaxPerc(ByVal oGlobals As OcrLibGlobals, ByVal sPerc As ArrayList) As Decimal
      Dim oManager As New OcrFieldMgr()
      Dim oTblPerc As CalcNumberFieldCollection = CreateTablePercList(oGlobals, sPerc)
      Dim iMaxPerc As Decimal = 0
      For iIndex As Integer = 0 To oTblPerc.Count - 1
        Dim obField As CalcNumberField = oTblPerc(iIndex)
        Try
          Dim dTmp As Decimal = oManager.GetDecimalValue(obField.Value)
          If dTmp > iMaxPerc Then iMaxPerc = dTmp
        Catch
        End Try
      Next
      Return iMaxPerc
    End Function

    ''' <summary>
    ''' Returns the single known percentage if every known one in the table list has the same value.
    ''' If two differ, it returns -1 at once, and none found also gives -1. For example, 21 and 21
    ''' give 21, while 21 and 6 give -1.
    ''' </summary>
    Private Function getPagePerc(ByVal oGlobals As OcrLibGlobals, ByVal sPerc As ArrayList) As Decimal
      Dim oManager As New OcrFieldMgr()
      Dim oTblPerc As CalcNumberFieldCollection = CreateTablePercList(oGlobals, sPerc)
      Dim iMaxPerc As Decimal = -1
      For iIndex As Integer = 0 To oTblPerc.Count - 1
        Dim obField As CalcNumberField = oTblPerc(iIndex)
        Try
          Dim dTmp As Decimal = oManager.GetDecimalValue(obField.Value)
          If oManager.IsKnownPercentage(dTmp, sPerc) Then
            If iMaxPerc = -1 Then
              iMaxPerc = dTmp
            ElseIf dTmp <> iMaxPerc Then
              Return -1
            End If
          End If
        Catch
        End Try
      Next
      Return iMaxPerc
    End Function

    ''' <summary>
    ''' Tries each positive amount in AmountList except the last one as a line base. For example,
    ''' 100 at 21% gives a VAT amount of 21.00 and a total of 121.00. The first base whose VAT
    ''' amount or total is found among the amounts is written under lineNbr. It returns True only
    ''' then, because a failed candidate resets dTotalINCL to 0. A VAT percentage of 0 never finds
    ''' anything.
    ''' </summary>
    Private Function CalcTotalLine(ByVal obLanguage As PELMEVEL.Wrapper.Defines.DocumentLanguage, ByRef obResults As OcrResults.OcrEngineProcessingResults, ByVal iVATPercentage As Decimal, ByVal lineNbr As Integer, ByVal AmountList As CalcNumberFieldCollection) As Boolean
      Dim oMgr As New OcrFieldMgr()
      Dim r As Rectangle = New Rectangle
      Dim pageNumber As Integer = 0
      Dim OCRSuspectPercentage As Decimal = 0
      Dim dTotalINCL As Decimal = 0
      Dim iFirstDiscountPerc As Decimal = getFirstDiscountPerc()
      For iIndex As Integer = 0 To AmountList.Count - 2
        Dim obLine As CalcNumberField = AmountList(iIndex)
        ' Values containing an asterisk are never used as a base.
        If obLine.Value.IndexOf("*"c) <> -1 Then Continue For
        Try
          Dim decValue As Decimal = oMgr.GetDecimalValue(obLine.Value)
          ' dTotalINCL is 0 here after every failed candidate, so this skips only zero and
          ' negative parsed values.
          If Not (dTotalINCL < decValue) Then Continue For
          If obLine.FieldSign = CalcNumberField.FldSign.Negative Then
            decValue = -1 * decValue
          End If
          dTotalINCL = decValue
          Dim bFound As Boolean = False
          If iVATPercentage <> 0 Then
            Dim dProductAmountVATIncl As Decimal = Decimal.Round(dTotalINCL * iVATPercentage / 100, 2, MidpointRounding.AwayFromZero)
            Dim dIntermediateTotalINCL As Decimal = Decimal.Round(dTotalINCL + dProductAmountVATIncl, 2, MidpointRounding.AwayFromZero)
            ' A located VAT amount is enough to record the line. The total including VAT is
            ' written only if it is found too. The page, rectangle and suspect values written with
            ' each field are the variables handed to the preceding AmountExists call.
            If AmountExists(obLanguage, dProductAmountVATIncl, pageNumber, OCRSuspectPercentage, r, iIndex) > 0 Then
              oMgr.UpdateResultField(lineNbr.ToString & ᙵ.ᡖᙓ, pageNumber, dProductAmountVATIncl.ToString, r, OCRSuspectPercentage, obResults)
              oMgr.UpdateResultField(lineNbr.ToString & ᙵ.ᡀᙓ, obLine.PageNumber, dTotalINCL.ToString, obLine.Rectangle, obLine.OCRSuspectPercentage, obResults)
              If AmountExists(obLanguage, dIntermediateTotalINCL, pageNumber, OCRSuspectPercentage, r) > 0 Then
                oMgr.UpdateResultField(lineNbr.ToString & ᙵ.ᡚᙓ, pageNumber, dIntermediateTotalINCL.ToString, r, OCRSuspectPercentage, obResults)
                bFound = True
                Exit For
              Else
                bFound = True
                Exit For
              End If
            ElseIf AmountExists(obLanguage, dIntermediateTotalINCL, pageNumber, OCRSuspectPercentage, r, iIndex) > 0 Then
              ' Here only the total was found, so the computed VAT amount is written with an empty
              ' rectangle.
              oMgr.UpdateResultField(lineNbr.ToString & ᙵ.ᡙᙓ, pageNumber, dProductAmountVATIncl.ToString, New Rectangle, OCRSuspectPercentage, obResults)
              oMgr.UpdateResultField(lineNbr.ToString & ᙵ.ᡞᙓ, obLine.PageNumber, dTotalINCL.ToString, obLine.Rectangle, obLine.OCRSuspectPercentage, obResults)
              oMgr.UpdateResultField(lineNbr.ToString & ᙵ.ᡠᙓ, pageNumber, dIntermediateTotalINCL.ToString, r, OCRSuspectPercentage, obResults)
              bFound = True
              Exit For
            End If
          End If
          If bFound Then Exit For
          dTotalINCL = 0
        Catch
        End Try
      Next
      Return dTotalINCL <> 0
    End Function

  End Class
End Namespace

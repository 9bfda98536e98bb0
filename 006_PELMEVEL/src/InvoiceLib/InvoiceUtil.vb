' Reconciles OCR-read invoice amounts (VAT percentage, total VAT, total without and with VAT,
' deposit and discount) for the grand totals and for up to four VAT lines. Values come from
' OcrEngineProcessingResults through OcrFieldMgr. They are checked against each other and against
' a list of known percentages, rederived where one disagrees, and written back with a suspect flag
' and a confidence value. FuzzyLogicFields and CalcTotalFields are the entry points; they run each
' group through CalcFields or CalcFieldsTemporary, which call FuzzyLogicLine, which settles the
' rate with CalcPercentage. Every method uses the instance's m_ fields as shared scratch storage,
' so the values seen depend on call order.
Option Explicit On 
Option Strict On

Imports System.Drawing
Imports System.Xml.Serialization

Imports PELMEVEL.Lib
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Util
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.Util
Imports PELMEVEL.Util.XMLUtils


Namespace InvoiceLib
	''' <summary>
	''' The m_i fields are scratch amounts that CalcFields, CalcFieldsTemporary, CalcTotalFields and
	''' FuzzyLogicFields reset or reload before use. The m_b fields record which named result fields
	''' exist, which layout was detected and which groups came out suspect. Because every method
	''' writes these shared fields, two interleaved calls on one instance would overwrite each
	''' other's values.
	''' </summary>
	Friend Class InvoiceUtil

		''' <summary>
		''' Working value of the percentage or total being processed. InitializeFields loads the
		''' grand-total fields into these members. CalcFields and CalcFieldsTemporary then reuse
		''' them for whichever line or grand group they handle, so their meaning depends on the last
		''' call.
		''' </summary>
		Private m_iVATPercentage As Decimal
		Private m_iTotalVAT As Decimal
		Private m_iTotalDeposit As Decimal
		Private m_iTotalDiscount As Decimal
		Private m_iTotalWithoutVAT As Decimal
		Private m_iTotalWithVAT As Decimal
		''' <summary>
		''' Tolerance for the combined consistency check of a single-line invoice in
		''' CalcTotalFields; it is read only there and is compared against absolute differences in
		''' currency units.
		''' </summary>
		Private MAX_MARGIN As Decimal

		Private m_iVATPercentage_1 As Decimal
		Private m_iTotalVAT_1 As Decimal
		Private m_iTotalWithoutVAT_1 As Decimal
		Private m_iTotalWithVAT_1 As Decimal

		''' <summary>
		''' Set by InitializeFields from ExistsField: true when a result field with exactly that
		''' name is present, whatever its value, so a field holding zero still counts as present.
		''' </summary>
		Private m_bVATPercentage As Boolean
		Private m_bTotalVAT As Boolean
		Private m_bTotalDeposit As Boolean
		Private m_bTotalDiscount As Boolean
		Private m_bTotalWithoutVAT As Boolean
		Private m_bTotalWithVAT As Boolean

		Private m_bVATPercentage_1 As Boolean
		Private m_bTotalVAT_1 As Boolean
		Private m_bTotalWithoutVAT_1 As Boolean
		Private m_bTotalWithVAT_1 As Boolean

		Private m_bVATPercentage_2 As Boolean
		Private m_bVATPercentage_3 As Boolean
		Private m_bVATPercentage_4 As Boolean

		Private m_bSuspect As Boolean
		Private m_bSuspect1 As Boolean
		Private m_bSuspect2 As Boolean
		Private m_bSuspect3 As Boolean
		Private m_bSuspect4 As Boolean

		''' <summary>
		''' Layout flags set by FuzzyLogicFields. When all five are true, MatchLineValues compares
		''' horizontal positions of a percentage candidate; otherwise it compares vertical ones.
		''' </summary>
		Private m_bIsVerticalTotals As Boolean
		Private m_bIsVerticalLine1 As Boolean
		Private m_bIsVerticalLine2 As Boolean
		Private m_bIsVerticalLine3 As Boolean
		Private m_bIsVerticalLine4 As Boolean

		Friend Sub InitializeFields(ByRef obResults As OcrEngineProcessingResults)

			' OcrFieldMgr holds no state between calls here, so a fresh instance per call is
			' enough.
			Dim obFieldMgr As New OcrFieldMgr()

			' INITIALIZE MANDATORY FIELDS
			' NOTE: THE MANDATORY FIELDS HAVE A VALUE
			' EVEN IF THE FIELD IS NOT LOCATED IN THE DOCUMENT
			m_iVATPercentage = obFieldMgr.GetAmountField(obResults, "VAT Percentage")
			m_iTotalVAT = obFieldMgr.GetAmountField(obResults, "Total VAT")
			m_iTotalDeposit = obFieldMgr.GetAmountField(obResults, "Total Deposit")
			m_iTotalDiscount = obFieldMgr.GetAmountField(obResults, "Total Discount")
			m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, "Total Amount (VAT excl.)")
			m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, "Total Amount")

			' INITIALIZE MANDATORY FIELDS
			' NOTE: THE MANDATORY FIELDS HAVE A VALUE
			' EVEN IF THE FIELD IS NOT LOCATED IN THE DOCUMENT
			m_iVATPercentage_1 = obFieldMgr.GetAmountField(obResults, "1: Line VAT Percentage")
			m_iTotalVAT_1 = obFieldMgr.GetAmountField(obResults, "1: Line Total VAT")
			m_iTotalWithoutVAT_1 = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount (VAT excl.)")
			m_iTotalWithVAT_1 = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount")

			m_bVATPercentage = ExistsField(obResults, "VAT Percentage")
			m_bTotalVAT = ExistsField(obResults, "Total VAT")
			m_bTotalDeposit = ExistsField(obResults, "Total Deposit")
			m_bTotalDiscount = ExistsField(obResults, "Total Discount")
			m_bTotalWithoutVAT = ExistsField(obResults, "Total Amount (VAT excl.)")
			m_bTotalWithVAT = ExistsField(obResults, "Total Amount")

			m_bVATPercentage_1 = ExistsField(obResults, "1: Line VAT Percentage")
			m_bTotalVAT_1 = ExistsField(obResults, "1: Line Total VAT")
			m_bTotalWithoutVAT_1 = ExistsField(obResults, "1: Line Total Amount (VAT excl.)")
			m_bTotalWithVAT_1 = ExistsField(obResults, "1: Line Total Amount")

			m_bVATPercentage_2 = ExistsField(obResults, "2: Line VAT Percentage")
			m_bVATPercentage_3 = ExistsField(obResults, "3: Line VAT Percentage")
			m_bVATPercentage_4 = ExistsField(obResults, "4: Line VAT Percentage")

			'IF Overall Totals = line totals 
			If m_bVATPercentage_1 AndAlso Not m_bVATPercentage_2 AndAlso Not m_bVATPercentage_3 AndAlso Not m_bVATPercentage_4 AndAlso m_bTotalWithVAT Then

				' Each pair is handled on its own and only in the direction from nonzero to zero,
				' so a conflict between two nonzero values is left unchanged here.
				If m_iVATPercentage = 0 AndAlso Not m_iVATPercentage_1 = 0 Then
					m_iVATPercentage = m_iVATPercentage_1

					' The grand field is created first when absent, with an empty value and zero
					' confidence, so that it exists before the copy by name below; the percentage
					' is created with the Amount data type.
					If Not m_bVATPercentage Then
						obFieldMgr.AddResultField("VAT Percentage", OcrEngineResultFieldDataType.Amount, "", 0, obResults)
					End If

					obFieldMgr.SetAmountField(obResults, "VAT Percentage", "1: Line VAT Percentage")

				ElseIf Not m_iVATPercentage = 0 AndAlso m_iVATPercentage_1 = 0 Then
					m_iVATPercentage_1 = m_iVATPercentage

					If Not m_bVATPercentage_1 Then
						obFieldMgr.AddResultField("1: Line VAT Percentage", OcrEngineResultFieldDataType.Amount, "", 0, obResults)
					End If

					obFieldMgr.SetAmountField(obResults, "1: Line VAT Percentage", "VAT Percentage")
				End If

				If m_iTotalVAT = 0 AndAlso Not m_iTotalVAT_1 = 0 Then
					m_iTotalVAT = m_iTotalVAT_1

					If Not m_bTotalVAT Then
						' Amount fields are created with the Number data type, unlike the
						' percentage. The credit-note pass in CalcTotalFields takes the absolute
						' value of Number fields only.
						obFieldMgr.AddResultField("Total VAT", OcrEngineResultFieldDataType.Number, "", 0, obResults)
					End If

					obFieldMgr.SetAmountField(obResults, "Total VAT", "1: Line Total VAT")

				ElseIf Not m_iTotalVAT = 0 AndAlso m_iTotalVAT_1 = 0 Then
					m_iTotalVAT_1 = m_iTotalVAT

					If Not m_bTotalVAT_1 Then
						obFieldMgr.AddResultField("1: Line Total VAT", OcrEngineResultFieldDataType.Number, "", 0, obResults)
					End If

					obFieldMgr.SetAmountField(obResults, "1: Line Total VAT", "Total VAT")
				End If

				If m_iTotalWithoutVAT = 0 AndAlso Not m_iTotalWithoutVAT_1 = 0 Then
					m_iTotalWithoutVAT = m_iTotalWithoutVAT_1

					If Not m_bTotalWithoutVAT Then
						obFieldMgr.AddResultField("Total Amount (VAT excl.)", OcrEngineResultFieldDataType.Number, "", 0, obResults)
					End If

					obFieldMgr.SetAmountField(obResults, "Total Amount (VAT excl.)", "1: Line Total Amount (VAT excl.)")

				ElseIf Not m_iTotalWithoutVAT = 0 AndAlso m_iTotalWithoutVAT_1 = 0 Then
					m_iTotalWithoutVAT_1 = m_iTotalWithoutVAT

					If Not m_bTotalWithoutVAT_1 Then
						obFieldMgr.AddResultField("1: Line Total Amount (VAT excl.)", OcrEngineResultFieldDataType.Number, "", 0, obResults)
					End If

					obFieldMgr.SetAmountField(obResults, "1: Line Total Amount (VAT excl.)", "Total Amount (VAT excl.)")
				End If

				If m_iTotalWithVAT = 0 AndAlso Not m_iTotalWithVAT_1 = 0 Then
					m_iTotalWithVAT = m_iTotalWithVAT_1

					If Not m_bTotalWithVAT Then
						obFieldMgr.AddResultField("Total Amount", OcrEngineResultFieldDataType.Number, "", 0, obResults)
					End If

					obFieldMgr.SetAmountField(obResults, "Total Amount", "1: Line Total Amount")

				ElseIf Not m_iTotalWithVAT = 0 AndAlso m_iTotalWithVAT_1 = 0 Then
					m_iTotalWithVAT_1 = m_iTotalWithVAT

					If Not m_bTotalWithVAT_1 Then
						obFieldMgr.AddResultField("1: Line Total Amount", OcrEngineResultFieldDataType.Number, "", 0, obResults)
					End If

					obFieldMgr.SetAmountField(obResults, "1: Line Total Amount", "Total Amount")
				End If

			End If

		End Sub

		''' <summary>
		''' Chooses the VAT percentage for a group. A nonzero given percentage that rounds to an
		''' entry of sPerc is returned unchanged as its absolute value. Otherwise three candidates
		''' are derived, each times 100: VAT ÷ net, VAT ÷ (gross − VAT) and (gross − net) ÷ net. A
		''' candidate qualifies when it is nonzero and its whole-number rounding is in sPerc; the
		''' result is that rounding, or 0 when none qualifies. Example with sPerc holding 6 and 21
		''' but not 5: net 100, VAT 6, gross 121 gives 6.00, 5.22 and 21.00. The first and third
		''' qualify, and the lower, 6, wins.
		''' </summary>
		Private Function CalcPercentage(ByVal iVATPercentage As Decimal, ByVal _TotalWithoutVAT As Decimal, ByVal _TotalVAT As Decimal, ByVal _TotalWithVAT As Decimal, ByVal sPerc As ArrayList) As Decimal

			Dim obFieldMgr As New OcrFieldMgr()

			Dim bIsPercentage As Boolean
			' Rounding away from zero before the lookup means 20.5 is checked as 21 and −20.5 as
			' −21.
			bIsPercentage = obFieldMgr.IsKnownPercentage(Math.Round(iVATPercentage, 0, MidpointRounding.AwayFromZero), sPerc)
			If bIsPercentage AndAlso Not iVATPercentage = 0 Then
				' Math.Abs yields a positive rate when the percentage was read as negative, as on
				' a credit note.
				Return Math.Abs(iVATPercentage)
			End If


			' iVat1, iVat2 and iWithVAT keep two decimals for comparing candidates. iFldValue,
			' iWithoutVAT and iFldValue2 hold the same three values rounded to whole numbers, and
			' one of these is what gets returned.
			Dim iWithoutVAT As Decimal = 0
			Dim iWithVAT As Decimal = 0

			Dim iFldValue As Decimal = 0
			Dim iFldValue2 As Decimal = 0

			Dim iVat1 As Decimal = 0
			Dim iVat2 As Decimal = 0
			' With no net total the first and third candidates stay 0 and cannot qualify, which
			' also avoids dividing by zero.
			If Not _TotalWithoutVAT = 0 Then
				iVat1 = Math.Round(_TotalVAT / _TotalWithoutVAT * 100, 2, MidpointRounding.AwayFromZero)
				iWithVAT = Math.Round(100 * (_TotalWithVAT - _TotalWithoutVAT) / _TotalWithoutVAT, 2, MidpointRounding.AwayFromZero)
				iFldValue = Math.Round(_TotalVAT / _TotalWithoutVAT * 100, 0, MidpointRounding.AwayFromZero)
				iFldValue2 = Math.Round(100 * (_TotalWithVAT - _TotalWithoutVAT) / _TotalWithoutVAT, 0, MidpointRounding.AwayFromZero)
			End If

			' Gross minus VAT stands in for the net total, so this candidate still works when only
			' gross and VAT were read.
			If Not _TotalWithVAT - _TotalVAT = 0 Then
				iVat2 = Math.Round(100 * _TotalVAT / (_TotalWithVAT - _TotalVAT), 2, MidpointRounding.AwayFromZero)
				iWithoutVAT = Math.Round(100 * _TotalVAT / (_TotalWithVAT - _TotalVAT), 0, MidpointRounding.AwayFromZero)
			End If

			Dim b1 As Boolean = obFieldMgr.IsKnownPercentage(Math.Round(iVat1, 0, MidpointRounding.AwayFromZero), sPerc) AndAlso Not iVat1 = 0
			Dim b2 As Boolean = obFieldMgr.IsKnownPercentage(Math.Round(iVat2, 0, MidpointRounding.AwayFromZero), sPerc) AndAlso Not iVat2 = 0

			Dim b3 As Boolean = obFieldMgr.IsKnownPercentage(Math.Round(iWithVAT, 0, MidpointRounding.AwayFromZero), sPerc) AndAlso Not iWithVAT = 0

			' Exactly one qualifying candidate is taken directly; with two, the lower two-decimal
			' value wins.
			If b1 AndAlso Not b2 AndAlso Not b3 Then
				'OK ONLY iVat1 IS THE CORRECT VALUE 
				iVATPercentage = iFldValue
			ElseIf Not b1 AndAlso b2 AndAlso Not b3 Then
				'OK ONLY iVat2 IS THE CORRECT VALUE 
				iVATPercentage = iWithoutVAT
			ElseIf Not b1 AndAlso Not b2 AndAlso b3 Then
				'OK ONLY iVat3 IS THE CORRECT VALUE 
				iVATPercentage = iFldValue2
			ElseIf b1 AndAlso b2 AndAlso Not b3 Then
				'CHOOSE THE LOWEST Val1-Val2
				If iVat1 < iVat2 Then
					iVATPercentage = iFldValue
				Else
					iVATPercentage = iWithoutVAT
				End If
			ElseIf b1 AndAlso Not b2 AndAlso b3 Then
				'CHOOSE THE LOWEST Val1-Val3
				If iVat1 < iWithVAT Then
					iVATPercentage = iFldValue
				Else
					iVATPercentage = iFldValue2
				End If
			ElseIf Not b1 AndAlso b2 AndAlso b3 Then
				'CHOOSE THE LOWEST Val2-Val3
				If iVat2 < iWithVAT Then
					iVATPercentage = iWithoutVAT
				Else
					iVATPercentage = iFldValue2
				End If
			ElseIf b1 AndAlso b2 AndAlso b3 Then
				' All three qualify. Each deviation is the distance of a candidate from its own
				' whole-number rounding, and the candidate closest to a whole number wins, with
				' ties going to the earlier one. Example: 21.00, 20.96 and 21.30 give deviations
				' 0, 0.04 and 0.30, so 21 from the first is chosen. The three tests cover every
				' ordering, so one of them always assigns.
				Dim dev1 As Decimal = Math.Abs(iVat1 - iFldValue)
				Dim dev2 As Decimal = Math.Abs(iVat2 - iWithoutVAT)
				Dim dev3 As Decimal = Math.Abs(iWithVAT - iFldValue2)
				If dev1 <= dev2 AndAlso dev1 <= dev3 Then
					iVATPercentage = iFldValue
				ElseIf dev2 <= dev1 AndAlso dev2 <= dev3 Then
					iVATPercentage = iWithoutVAT
				ElseIf dev3 <= dev1 AndAlso dev3 <= dev2 Then
					iVATPercentage = iFldValue2
				End If
			Else
				' No candidate qualifies, so 0 is returned and FuzzyLogicLine then works with a
				' zero percentage.
				iVATPercentage = 0
			End If

			Return Math.Abs(iVATPercentage)

		End Function

		Private Sub MatchLineValues(ByRef obResults As OcrEngineProcessingResults, ByVal sField As String, ByVal fld As CalcNumberField, ByVal bField As Boolean, ByVal bField_1 As Boolean, ByVal bField_2 As Boolean, ByVal bField_3 As Boolean, ByVal bField_4 As Boolean)

			' this is the procedure with the "fuzzy logic" for Line Values

			Dim obFieldMgr As New OcrFieldMgr()
			' GetFieldRectangle returns an empty rectangle for a missing field. An absent grand
			' field therefore has coordinate 0, which the tests below treat as no upper bound for
			' the last line.
			Dim iRect As Rectangle = GetFieldRectangle(obResults, sField)

			Dim rectCol1 As Rectangle = GetFieldRectangle(obResults, FieldNames.ColumnField1 & sField)
			Dim rectCol2 As Rectangle = GetFieldRectangle(obResults, FieldNames.ColumnField2 & sField)
			Dim rectCol3 As Rectangle = GetFieldRectangle(obResults, FieldNames.ColumnField3 & sField)
			Dim rectCol4 As Rectangle = GetFieldRectangle(obResults, FieldNames.ColumnField4 & sField)

			' Horizontal comparison is used only when the totals and all four line groups were
			' found to run vertically; otherwise the Y coordinates decide.
			If m_bIsVerticalTotals AndAlso m_bIsVerticalLine1 AndAlso m_bIsVerticalLine2 AndAlso m_bIsVerticalLine3 AndAlso m_bIsVerticalLine4 Then

				If bField_1 AndAlso bField_2 AndAlso bField_3 AndAlso bField_4 Then
					If fld.Rectangle.X >= rectCol1.X AndAlso fld.Rectangle.X <= rectCol2.X Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line1Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.X >= rectCol2.X AndAlso fld.Rectangle.X <= rectCol3.X Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line2Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.X >= rectCol3.X AndAlso fld.Rectangle.X <= rectCol4.X Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line3Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.X >= rectCol4.X AndAlso (fld.Rectangle.X <= iRect.X OrElse iRect.X = 0) Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line4Name & sField, fld.Value, False, fld.OCRSuspectPercentage)
					Else
						obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
					End If
				End If
				If bField_1 AndAlso bField_2 AndAlso bField_3 AndAlso Not bField_4 Then
					If fld.Rectangle.X >= rectCol1.X AndAlso fld.Rectangle.X <= rectCol2.X Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line1Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.X >= rectCol2.X AndAlso fld.Rectangle.X <= rectCol3.X Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line2Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.X >= rectCol3.X AndAlso (fld.Rectangle.X <= iRect.X OrElse iRect.X = 0) Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line3Name & sField, fld.Value, False, fld.OCRSuspectPercentage)
					Else
						obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
					End If
				End If

				If bField_1 AndAlso bField_2 AndAlso Not bField_3 AndAlso Not bField_4 Then
					If fld.Rectangle.X >= rectCol1.X AndAlso fld.Rectangle.X <= rectCol2.X Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line1Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.X >= rectCol2.X AndAlso (fld.Rectangle.X <= iRect.X OrElse iRect.X = 0) Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line2Name & sField, fld.Value, False, fld.OCRSuspectPercentage)
					Else
						obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
					End If
				End If

				If bField_1 AndAlso Not bField_2 AndAlso Not bField_3 AndAlso Not bField_4 Then
					If fld.Rectangle.X >= rectCol1.X AndAlso (fld.Rectangle.X <= iRect.X OrElse iRect.X = 0) Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line1Name & sField, fld.Value, False, fld.OCRSuspectPercentage)
					Else
						obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
					End If
				End If

				' With no line fields present, the candidate goes to the grand field; in this
				' layout bField is not checked.
				If Not bField_1 AndAlso Not bField_2 AndAlso Not bField_3 AndAlso Not bField_4 Then
					obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
				End If
			Else

				If bField_1 AndAlso bField_2 AndAlso bField_3 AndAlso bField_4 Then
					If fld.Rectangle.Y >= rectCol1.Y AndAlso fld.Rectangle.Y <= rectCol2.Y Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line1Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.Y >= rectCol2.Y AndAlso fld.Rectangle.Y <= rectCol3.Y Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line2Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.Y >= rectCol3.Y AndAlso fld.Rectangle.Y <= rectCol4.Y Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line3Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.Y >= rectCol4.Y AndAlso (fld.Rectangle.Y <= iRect.Y OrElse iRect.Y = 0) Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line4Name & sField, fld.Value, False, fld.OCRSuspectPercentage)
					Else
						obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
					End If
				End If
				If bField_1 AndAlso bField_2 AndAlso bField_3 AndAlso Not bField_4 Then
					If fld.Rectangle.Y >= rectCol1.Y AndAlso fld.Rectangle.Y <= rectCol2.Y Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line1Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.Y >= rectCol2.Y AndAlso fld.Rectangle.Y <= rectCol3.Y Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line2Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.Y >= rectCol3.Y AndAlso (fld.Rectangle.Y <= iRect.Y OrElse iRect.Y = 0) Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line3Name & sField, fld.Value, False, fld.OCRSuspectPercentage)
					Else
						obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
					End If
				End If

				If bField_1 AndAlso bField_2 AndAlso Not bField_3 AndAlso Not bField_4 Then
					If fld.Rectangle.Y >= rectCol1.Y AndAlso fld.Rectangle.Y <= rectCol2.Y Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line1Name & sField, fld.Value, False, fld.OCRSuspectPercentage)

					ElseIf fld.Rectangle.Y >= rectCol2.Y AndAlso (fld.Rectangle.Y <= iRect.Y OrElse iRect.Y = 0) Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line2Name & sField, fld.Value, False, fld.OCRSuspectPercentage)
					Else
						obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
					End If
				End If

				If bField_1 AndAlso Not bField_2 AndAlso Not bField_3 AndAlso Not bField_4 Then
					If fld.Rectangle.Y >= rectCol1.Y AndAlso (fld.Rectangle.Y <= iRect.Y OrElse iRect.Y = 0) Then
						obFieldMgr.SetAmountField(obResults, FieldNames.Line1Name & sField, fld.Value, False, fld.OCRSuspectPercentage)
					Else
						obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
					End If
				End If

				' In this layout the grand field is written only when it exists.
				If bField AndAlso Not bField_1 AndAlso Not bField_2 AndAlso Not bField_3 AndAlso Not bField_4 Then
					obFieldMgr.SetAmountField(obResults, sField, fld.Value, False, fld.OCRSuspectPercentage)
				End If
			End If
		End Sub

		''' <summary>
		''' Returns true when every field whose name contains sFldType lies within 100 units
		''' horizontally of the reference field, so the group forms one column. The first matching
		''' field with a nonzero X becomes the reference. Example: reference X 1200 accepts 1101 to
		''' 1299 and rejects 1100 and 1300. With no matching field the result is true.
		''' </summary>
		Private Function IsVertical(ByVal obResults As OcrEngineProcessingResults, ByVal sFldType As String) As Boolean

			Dim bRes As Boolean = True

			Dim iX As Integer = 0
			For Each fld As OcrEngineResultField In obResults.Fields

				If fld.Name.IndexOf(sFldType) <> -1 Then

					If iX = 0 Then iX = fld.ResultRectangle.X

					If (iX - 100 >= fld.ResultRectangle.X) OrElse (fld.ResultRectangle.X >= iX + 100) Then
						bRes = False
						Exit For
					End If
				End If
			Next
			Return bRes

		End Function

		''' <summary>
		''' Same column test as IsVertical, applied by exact name to the Total VAT, Total Deposit,
		''' Total Discount and net-total fields; the Total Amount field takes no part in it.
		''' </summary>
		Private Function IsVerticalTotals(ByVal obResults As OcrEngineProcessingResults) As Boolean

			Dim bRes As Boolean = True
			Dim iX As Integer = 0

			For Each fld As OcrEngineResultField In obResults.Fields

				Select Case fld.Name

					Case FieldNames.TotalVAT, FieldNames.TotalDeposit, FieldNames.TotalDiscount, FieldNames.TotalAmountWithoutVAT

						If iX = 0 Then iX = fld.ResultRectangle.X

						If (iX - 100 >= fld.ResultRectangle.X) OrElse (fld.ResultRectangle.X >= iX + 100) Then
							bRes = False
						End If
				End Select

				If Not bRes Then Exit For

			Next

			Return bRes

		End Function

		''' <summary>
		''' Returns the rectangle of the first field with exactly this name, or an empty Rectangle
		''' at 0,0 when there is none; callers read a 0 coordinate as absent.
		''' </summary>
		Private Function GetFieldRectangle(ByVal obResults As OcrEngineProcessingResults, ByVal sField As String) As Rectangle

			Dim iRect As New Rectangle
			For Each fld As OcrEngineResultField In obResults.Fields
				If fld.Name = sField Then
					iRect = fld.ResultRectangle
					Exit For
				End If
			Next
			Return iRect

		End Function

		''' <summary>
		''' True when any field name contains the line number followed by FieldNames.LinePostfix, so
		''' any field of that line counts, not one specific field.
		''' </summary>
		Private Function ExistsFieldLine(ByVal obResults As OcrEngineProcessingResults, ByVal iLineNbr As Integer) As Boolean

			Dim sLineNbr As String

			For Each fld As OcrEngineResultField In obResults.Fields
				sLineNbr = iLineNbr.ToString & FieldNames.LinePostfix
				If fld.Name.IndexOf(sLineNbr) <> -1 Then Return True
			Next

			Return False
		End Function

		''' <summary>
		''' Exact-name lookup over all result fields; Shared, so it needs no instance state.
		''' </summary>
		Friend Shared Function ExistsField(ByVal obResults As OcrEngineProcessingResults, ByVal sField As String) As Boolean
			For Each fld As OcrEngineResultField In obResults.Fields
				If fld.Name = sField Then Return True
			Next
			Return False
		End Function

		''' <summary>
		''' Normalises each present VAT line and then the grand totals through CalcFields, and
		''' reconciles the totals with the lines. With several lines and a suspect result, the grand
		''' totals are replaced by line sums. With one line, the grand totals are copied onto that
		''' line when they hold together. Finally, on a credit note whose line sums are all
		''' negative, every Number-type field is made positive. The suspect flags are reset here, so
		''' an earlier call's results do not carry over.
		''' </summary>
		Friend Sub CalcTotalFields(ByRef obResults As OcrEngineProcessingResults)

			Dim obFieldMgr As New OcrFieldMgr()

			Dim iLines As Integer = 0
			Dim iLineNbr As Integer = 0
			For iX As Integer = 1 To 4
				' iLineNbr ends as the highest present line number; only the iLines = 1 case uses
				' it, where it identifies that single line.
				If ExistsFieldLine(obResults, iX) Then
					iLines += 1
					iLineNbr = iX
				End If
			Next

			m_bSuspect1 = False
			m_bSuspect2 = False
			m_bSuspect3 = False
			m_bSuspect4 = False
			m_bSuspect = False

			If iLines > 0 Then

				' CALCULATE EVERY LINE OF VAT ITEMS
				If ExistsFieldLine(obResults, 1) Then m_bSuspect1 = CalcFields(1, obResults)
				If ExistsFieldLine(obResults, 2) Then m_bSuspect2 = CalcFields(2, obResults)
				If ExistsFieldLine(obResults, 3) Then m_bSuspect3 = CalcFields(3, obResults)
				If ExistsFieldLine(obResults, 4) Then m_bSuspect4 = CalcFields(4, obResults)

			End If

			' THEN CALCULATE THE GRAND TOTALS
			m_bSuspect = CalcFields(0, obResults)

			' InitializeFields runs after CalcFields so the members and the single-line copy see
			' the values CalcFields wrote back.
			InitializeFields(obResults)

			' INITIALISATION TOTAL
			m_iVATPercentage = 0
			' Totals are cleared after InitializeFields loaded them. Deposit and discount keep
			' their loaded values and are not used further in this method.
			m_iTotalVAT = 0
			m_iTotalWithoutVAT = 0
			m_iTotalWithVAT = 0


			' CALCULATE TOTAL FIELDS
			If iLines >= 1 Then

				' The line sums are checked only when no group came out suspect. The percentage
				' sum serves only as a nonzero test on the line percentages.
				If Not m_bSuspect1 AndAlso Not m_bSuspect2 AndAlso Not m_bSuspect3 AndAlso Not m_bSuspect4 AndAlso Not m_bSuspect Then

					Dim decVatPercentage As Decimal = obFieldMgr.GetAmountField(obResults, "1: Line VAT Percentage") + obFieldMgr.GetAmountField(obResults, "2: Line VAT Percentage") + obFieldMgr.GetAmountField(obResults, "3: Line VAT Percentage") + obFieldMgr.GetAmountField(obResults, "4: Line VAT Percentage")

					If Not decVatPercentage = 0 Then

						Dim result As Decimal = obFieldMgr.GetAmountField(obResults, "1: Line Total VAT") + obFieldMgr.GetAmountField(obResults, "2: Line Total VAT") + obFieldMgr.GetAmountField(obResults, "3: Line Total VAT") + obFieldMgr.GetAmountField(obResults, "4: Line Total VAT")
						Dim totalVAT As Decimal = obFieldMgr.GetAmountField(obResults, "Total VAT")

						' Exact decimal equality: lines of 10.50 and 4.20 against a Total VAT of
						' 14.70 pass, while 14.71 marks the totals suspect. The net totals are
						' compared only when the VAT matched.
						m_bSuspect = Not (result = totalVAT)

						If m_bSuspect = False Then

							Dim resultAmountWithoutVAT As Decimal = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount (VAT excl.)") + obFieldMgr.GetAmountField(obResults, "2: Line Total Amount (VAT excl.)") + obFieldMgr.GetAmountField(obResults, "3: Line Total Amount (VAT excl.)") + obFieldMgr.GetAmountField(obResults, "4: Line Total Amount (VAT excl.)")
							Dim totalAmountWithoutVAT As Decimal = obFieldMgr.GetAmountField(obResults, "Total Amount (VAT excl.)")

							m_bSuspect = Not (resultAmountWithoutVAT = totalAmountWithoutVAT)
						End If
					End If
				End If

				' MATCH LINES
				If m_bSuspect AndAlso iLines > 1 Then

					' With several lines and suspect totals, the grand values are rebuilt as line
					' sums and the grand percentage is written as 0. All four are written not
					' suspect with zero confidence.
					m_iVATPercentage = 0
					m_iTotalVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total VAT") + obFieldMgr.GetAmountField(obResults, "2: Line Total VAT") + obFieldMgr.GetAmountField(obResults, "3: Line Total VAT") + obFieldMgr.GetAmountField(obResults, "4: Line Total VAT")
					m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount (VAT excl.)") + obFieldMgr.GetAmountField(obResults, "2: Line Total Amount (VAT excl.)") + obFieldMgr.GetAmountField(obResults, "3: Line Total Amount (VAT excl.)") + obFieldMgr.GetAmountField(obResults, "4: Line Total Amount (VAT excl.)")
					m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount") + obFieldMgr.GetAmountField(obResults, "2: Line Total Amount") + obFieldMgr.GetAmountField(obResults, "3: Line Total Amount") + obFieldMgr.GetAmountField(obResults, "4: Line Total Amount")

					' WRITE THE VALUES BACK INTO THE OcrEngineProcessingResults OBJECT
					obFieldMgr.SetAmountField(obResults, "VAT Percentage", m_iVATPercentage.ToString, False, 0)
					obFieldMgr.SetAmountField(obResults, "Total VAT", m_iTotalVAT.ToString, False, 0)
					obFieldMgr.SetAmountField(obResults, "Total Amount (VAT excl.)", m_iTotalWithoutVAT.ToString, False, 0)
					obFieldMgr.SetAmountField(obResults, "Total Amount", m_iTotalWithVAT.ToString, False, 0)

				End If


				' Single line: when that line is suspect but the grand totals are not, the grand
				' values overwrite the line.
				If iLines = 1 Then

					If m_bSuspect1 OrElse m_bSuspect2 OrElse m_bSuspect3 OrElse m_bSuspect4 Then

						If Not m_bSuspect Then

							m_iVATPercentage = obFieldMgr.GetAmountField(obResults, "VAT Percentage")
							m_iTotalVAT = obFieldMgr.GetAmountField(obResults, "Total VAT")
							m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, "Total Amount (VAT excl.)")
							m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, "Total Amount")

							' SET LINE VALUES
							obFieldMgr.SetAmountField(obResults, iLineNbr.ToString & ": Line VAT Percentage", m_iVATPercentage.ToString, False, 0)
							obFieldMgr.SetAmountField(obResults, iLineNbr.ToString & ": Line Total VAT", m_iTotalVAT.ToString, False, 0)
							obFieldMgr.SetAmountField(obResults, iLineNbr.ToString & ": Line Total Amount (VAT excl.)", m_iTotalWithoutVAT.ToString, False, 0)
							obFieldMgr.SetAmountField(obResults, iLineNbr.ToString & ": Line Total Amount", m_iTotalWithVAT.ToString, False, 0)

						End If
					End If

					' Grand values are reloaded and copied onto the line again when two checks lie
					' within MAX_MARGIN: gross − VAT − net, and net × percentage ÷ 100 − VAT.
					' Example: net 100, VAT 21, percentage 21, gross 121 gives 0 for both, so the
					' line receives these four values.
					m_iVATPercentage = obFieldMgr.GetAmountField(obResults, "VAT Percentage")
					m_iTotalVAT = obFieldMgr.GetAmountField(obResults, "Total VAT")
					m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, "Total Amount (VAT excl.)")
					m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, "Total Amount")

					' GET A CHANCE THAT THE FIELDS COMBINED ARE OK !
					If Math.Abs(m_iTotalWithVAT - m_iTotalVAT - m_iTotalWithoutVAT) <= MAX_MARGIN AndAlso Math.Abs(((m_iTotalWithoutVAT * m_iVATPercentage) / 100) - m_iTotalVAT) <= MAX_MARGIN Then

						'SET THE VALUES 

						obFieldMgr.SetAmountField(obResults, iLineNbr.ToString & ": Line VAT Percentage", m_iVATPercentage.ToString, False, 0)
						obFieldMgr.SetAmountField(obResults, iLineNbr.ToString & ": Line Total VAT", m_iTotalVAT.ToString, False, 0)
						obFieldMgr.SetAmountField(obResults, iLineNbr.ToString & ": Line Total Amount (VAT excl.)", m_iTotalWithoutVAT.ToString, False, 0)
						obFieldMgr.SetAmountField(obResults, iLineNbr.ToString & ": Line Total Amount", m_iTotalWithVAT.ToString, False, 0)

					End If
				End If
			End If

			' CHECK THE FIELDS FOR A CREDIT NOTE
			If obResults.Fields.FindValue("InvoiceType") = "C" Then

				' The line sums, not the grand fields, decide whether signs are flipped on a
				' credit note.
				m_iTotalVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total VAT") + _
					obFieldMgr.GetAmountField(obResults, "2: Line Total VAT") + _
					obFieldMgr.GetAmountField(obResults, "3: Line Total VAT") + _
					obFieldMgr.GetAmountField(obResults, "4: Line Total VAT")
				m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount (VAT excl.)") + _
					obFieldMgr.GetAmountField(obResults, "2: Line Total Amount (VAT excl.)") + _
					obFieldMgr.GetAmountField(obResults, "3: Line Total Amount (VAT excl.)") + _
					obFieldMgr.GetAmountField(obResults, "4: Line Total Amount (VAT excl.)")
				m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount") + _
					obFieldMgr.GetAmountField(obResults, "2: Line Total Amount") + _
					obFieldMgr.GetAmountField(obResults, "3: Line Total Amount") + _
					obFieldMgr.GetAmountField(obResults, "4: Line Total Amount")

				' All three sums must be negative; a mixed-sign result leaves every field as read.
				If m_iTotalWithoutVAT < 0 AndAlso m_iTotalVAT < 0 AndAlso m_iTotalWithVAT < 0 Then

					For Each resField As OcrEngineResultField In obResults.Fields
						If resField.DataType = OcrEngineResultFieldDataType.Number Then
							' Each Number-type field is replaced by its absolute value, formatted
							' by Convert.ToString in the current culture. Fields of other data
							' types keep their sign, such as the percentage fields
							' InitializeFields creates as Amount.
							resField.Value = Convert.ToString(Math.Abs(obFieldMgr.GetDecimalValue(resField.Value)))
						End If
					Next

				End If

			End If

		End Sub

		''' <summary>
		''' Processes one group: line iProcessFieldNbr, or the grand totals when it is 0. It reads
		''' the group's amounts with their suspect flags and confidence values and lets
		''' FuzzyLogicLine correct them in place. It then writes all of them back with the resulting
		''' flag and the original confidences, and returns whether the group is suspect. Deposit and
		''' discount belong only to the grand group and stay 0 for lines.
		''' </summary>
		Private Function CalcFields(ByVal iProcessFieldNbr As Integer, ByRef obResults As OcrEngineProcessingResults) As Boolean

			Dim obFieldMgr As New OcrFieldMgr()

			' HULPVARS.
			Dim bPercUnknown As Boolean = True
			Dim bVATUnknown As Boolean = True
			' Deposit and discount start as not suspect and the other amounts as suspect. The line
			' branch never reads deposit or discount, so their starting values reach
			' FuzzyLogicLine unchanged.
			Dim bDepositUnknown As Boolean = False
			Dim bDiscountUnknown As Boolean = False
			Dim bTotalVATUnknown As Boolean = True
			Dim bTotalUnknown As Boolean = True

			Dim iVATPercUnknown As Decimal = 0
			Dim iVATUnknown As Decimal = 0
			Dim iDepositUnknown As Decimal = 0
			Dim iDiscountUnknown As Decimal = 0
			Dim iTotalVATUnknown As Decimal = 0
			Dim iTotalUnknown As Decimal = 0

			m_iVATPercentage = 0
			m_iTotalVAT = 0
			m_iTotalDeposit = 0
			m_iTotalDiscount = 0
			m_iTotalWithoutVAT = 0
			m_iTotalWithVAT = 0

			'if iProcessFieldNbr is numeric than iProcessFieldNbr represents
			'a line number, otherwise iProcessFieldNbr=0 and we process the
			'total fields

			If Not iProcessFieldNbr = 0 Then
				m_iVATPercentage = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineVATPercentage, bPercUnknown, iVATPercUnknown)
				m_iTotalVAT = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalVAT, bVATUnknown, iVATUnknown)
				' bTotalVATUnknown and iTotalVATUnknown hold the flag and confidence of the net
				' total; FuzzyLogicLine receives that flag as the suspect flag for the amount
				' without VAT.
				m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalAmountWithoutVAT, bTotalVATUnknown, iTotalVATUnknown)
				m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalAmount, bTotalUnknown, iTotalUnknown)
			Else
				m_iVATPercentage = obFieldMgr.GetAmountField(obResults, FieldNames.VATPercentage, bPercUnknown, iVATPercUnknown)
				m_iTotalVAT = obFieldMgr.GetAmountField(obResults, FieldNames.TotalVAT, bVATUnknown, iVATUnknown)
				m_iTotalDeposit = obFieldMgr.GetAmountField(obResults, FieldNames.TotalDeposit, bDepositUnknown, iDepositUnknown)
				m_iTotalDiscount = obFieldMgr.GetAmountField(obResults, FieldNames.TotalDiscount, bDiscountUnknown, iDiscountUnknown)
				m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, FieldNames.TotalAmountWithoutVAT, bTotalVATUnknown, iTotalVATUnknown)
				m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, FieldNames.TotalAmount, bTotalUnknown, iTotalUnknown)
			End If

			' FuzzyLogicLine may change every amount passed by reference, so the writes below
			' carry the corrected values, not the OCR ones.
			m_bSuspect = FuzzyLogicLine(m_iVATPercentage, m_iTotalVAT, bVATUnknown, m_iTotalDeposit, bDepositUnknown, m_iTotalDiscount, bDiscountUnknown, m_iTotalWithoutVAT, bTotalVATUnknown, m_iTotalWithVAT, bTotalUnknown, obResults.VATPercentages)

			If Not iProcessFieldNbr = 0 Then
				obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineVATPercentage, m_iVATPercentage.ToString, m_bSuspect, iVATPercUnknown)
				obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalVAT, m_iTotalVAT.ToString, m_bSuspect, iVATUnknown)
				obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalAmountWithoutVAT, m_iTotalWithoutVAT.ToString, m_bSuspect, iTotalVATUnknown)
				obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalAmount, m_iTotalWithVAT.ToString, m_bSuspect, iTotalUnknown)
			Else
				obFieldMgr.SetAmountField(obResults, FieldNames.VATPercentage, m_iVATPercentage.ToString, m_bSuspect, iVATPercUnknown)
				obFieldMgr.SetAmountField(obResults, FieldNames.TotalVAT, m_iTotalVAT.ToString, m_bSuspect, iVATUnknown)
				obFieldMgr.SetAmountField(obResults, FieldNames.TotalDeposit, m_iTotalDeposit.ToString, m_bSuspect, iDepositUnknown)
				obFieldMgr.SetAmountField(obResults, FieldNames.TotalDiscount, m_iTotalDiscount.ToString, m_bSuspect, iDiscountUnknown)
				obFieldMgr.SetAmountField(obResults, FieldNames.TotalAmountWithoutVAT, m_iTotalWithoutVAT.ToString, m_bSuspect, iTotalVATUnknown)
				obFieldMgr.SetAmountField(obResults, FieldNames.TotalAmount, m_iTotalWithVAT.ToString, m_bSuspect, iTotalUnknown)
			End If

			' A group whose VAT, net and gross are all zero after correction is reported suspect,
			' although the zeros were already written with the earlier flag.
			If m_iTotalVAT = 0 AndAlso m_iTotalWithoutVAT = 0 AndAlso m_iTotalWithVAT = 0 Then m_bSuspect = True

			Return m_bSuspect

		End Function

		''' <summary>
		''' Retries one group with a trial percentage iVATPercentage, where 0 means keep the stored
		''' one. A nonzero trial applies only when the stored percentage is 0 or not in
		''' obResults.VATPercentages. FuzzyLogicLine then derives the amounts. Each Amount-type OCR
		''' candidate is compared with every derived amount whose grand field exists and is nonzero.
		''' That amount and the percentage are written with a suspect flag that is true unless the
		''' candidate equals the amount, so the last candidate in obAmountList decides the flag.
		''' </summary>
		Private Sub CalcFieldsTemporary(ByVal iProcessFieldNbr As Integer, ByVal iVATPercentage As Decimal, ByVal obAmountList As CalcNumberFieldCollection, ByRef obResults As OcrEngineProcessingResults)

			Dim obFieldMgr As New OcrFieldMgr()

			' HULPVARS.
			Dim bPercUnknown As Boolean = True
			Dim bVATUnknown As Boolean = True
			Dim bDepositUnknown As Boolean = False
			Dim bDiscountUnknown As Boolean = False
			Dim bTotalVATUnknown As Boolean = True
			Dim bTotalUnknown As Boolean = True

			Dim iVATPercUnknown As Decimal = 0
			Dim iVATUnknown As Decimal = 0
			Dim iDepositUnknown As Decimal = 0
			Dim iDiscountUnknown As Decimal = 0
			Dim iTotalVATUnknown As Decimal = 0
			Dim iTotalUnknown As Decimal = 0

			'if iProcessFieldNbr is numeric than iProcessFieldNbr represents
			'a line number, otherwise iProcessFieldNbr=0 and we process the
			'total fields

			If Not iProcessFieldNbr = 0 Then
				m_iVATPercentage = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineVATPercentage, bPercUnknown, iVATPercUnknown)
			Else
				m_iVATPercentage = obFieldMgr.GetAmountField(obResults, FieldNames.VATPercentage, bPercUnknown, iVATPercUnknown)
			End If

			' Example: a stored 21 that is in the list, with trial 6, exits here; a stored 0 with
			' trial 6 goes on using 6.
			If Not (iVATPercentage = 0 OrElse Not obFieldMgr.IsKnownPercentage(m_iVATPercentage, obResults.VATPercentages) OrElse m_iVATPercentage = 0) Then
				Exit Sub
			End If
			m_iVATPercentage = iVATPercentage

			m_iTotalVAT = 0
			m_iTotalDeposit = 0
			m_iTotalDiscount = 0
			m_iTotalWithoutVAT = 0
			m_iTotalWithVAT = 0


			If Not iProcessFieldNbr = 0 Then
				' A zero trial rereads the stored percentage, so the run rechecks the value
				' already on the document.
				If iVATPercentage = 0 Then m_iVATPercentage = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineVATPercentage, bPercUnknown, iVATPercUnknown)
				m_iTotalVAT = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalVAT, bVATUnknown, iVATUnknown)
				m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalAmountWithoutVAT, bTotalVATUnknown, iTotalVATUnknown)
				m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalAmount, bTotalUnknown, iTotalUnknown)
			Else
				If iVATPercentage = 0 Then m_iVATPercentage = obFieldMgr.GetAmountField(obResults, FieldNames.VATPercentage, bPercUnknown, iVATPercUnknown)
				m_iTotalVAT = obFieldMgr.GetAmountField(obResults, FieldNames.TotalVAT, bVATUnknown, iVATUnknown)
				m_iTotalDeposit = obFieldMgr.GetAmountField(obResults, FieldNames.TotalDeposit, bDepositUnknown, iDepositUnknown)
				m_iTotalDiscount = obFieldMgr.GetAmountField(obResults, FieldNames.TotalDiscount, bDiscountUnknown, iDiscountUnknown)
				m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, FieldNames.TotalAmountWithoutVAT, bTotalVATUnknown, iTotalVATUnknown)
				m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, FieldNames.TotalAmount, bTotalUnknown, iTotalUnknown)
			End If

			' A percentage not in the list, whether trial or stored, writes nothing.
			If obFieldMgr.IsKnownPercentage(m_iVATPercentage, obResults.VATPercentages) AndAlso Not m_iVATPercentage = 0 Then

				m_bSuspect = FuzzyLogicLine(m_iVATPercentage, m_iTotalVAT, bVATUnknown, m_iTotalDeposit, bDepositUnknown, m_iTotalDiscount, bDiscountUnknown, m_iTotalWithoutVAT, bTotalVATUnknown, m_iTotalWithVAT, bTotalUnknown, obResults.VATPercentages)

				For Each resFld As CalcNumberField In obAmountList
					If resFld.FieldType = CalcNumberField.FldType.Amount Then
						Dim decValue As Decimal = obFieldMgr.GetDecimalValue(resFld.Value)

						' The existence flags consulted are those of the grand fields set by
						' InitializeFields, also when a line is being processed.
						If m_bTotalVAT AndAlso Not m_iTotalVAT = 0 Then
							m_bSuspect = Not (decValue = m_iTotalVAT)
							If Not iProcessFieldNbr = 0 Then
								obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineVATPercentage, m_iVATPercentage.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
								obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalVAT, m_iTotalVAT.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
							Else
								obFieldMgr.SetAmountField(obResults, FieldNames.VATPercentage, m_iVATPercentage.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
								obFieldMgr.SetAmountField(obResults, FieldNames.TotalVAT, m_iTotalVAT.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
							End If
						End If

						If m_bTotalWithoutVAT AndAlso Not m_iTotalWithoutVAT = 0 Then
							m_bSuspect = Not (decValue = m_iTotalWithoutVAT)
							If Not iProcessFieldNbr = 0 Then
								obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineVATPercentage, m_iVATPercentage.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
								obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalAmountWithoutVAT, m_iTotalWithoutVAT.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
							Else
								obFieldMgr.SetAmountField(obResults, FieldNames.VATPercentage, m_iVATPercentage.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
								obFieldMgr.SetAmountField(obResults, FieldNames.TotalAmountWithoutVAT, m_iTotalWithoutVAT.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
							End If
						End If

						If m_bTotalWithVAT AndAlso Not m_iTotalWithVAT = 0 Then
							m_bSuspect = Not (decValue = m_iTotalWithVAT)
							If Not iProcessFieldNbr = 0 Then
								obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineVATPercentage, m_iVATPercentage.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
								obFieldMgr.SetAmountField(obResults, iProcessFieldNbr.ToString & FieldNames.LineTotalAmount, m_iTotalWithVAT.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
							Else
								obFieldMgr.SetAmountField(obResults, FieldNames.VATPercentage, m_iVATPercentage.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
								obFieldMgr.SetAmountField(obResults, FieldNames.TotalAmount, m_iTotalWithVAT.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
							End If
						End If

						' Deposit and discount are written only to the grand fields; for a line
						' both are 0, so these blocks are skipped.
						If m_bTotalDeposit AndAlso Not m_iTotalDeposit = 0 Then
							m_bSuspect = Not (decValue = m_iTotalDeposit)
							obFieldMgr.SetAmountField(obResults, FieldNames.TotalDeposit, m_iTotalDeposit.ToString, m_bSuspect, _
								resFld.OCRSuspectPercentage)
						End If

						If m_bTotalDiscount AndAlso Not m_iTotalDiscount = 0 Then
							m_bSuspect = Not (decValue = m_iTotalDiscount)
							obFieldMgr.SetAmountField(obResults, FieldNames.TotalDiscount, m_iTotalDiscount.ToString, _
								m_bSuspect, resFld.OCRSuspectPercentage)
						End If
					End If
				Next
			End If

		End Sub

		' Fuzzy Logic 
		Friend Function FuzzyLogicLine(ByRef _VATPercentage As Decimal, ByRef _TotalVAT As Decimal, ByVal _IsSupectTotalVAT As Boolean, _
			ByRef _TotalDeposit As Decimal, ByVal _IsSupectTotalDeposit As Boolean, ByRef _TotalDiscount As Decimal, _
			ByVal _IsSupectTotalDiscount As Boolean, ByRef _TotalWithoutVAT As Decimal, ByVal _IsSupectTotalWithoutVAT _
			As Boolean, ByRef _TotalWithVAT As Decimal, ByVal _IsSupectTotalWithVAT As Boolean, ByVal sPerc As ArrayList) As Boolean

			' Makes percentage, VAT, net and gross of one group consistent, correcting them in
			' place, and returns true when the result is suspect. The local flag ends true when
			' the value used was not suspect and the percentage is in sPerc, and the function
			' returns its negation. A flag left at its start value, as after a passed check or an
			' early correction, also returns false. When only one of gross, net and VAT is
			' nonzero, the other two are derived from it; otherwise all are cross-checked in cents
			' and one misread value is rebuilt from the others.
			Dim obFieldMgr As New OcrFieldMgr()

			Dim _IsPercSuspect As Boolean = True
			' A group with no values at all is reported not suspect and left untouched.
			If _VATPercentage = 0 AndAlso _TotalVAT = 0 AndAlso _TotalDeposit = 0 AndAlso _TotalDiscount = 0 AndAlso _
				_TotalWithoutVAT = 0 AndAlso _TotalWithVAT = 0 Then Return False

			' The percentage is settled first, because every derivation below divides or
			' multiplies by it.
			_VATPercentage = CalcPercentage(_VATPercentage, _TotalWithoutVAT, _TotalVAT, _TotalWithVAT, sPerc)

			If (Not _TotalWithVAT = 0 AndAlso _TotalWithoutVAT = 0 AndAlso _TotalVAT = 0) OrElse _
				   (_TotalWithVAT = 0 AndAlso Not _TotalWithoutVAT = 0 AndAlso _TotalVAT = 0) OrElse _
				   (_TotalWithVAT = 0 AndAlso _TotalWithoutVAT = 0 AndAlso Not _TotalVAT = 0) Then

				' IF THE TOTAL WITH IS SUSPECT WE DONT TAKE IT AS A VALUE
				If Not _IsSupectTotalWithVAT AndAlso Not _TotalWithVAT = 0 Then

					' ROUND THE VALUES OF THE FUZZY LOGIC
					_TotalWithVAT = Math.Round(_TotalWithVAT, 2, MidpointRounding.AwayFromZero)

					' The deposit is added to the gross only after net and VAT are derived, so it
					' stays out of them. With no deposit or discount, a gross of 121 at 21 gives
					' net 121 x 100 / 121 = 100.00 and VAT 21.00.
					_TotalWithoutVAT = Math.Round(((_TotalWithVAT - _TotalDiscount) * 100 / (100 + _VATPercentage)) + _TotalDiscount, 2, MidpointRounding.AwayFromZero)

					_TotalVAT = Math.Round(_TotalWithVAT - _TotalWithoutVAT, 2, MidpointRounding.AwayFromZero)

					_TotalWithVAT = Math.Round(_TotalWithVAT + _TotalDeposit, 2, MidpointRounding.AwayFromZero)

					' IF NO OCR OR OTHER SUSPECT - THEN CHECK IT
					_IsPercSuspect = Not _IsSupectTotalWithVAT
					' The percentage counts as confirmed only when the gross was not suspect and
					' rounds to a known rate.
					If _IsPercSuspect Then _IsPercSuspect = obFieldMgr.IsKnownPercentage(Math.Round(_VATPercentage, 0, MidpointRounding.AwayFromZero), sPerc)

					' IF THE TOTAL WITHOUT IS SUSPECT WE DONT TAKE IT AS A VALUE
				ElseIf Not _IsSupectTotalWithoutVAT AndAlso Not _TotalWithoutVAT = 0 Then

					' ROUND THE VALUES OF THE FUZZY LOGIC
					_TotalWithoutVAT = Math.Round(_TotalWithoutVAT, 2, MidpointRounding.AwayFromZero)

					' Example: a net of 200 at 6 with no discount or deposit gives VAT 12.00 and
					' gross 212.00.
					_TotalVAT = Math.Round(((_TotalWithoutVAT - _TotalDiscount) * _VATPercentage) / 100, 2, MidpointRounding.AwayFromZero)

					_TotalWithVAT = Math.Round((_TotalWithoutVAT + _TotalVAT) + _TotalDeposit, 2, MidpointRounding.AwayFromZero)

					' IF NO OCR OR OTHER SUSPECT - THEN CHECK IT
					_IsPercSuspect = Not _IsSupectTotalWithoutVAT
					If _IsPercSuspect Then _IsPercSuspect = obFieldMgr.IsKnownPercentage(Math.Round(_VATPercentage, 0, MidpointRounding.AwayFromZero), sPerc)

					' IF THE TOTAL VAT IS SUSPECT WE DONT TAKE IT AS A VALUE
				ElseIf Not _IsSupectTotalVAT AndAlso Not _TotalVAT = 0 AndAlso Not _VATPercentage = 0 Then

					' ROUND THE VALUES OF THE FUZZY LOGIC
					_TotalVAT = Math.Round(_TotalVAT, 2, MidpointRounding.AwayFromZero)

					' Example: VAT 12 at 6 gives a net of 200.00 plus discount and a gross of
					' 212.00 plus deposit. The condition above excludes a zero percentage, so this
					' division cannot be by zero.
					_TotalWithoutVAT = Math.Round(((_TotalVAT * 100) / _VATPercentage) + _TotalDiscount, 2, MidpointRounding.AwayFromZero)

					_TotalWithVAT = Math.Round((_TotalWithoutVAT + _TotalVAT) + _TotalDeposit, 2, MidpointRounding.AwayFromZero)

					' IF NO OCR OR OTHER SUSPECT - THEN CHECK IT      
					_IsPercSuspect = Not _IsSupectTotalVAT
					If _IsPercSuspect Then _IsPercSuspect = obFieldMgr.IsKnownPercentage(Math.Round(_VATPercentage, 0, MidpointRounding.AwayFromZero), sPerc)

				ElseIf Not _TotalWithoutVAT = 0 AndAlso _VATPercentage = 0 AndAlso _TotalWithVAT = 0 Then

					' Net only, with no percentage, is treated as a VAT-free amount: the net is
					' reduced by the discount and the gross set to net plus deposit. The flag is
					' set false, so the group is reported suspect.
					_TotalVAT = 0
					_TotalWithoutVAT = Math.Round(_TotalWithoutVAT - _TotalDiscount, 2, MidpointRounding.AwayFromZero)
					_TotalWithVAT = _TotalWithoutVAT + _TotalDeposit
					_IsPercSuspect = False

				End If

			Else

				' Each value is rounded to cents and multiplied by 100, making all nine whole
				' numbers of cents. iVatCalc1 and iAmountCalc1 are the VAT and net as read.
				' iVatCalc2 and iTotalCalc2 are nets derived from VAT and from gross, and
				' iAmountCalc2 and iTotalCalc3 are VATs derived from net and from gross.
				' iVatCalc3, iAmountCalc3 and iTotalCalc1 are gross values, the last including the
				' deposit.
				Dim iVatCalc1 As Decimal = Math.Round(_TotalVAT, 2, MidpointRounding.AwayFromZero) * 100
				Dim iVatCalc2 As Decimal = 0
				Dim iVatCalc3 As Decimal = 0
				' Without a percentage, iVatCalc2 and iVatCalc3 stay 0, so comparisons against
				' them fail unless the other value is below 0.10.
				If Not _VATPercentage = 0 Then
					iVatCalc2 = Math.Round(_TotalVAT * 100 / _VATPercentage + _TotalDiscount, 2, MidpointRounding.AwayFromZero) * 100
					iVatCalc3 = Math.Round(_TotalWithoutVAT + _TotalVAT, 2, MidpointRounding.AwayFromZero) * 100
				End If

				Dim iAmountCalc1 As Decimal = Math.Round(_TotalWithoutVAT, 2, MidpointRounding.AwayFromZero) * 100
				Dim iAmountCalc2 As Decimal = Math.Round(((_TotalWithoutVAT - _TotalDiscount) * _VATPercentage) / 100, 2, MidpointRounding.AwayFromZero) * 100
				Dim iAmountCalc3 As Decimal = Math.Round(_TotalWithoutVAT + _TotalVAT, 2, MidpointRounding.AwayFromZero) * 100

				Dim iTotalCalc1 As Decimal = Math.Round(_TotalWithVAT + _TotalDeposit, 2, MidpointRounding.AwayFromZero) * 100
				' CalcPercentage returns a non-negative value, so 100 + percentage is at least 100
				' and this division cannot be by zero.
				Dim iTotalCalc2 As Decimal = Math.Round((_TotalWithVAT - _TotalDiscount) * 100 / (100 + _VATPercentage) + _TotalDiscount, 2, MidpointRounding.AwayFromZero) * 100
				Dim iTotalCalc3 As Decimal = Math.Round(_TotalWithVAT - _TotalWithoutVAT, 2, MidpointRounding.AwayFromZero) * 100

				' CHECK THE VALUES

				Dim iDev1 As Integer = (CInt(iVatCalc1) \ 10)
				' Integer division by 10 turns cents into ten-cent steps, so the iDev comparisons
				' absorb small rounding gaps: 21.04 and 21.07 both give 210, while 21.09 and 21.11
				' give 210 and 211. Amounts above 21,474,836.47 exceed the Integer range in CInt
				' and throw an OverflowException.
				Dim iDev2 As Integer = (CInt(iVatCalc2) \ 10)
				Dim iDev3 As Integer = (CInt(iVatCalc3) \ 10)

				Dim iDev4 As Integer = (CInt(iAmountCalc2) \ 10)
				Dim iDev5 As Integer = (CInt(iAmountCalc1) \ 10)
				Dim iDev6 As Integer = (CInt(iAmountCalc3) \ 10)


				Dim iDev7 As Integer = (CInt(iTotalCalc3) \ 10)
				Dim iDev8 As Integer = (CInt(iTotalCalc2) \ 10)
				Dim iDev9 As Integer = (CInt(iTotalCalc1) \ 10)


				' Any disagreement leads to correction; when all nine comparisons hold, nothing
				' changes and the group is reported not suspect. Example: net 100, VAT 21, gross
				' 121 at 21 gives VAT 2100, net 10000 and gross 12100 cents by every route.
				If Not iDev1 = iDev4 OrElse Not iDev1 = iDev7 OrElse Not iAmountCalc2 = iTotalCalc3 OrElse _
					   Not iDev2 = iDev5 OrElse Not iDev2 = iDev8 OrElse Not iAmountCalc1 = iTotalCalc2 OrElse _
					   Not iDev3 = iDev6 OrElse Not iDev3 = iDev9 OrElse Not iAmountCalc3 = iTotalCalc1 Then

					' The net as read equals the net from gross, but the net from VAT disagrees
					' with both, so the VAT is taken as misread and replaced by the VAT derived
					' from net. Example at 21: net 100, VAT 12, gross 121 passes the second test
					' with 2100 = 2100, so VAT becomes 21 and gross 121.00.
					If iDev2 <> iDev5 AndAlso iDev2 <> iDev8 AndAlso iAmountCalc1 = iTotalCalc2 Then

						If iAmountCalc3 = iTotalCalc1 Then
							_TotalVAT = iAmountCalc2 / 100
							Return Not _IsPercSuspect
						ElseIf iAmountCalc2 = iTotalCalc3 Then
							_TotalVAT = iAmountCalc2 / 100
							If Math.Round(_TotalWithoutVAT * _VATPercentage / 100, 2, MidpointRounding.AwayFromZero) = _TotalVAT Then
								_TotalWithVAT = Math.Round(_TotalWithoutVAT * (100 + _VATPercentage) / 100, 2, MidpointRounding.AwayFromZero)
							Else
								_TotalWithVAT = (iAmountCalc3 + iAmountCalc2) / 100
							End If
							Return Not _IsPercSuspect
						End If
					End If

					' The net from VAT agrees with the net from gross but not with the net as
					' read. The net is replaced by the one derived from gross when the gross or
					' VAT comparison confirms it.
					If iDev2 <> iDev5 AndAlso iDev2 = iDev8 AndAlso iAmountCalc1 <> iTotalCalc2 Then
						If iDev3 = iDev9 Then
							_TotalWithoutVAT = iTotalCalc2 / 100
							Return Not _IsPercSuspect
						ElseIf iDev1 = iDev7 Then
							_TotalWithoutVAT = iTotalCalc2 / 100
							Return Not _IsPercSuspect
						End If
					End If

					' The net from VAT agrees with the net as read but not with the net from
					' gross, so the gross is replaced by net + VAT without the deposit. With a
					' nonzero percentage, iDev3 always equals iDev6 because both come from net +
					' VAT, so the first test then decides.
					If iDev2 = iDev5 AndAlso iDev2 <> iDev8 AndAlso iAmountCalc1 <> iTotalCalc2 Then
						If iDev3 = iDev6 Then
							_TotalWithVAT = iAmountCalc3 / 100
							Return Not _IsPercSuspect
						ElseIf iDev1 = iDev4 Then
							_TotalWithVAT = iAmountCalc3 / 100
							Return Not _IsPercSuspect
						End If
					End If

					'First check if a totalwith exists and is not suspect
					If Not _IsSupectTotalWithVAT AndAlso Not _TotalWithVAT = 0 Then

						' No single misread value was found. The group is rebuilt from the first
						' usable source, in the order gross, net, then VAT, each nonzero and not
						' suspect, with the same formulas as in the one-value case.
						_TotalWithoutVAT = Math.Round((((_TotalWithVAT - _TotalDiscount) * 100) / (100 + _VATPercentage)) + _TotalDiscount, 2, MidpointRounding.AwayFromZero)

						_TotalVAT = Math.Round(_TotalWithVAT - _TotalWithoutVAT, 2, MidpointRounding.AwayFromZero)

						_TotalWithVAT = Math.Round(_TotalWithVAT + _TotalDeposit, 2, MidpointRounding.AwayFromZero)
						' IF NO OCR OR OTHER SUSPECT - THEN CHECK IT

						_IsPercSuspect = Not _IsSupectTotalWithVAT
						If _IsPercSuspect Then _IsPercSuspect = obFieldMgr.IsKnownPercentage(Math.Round(_VATPercentage, 0, MidpointRounding.AwayFromZero), sPerc)


					ElseIf Not _IsSupectTotalWithoutVAT AndAlso Not _TotalWithoutVAT = 0 Then


						_TotalWithoutVAT = Math.Round(_TotalWithoutVAT, 2, MidpointRounding.AwayFromZero)


						_TotalVAT = Math.Round(((_TotalWithoutVAT - _TotalDiscount) * _VATPercentage) / 100, 2, MidpointRounding.AwayFromZero)

						_TotalWithVAT = Math.Round((_TotalWithoutVAT + _TotalVAT) + _TotalDeposit, 2, MidpointRounding.AwayFromZero)
						' IF NO OCR OR OTHER SUSPECT - THEN CHECK IT
						_IsPercSuspect = Not _IsSupectTotalWithoutVAT
						If _IsPercSuspect Then _IsPercSuspect = obFieldMgr.IsKnownPercentage(Math.Round(_VATPercentage, 0, MidpointRounding.AwayFromZero), sPerc)


					ElseIf Not _IsSupectTotalVAT AndAlso Not _TotalVAT = 0 AndAlso Not _VATPercentage = 0 Then

						' ROUND THE VALUES OF THE FUZZY LOGIC
						_TotalVAT = Math.Round(_TotalVAT, 2, MidpointRounding.AwayFromZero)

						_TotalWithoutVAT = Math.Round(((_TotalVAT * 100) / _VATPercentage) + _TotalDiscount, 2, MidpointRounding.AwayFromZero)

						_TotalWithVAT = Math.Round((_TotalWithoutVAT + _TotalVAT) + _TotalDeposit, 2, MidpointRounding.AwayFromZero)

						' IF NO OCR OR OTHER SUSPECT - THEN CHECK IT      
						_IsPercSuspect = Not _IsSupectTotalVAT
						If _IsPercSuspect Then _IsPercSuspect = obFieldMgr.IsKnownPercentage(Math.Round(_VATPercentage, 0, MidpointRounding.AwayFromZero), sPerc)

					Else

						' THE CHECK FAILD
						_IsPercSuspect = False

					End If

				End If
			End If

			' RETURN THE RESULTS
			Return Not _IsPercSuspect
		End Function

		''' <summary>
		''' Places OCR-read percentage candidates on the grand or line fields by position and
		''' retries each group with trial percentages. It then rebuilds the grand totals as line
		''' sums and flags them against the OCR-read amounts. It calls InitializeFields itself
		''' first, because the existence flags set there steer MatchLineValues and every later
		''' comparison.
		''' </summary>
		Friend Sub FuzzyLogicFields(ByVal obPages As OcrEngineDocumentPageCollection, ByRef obResults As OcrEngineProcessingResults, ByVal obAmountList As CalcNumberFieldCollection)

			Dim obFieldMgr As New OcrFieldMgr()
			Dim obDbUtil As New DbUtil

			' INITIALIZE VARS
			InitializeFields(obResults)

			' DETERMINES THE FIELD RUNS VERTICAL ?
			m_bIsVerticalTotals = IsVerticalTotals(obResults)
			' A line group counts as vertical when all its fields share one column, as tested by
			' IsVertical.
			m_bIsVerticalLine1 = IsVertical(obResults, "1: Line")
			m_bIsVerticalLine2 = IsVertical(obResults, "2: Line")
			m_bIsVerticalLine3 = IsVertical(obResults, "3: Line")
			m_bIsVerticalLine4 = IsVertical(obResults, "4: Line")

			Dim bExistsVATPercentage As Boolean = False

			' Every Percentage-type candidate is placed, so with several candidates each can land
			' on a different line or on the grand field.
			For Each resField As CalcNumberField In obAmountList
				If resField.FieldType = CalcNumberField.FldType.Percentage Then
					MatchLineValues(obResults, "VAT Percentage", resField, _
						m_bVATPercentage, m_bVATPercentage_1, m_bVATPercentage_2, m_bVATPercentage_3, m_bVATPercentage_4)
					bExistsVATPercentage = True
				End If
			Next

			' IF THE VAT PERCENTAGES EXISTS CALCULATE EACH LINE ALSO TO CONTROL THE PERCENTAGE
			If bExistsVATPercentage = True Then
				' When a percentage was placed, every present line and then the grand totals are
				' rechecked with their stored percentage before any trial rate.
				If ExistsFieldLine(obResults, 1) Then CalcFieldsTemporary(1, 0, obAmountList, obResults)
				If ExistsFieldLine(obResults, 2) Then CalcFieldsTemporary(2, 0, obAmountList, obResults)
				If ExistsFieldLine(obResults, 3) Then CalcFieldsTemporary(3, 0, obAmountList, obResults)
				If ExistsFieldLine(obResults, 4) Then CalcFieldsTemporary(4, 0, obAmountList, obResults)
				CalcFieldsTemporary(0, 0, obAmountList, obResults)
			End If

			Dim iLines As Integer = 0
			For iX As Integer = 1 To 4
				If ExistsFieldLine(obResults, iX) Then
					iLines += 1
				End If
			Next

			' Fixed trial rates are tried in this order. Once a group's stored percentage is a
			' nonzero rate from the list, CalcFieldsTemporary exits early for that group, so later
			' trials no longer change it.
			For iX As Integer = 0 To 3
				Dim iPerc As Integer = 0
				Select Case iX
					Case 0 : iPerc = 21
					Case 1 : iPerc = 6
					Case 2 : iPerc = 12
					Case 3 : iPerc = 19
				End Select

				If ExistsFieldLine(obResults, 1) Then CalcFieldsTemporary(1, iPerc, obAmountList, obResults)
				If ExistsFieldLine(obResults, 2) Then CalcFieldsTemporary(2, iPerc, obAmountList, obResults)
				If ExistsFieldLine(obResults, 3) Then CalcFieldsTemporary(3, iPerc, obAmountList, obResults)
				If ExistsFieldLine(obResults, 4) Then CalcFieldsTemporary(4, iPerc, obAmountList, obResults)

				' The grand totals take part in the trials only when at most two lines are
				' present.
				If iLines <= 2 Then CalcFieldsTemporary(0, iPerc, obAmountList, obResults)
			Next


			' Grand totals are recomputed as line sums, replacing the values InitializeFields
			' loaded; the existence flags from InitializeFields still decide which totals are
			' written.
			m_iTotalVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total VAT") + _
				obFieldMgr.GetAmountField(obResults, "2: Line Total VAT") + _
				obFieldMgr.GetAmountField(obResults, "3: Line Total VAT") + _
				obFieldMgr.GetAmountField(obResults, "4: Line Total VAT")
			m_iTotalWithoutVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount (VAT excl.)") + _
				obFieldMgr.GetAmountField(obResults, "2: Line Total Amount (VAT excl.)") + _
				obFieldMgr.GetAmountField(obResults, "3: Line Total Amount (VAT excl.)") + _
				obFieldMgr.GetAmountField(obResults, "4: Line Total Amount (VAT excl.)")
			m_iTotalWithVAT = obFieldMgr.GetAmountField(obResults, "1: Line Total Amount") + _
				obFieldMgr.GetAmountField(obResults, "2: Line Total Amount") + _
				obFieldMgr.GetAmountField(obResults, "3: Line Total Amount") + _
				obFieldMgr.GetAmountField(obResults, "4: Line Total Amount")

			Dim iSignType As OcrEngineFieldMgr.OcrDocumentDecimalType
			Dim objCulture As System.Globalization.CultureInfo = Nothing
			Dim doubleValue As Decimal
			For Each resFld As CalcNumberField In obAmountList
				If resFld.FieldType = CalcNumberField.FldType.Amount Then
					' Each candidate's decimal style decides the parsing culture: the "nl" culture
					' reads a comma as the decimal separator, and "en" reads a point.
					iSignType = obFieldMgr.GetDecimalType(resFld.Value)

					objCulture = Nothing
					If iSignType = OcrEngineFieldMgr.OcrDocumentDecimalType.European Then
						objCulture = New System.Globalization.CultureInfo("nl")
					Else
						objCulture = New System.Globalization.CultureInfo("en")
					End If

					' Comparisons are exact, and each candidate rewrites the flags, so the last
					' Amount candidate in the list decides whether each total is marked suspect.
					doubleValue = obDbUtil.GetValueDecimal(resFld.Value, objCulture)

					If m_bTotalWithVAT AndAlso Not m_iTotalWithVAT = 0 Then
						m_bSuspect = Not (doubleValue = m_iTotalWithVAT)
						obFieldMgr.SetAmountField(obResults, "Total Amount", m_iTotalWithVAT.ToString, m_bSuspect, resFld.OCRSuspectPercentage)
					End If

					If m_bTotalWithoutVAT AndAlso Not m_iTotalWithoutVAT = 0 Then
						m_bSuspect = Not (doubleValue = m_iTotalWithoutVAT)
						obFieldMgr.SetAmountField(obResults, "Total Amount (VAT excl.)", m_iTotalWithoutVAT.ToString, _
							m_bSuspect, resFld.OCRSuspectPercentage)
					End If

					If m_bTotalVAT AndAlso Not m_iTotalVAT = 0 Then
						m_bSuspect = Not (doubleValue = m_iTotalVAT)
						' The VAT comparison sets the flag on the Total VAT field, which is
						' written with the summed line VAT.
						obFieldMgr.SetAmountField(obResults, "Total VAT", m_iTotalVAT.ToString, m_bSuspect, _
							resFld.OCRSuspectPercentage)
					End If
				End If
			Next
		End Sub

	End Class
End Namespace

' Helpers for reading invoice line tables from a recognized page: copying candidate rows, deciding
' what kind of column sits at a given horizontal position, reading a column's value as a decimal,
' and setting up the total table. GetTemplateTableRows yields the rows that the column checks
' sample. Every IsCol and CanBeCol wrapper funnels into IsColumnInTable, which lets each row vote
' on one word. ColumnRectangle combines several of those votes into a column's type and name, then
' measures its width. DeleteColumn, IsColumnInTable and ColumnRectangle share the same edge test:
' a word belongs to a column when its X lies within 15 times xDiff of iX or of iX + iWidth. Keep
' that test identical in all three, or they will pick different words.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports PELMEVEL.Log
Imports PELMEVEL.Util
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.Util
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Lib

Namespace InvoiceLib
Partial Friend Class InvoiceFreeformTable

#Region "Private functions"


	''' <summary>
	''' Collects the page lines that fall vertically inside the recognized table rectangle and
	''' returns them as new row objects. Scanning stops at the first line naming totaal, b.t.w. and
	''' emballage together. Only lines holding at least one currency or numeric value are kept, and
	''' lines carrying the "Detail Line" keyword are skipped.
	''' </summary>
	Friend Function GetTemplateTableRows(ByVal oGlobals As OcrLibGlobals, ByVal obPage As OcrEngineDocumentPage, ByVal xDiff As Single, ByVal yDiff As Single) As OcrEngineRecognizedLineCollection
		Dim oFldMgr As OcrFieldMgr
		Dim obRows As New OcrEngineRecognizedLineCollection
		Dim iFrom, iUntil As Integer
		
		oFldMgr = New OcrFieldMgr
		' The top limit is lowered by 10 pixels so a row starting slightly above the detected
		' table top is still taken. The bottom limit is used as is.
		iFrom = obPage.RecognizedTableRectangle.Top - 10
		iUntil = obPage.RecognizedTableRectangle.Bottom
		
		Dim l As Integer
		For l = 0 To obPage.Lines.Count - 1
			Dim oLine As OcrEngineRecognizedLine = obPage.Lines.Item(l)
			If oLine.RecognizedRectangle.Y >= iFrom Then
				If oLine.RecognizedRectangle.Y <= iUntil Then
					' A line is used only when HasKeyword returns an empty string for it.
					If oFldMgr.HasKeyword(oGlobals, oLine, "Detail Line") = "" Then
						' All three words must appear in the same lower-cased line to end the
						' scan. A line with only one or two of them is treated like any other
						' line.
						If oLine.RecognizedText.ToLower.IndexOf("totaal") > -1 AndAlso oLine.RecognizedText.ToLower.IndexOf("b.t.w.") > -1 AndAlso oLine.RecognizedText.ToLower.IndexOf("emballage") > -1 Then
							Exit For
						End If
						
						' CountCurrencyInLine is given the page line index l, not the line object,
						' so l must keep matching obPage.Lines.
						If oFldMgr.CountCurrencyInLine(oGlobals.CurrencyList, l) <> 0 OrElse oFldMgr.CountCurrencyInLine(oGlobals.NumericList, l) <> 0 Then
							Dim oRow As New OcrEngineRecognizedLine
							Dim sExtraText As String = ""
							Dim iRowWrdCnt As Integer = oLine.Words.Count
							Dim iExtraRect As New Rectangle
							
							' The row keeps the table's X and Width but the line's own Y and
							' Height. Every row therefore spans the full table width.
							Dim oNewRowRect As Rectangle = obPage.RecognizedTableRectangle
							oNewRowRect.Y = oLine.RecognizedRectangle.Y
							oNewRowRect.Height = oLine.RecognizedRectangle.Height
							
							oRow.RecognizedRectangle = oNewRowRect
							oRow.RemoveRecognizedText()
							
							Dim m As Integer
							' Words and characters are copied into fresh objects. Removing words
							' from a returned row, as DeleteColumn does, leaves the page's own
							' lines untouched.
							For m = 0 To iRowWrdCnt - 1
								Dim oWord As New OcrEngineRecognizedWord
								
								oWord.RecognizedRectangle = oLine.Words.Item(m).RecognizedRectangle
								oWord.RemoveRecognizedText()
								oWord.AppendRecognizedText(oLine.Words.Item(m).RecognizedText)
								
								Dim n As Integer
								For n = 0 To oLine.Words.Item(m).Characters.Count - 1
									Dim oChar As New OcrEngineRecognizedCharacter
									oChar.RecognizedRectangle = oLine.Words.Item(m).Characters.Item(n).RecognizedRectangle
									oChar.RemoveRecognizedText()
									oChar.AppendRecognizedText(oLine.Words.Item(m).Characters.Item(n).RecognizedText)
									oWord.Characters.Add(oChar)
								Next n
								
								oRow.Words.Add(oWord)
							Next m
							
							If iRowWrdCnt < oLine.Words.Count Then
								Dim oW As New OcrEngineRecognizedWord
								oW.RecognizedRectangle = iExtraRect
								oW.RemoveRecognizedText()
								oW.AppendRecognizedText(sExtraText)
								oRow.Words.Add(oW)
							End If
							
							' The row text is rebuilt from the copied words, joined by single
							' spaces and trimmed, so it matches the word list.
							Dim sLineText As String = ""
							oRow.RemoveRecognizedText()
							For Each oRowWord As OcrEngineRecognizedWord In oRow.Words
								sLineText = sLineText & oRowWord.RecognizedText & " "
							Next oRowWord
							oRow.AppendRecognizedText(sLineText.Trim())
							
							obRows.Add(oRow)
						End If
					End If
				End If
			End If
		Next l
		
		Return obRows
	End Function
	
	''' <summary>
	''' Removes at most one word per line: the first word whose X lands in the left-edge or
	''' right-edge window. Example: iX 200, iWidth 80 and xDiff 1 give windows 185 to 215 and 265 to
	''' 295. Convert.ToInt32 rounds halves to even, so 15 * 1.5 = 22.5 becomes 22.
	''' </summary>
	Private Sub DeleteColumn(ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer)
		Dim oLine As OcrEngineRecognizedLine
		Dim oWord As OcrEngineRecognizedWord
		Dim iDate As Integer
		Dim k As Integer
		Dim lower As Integer
		Dim upper As Integer
		Dim lower2 As Integer
		Dim upper2 As Integer
		
		For	Each oLine In obLines
			iDate = -1
			For k = 0 To oLine.Words.Count - 1
				oWord = oLine.Words.Item(k)
				
				lower = iX - System.Convert.ToInt32(15 * xDiff)
				upper = iX + System.Convert.ToInt32(15 * xDiff)
				If lower <= oWord.RecognizedRectangle.X Then
					If oWord.RecognizedRectangle.X <= upper Then
						iDate = k
						Exit For
					End If
				End If
				
				lower2 = iX + iWidth - System.Convert.ToInt32(15 * xDiff)
				upper2 = iX + iWidth + System.Convert.ToInt32(15 * xDiff)
				If lower2 <= oWord.RecognizedRectangle.X Then
					If oWord.RecognizedRectangle.X <= upper2 Then
						iDate = k
						Exit For
					End If
				End If
			Next k
			If iDate <> -1 Then
				oLine.Words.RemoveAt(iDate)
			End If
		Next oLine
	End Sub
	
	''' <summary>
	''' Passing -1 makes the fallback lookup use FindColumn rather than FindColumnNext.
	''' </summary>
	Private Function GetColValue(ByVal obLine As OcrEngineRecognizedLine, ByVal obTable As InvoiceTable, ByVal sColName As String) As Decimal
		Return GetColValue(obLine, obTable, sColName, -1)
	End Function
	
	''' <summary>
	''' Reads the word at the column's Number in the line, lower-cases it and turns every letter o
	''' into a zero, then parses it by column kind. A missing column, a short line, a parse failure
	''' or a rejected value all return 0, so 0 cannot be told apart from a real zero.
	''' </summary>
	Private Function GetColValue(ByVal obLine As OcrEngineRecognizedLine, ByVal obTable As InvoiceTable, ByVal sColName As String, ByVal iNbr As Integer) As Decimal
		Dim oFldMgr As OcrFieldMgr
		Dim oDb As DbUtil
		Dim oCol As InvoiceTableColumn
		Dim sValue As String
		Dim iSpc, iDot As Integer
		Dim oDecType As OcrEngineFieldMgr.OcrDocumentDecimalType
		
		oFldMgr = New OcrFieldMgr
		oDb = New DbUtil
		
		Try
			' An exact Find is tried first. FindColumn or FindColumnNext with iNbr is used only
			' when that returns Nothing.
			oCol = obTable.Columns.Find(sColName)
			If oCol Is Nothing Then
				If iNbr = -1 Then
					oCol = obTable.Columns.FindColumn(sColName)
				Else
					oCol = obTable.Columns.FindColumnNext(iNbr, sColName)
				End If
			End If
			
			sValue = obLine.Words.Item(oCol.Number).RecognizedText.ToLower.Replace("o", "0")
			iSpc = -1
			Select Case sColName
				Case ValidationColumn.Quantity
					iSpc = sValue.IndexOf(" ")
					If iSpc > 0 Then
						' The tail from the space onward decides the outcome. For "12 st" the tail
						' " st" has length 3, so "12" is parsed. For "12 stuks" the tail has
						' length 6, Exit Try runs and the result is 0.
						If sValue.Substring(iSpc).Length > 4 Then
							Exit Try
						Else
							sValue = sValue.Substring(0, iSpc)
						End If
					End If
					
					Return oFldMgr.GetDecimalValue(sValue)
					
				Case ValidationColumn.PriceExcl
					oDecType = OcrEngineFieldMgr.OcrDocumentDecimalType.Dot
					' Dot is the default. When a comma exists, comma style is chosen if the comma
					' comes after the dot or there is no dot. "1.234,50" becomes Comma (comma 5 >
					' dot 1), "12,50" becomes Comma (dot is -1), and "1,234.50" stays Dot.
					iSpc = sValue.IndexOf(",")
					If iSpc <> -1 Then
						iDot = sValue.IndexOf(".")
						If iSpc = -1 Then
							oDecType = OcrEngineFieldMgr.OcrDocumentDecimalType.Comma
						ElseIf iSpc > iDot Then 
							oDecType = OcrEngineFieldMgr.OcrDocumentDecimalType.Comma
						End If
					End If
					
					' Comma style parses with the nl-BE culture and dot style with en-GB, so the
					' group and decimal separators match what was detected.
					Dim ci As New System.Globalization.CultureInfo("nl-BE")
					If oDecType = OcrEngineFieldMgr.OcrDocumentDecimalType.Dot Then
						ci = New System.Globalization.CultureInfo("en-GB")
					End If
					
					Return oDb.GetValueDecimal(sValue, ci)
					
				Case ValidationColumn.Article
					' Same shortening as the Article vote in IsColumnInTable. Text of up to 15
					' characters is cut at its first space, or has its letters removed if it is
					' not numeric. Longer text goes straight to cleanup.
					If sValue.Length <= 15 Then
						iSpc = sValue.IndexOf(" "c)
						If iSpc <> -1 Then
							sValue = sValue.Substring(0, iSpc)
						ElseIf Not oFldMgr.IsNumeric(sValue, 100) Then
							sValue = oFldMgr.RemoveLetters(sValue)
						End If
					End If
					
					sValue = oFldMgr.CleanupField(sValue, OcrEngineResultFieldDataType.Decimal)
					' A cleaned value of 10 or more characters, or one that is not numeric, falls
					' out of the Select and returns 0.
					If sValue.Length < 10 AndAlso oFldMgr.IsNumeric(sValue, 100) Then
						Return oFldMgr.GetDecimalValue(sValue)
					End If
					
				Case Else
					Return oFldMgr.GetDecimalValue(sValue)
					
			End Select
		Catch 
		End Try
		
		Return New Decimal(0)
	End Function
	
	Private Function IsColArticle(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.Article, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	''' <summary>
	''' A column counts as description when it loses both the numeric vote and the article vote.
	''' That takes two full passes over the lines.
	''' </summary>
	Private Function IsColDescription(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		If Not IsColNumeric(oGlobals, obLines, xDiff, iX, iWidth) Then
			If Not IsColArticle(oGlobals, obLines, xDiff, iX, iWidth) Then
				Return True
			End If
		End If
		Return False
	End Function
	
	Private Function IsColQuantity(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.Quantity, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	Private Function IsColPrice(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.PriceExcl, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	Private Function IsColDiscount(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.DiscountPercentage, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	''' <summary>
	''' sPerc is the list of accepted percentages that IsKnownPercentage checks each candidate
	''' against.
	''' </summary>
	Private Function IsColVATPerc(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer, ByVal sPerc As ArrayList) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.VatPercentage, obLines, xDiff, iX, iWidth, False, sPerc)
	End Function
	
	Private Function IsColVATCode(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.VatCode, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	Private Function IsColCounter(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.Counter, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	Private Function IsColDate(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.Date, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	Private Function IsColNumeric(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.Numeric, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	Private Function IsColCurrency(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.Currency, obLines, xDiff, iX, iWidth, False, New ArrayList)
	End Function
	
	Private Function CanBeColQuantity(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer) As Boolean
		Return IsColumnInTable(oGlobals, ValidationColumn.CanBeQuantity, obLines, xDiff, iX, iWidth, True, New ArrayList)
	End Function
	
	''' <summary>
	''' Each line votes with the first word in the left-edge or right-edge window, using the same
	''' test as DeleteColumn. Lines with no such word do not vote. Returns True only when hits
	''' strictly outnumber misses, so a tie or no votes gives False. bAddCheck is read only by the
	''' Article case. An exception inside a check is swallowed, and the word counts by whatever
	''' bAddFound held, normally a miss.
	''' </summary>
	Private Function IsColumnInTable(ByVal oGlobals As OcrLibGlobals, ByVal sColumnName As String, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer, ByVal bAddCheck As Boolean, ByVal sPerc As ArrayList) As Boolean
		Dim iIsValue, iNotValue As Integer, iLastDate As Decimal
		Dim oLine As OcrEngineRecognizedLine
		Dim k As Integer
		Dim iDate As Integer
		Dim sDate As String
		Dim bAddFound As Boolean
		Dim oDec As Decimal
		Dim oValue As Decimal
		Dim oFldMgr As OcrFieldMgr
		Dim iSlash As Integer
		
		iIsValue = 0
		iNotValue = 0
		iLastDate = New Decimal(0)
		' VAT code starts with two misses, so it needs two more hits than real misses. With 4 hits
		' and 1 miss, 4 > 3 passes; with 2 hits and 0 misses, 2 > 2 fails.
		If sColumnName = ValidationColumn.VatCode Then
			iNotValue = 2
		End If
		oFldMgr = New OcrFieldMgr
		
		For	Each oLine In obLines
			iDate = -1
			For k = 0 To oLine.Words.Count - 1
				Dim lower As Integer
				Dim upper As Integer
				
				lower = iX - System.Convert.ToInt32(15 * xDiff)
				upper = iX + System.Convert.ToInt32(15 * xDiff)
				If lower <= oLine.Words.Item(k).RecognizedRectangle.X Then
					If oLine.Words.Item(k).RecognizedRectangle.X <= upper Then
						iDate = k
						Exit For
					End If
				End If
				
				Dim lower2 As Integer
				Dim upper2 As Integer
				
				lower2 = iX + iWidth - System.Convert.ToInt32(15 * xDiff)
				upper2 = iX + iWidth + System.Convert.ToInt32(15 * xDiff)
				If lower2 <= oLine.Words.Item(k).RecognizedRectangle.X Then
					If oLine.Words.Item(k).RecognizedRectangle.X <= upper2 Then
						iDate = k
						Exit For
					End If
				End If
			Next k
			
			If iDate <> -1 Then
				sDate = oLine.Words.Item(iDate).RecognizedText.Trim()
				bAddFound = False
				
				Try
					Select Case sColumnName
						Case ValidationColumn.Quantity
							' A quantity is numeric text of at most 14 characters that fails all
							' four IsCurrencySpecial variants, which keeps price-like values out.
							bAddFound = sDate.Length <= 14 AndAlso oFldMgr.IsNumeric(sDate, 100) AndAlso Not oFldMgr.IsCurrencySpecial(sDate, 100, 1) AndAlso Not oFldMgr.IsCurrencySpecial(sDate, 100, 2) AndAlso Not oFldMgr.IsCurrencySpecial(sDate, 100, 3) AndAlso Not oFldMgr.IsCurrencySpecial(sDate, 100, 4)
							
						Case ValidationColumn.Article
							If sDate.Length <= 15 Then
								iSlash = sDate.IndexOf(" "c)
								If iSlash <> -1 Then
									sDate = sDate.Substring(0, iSlash)
								ElseIf Not oFldMgr.IsNumeric(sDate, 100) Then
									sDate = oFldMgr.RemoveLetters(sDate)
								End If
							End If
							
							sDate = oFldMgr.CleanupField(sDate, OcrEngineResultFieldDataType.Decimal)
							If sDate.Length < 10 AndAlso oFldMgr.IsNumeric(sDate, 100) Then
								oValue = oFldMgr.GetDecimalValue(sDate)
								If Not bAddCheck Then
									bAddFound = oValue > New Decimal(0)
								Else
									' With bAddCheck the value must also be whole: 12 passes, but
									' 12.5 rounds to 13, differs and is rejected.
									bAddFound = oValue > New Decimal(0) AndAlso System.Math.Round(oValue, 0, System.MidpointRounding.AwayFromZero) = oValue
								End If
							End If
							
						Case ValidationColumn.PriceExcl
							sDate = oFldMgr.CleanupField(sDate, OcrEngineResultFieldDataType.Decimal)
							bAddFound = oFldMgr.IsCurrencySpecial(sDate, 100, 1) OrElse oFldMgr.IsCurrencySpecial(sDate, 100, 2) OrElse oFldMgr.IsCurrencySpecial(sDate, 100, 3) OrElse oFldMgr.IsCurrencySpecial(sDate, 100, 4)
							
						Case ValidationColumn.Numeric
							sDate = oFldMgr.CleanupField(sDate, OcrEngineResultFieldDataType.Decimal)
							If oFldMgr.IsNumeric(sDate, 100) Then
								oDec = oFldMgr.GetDecimalValue(sDate)
								' The value must be non-negative and equal to GetIntValue of the
								' same text.
								bAddFound = oDec >= New Decimal(0) AndAlso oDec - CDec(oFldMgr.GetIntValue(sDate)) = New Decimal(0)
							End If
							
						Case ValidationColumn.Currency
							sDate = oFldMgr.CleanupField(sDate, OcrEngineResultFieldDataType.Decimal)
							bAddFound = sDate.Length >= 4 AndAlso oFldMgr.IsCurrency(sDate, 100)
							
						Case ValidationColumn.VatPercentage
							' The word must be one of the last two in its line. With 6 words only
							' indexes 4 and 5 qualify.
							If sDate.Length <= 5 AndAlso oFldMgr.IsNumeric(sDate, 100) AndAlso iDate >= oLine.Words.Count - 2 Then
								oDec = oFldMgr.GetDecimalValue(sDate)
								bAddFound = oFldMgr.IsKnownPercentage(oDec, sPerc)
							End If
							
						Case ValidationColumn.VatCode
							' A single character from the listed digits or capital letters, again
							' only among the last two words.
							If sDate.Length = 1 AndAlso iDate >= oLine.Words.Count - 2 Then
								Select Case sDate
									Case "1", "2", "3", "4", "A", "B", "C", "D"
										bAddFound = True
								End Select
							End If
							
						Case ValidationColumn.Counter
							' The first short numeric value only seeds iLastDate and counts as a
							' miss. Later values hit when they equal the previous value plus 1, 10
							' or 100. For 10, 20, 30 that gives 1 miss and 2 hits, so True.
							' Because 0 means unset, a value of 0 makes the next value a new seed.
							If sDate.Length <= 7 AndAlso oFldMgr.IsNumeric(sDate, 100) Then
								If iLastDate = New Decimal(0) Then
									iLastDate = oFldMgr.GetDecimalValue(sDate)
								Else
									If iLastDate + New Decimal(1) = System.Convert.ToDecimal(sDate) OrElse iLastDate + New Decimal(10) = System.Convert.ToDecimal(sDate) OrElse iLastDate + New Decimal(100) = System.Convert.ToDecimal(sDate) Then
										bAddFound = True
										If iIsValue >= 2 Then
											iLastDate = oFldMgr.GetDecimalValue(sDate)
											Exit Try
										End If
									End If
									iLastDate = oFldMgr.GetDecimalValue(sDate)
								End If
							End If
							
						Case ValidationColumn.Date
							' Accepts text that IsDateFormat recognizes and that is at most 12
							' characters long.
							bAddFound = oFldMgr.IsDateFormat(oGlobals, sDate) AndAlso (sDate.Length <= 12)
							
						Case ValidationColumn.CanBeQuantity
							sDate = oFldMgr.CleanupField(sDate, OcrEngineResultFieldDataType.Decimal)
							' Cleaned numeric text of up to 7 characters is enough. Unlike
							' Quantity, there is no currency exclusion.
							If sDate.Length <= 7 AndAlso oFldMgr.IsNumeric(sDate, 100) Then
								bAddFound = True
							End If
							
						Case ValidationColumn.Unknown
							sDate = oFldMgr.CleanupField(sDate, OcrEngineResultFieldDataType.Decimal)
							If sDate.Length <= 7 AndAlso oFldMgr.IsCurrency(sDate, 100) Then
								bAddFound = True
							End If
					End Select
				Catch 
				End Try
				
				If bAddFound Then
					iIsValue = iIsValue + 1
				Else
					iNotValue = iNotValue + 1
				End If
			End If
		Next oLine
		
		Return iIsValue > iNotValue
	End Function
	
	''' <summary>
	''' Builds a column descriptor. Type starts as Text, becomes Decimal when the numeric vote
	''' passes, and Currency when the currency vote also passes. Name is Unknown unless the VAT
	''' percentage or VAT code vote wins, with percentage checked first. Y and Height come from the
	''' table region, while X and Width span the edge words whose own type equals the column type.
	''' If no word matches, both stay 0. An exception returns the column as filled so far.
	''' </summary>
	Private Function ColumnRectangle(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal xDiff As Single, ByVal iX As Integer, ByVal iWidth As Integer, ByVal obTable As InvoiceTable, ByVal sPerc As ArrayList) As InvoiceTableColumn
		Dim iType As OcrEngineResultFieldDataType
		Dim oFldMgr As OcrFieldMgr
		Dim oTCol As InvoiceTableColumn
		
		oFldMgr = New OcrFieldMgr
		oTCol = New InvoiceTableColumn

		oTCol.DataType = OcrEngineResultFieldDataType.Text
		
		Try
			If IsColNumeric(oGlobals, obLines, xDiff, iX, iWidth) Then
				oTCol.DataType = OcrEngineResultFieldDataType.Decimal
				If IsColCurrency(oGlobals, obLines, xDiff, iX, iWidth) Then
					oTCol.DataType = OcrEngineResultFieldDataType.Currency
				End If
			End If
			
			oTCol.Name = ValidationColumn.Unknown
			If IsColVATPerc(oGlobals, obLines, xDiff, iX, iWidth, sPerc) Then
				oTCol.Name = ValidationColumn.VatPercentage
			ElseIf IsColVATCode(oGlobals, obLines, xDiff, iX, iWidth) Then 
				oTCol.Name = ValidationColumn.VatCode
			End If
			
			
			Dim oRect As Rectangle
			Dim iMin, iMax As Integer
			oRect = obTable.LocateRegion
			iMin = 0
			iMax = 0
			
			Dim oLine As OcrEngineRecognizedLine
			Dim iWord As Integer
			Dim k As Integer
			Dim lower As Integer
			Dim upper As Integer
			Dim lower2 As Integer
			Dim upper2 As Integer
			Dim oWord As OcrEngineRecognizedWord
			Dim sWord As String
			Dim iFoundMax As Integer
			
			For	Each oLine In obLines
				iWord = -1
				For k = 0 To oLine.Words.Count - 1
					lower = iX - System.Convert.ToInt32(15 * xDiff)
					upper = iX + System.Convert.ToInt32(15 * xDiff)
					If lower <= oLine.Words.Item(k).RecognizedRectangle.X Then
						If oLine.Words.Item(k).RecognizedRectangle.X <= upper Then
							iWord = k
							Exit For
						End If
					End If
					
					lower2 = iX + iWidth - System.Convert.ToInt32(15 * xDiff)
					upper2 = iX + iWidth + System.Convert.ToInt32(15 * xDiff)
					If lower2 <= oLine.Words.Item(k).RecognizedRectangle.X Then
						If oLine.Words.Item(k).RecognizedRectangle.X <= upper2 Then
							iWord = k
							Exit For
						End If
					End If
				Next k
				
				If iWord <> -1 Then
					oWord = oLine.Words.Item(iWord)
					sWord = oWord.RecognizedText.Trim()
					iType = OcrEngineResultFieldDataType.Text
					' Each word is typed on its own: numeric text of up to 7 characters is
					' Decimal, or Currency if IsCurrency also accepts it. Anything else is Text.
					If sWord.Length <= 7 AndAlso oFldMgr.IsNumeric(sWord, 100) Then
						iType = OcrEngineResultFieldDataType.Decimal
						If oFldMgr.IsCurrency(sWord, 100) Then
							iType = OcrEngineResultFieldDataType.Currency
						End If
					End If
					
					If iType = oTCol.DataType Then
						' iMin and iMax use 0 to mean not yet set. The loop keeps the smallest
						' left edge and the largest right edge, X plus Width.
						If iMin = 0 OrElse oWord.RecognizedRectangle.X - iMin < 0 Then
							iMin = oWord.RecognizedRectangle.X
						End If
						iFoundMax = oWord.RecognizedRectangle.X + oWord.RecognizedRectangle.Width
						If iMax = 0 OrElse iFoundMax > iMax Then
							iMax = iFoundMax
						End If
					End If
				End If
			Next oLine
			
			oRect.X = iMin
			oRect.Width = iMax - iMin
			oTCol.LocateRegion = oRect
		Catch 
		End Try
		
		Return oTCol
	End Function
	
	''' <summary>
	''' Returns the index of the first line with the most words. Ties keep the earlier line. Returns
	''' -1 when the collection is empty or every line has zero words.
	''' </summary>
	Private Function GetMaxColsLine(ByVal obLines As OcrEngineRecognizedLineCollection) As Integer
		Dim iMax, iMaxLine As Integer
		Dim oLine As OcrEngineRecognizedLine
		
		iMax = 0
		iMaxLine = -1
		
		Dim i As Integer
		For i = 0 To obLines.Count - 1
			oLine = obLines.Item(i)
			If iMax < oLine.Words.Count Then
				iMax = oLine.Words.Count
				iMaxLine = i
			End If
		Next i
		
		Return iMaxLine
	End Function
	
	Public Shared Sub CreateTotalTable(ByRef obResults As OcrEngineProcessingResults)
		Dim oField As OcrEngineResultField
		Dim oFieldMgr As OcrFieldMgr
		
		oFieldMgr = New OcrFieldMgr
		If obResults.Tables.Count = 0 Then
			Dim oTable As New OcrEngineResultTable
			oTable.Name = "Result Table"
			oTable.PageNumber = 0
			oTable.ResultRectangle = New Rectangle
			oTable.IsSuspect = False
			obResults.Tables.Add(oTable)
		End If
		
		Dim bTotalFieldsAdded As Boolean
		' Captured before any AddTotalColumn or AddTotalField call, so the second pass depends on
		' whether the first table was empty on entry.
		bTotalFieldsAdded = (obResults.Tables.Item(0).Rows.Count = 0)
		Dim i As Integer
		
		
		AddTotalColumn(1, False, obResults)
		AddTotalField(1, "1: Line ", False, obResults)
		AddTotalField(2, "2: Line ", False, obResults)
		AddTotalField(3, "3: Line ", False, obResults)
		AddTotalField(4, "4: Line ", False, obResults)
		If obResults.TotalTable.Rows.Count = 0 Then
			AddTotalField(1, "", False, obResults)
		End If
		
		If bTotalFieldsAdded Then
			AddTotalColumn(1, True, obResults)
			AddTotalField(1, "1: Line ", True, obResults)
			AddTotalField(2, "2: Line ", True, obResults)
			AddTotalField(3, "3: Line ", True, obResults)
			AddTotalField(4, "4: Line ", True, obResults)
			If obResults.Tables.Item(0).Rows.Count = 0 Then
				AddTotalField(1, "", True, obResults)
			End If
		End If
		
		i = 0
		While i < obResults.Fields.Count
			oField = obResults.Fields.Item(i)
			If oField.Name.IndexOf(": Line ") <> -1 Then
				oFieldMgr.DeleteResultField(oField.Name, obResults)
				' Setting i to -1 restarts the scan at index 0 after each deletion, because
				' removing a field shifts the later entries of obResults.Fields.
				i = -1
			End If
			i = i + 1
		End While
	End Sub

#End Region

End Class
End Namespace

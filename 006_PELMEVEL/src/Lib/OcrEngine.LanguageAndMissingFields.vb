' Detects a document's language, scores fuzzy text similarity, and uses both to place and fill
' template fields on OCR pages. FuzzyMatching, an edit-distance score, drives the search in
' GetRefPointByWords for the x and y shift that best lines up stored reference words with words
' recognized on a page, and also the search for a table's closing line. The language detector
' stores its result in m_obLanguage, and DocumentLanguage values are passed into the field cleanup
' steps. SetFieldRegionLocation rescales or re-anchors a template region by xDiff and yDiff, while
' FindMissingFields and FindDocMissingFields fill empty result fields from characters inside each
' field's result rectangle. UpdateProcessResults gathers currency and percentage words from a
' vertical offset downward as candidates for a later calculation pass.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Xml.XPath
Imports Microsoft.VisualBasic

Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.OcrEngineNative
Imports PELMEVEL.Interfaces
Imports PELMEVEL.OcrResults
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.DocType
Imports PELMEVEL.Engine
Imports PELMEVEL.DataTranslator
Imports PELMEVEL.Parsing
Imports PELMEVEL.Image
Imports PELMEVEL.TableRecognition
Imports PELMEVEL.Table
Imports PELMEVEL.Classification
Imports PELMEVEL.KeywordsUtil
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.TrainerLib
Imports PELMEVEL.Compression
Imports System.Data
Namespace [Lib]
Partial Public NotInheritable Class OcrEngine
	Inherits PELMEVEL.Wrapper.OcrEngineBase
	Implements IDisposable

#Region "Member Fields"

#End Region

	''' <summary>
	''' Finds the x and y shift, each between -100 and 100 in steps of 5, at which the most stored
	''' reference words for this page reappear on the recognized page, and returns them through
	''' iMinX and iMinY.
	''' </summary>
	Private Function GetRefPointByWords(ByVal obPages As OcrEngineDocumentPageCollection, ByVal obProperties As OcrTemplateDocumentProperties, ByVal sFile As String, ByVal iPageNumber As Integer, ByRef iMinX As Integer, ByRef iMinY As Integer, ByVal _NewPageRc As Rectangle) As Boolean

		Try

			Dim tmpImgEngine As New ImageEngine(OcrLibGlobals.g_sDevLicKey, OcrEngineType.AdvancedEngine)
			' The image's own height sets the cutoff for the top quarter of the page used below.
			Dim _NewimgSize As Rectangle = tmpImgEngine.GetImageSize(sFile)

			Dim _DataStr As String
			Dim _Datastr_Rec As String

			Dim oPage As OcrEngineDocumentPage
			Dim oLine As OcrEngineRecognizedLine
			Dim iLine, iWord, iSubWord, i As Integer

			Dim colWordsFromPage As New ArrayList


			For iLine = 0 To obPages(iPageNumber).Lines.Count - 1

				oLine = obPages(iPageNumber).Lines.Item(iLine)

				' Only lines starting in the top 25% of the image and words longer than 6
				' characters are candidates, which keeps the matching loops small.
				If oLine.RecognizedRectangle.Y < _NewimgSize.Height * 0.25 Then
					For iWord = 0 To oLine.Words.Count - 1
						If oLine.Words(iWord).RecognizedText.Length > 6 Then
							' Each candidate is stored as "text;x;y;length"; the loops below read
							' it back with Split at indexes 0, 1 and 2.
							_DataStr = oLine.Words(iWord).RecognizedText & ";" & oLine.Words(iWord).RecognizedRectangle.X & ";" & oLine.Words(iWord).RecognizedRectangle.Y & ";" & oLine.Words(iWord).RecognizedText.Length

							colWordsFromPage.Add(_DataStr)
						End If
					Next
				End If


			Next


			Dim Arrline() As String
			Dim ArrWord() As String

			' ReferencePoints holds one section per page, separated by C_NewPageString; a page
			' with no section makes the method return False.
			Dim stIDs() As String = obProperties.ReferencePoints.Split(New String() {C_NewPageString}, StringSplitOptions.None)

			If iPageNumber >= stIDs.Length Then
				Return False
			End If

			Dim StWords As String = stIDs(iPageNumber)

			Dim ArrPageWords() As String = StWords.Split("|"c)

			Dim iRefX, iRefY, k As Integer
			Dim iStPos, iEndPos As Integer

			Dim _CheckWord As String
			Dim _CheckWordX As Integer
			Dim _CheckWordY As Integer

			' The loop does not stop at a match, so the last start and end markers win; a marker
			' that is not found leaves its position at 0.
			For i = 0 To ArrPageWords.Length - 1
				If ArrPageWords(i).Split(";"c)(0) = C_Start_RefPoint_Words Then
					iStPos = i
				End If
				If ArrPageWords(i).Split(";"c)(0) = C_End_RefPoint_Words Then
					iEndPos = i
				End If
			Next

			' The entry right after the end marker holds the reference origin as "x;y", and each
			' reference word's position is taken relative to it.
			iRefX = Integer.Parse(ArrPageWords(iEndPos + 1).Split(";"c)(0))
			iRefY = Integer.Parse(ArrPageWords(iEndPos + 1).Split(";"c)(1))

			iMinY = 0
			Dim _Checkcounter As Integer = 0
			Dim _Mathchecks As Integer = 0
			Dim _cy As Integer
			Dim _nWordY As Integer
			' Each candidate vertical shift is scored by how many reference words between the two
			' markers find a fuzzy match on the page at the expected height.
			For _cy = -100 To 100 Step 5
				_Checkcounter = 0
				For i = iStPos + 1 To iEndPos - 1
					_CheckWord = ArrPageWords(i).Split(";"c)(0)
					_CheckWordY = Integer.Parse(ArrPageWords(i).Split(";"c)(2))

					For k = 0 To colWordsFromPage.Count - 1
						_DataStr = colWordsFromPage.Item(k).ToString
						_Datastr_Rec = _DataStr.Split(";"c)(0)
						_nWordY = Integer.Parse(_DataStr.Split(";"c)(2))
						' A word matches when its similarity is at least 0.8 and its Y lies within
						' 4 pixels of the scaled reference offset plus _NewPageRc.Y minus the
						' shift; for example, a word 50 above the origin with yDiff 1.0 and
						' _NewPageRc.Y 0 expects a page word near Y -50 minus the shift.
						If FuzzyMatching(_CheckWord, _Datastr_Rec) >= 0.8 AndAlso Math.Abs((_CheckWordY - iRefY) * yDiff - _nWordY - _cy + _NewPageRc.Y) < 4 Then
							_Checkcounter += 1
							Exit For
						End If
					Next

					' Ties go to the shift nearest zero: at or below zero an equal count replaces
					' the best, above zero it must be strictly higher, so equal counts at -10, -5,
					' 0 and +5 give 0.
					If _cy <= 0 Then
						If _Checkcounter >= _Mathchecks Then
							_Mathchecks = _Checkcounter
							iMinY = _cy
						End If
					Else
						If _Checkcounter > _Mathchecks Then
							_Mathchecks = _Checkcounter
							iMinY = _cy
						End If
					End If
				Next

			Next

			' The horizontal pass scores shifts the same way, but wraps each reference word in its
			' own Try so a malformed entry just scores nothing, and compares counts once per
			' shift.
			iMinX = 0
			_Checkcounter = 0
			_Mathchecks = 0
			Dim _cx As Integer
			Dim _nWordX As Integer
			For _cx = -100 To 100 Step 5
				_Checkcounter = 0
				For i = iStPos + 1 To iEndPos - 1
					Try
						_CheckWord = ArrPageWords(i).Split(";"c)(0)
						_CheckWordX = Integer.Parse(ArrPageWords(i).Split(";"c)(1))

						For k = 0 To colWordsFromPage.Count - 1
							_DataStr = colWordsFromPage.Item(k).ToString
							_Datastr_Rec = _DataStr.Split(";"c)(0)
							_nWordX = Integer.Parse(_DataStr.Split(";"c)(1))
							If FuzzyMatching(_CheckWord, _Datastr_Rec) >= 0.8 AndAlso Math.Abs((_CheckWordX - iRefX) * xDiff - _nWordX - _cx + _NewPageRc.X) < 4 Then
								_Checkcounter += 1
								Exit For
							End If
						Next
					Catch
					End Try
				Next

				If _cx <= 0 Then
					If _Checkcounter >= _Mathchecks Then
						_Mathchecks = _Checkcounter
						iMinX = _cx
					End If
				Else
					If _Checkcounter > _Mathchecks Then
						_Mathchecks = _Checkcounter
						iMinX = _cx
					End If
				End If
			Next

			' True is returned even when nothing matched; then each shift ends at 0, because a
			' zero count ties at every non-positive shift and 0 is the last of those.
			Return True
		Catch

		End Try
		' Any exception, such as a reference entry that does not parse as a number, ends here and
		' reports no reference point.
		Return False
	End Function


	''' <summary>
	''' Returns the distance from the table's top to the first line at or below it that resembles
	''' sTableEndLine, or the recognized table height when no line does.
	''' </summary>
	Private Function getTableHeightbyTableEndLine(ByVal obPage As OcrEngineDocumentPage, ByVal sTableEndLine As String, ByVal rcTable As Rectangle) As Integer

		Dim arrWords() As String = sTableEndLine.Split(" "c)
		Dim iLine As Integer
		Dim i As Integer

		For iLine = 0 To obPage.Lines.Count - 1

			' Lines above the table's top edge cannot be its end line and are skipped.
			If obPage.Lines(iLine).RecognizedRectangle.Y >= rcTable.Y Then
				i = 0
				Dim sLineWord() As String = obPage.Lines(iLine).RecognizedText.Split(" "c)

				Dim kk As Integer = 0
				Dim jj As Integer = 0

				For kk = 0 To arrWords.Length - 1
					For jj = 0 To sLineWord.Length - 1

						If FuzzyMatching(arrWords(kk), sLineWord(jj)) >= 0.8 Then
							i = i + 1
							' Each fuzzy-matching word pair counts, so one end-line word can count
							' twice; with a three-word end line, 3 matches give 1.0 and return,
							' while 2 give 0.67 and keep scanning.
							If i / arrWords.Length >= 0.8 Then
								Return obPage.Lines(iLine).RecognizedRectangle.Y - rcTable.Y
							End If
						End If
					Next
				Next
			End If
		Next

		' Used when no line reaches the 80% ratio.
		Return obPage.RecognizedTableRectangle.Height
	End Function

	''' <summary>
	''' Maps a language to its two-letter code; any language not listed yields an empty string.
	''' </summary>
	Public Shared Function GetLanguageCode(ByVal obLanguage As DocumentLanguage) As String

		Select Case obLanguage
			Case DocumentLanguage.Dutch
				Return "NL"
			Case DocumentLanguage.French
				Return "FR"
			Case DocumentLanguage.German
				Return "DE"
			Case DocumentLanguage.Swedisch
				Return "SE"
			Case DocumentLanguage.English
				Return "US"
		End Select

		Return ""

	End Function

	''' <summary>
	''' Runs detection on this single page and returns the result stored in m_obLanguage.
	''' </summary>
	Public Function GetDocumentLanguage(ByVal obPage As OcrEngineDocumentPage) As DocumentLanguage

		Dim obPages As New OcrEngineDocumentPageCollection()
		obPages.Add(obPage)

		GetDocumentLanguage(obPages)

		Return (m_obLanguage)
	End Function
	''' <summary>
	''' Sets m_obLanguage to the language whose keywords appear in the most words of the first
	''' page's upper half.
	''' </summary>
	Private Sub GetDocumentLanguage(ByVal obPages As OcrEngineDocumentPageCollection)

		Dim i, j, k As Integer
		Dim obLine As OcrEngineRecognizedLine
		Dim obWord As OcrEngineRecognizedWord
		Dim arr() As String
		Dim iCounter As Integer

		m_oLibGlobals.LoadDocumentLanguages(Nothing)

		Dim dvDocumentLanguages As New DataView()
		' Without a language table the view stays empty, no language scores, and the result falls
		' back to Dutch.
		If Not m_oLibGlobals.DocumentLanguageDS Is Nothing Then
			dvDocumentLanguages = New DataView(m_oLibGlobals.DocumentLanguageDS, "", Nothing, DataViewRowState.CurrentRows)
		End If

		Dim m_sLanguage As String = ""
		Dim _foundKeyCount As Integer = 0
		Dim _MaxfoundKeyCount As Integer = 0

		For i = 0 To dvDocumentLanguages.Count - 1

			_foundKeyCount = 0

			' Only the first page of the collection is examined.
			For j = 0 To obPages(0).Lines.Count - 1

				obLine = obPages(0).Lines(j)

				If obLine.RecognizedRectangle.Y <= obPages(0).RecognizedRectangle.Height * 0.5 Then				 ' The first 50% of the page.

					For k = 0 To obLine.Words.Count - 1
						obWord = obLine.Words(k)

						' A row's keywords are separated by '|'; a word counts once for the
						' language if it contains any of them, ignoring case.
						arr = dvDocumentLanguages(i).Row(DocumentLanguagesDS.WordColumn).ToString().Split("|"c)
						iCounter = 0
						While iCounter < arr.Length
							If obWord.RecognizedText.ToLower.IndexOf(arr(iCounter).ToLower) = -1 Then
								iCounter += 1
							Else
								_foundKeyCount += 1
								Exit While
							End If
						End While
					Next
				End If
			Next

			' Only a strictly higher count replaces the leader, so ties keep the earlier row and
			' zero counts leave the code empty.
			If _foundKeyCount > _MaxfoundKeyCount Then
				_MaxfoundKeyCount = _foundKeyCount
				m_sLanguage = dvDocumentLanguages(i).Row(DocumentLanguagesDS.LanguageColumn).ToString
			End If

		Next

		Select Case m_sLanguage
			Case "NL"
				m_obLanguage = DocumentLanguage.Dutch
			Case "US"
				m_obLanguage = DocumentLanguage.English
			Case "FR"
				m_obLanguage = DocumentLanguage.French
			Case "SE"
				m_obLanguage = DocumentLanguage.Swedisch
			Case "DE"
				m_obLanguage = DocumentLanguage.German
			' An empty or unknown code selects Dutch.
			Case Else
				m_obLanguage = DocumentLanguage.Dutch

		End Select

	End Sub

	''' <summary>
	''' Returns 1 minus the edit distance divided by the second string's length, spaces removed;
	''' "INVOICE" against "INV0ICE" has distance 1 and scores 1 - 1/7, about 0.857, which passes the
	''' 0.8 threshold used by the callers.
	''' </summary>
	Private Shared Function FuzzyMatching(ByVal strKeyword As String, ByVal str_keyword As String) As Single

		strKeyword = strKeyword.Replace(" ", "")
		str_keyword = str_keyword.Replace(" ", "")
		Dim lennew As Integer = strKeyword.Length
		Dim lendes As Integer = str_keyword.Length
		Dim temp(lennew, lendes) As Integer
		Dim cost As Integer
		' Dividing by the second string's length makes the score depend on argument order:
		' "ABCDEFGH" against "ABCDEFG" gives 0.857, the reverse 0.875.
		Dim count As Single = str_keyword.Length

		' An empty string on either side scores 0 instead of dividing by zero.
		If lennew = 0 Then
			Return 0
		End If
		If lendes = 0 Then
			Return 0
		End If

		For i As Integer = 0 To lennew
			temp(i, 0) = i
		Next i
		For j As Integer = 0 To lendes
			temp(0, j) = j
		Next j
		For k As Integer = 1 To lennew
			For l As Integer = 1 To lendes
				If str_keyword.Substring(l - 1, 1) = strKeyword.Substring(k - 1, 1) Then
					cost = 0
				Else
					cost = 1
				End If
				' Each cell is the cheapest of a deletion, an insertion or a substitution, the
				' last free when the characters are equal.
				temp(k, l) = System.Math.Min(System.Math.Min(temp(k - 1, l) + 1, temp(k, l - 1) + 1), temp(k - 1, l - 1) + cost)
			Next l
		Next k

		' The result drops below zero when the distance exceeds the second length: "ABCDEFGHIJ"
		' against "AB" gives 1 - 8/2 = -3.
		Return 1.0F - CSng(temp(lennew, lendes)) / count
	End Function

	''' <summary>
	''' Fills result fields that are still empty from the words lying inside their result rectangle,
	''' then cleans the text and marks the field suspect.
	''' </summary>
	Private Sub FindMissingFields(ByVal oblanguage As DocumentLanguage, ByVal obPages As OcrEngineDocumentPageCollection, ByRef obResults As OcrEngineProcessingResults)

		Dim oPage As OcrEngineDocumentPage
		Dim oLine As OcrEngineRecognizedLine
		Dim oResultField As OcrEngineResultField
		Dim oWord As OcrEngineRecognizedWord
		Dim i, iPageNumber, j, z As Integer
		Dim rcField, rcWord As Rectangle
		Dim pLeftCenter, pCenterRight As Point
		Dim sWord As String
		Dim iStart As Integer
		Dim oOcrFieldMgr As New OcrFieldMgr
		Dim InvoiceFldMgr As InvoiceFieldMgr

		For i = 0 To obPages.Count - 1

			oPage = obPages(i)

			For Each oLine In oPage.Lines

				For Each oResultField In obResults.Fields

					' The empty-value test runs for each line, so the first line that supplies
					' text fills the field and later lines leave it alone.
					If oResultField.PageNumber = i AndAlso oResultField.Value = "" Then

						For Each oWord In oLine.Words

							rcField = oResultField.ResultRectangle             '14-06-2011: Get the result rectangle every time, because it may be changed if we find a keyword.

							rcWord = oWord.RecognizedRectangle
							' Two points are tested, the word's midpoint and the point halfway
							' from it to the right edge; the third test accepts any word whose
							' midpoint height falls inside the field's vertical band, whatever its
							' X.
							pLeftCenter = New Point((rcWord.Left + oWord.RecognizedRectangle.Right) \ 2, (oWord.RecognizedRectangle.Top + oWord.RecognizedRectangle.Bottom) \ 2)
							pCenterRight = New Point((pLeftCenter.X + oWord.RecognizedRectangle.Right) \ 2, pLeftCenter.Y)
							If rcField.Contains(pLeftCenter) OrElse rcField.Contains(pCenterRight) OrElse (pLeftCenter.Y > rcField.Y AndAlso pLeftCenter.Y <= rcField.Bottom) Then

								sWord = ""
								For z = 0 To oWord.Characters.Count - 1

									' Only characters starting within the field's horizontal span
									' are kept, and the scan stops at the first character beyond
									' its right edge.
									If oWord.Characters(z).RecognizedRectangle.X >= rcField.X AndAlso oWord.Characters(z).RecognizedRectangle.X <= rcField.X + rcField.Width Then
										sWord = sWord & oWord.Characters(z).RecognizedText
									ElseIf oWord.Characters(z).RecognizedRectangle.X > rcField.X + rcField.Width Then
										Exit For
									End If
								Next

								' Numeric pieces join with no separator, so "12" and "345" give
								' "12345"; other types add a trailing space, which makes the value
								' non-empty even when no character was kept.
								Select Case oResultField.DataType
									Case OcrEngineResultFieldDataType.Integer, OcrEngineResultFieldDataType.Numeric, OcrEngineResultFieldDataType.Percentage
										oResultField.Value &= sWord
									Case Else
										oResultField.Value &= sWord & " "
								End Select

							End If
						Next

						If oResultField.Value <> "" Then

							InvoiceFldMgr = New InvoiceFieldMgr

							' Generic cleanup by data type and language runs first, then the
							' invoice rules by field name.
							oResultField.Value = oOcrFieldMgr.CleanupField(oResultField.Value, oResultField.DataType, oblanguage)
							oResultField.Value = InvoiceFldMgr.CleanupField(oResultField.Name, oResultField.Value)

							' A field filled this way is flagged suspect unless cleanup emptied
							' it.
							oResultField.IsSuspect = (oResultField.Value <> "")

							' A date found here is also copied to its calculated companion field
							' when the template has no region of its own for that companion.
							If oResultField.Name = OcrResultFieldEnum.Invoice_Date.ToString OrElse oResultField.Name = OcrResultFieldEnum.Expense_Date.ToString OrElse oResultField.Name = OcrResultFieldEnum.Due_Date.ToString _
									 OrElse oResultField.Name = OcrResultFieldEnum.Start_Date.ToString OrElse oResultField.Name = OcrResultFieldEnum.End_Date.ToString Then

								Dim oFieldRegion As OcrTemplateFieldRegion

								oFieldRegion = Document.FieldRegions.Find(oResultField.Name & C_SuffixedCalc)

								If oFieldRegion Is Nothing Then

									Dim oCalcField As OcrEngineResultField
									oCalcField = obResults.Fields.Find(oResultField.Name & C_SuffixCalcField)

									oCalcField.Value = oResultField.Value
									oCalcField.IsSuspect = (oResultField.Value <> "")

								End If

							End If

						End If


					End If
				Next
			Next

		Next
	End Sub


	''' <summary>
	''' Fills result fields from the words inside their result rectangles, like FindMissingFields,
	''' but also accumulates into template-recognized fields and skips cleanup.
	''' </summary>
	Private Sub FindDocMissingFields(ByVal oblanguage As DocumentLanguage, ByVal obPages As OcrEngineDocumentPageCollection, ByRef obResults As OcrEngineDocProcessingResults)
		Dim oPage As OcrEngineDocumentPage
		Dim oLine As OcrEngineRecognizedLine
		Dim oResultField As OcrEngineResultField
		Dim oWord As OcrEngineRecognizedWord
		Dim i, iPageNumber, j, z As Integer
		Dim rcField, rcWord As Rectangle
		Dim pLeftCenter, pCenterRight As Point
		Dim sWord As String
		Dim iStart As Integer
		Dim alGivenFields As New ArrayList

		' Fields that come in with a value (the template's) keep it as it is.
		For Each oResultField In obResults.Fields
			' The snapshot is taken before any words are added, so values gathered during this
			' pass do not stop a template field from taking more lines.
			If oResultField.Value <> "" Then alGivenFields.Add(oResultField)
		Next

		For i = 0 To obPages.Count - 1

			oPage = obPages(i)

			For Each oLine In oPage.Lines

				For Each oResultField In obResults.Fields

					If oResultField.PageNumber = i Then
						' Unlike FindMissingFields, fields recognized by the template that came in
						' empty take words on every line, so a zone's value grows by each of its
						' lines. Nothing is cleaned up or flagged suspect.
						If oResultField.Value = "" OrElse (oResultField.RecognizedByTemplate AndAlso Not alGivenFields.Contains(oResultField)) Then
							For Each oWord In oLine.Words
								rcField = oResultField.ResultRectangle                           '14-06-2011: Get the result rectangle every time, because it may be changed if we find a keyword.

								rcWord = oWord.RecognizedRectangle
								pLeftCenter = New Point((rcWord.Left + oWord.RecognizedRectangle.Right) \ 2, (oWord.RecognizedRectangle.Top + oWord.RecognizedRectangle.Bottom) \ 2)
								pCenterRight = New Point((pLeftCenter.X + oWord.RecognizedRectangle.Right) \ 2, pLeftCenter.Y)
								If rcField.Contains(pLeftCenter) OrElse rcField.Contains(pCenterRight) OrElse (pLeftCenter.Y > rcField.Y AndAlso pLeftCenter.Y <= rcField.Bottom) Then

									sWord = ""
									For z = 0 To oWord.Characters.Count - 1

										If oWord.Characters(z).RecognizedRectangle.X >= rcField.X AndAlso oWord.Characters(z).RecognizedRectangle.X <= rcField.X + rcField.Width Then
											sWord = sWord & oWord.Characters(z).RecognizedText
										ElseIf oWord.Characters(z).RecognizedRectangle.X > rcField.X + rcField.Width Then
											Exit For
										End If
									Next

									' With the same joining rule as FindMissingFields, the digits
									' of a numeric zone spanning several lines run together.
									Select Case oResultField.DataType
										Case OcrEngineResultFieldDataType.Integer, OcrEngineResultFieldDataType.Numeric, OcrEngineResultFieldDataType.Percentage
											oResultField.Value &= sWord
										Case Else
											oResultField.Value &= sWord & " "
									End Select

								End If
							Next


						End If

					End If

				Next
			Next


		Next

	End Sub

	''' <summary>
	''' Moves a template field region onto the current page: it is plainly scaled by xDiff and
	''' yDiff, or its Y is re-anchored to the first word matching its keywords.
	''' </summary>
	Private Sub SetFieldRegionLocation(ByVal obFieldRegion As OcrTemplateFieldRegion, ByVal xDiff As Single, ByVal yDiff As Single, ByVal obPages As OcrEngineDocumentPageCollection)
		Dim oOcrFieldMgr As New OcrFieldMgr
		Dim oPage As OcrEngineDocumentPage
		Dim oLine As OcrEngineRecognizedLine
		Dim oWord As OcrEngineRecognizedWord

		Dim i, j As Integer

		If obFieldRegion.RegionField.FieldKeywords = "" Then
			' Scaling rounds half away from zero, so a Y of 101 with yDiff 1.5 becomes 151.5 and
			' then 152.
			obFieldRegion.RegionLocation.Y = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Y * yDiff), 0, MidpointRounding.AwayFromZero))
			obFieldRegion.RegionLocation.X = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.X * xDiff), 0, MidpointRounding.AwayFromZero))
			obFieldRegion.RegionLocation.Height = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Height * yDiff), 0, MidpointRounding.AwayFromZero))
			obFieldRegion.RegionLocation.Width = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Width * xDiff), 0, MidpointRounding.AwayFromZero))
			Return
		End If

		For i = 0 To obPages.Count - 1

			If obFieldRegion.RegionField.FieldPageNumber = i Then

				oPage = obPages(i)

				For j = 0 To oPage.Lines.Count - 1

					oLine = oPage.Lines.Item(j)

					For Each oWord In oLine.Words

						' Only the field's own page is searched, in line order, and the first
						' matching word decides the position.
						If oOcrFieldMgr.GetKeyword(obFieldRegion.RegionField.FieldKeywords.ToLower(), oWord.RecognizedText.ToLower(), 20) Then
							' With the keyword above the value, the region starts at the next
							' line, or is plainly scaled when the keyword sits on the last line.
							If obFieldRegion.RegionField.FieldKeywordsLine = OcrDocumentKeywordLine.AboveLine Then
								If (j + 1) < oPage.Lines.Count Then
									obFieldRegion.RegionLocation.Y = oPage.Lines(j + 1).RecognizedRectangle.Y
								Else
									obFieldRegion.RegionLocation.Y = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Y * yDiff), 0, MidpointRounding.AwayFromZero))
								End If

							ElseIf obFieldRegion.RegionField.FieldKeywordsLine = OcrDocumentKeywordLine.OnLine Then
								' With the keyword on the value's line, the region starts at the
								' keyword's top.
								obFieldRegion.RegionLocation.Y = oWord.RecognizedRectangle.Y
							ElseIf j <> 0 Then
								' Any other setting ends the region at the bottom of the line
								' above the keyword: a bottom of 400 with height 50 and yDiff 1.2
								' gives Y 340.
								Dim iBelowY As Integer = oPage.Lines(j - 1).RecognizedRectangle.Bottom - Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Height * yDiff), 0, MidpointRounding.AwayFromZero))
								' A start at or above the page top falls back to plain scaling.
								If iBelowY <= 0 Then
									obFieldRegion.RegionLocation.Y = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Y * yDiff), 0, MidpointRounding.AwayFromZero))
								Else
									obFieldRegion.RegionLocation.Y = iBelowY
								End If
							Else
								obFieldRegion.RegionLocation.Y = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Y * yDiff), 0, MidpointRounding.AwayFromZero))
							End If

							' X, height and width are scaled the same way whichever Y rule
							' applied.
							obFieldRegion.RegionLocation.X = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.X * xDiff), 0, MidpointRounding.AwayFromZero))
							obFieldRegion.RegionLocation.Height = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Height * yDiff), 0, MidpointRounding.AwayFromZero))
							obFieldRegion.RegionLocation.Width = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Width * xDiff), 0, MidpointRounding.AwayFromZero))
							Return

						End If

					Next

				Next j

			End If

		Next

		' No keyword match on the field's page leaves plain scaling.
		obFieldRegion.RegionLocation.Y = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Y * yDiff), 0, MidpointRounding.AwayFromZero))
		obFieldRegion.RegionLocation.X = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.X * xDiff), 0, MidpointRounding.AwayFromZero))
		obFieldRegion.RegionLocation.Height = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Height * yDiff), 0, MidpointRounding.AwayFromZero))
		obFieldRegion.RegionLocation.Width = Convert.ToInt32(Math.Round(Convert.ToDecimal(obFieldRegion.RegionLocation.Width * xDiff), 0, MidpointRounding.AwayFromZero))
	End Sub

	''' <summary>
	''' Collects currency and percentage words below a vertical offset as candidates, drops those
	''' equal to vertically floating template fields, and hands the rest to the invoice fuzzy logic.
	''' </summary>
	Private Sub UpdateProcessResults(ByVal oblanguage As DocumentLanguage, ByVal obPages As OcrEngineDocumentPageCollection, ByRef obResults As OcrEngineProcessingResults)
		Dim oOcrFieldMgr As New OcrFieldMgr
		Dim iVertOffset As Integer
		iVertOffset = HasToRestartCalcFields()
		If iVertOffset = 0 Then Return
		' Zero from HasToRestartCalcFields means no pass; otherwise the scan starts 100 pixels
		' higher, so 1200 includes lines from Y 1100.
		iVertOffset = iVertOffset - 100

		Dim oNumberFields As New CalcNumberFieldCollection
		Dim iLine, iWord As Integer

		For Each oPage As OcrEngineDocumentPage In obPages

			For iLine = 0 To oPage.Lines.Count - 1

				Dim oLine As OcrEngineRecognizedLine = oPage.Lines(iLine)
				If oLine.RecognizedRectangle.Y >= iVertOffset Then

					For iWord = 0 To oLine.Words.Count - 1
						Dim oCalcField As New CalcNumberField
						' A currency word becomes a candidate only if cleanup as a number leaves a
						' value.
						If oOcrFieldMgr.IsCurrency(oLine.Words(iWord).RecognizedText, 90) Then
							oCalcField.FieldType = CalcNumberField.FldType.Currency
							oCalcField.Rectangle = oLine.Words.Item(iWord).RecognizedRectangle
							oCalcField.Value = oOcrFieldMgr.CleanupField(oLine.Words(iWord).RecognizedText, OcrEngineResultFieldDataType.Numeric, oblanguage)
							If oCalcField.Value <> "" Then
								oNumberFields.Add(oCalcField)
							End If
						Else
							' A non-currency word is skipped when a neighbour looks numeric; if
							' reading a neighbour fails, the empty Catch lets the word go on to
							' the percentage test.
							Try
								Dim word As String = oLine.Words(iWord - 1).RecognizedText
								If oOcrFieldMgr.IsNumeric(word, 80) Then
									Continue For
								End If
							Catch
							End Try
							Try
								Dim word As String = oLine.Words(iWord + 1).RecognizedText
								' The next word only causes a skip when it is not all zeros, so
								' "21" skips the word but "00" does not.
								If oOcrFieldMgr.IsNumeric(word, 100) AndAlso word.Replace("0", "") <> "" Then
									Continue For
								End If
							Catch
							End Try

							' Percentages are checked against the VAT rates already in the
							' results.
							If oOcrFieldMgr.IsPercentage(oLine.Words(iWord).RecognizedText, obResults.VATPercentages) Then
								oCalcField.FieldType = CalcNumberField.FldType.Percentage

								oCalcField.Rectangle = oLine.Words.Item(iWord).RecognizedRectangle
								oCalcField.Value = oOcrFieldMgr.CleanupField(oLine.Words(iWord).RecognizedText, OcrEngineResultFieldDataType.Percentage, oblanguage)
								If oCalcField.Value <> "" Then
									oNumberFields.Add(oCalcField)
								End If
							End If
						End If
					Next
				End If
			Next
		Next

		' Remove fields with the location from the Collection of CalcFields which were recognized by the template

		For Each oFldRgn As OcrTemplateFieldRegion In Document.FieldRegions
			' Candidates whose text equals a vertically floating field's value are taken out so
			' the fuzzy logic does not reuse them.
			If oFldRgn.RegionField.FieldFloatingType = OcrFieldFloatingType.Vertical Then
				Dim oInsureField As OcrEngineResultField = ProcessingResults.Fields.Find(oFldRgn.RegionField.Name)
				Dim fRun As Boolean = True
				' Removing during For Each ends that enumeration, so the scan restarts after each
				' removal until a pass removes nothing.
				While fRun
					fRun = False
					For Each oField As CalcNumberField In oNumberFields
						If oField.Value.Trim = oInsureField.Value.Trim Then
							oNumberFields.Remove(oField)
							fRun = True
							Exit For
						End If
					Next
				End While
			End If
		Next

		' The remaining candidates go to InvoiceUtil together with the pages and results.
		With New InvoiceUtil
			.FuzzyLogicFields(obPages, obResults, oNumberFields)
		End With
	End Sub

End Class
End Namespace

' Looks up keyword, not-keyword and format lists for invoice fields, either from the search-format
' data held in Engine.OcrLibGlobals or from a firm's template record, and tests OCR line text
' against them. KeywordExist and NotKeywordExist are the matching entry points. Each cleans or
' lowercases the line, asks the list builders for candidates queried with that line's length and
' word count, then checks containment through OcrFieldMgr. KeywordExist also falls back to a
' Levenshtein-based score. The list builders share one shape: measure the line, return an empty
' list when its maximum length is 2 or less or no format data is loaded, query FindFormat, then
' filter the results by an optional sort key. GetFirmFormats and GetFirmFormat turn a single-row
' DataTable into firm objects, and InvoiceFirmKeyFieldCollection keeps candidate key fields unique
' by their search keyword.
Imports PELMEVEL.Common
Imports PELMEVEL.DAL
Imports System.Diagnostics
Imports System.Collections.Generic

Namespace InvoiceLib
	''' <summary>
	''' This will search for Invoice fields based on the Firm based keywords
	''' </summary>
	''' <remarks></remarks>
	Public Class OcrEngineDB

		''' <summary>
		''' Shorthand for the overload below with an empty keyword, so any not-keyword found in the
		''' line makes the result True.
		''' </summary>
		Friend Function NotKeywordExist(ByVal oGlobals As Engine.OcrLibGlobals, _
		  ByVal sSearchType As String, ByVal sLinetext As String, _
		  ByVal bUseMinLength As Boolean, ByVal bCalculateWordLength As Boolean) As Boolean
			Return NotKeywordExist(oGlobals, sSearchType, sLinetext, "", bUseMinLength, bCalculateWordLength)
		End Function

		Friend Function NotKeywordExist(ByVal oGlobals As Engine.OcrLibGlobals, _
		  ByVal sSearchType As String, ByVal sLinetext As String, ByVal sKeyword As String, _
		  ByVal bUseMinLength As Boolean, ByVal bCalculateWordLength As Boolean) As Boolean

			Dim sKeywords As ArrayList
			Dim obFieldMgr As New PELMEVEL.Lib.OcrFieldMgr

			' The line is lowercased once here, so both the not-keyword lookup and every
			' containment test below see lowercase text.
			sLinetext = sLinetext.ToLower
			sKeywords = GetSearchNotKeywords(oGlobals, sSearchType, sLinetext, _
			  bUseMinLength, bCalculateWordLength)
			For i As Integer = 0 To sKeywords.Count - 1
				Dim sNotKeyword As String = sKeywords(i).ToString
				' For the "Currency List" search only, the not-keyword "tel" is ignored when the
				' line contains "vastgesteld", so such a line is not rejected by that entry alone.
				If Not (sSearchType = "Currency List" AndAlso sNotKeyword.ToLower() = "tel" AndAlso sLinetext.IndexOf("vastgesteld") > -1) Then
					' The length check skips not-keywords longer than the line, which could not be
					' contained in it anyway.
					If sLinetext.Length >= sNotKeyword.Length AndAlso obFieldMgr.ContainsKeywords(sLinetext, sNotKeyword, 0) Then
						' With a keyword given, a not-keyword counts only if it itself contains
						' that keyword. For example, keyword "total" with not-keyword "subtotal"
						' makes a line holding "subtotal" return True, while an unrelated
						' not-keyword found in the line does not.
						If sKeyword = "" OrElse (sNotKeyword.Length >= sKeyword.Length AndAlso obFieldMgr.ContainsKeywords(sNotKeyword, sKeyword, 0)) Then
							Return True
						End If
					End If
				End If
			Next
			Return False
		End Function

		''' <summary>
		''' Returns True when the cleaned line contains one of the keywords for sSearchType, or is
		''' close enough to one under FuzzyMatching; returns False when no keyword list can be
		''' built.
		''' </summary>
		Friend Function KeywordExist(ByVal oGlobals As Engine.OcrLibGlobals, ByVal sSearchType As String, ByVal sLinetext As String) As Boolean
			Dim obFieldMgr As New PELMEVEL.Lib.OcrFieldMgr
			Dim sKeywords As New ArrayList

			sLinetext = obFieldMgr.CleanupLine(oGlobals, sSearchType, sLinetext)

			' With group format data loaded, the lookup runs in two passes. First the group
			' keywords find which sort key fits the line via ContainsFormatInLine, then only the
			' regular keywords with that sort key are fetched. If no sort key fits, the list stays
			' empty and the method returns False.
			If Not oGlobals.SearchGrpFormatDS Is Nothing Then
				sKeywords = GetSearchKeywords(oGlobals, sSearchType, sLinetext, False, "", True)
				Dim sKeywordFormat As String = obFieldMgr.ContainsFormatInLine(sSearchType, sKeywords, sLinetext, 100, True)
				sKeywords.Clear()
				If sKeywordFormat <> "" Then
					sKeywords = GetSearchKeywords(oGlobals, sSearchType, sLinetext, True, sKeywordFormat, False)
				End If
			Else
				' Without group data, all regular keywords for the type are fetched with no sort
				' filter.
				sKeywords = GetSearchKeywords(oGlobals, sSearchType, sLinetext, True, "", False)
			End If

			' Keywords are tried in list order, and the first hit, exact or fuzzy, decides the
			' result.
			For index As Integer = 0 To sKeywords.Count - 1
				If sLinetext.Length >= sKeywords(index).ToString.Length AndAlso _
					obFieldMgr.ContainsKeywords(sLinetext, sKeywords(index).ToString, 0) Then

					'* Table Quantity: if the KeywordExist ="montant" then Keyword = False
					If (sSearchType = "Table Quantity") AndAlso (sLinetext = "montant") Then
						Return False
					End If

					Return True
				Else
					'** check if using fuzzy threshold if text is within range of levishtein decision
					'***** levenshtein value is set to .6
					If FuzzyMatching(sLinetext, sKeywords(index).ToString) > 0.6 Then
						Return True
					End If

				End If
			Next

			Return False

		End Function

		''' <summary>
		''' Scores how closely sText matches sKeyword as 1 minus their case-insensitive Levenshtein
		''' edit distance divided by the keyword length. The result is 1 for an exact match, 0 when
		''' either string is empty, and can drop below zero when the text is much longer than the
		''' keyword. Example: "totaal" against "total" needs one deletion, giving 1 - 1/5 = 0.8,
		''' which passes the 0.6 threshold in KeywordExist. For a 10-character keyword, a distance
		''' of 3 gives 0.7 and passes, while 4 gives exactly 0.6 and fails.
		''' </summary>
		Private Function FuzzyMatching(ByVal sText As String, ByVal sKeyword As String) As Single

			Dim textSize As Integer = sText.Length
			Dim keyWordSize As Integer = sKeyword.Length
			Dim i As Integer
			Dim j As Integer
			Dim IsIdentical As Integer
			Dim comparisons(,) As Integer
			Dim sourceKeyWordSize As Single

			sText = sText.ToLower()
			sKeyword = sKeyword.ToLower()
			' The table has one extra row and column for the empty prefixes, so indices run
			' 0..textSize and 0..keyWordSize.
			ReDim comparisons(textSize, keyWordSize)
			sourceKeyWordSize = sKeyword.Length

			If textSize = 0 Then
				Return 0

			End If
			If keyWordSize = 0 Then
				Return 0

			End If
			' Row 0 and column 0 hold the cost of building a prefix from nothing: i deletions or j
			' insertions.
			i = 0
			Do While i <= textSize
				comparisons(i, 0) = i
				i = i + 1
			Loop
			j = 0
			Do While j <= keyWordSize
				comparisons(0, j) = j
				j = j + 1
			Loop
			For i = 1 To textSize
				For j = 1 To keyWordSize
					' Each cell takes the cheapest of a deletion, an insertion, or a substitution
					' that costs 0 when the characters match, so the bottom-right cell ends as the
					' full edit distance.
					IsIdentical = If(sKeyword.Substring(j - 1, 1) = sText.Substring(i - 1, 1), _
					  0, 1)

					comparisons(i, j) = Math.Min(Math.Min(comparisons(i - 1, j) + 1, comparisons(i, j - 1) + 1), _
					  comparisons(i - 1, j - 1) + IsIdentical)

				Next
			Next

			' Dividing by the keyword length rather than the longer string is why a long line
			' scores negative instead of near zero.
			Return 1.0F - comparisons(textSize, keyWordSize) / sourceKeyWordSize

		End Function

		''' <summary>
		''' Returns the format strings for sFieldName queried with a widened line length, optionally
		''' filtered by sort key; group mode ignores the line length and queries the group data.
		''' </summary>
		Friend Function GetSearchFormats(ByVal oGlobals As Engine.OcrLibGlobals, _
		  ByVal sFieldName As String, ByVal sLine As String, ByVal sSort As String, _
		  ByVal bGrpOnly As Boolean) As ArrayList
			Dim obFieldMgr As New PELMEVEL.Lib.OcrFieldMgr
			obFieldMgr.getFormatListLength(sFieldName, sLine)
			Dim myFormats As New ArrayList
			Dim obSearchKeyFormat As Global.Dictionary.SearchFormat.SFormat()

			' Lines longer than 160 characters after trimming, or a missing format dataset, give
			' an empty list.
			If oGlobals.SearchFormatDS Is Nothing OrElse sLine.Trim.Length > 160 Then
				Return myFormats
			End If

			sLine = sLine.Trim
			Dim keywordLength As Integer = sLine.Length
			Dim bIsDigit As Boolean = False

			' Each run of non-digit characters widens the length by 2 on top of its own
			' characters. bIsDigit is True while inside such a run, so only the first character of
			' a run adds to the count. Example: "AB12-34" has length 7 and two non-digit runs,
			' "AB" and "-", giving 11.
			For i As Integer = 0 To sLine.Length - 1
				If Char.IsDigit(sLine(i)) = False AndAlso bIsDigit = False Then
					bIsDigit = True
					' replace every non-number with 2 chars
					keywordLength += 2
				ElseIf Char.IsDigit(sLine(i)) Then
					bIsDigit = False
				End If
			Next

			If bGrpOnly = False Then
				' The widened length goes in the same argument slot that GetSearchNotKeywords
				' fills with its maximum length, with 1 as the lower value.
				obSearchKeyFormat = oGlobals.SearchFormatDS.Collection.FindFormat(1, CUInt(keywordLength), _
				  Global.Dictionary.SearchFormat.Types.Formats, sFieldName)
			Else
				' Group mode uses the fixed values 1 and 3 instead of the measured line, and needs
				' SearchGrpFormatDS to be loaded.
				obSearchKeyFormat = oGlobals.SearchGrpFormatDS.Collection.FindFormat(1, 3, _
				  Global.Dictionary.SearchFormat.Types.Formats, sFieldName)
			End If

			'* retrieve datatable
			Dim myFormatString As String
			For i As Integer = 0 To obSearchKeyFormat.Length - 1
				myFormatString = ""
				If bGrpOnly = False AndAlso sSort <> "" Then
					' The stored sort key is lowercased before comparing, so sSort matches only if
					' it is passed in lowercase; in group mode the sort key is ignored.
					If sSort = obSearchKeyFormat(i).Sort.ToLower Then
						myFormatString = obSearchKeyFormat(i).Format
					End If
				Else
					myFormatString = obSearchKeyFormat(i).Format
				End If
				If myFormatString <> "" Then
					myFormats.Add(myFormatString)
				End If
			Next

			Return myFormats
		End Function

		''' <summary>
		''' Reads the pipe-separated format string that the firm template holds for sType; the
		''' Select is case-sensitive, and an unknown type gives an empty list.
		''' </summary>
		Friend Function GetSearchFormats(ByVal obTemplateFirm As OcrFirmInfo, ByVal sType As String) As ArrayList
			Dim strFormats As String = ""

			Select Case sType
				Case "Payment reference"
					strFormats = obTemplateFirm.m_strFormat_PaymentReference
				Case "Invoice number"
					strFormats = obTemplateFirm.m_strFormat_InvoiceNumber
				Case "Analytical number"
					strFormats = obTemplateFirm.m_strFormat_Analytical_Number
				Case "Reference"
					strFormats = obTemplateFirm.m_strFormat_Reference
				Case "Reference2"
					strFormats = obTemplateFirm.m_strFormat_Reference2
				Case "TypeVAT"
					strFormats = obTemplateFirm.m_strFormat_TypeVAT
			End Select

			Dim myList As New ArrayList
			Dim listArr() As String
			Dim i As Integer

			If strFormats <> "" Then
				' Splitting keeps every segment as is, including empty or blank ones from doubled
				' or trailing pipes, while a single unsplit value is added only if it is not
				' blank.
				If strFormats.IndexOf("|") <> -1 Then
					'** split based on delimeter
					listArr = strFormats.Split("|"c)
					For i = 0 To listArr.Length - 1
						myList.Add(listArr.GetValue(i))
					Next
				Else
					If strFormats.Trim() <> "" Then
						myList.Add(strFormats)
					End If
				End If
			End If

			Return myList
		End Function

		''' <summary>
		''' This function will return the percentage list matching the sLine
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Friend Function GetPercentageList(ByVal oGlobals As Engine.OcrLibGlobals, _
		  ByVal sSort As String, ByVal bGrpOnly As Boolean) As ArrayList
			' Percentage mode passes an empty line and a fixed length range of 1 to 3, so the
			' result does not depend on any line text; see _getSearchKeywords for how "0" is
			' handled.
			Return _getSearchKeywords(oGlobals, "Percentage List", "", True, True, sSort, bGrpOnly)
		End Function

		''' <summary>
		''' Keyword lookup for a line of text, always running _getSearchKeywords in non-percentage
		''' mode.
		''' </summary>
		Friend Function GetSearchKeywords(ByVal oGlobals As Engine.OcrLibGlobals, _
		  ByVal sType As String, ByVal sLine As String, ByVal bCalculateWordLength As Boolean, _
		  ByVal sSort As String, ByVal bGrpOnly As Boolean) As ArrayList
			Return _getSearchKeywords(oGlobals, sType, sLine, False, bCalculateWordLength, _
			  sSort, bGrpOnly)
		End Function

		''' <summary>
		''' This function will return the last valid keyword matching the sLine
		''' </summary>
		''' <param name="sLine"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Private Function _getSearchKeywords(ByVal oGlobals As Engine.OcrLibGlobals, _
		  ByVal sType As String, ByVal sLine As String, ByVal bIsPercentage As Boolean, _
		  ByVal bCalculateWordLength As Boolean, ByVal sSort As String, ByVal bGrpOnly As Boolean) As ArrayList
			' Builds the keyword list for sType from FindFormat results, applying the optional
			' sort filter and the percentage rules. Returns an empty list early when the line is
			' judged irrelevant or too short, or no format data is loaded.
			Dim obFieldMgr As New PELMEVEL.Lib.OcrFieldMgr
			Dim myKeywords As New ArrayList
			Dim nMinLength As Integer = 0
			Dim nMaxLength As Integer = 0
			Dim obSearchKeyFormat As Global.Dictionary.SearchFormat.SFormat()
			Dim myKeywordString As String = ""

			' Percentage mode sets a fixed range and skips the relevance test, so its maximum of 3
			' always clears the nMaxLength <= 2 check below.
			If bIsPercentage = True Then
				nMinLength = 1
				nMaxLength = 3
			Else
				' bCalculateWordLength decides whether lines that IsRelevantText rejects are
				' dropped up front.
				If bCalculateWordLength AndAlso obFieldMgr.IsRelevantText(sLine) = False Then
					Return myKeywords
				End If

				' nMinLength and nMaxLength start at zero; the checks below rely on
				' getKeywordLength having set them from the line.
				obFieldMgr.getKeywordLength(sLine, nMinLength, nMaxLength)
				' For the invoice date and TypeVAT types, a zero maximum falls back to the whole
				' line length, so lines of three or more characters are not cut off by the <= 2
				' check.
				If nMaxLength = 0 AndAlso (sType.ToLower = Translation.InvoiceDate OrElse sType.ToLower = Translation.TypeVAT) Then
					nMaxLength = sLine.Length
				End If
			End If

			obFieldMgr.getFirstLetterWords(sLine)

			' A word count of zero is raised to 1 before being passed as an unsigned count to
			' FindFormat.
			Dim nNumWords As Integer = obFieldMgr.getWordCount(sLine)
			If nNumWords = 0 Then
				nNumWords = 1
			End If

			' Any line whose maximum keyword length is 2 or less yields no keywords.
			If nMaxLength <= 2 Then
				Return myKeywords
			End If

			If oGlobals.SearchFormatDS Is Nothing Then
				Return myKeywords
			End If

			' For the deposit type, keywords stored under DepositNo (or DepositYes in group mode)
			' are gathered first. The general lookup below then appends the keywords stored under
			' the deposit type itself, so the result is the two lists joined in that order.
			If sType.ToLower = Translation.Deposit Then
				If bGrpOnly = False Then
					obSearchKeyFormat = oGlobals.SearchFormatDS.Collection.FindFormat(1, _
					  CUInt(sLine.Trim.Length), Global.Dictionary.SearchFormat.Types.KeyWords, _
					  CUInt(nNumWords), Translation.DepositNo)
				Else
					obSearchKeyFormat = oGlobals.SearchGrpFormatDS.Collection.FindFormat(1, _
					  3, Global.Dictionary.SearchFormat.Types.KeyWords, 1, _
					  Translation.DepositYes)
				End If

				For j As Integer = 0 To obSearchKeyFormat.Length - 1
					myKeywordString = ""

					' Outside group mode, a non-empty sSort keeps only entries whose Sort equals
					' it exactly, case included; in group mode all entries are kept.
					If bGrpOnly = False AndAlso sSort <> "" Then
						If sSort = obSearchKeyFormat(j).Sort Then
							myKeywordString = obSearchKeyFormat(j).Format
						End If
					Else
						myKeywordString = obSearchKeyFormat(j).Format
					End If

					If myKeywordString.Trim = "" Then
						Continue For
					End If

					If bGrpOnly = False Then
						' In percentage mode, stored "0" entries are left out here because a
						' single "0" is appended at the end.
						If bIsPercentage = True Then
							If myKeywordString.Trim <> "0" Then
								myKeywords.Add(myKeywordString)
							End If
						Else
							myKeywords.Add(myKeywordString)
						End If
					Else
						myKeywords.Add(myKeywordString)
					End If
				Next
			End If

			If bGrpOnly = False Then
				obSearchKeyFormat = oGlobals.SearchFormatDS.Collection.FindFormat(1, _
				  CUInt(sLine.Trim.Length), Global.Dictionary.SearchFormat.Types.KeyWords, _
				  CUInt(nNumWords), sType)
			Else
				obSearchKeyFormat = oGlobals.SearchGrpFormatDS.Collection.FindFormat(1, _
				  3, Global.Dictionary.SearchFormat.Types.KeyWords, 1, sType)
			End If

			' Same selection and filtering as the deposit loop, now for the entries stored under
			' sType itself.
			For i As Integer = 0 To obSearchKeyFormat.Length - 1
				myKeywordString = ""
				If bGrpOnly = False AndAlso sSort <> "" Then
					If sSort = obSearchKeyFormat(i).Sort Then
						myKeywordString = obSearchKeyFormat(i).Format
					End If
				Else
					myKeywordString = obSearchKeyFormat(i).Format
				End If

				If myKeywordString.Trim = "" Then
					Continue For
				End If

				If bGrpOnly = False Then
					If bIsPercentage = True Then
						If myKeywordString.Trim <> "0" Then
							myKeywords.Add(myKeywordString)
						End If
					Else
						myKeywords.Add(myKeywordString)
					End If
				Else
					myKeywords.Add(myKeywordString)
				End If
			Next

			' "0" always ends the percentage list, so callers receive it as the last candidate; in
			' group mode a stored "0" is not filtered out and can appear as well.
			If bIsPercentage Then
				myKeywords.Add("0")
			End If

			Return myKeywords
		End Function


		''' <summary>
		'''   This function will get the date formats for the linetext.
		''' </summary>
		''' <param name="sLine">Line text to be checked against the db format.</param>
		''' <returns>return list of formats dates matching the line text</returns>
		''' <remarks></remarks>
		Friend Function GetDateKeywords(ByVal oGlobals As Engine.OcrLibGlobals, _
		  ByVal sType As String, ByVal sLine As String, ByVal bIsPercentage As Boolean, _
		  ByVal sSort As String, ByVal bGrpOnly As Boolean) As ArrayList
			' Follows the same steps as _getSearchKeywords, with three differences: the
			' IsRelevantText check always applies outside percentage mode, there is no deposit
			' pre-pass, and a zero maximum length is not replaced by the line length.
			Dim obFieldMgr As New PELMEVEL.Lib.OcrFieldMgr
			Dim myKeywords As New ArrayList
			Dim nMinLength As Integer = 0
			Dim nMaxLength As Integer = 0
			Dim obSearchKeyFormat As Global.Dictionary.SearchFormat.SFormat()
			Dim myKeywordString As String = ""

			If bIsPercentage = True Then
				nMinLength = 1
				nMaxLength = 3
			Else
				If obFieldMgr.IsRelevantText(sLine) = False Then
					Return myKeywords
				End If

				obFieldMgr.getKeywordLength(sLine, nMinLength, nMaxLength)
			End If

			obFieldMgr.getFirstLetterWords(sLine)

			Dim nNumWords As Integer = obFieldMgr.getWordCount(sLine)
			If nNumWords = 0 Then
				nNumWords = 1
			End If

			If nMaxLength <= 2 Then
				Return myKeywords
			End If

			If oGlobals.SearchFormatDS Is Nothing Then
				Return myKeywords
			End If

			' Non-group lookups use the trimmed line length and word count; group lookups use the
			' fixed values 1, 3 and one word.
			If bGrpOnly = False Then
				obSearchKeyFormat = oGlobals.SearchFormatDS.Collection.FindFormat(1, CUInt(sLine.Trim.Length), _
				  Global.Dictionary.SearchFormat.Types.KeyWords, CUInt(nNumWords), sType)
			Else
				obSearchKeyFormat = oGlobals.SearchGrpFormatDS.Collection.FindFormat(1, 3, _
				  Global.Dictionary.SearchFormat.Types.KeyWords, 1, sType)
			End If

			For i As Integer = 0 To obSearchKeyFormat.Length - 1
				myKeywordString = ""
				If bGrpOnly = False AndAlso sSort <> "" Then
					If sSort = obSearchKeyFormat(i).Sort Then
						myKeywordString = obSearchKeyFormat(i).Format
					End If
				Else
					myKeywordString = obSearchKeyFormat(i).Format
				End If

				If myKeywordString.Trim = "" Then
					Continue For
				End If

				If bGrpOnly = False Then
					If bIsPercentage = True Then
						If myKeywordString.Trim <> "0" Then
							myKeywords.Add(myKeywordString)
						End If
					Else
						myKeywords.Add(myKeywordString)
					End If
				Else
					myKeywords.Add(myKeywordString)
				End If
			Next

			If bIsPercentage Then
				myKeywords.Add("0")
			End If

			Return myKeywords
		End Function


		''' <summary>
		''' Reads the pipe-separated keyword string that the firm template holds for sType, matched
		''' case-insensitively. The "typevat" case returns the template's TypeVAT format string, and
		''' an unknown type gives an empty list.
		''' </summary>
		Friend Function GetSearchKeywords(ByVal obTemplateFirm As OcrFirmInfo, ByVal sType As String) As ArrayList
			Dim sKeywords As String = ""

			Select Case sType.ToLower
				Case "invoice deliverynote"
					sKeywords = obTemplateFirm.m_strKeyword_InvoiceDeliveryNote
				Case "payment reference"
					sKeywords = obTemplateFirm.m_strKeyword_PaymentReference
				Case "invoice po number"
					sKeywords = obTemplateFirm.m_strKeyword_InvoicePONumber
				Case "order number"
					sKeywords = obTemplateFirm.m_strKeyword_InvoiceOrderNumber
				Case "customer number"
					sKeywords = obTemplateFirm.m_strKeyword_InvoiceCustomerNumber
				Case "kvk number"
					sKeywords = obTemplateFirm.m_strKeyword_InvoiceKvkNumber
				Case "internet address"
					sKeywords = obTemplateFirm.m_strKeyword_InvoiceInternetAddress
				Case "invoice number"
					sKeywords = obTemplateFirm.m_strKeyword_InvoiceNumber
				Case "invoice date"
					sKeywords = obTemplateFirm.m_strKeyword_InvoiceDate
				Case "analytical number"
					sKeywords = obTemplateFirm.m_strKeyword_Analytical_Number
				Case "reference"
					sKeywords = obTemplateFirm.m_strKeyword_Reference
				Case "reference2"
					sKeywords = obTemplateFirm.m_strKeyword_Reference2
				Case "deposit"
					sKeywords = obTemplateFirm.m_strKeyword_Deposit
				Case "depositback"
					sKeywords = obTemplateFirm.m_strKeyword_DepositBack
				Case "points"
					sKeywords = obTemplateFirm.m_strKeyword_Points
				Case "language"
					sKeywords = obTemplateFirm.m_strKeyword_Language
				Case "typevat"
					sKeywords = obTemplateFirm.m_strFormat_TypeVAT
			End Select

			Dim myList As New ArrayList
			Dim listArr() As String
			Dim i As Integer

			' Split rules match GetSearchFormats: all segments are kept, including blank ones,
			' while an unsplit value must be non-blank.
			If sKeywords <> "" Then
				If sKeywords.IndexOf("|") <> -1 Then
					'** split based on delimeter
					listArr = sKeywords.Split("|"c)
					For i = 0 To listArr.Length - 1
						myList.Add(listArr.GetValue(i))
					Next
				Else
					If sKeywords.Trim() <> "" Then
						myList.Add(sKeywords)
					End If
				End If
			End If

			Return myList
		End Function

		''' <summary>
		''' This will retrieve the list of for the search fields format to be filtered
		''' </summary>
		''' <param name="oGlobals"></param>
		''' <param name="sType"></param>
		''' <param name="sLine"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Friend Function GetSearchNotKeywords(ByVal oGlobals As Engine.OcrLibGlobals, _
		  ByVal sType As String, ByVal sLine As String, ByVal bUseMinLength As Boolean, _
		  ByVal bCalculateWordLength As Boolean) As ArrayList
			' Returns the not-keywords for sType using the line's length range and word count,
			' with no sort filter or group mode; blank entries are dropped.
			Dim obFieldMgr As New PELMEVEL.Lib.OcrFieldMgr
			Dim myNotKeywords As New ArrayList
			Dim nMinLength As Integer = 0
			Dim nMaxLength As Integer = 0
			Dim myNotKeywordString As String = ""
			Dim obSearchKeyFormat As Global.Dictionary.SearchFormat.SFormat()

			If bCalculateWordLength AndAlso obFieldMgr.IsRelevantText(sLine) = False Then
				Return myNotKeywords
			End If

			obFieldMgr.getKeywordLength(sLine, nMinLength, nMaxLength)

			obFieldMgr.getFirstLetterWords(sLine)

			' When bUseMinLength is False, the lower length bound is fixed at 3 instead of the
			' measured value.
			If bUseMinLength = False Then
				nMinLength = 3
			End If

			Dim nNumWords As Integer = obFieldMgr.getWordCount(sLine)
			If nNumWords = 0 Then
				nNumWords = 1
			End If

			If nMaxLength <= 2 Then
				Return myNotKeywords
			End If

			If oGlobals.SearchFormatDS Is Nothing Then
				Return myNotKeywords
			End If

			' Unlike the keyword builders, both measured bounds are passed to FindFormat here.
			obSearchKeyFormat = oGlobals.SearchFormatDS.Collection.FindFormat(CUInt(nMinLength), _
			  CUInt(nMaxLength), Global.Dictionary.SearchFormat.Types.NotKeyWords, CUInt(nNumWords), _
			  sType)

			For i As Integer = 0 To obSearchKeyFormat.Length - 1
				myNotKeywordString = obSearchKeyFormat(i).Format
				If myNotKeywordString.Trim() = "" Then
					Continue For
				End If

				myNotKeywords.Add(myNotKeywordString)
			Next

			Return myNotKeywords
		End Function

		''' <summary>
		''' This function will GET keywords and formats from the boFirmFormat table.
		''' </summary>
		''' <param name="obFirmFormatDS"></param>
		''' <remarks></remarks>
		Friend Function GetFirmFormats(ByVal obFirmFormatDS As DataTable) As OcrFirmInfo
			' Returns Nothing for a null table, otherwise a new OcrFirmInfo that is loaded only
			' when exactly one current row exists; with zero or several rows the caller still gets
			' an unloaded object.
			Dim oFirmTemplateFormats As OcrFirmInfo = Nothing

			If obFirmFormatDS Is Nothing Then
				Return Nothing
			End If

			Try
				oFirmTemplateFormats = New OcrFirmInfo

				' The DataView with CurrentRows leaves out rows marked deleted, so only live rows
				' count toward the single-row test.
				Dim dv As New DataView(obFirmFormatDS, Nothing, Nothing, DataViewRowState.CurrentRows)
				If dv.Count = 1 Then
					oFirmTemplateFormats.LoadTemplateFirm(dv(0).Row)
				End If
			Catch ex As Exception
				Trace.WriteLine("ERROR: GetFirmFormats - " & ex.Message)
				Throw New ApplicationException("Failed to get firm format fields", ex)
			End Try

			Return oFirmTemplateFormats
		End Function

		''' <summary>
		''' This function will GET keywords and formats from the boFirmFormat table.
		''' </summary>
		''' <param name="FirmFormatDS"></param>
		''' <remarks></remarks>
		Friend Function GetFirmFormat(ByVal FirmFormatDS As DataTable) As OcrFirmFormat
			' Unlike GetFirmFormats, returns Nothing unless the table has exactly one row, and
			' counts DataTable.Rows directly without filtering by row state.
			Dim oFirmFormat As OcrFirmFormat = Nothing

			If FirmFormatDS Is Nothing Then
				Return oFirmFormat
			End If

			Try
				If FirmFormatDS.Rows.Count = 1 Then
					oFirmFormat = New OcrFirmFormat(FirmFormatDS.Rows(0))
				End If
			Catch Ex As Exception
				Trace.WriteLine("ERROR: GetFirmFormat - " & Ex.Message)
				Throw New ApplicationException("Failed to get FirmFormat data", Ex)
			End Try

			Return oFirmFormat
		End Function

	End Class

	''' <summary>
	''' Holds one candidate key field found on an invoice while matching it to a firm: the key text,
	''' its page, line and rectangle, a score, a count and the firm it points to.
	''' InvoiceFirmKeyFieldCollection uses SearchKeyword as its identity.
	''' </summary>
	Friend Class InvoiceFirmKeyField
		''' <summary>
		''' Field types that we have some identification key and are checking if some particular
		''' invoice belongs to some particular firm
		''' </summary>
		Public Enum OcrKeyFieldType
			''' <summary>
			''' None is -1, so PhoneFax starts at 0 and the remaining members follow in order.
			''' </summary>
			None = -1
			PhoneFax
			VATNumber
			AccountNumber
			ClearingNumber
			Special
			InvoiceDate
			InternetAddress
			KvkNumber
			CustomerNumber
		End Enum

		Dim m_FieldType As OcrKeyFieldType

		Public Sub New(ByVal emFieldType As OcrKeyFieldType)
			m_FieldType = emFieldType
		End Sub

		Public Property FieldType() As OcrKeyFieldType
			Get
				Return m_FieldType
			End Get
			Set(ByVal Value As OcrKeyFieldType)
				m_FieldType = Value
			End Set
		End Property

		''' <summary>
		''' m_sKeyField backs SearchKeyword and m_sKeyWord backs strDateType.
		''' </summary>
		Dim m_sKeyField As String
		Dim m_iPageNumber As Integer
		Dim m_iLineNumber As Integer
		Dim m_iSuspectPercentage As Decimal
		Dim m_obFirm As OcrFirmInfo
		Dim m_rc As Drawing.Rectangle
		Dim m_iCount As Integer
		Dim m_sKeyWord As String
		Dim m_bIsDossier As Boolean

		Public Property IsDossier() As Boolean
			Get
				Return m_bIsDossier
			End Get
			Set(ByVal Value As Boolean)
				m_bIsDossier = Value
			End Set
		End Property

		Public Property SuspectPercentage() As Decimal
			Get
				Return m_iSuspectPercentage
			End Get
			Set(ByVal Value As Decimal)
				m_iSuspectPercentage = Value
			End Set
		End Property

		Public Property SearchKeyword() As String
			Get
				Return m_sKeyField
			End Get
			Set(ByVal Value As String)
				m_sKeyField = Value
			End Set
		End Property
		''' <summary>
		''' For InvoiceDate fields, InvoiceFirmKeyFieldCollection.Contains also compares this value,
		''' so two fields with the same keyword but different strDateType values can both be stored.
		''' </summary>
		Public Property strDateType() As String
			Get
				Return m_sKeyWord
			End Get
			Set(ByVal Value As String)
				m_sKeyWord = Value
			End Set
		End Property
		Public Property SearchKeywordCount() As Integer
			Get
				Return m_iCount
			End Get
			Set(ByVal Value As Integer)
				m_iCount = Value
			End Set
		End Property

		Public Property Rectangle() As Drawing.Rectangle
			Get
				Return m_rc
			End Get
			Set(ByVal Value As Drawing.Rectangle)
				m_rc = Value
			End Set
		End Property

		Public Property PageNumber() As Integer
			Get
				Return m_iPageNumber
			End Get
			Set(ByVal Value As Integer)
				m_iPageNumber = Value
			End Set
		End Property

		Public Property LineNumber() As Integer
			Get
				Return m_iLineNumber
			End Get
			Set(ByVal Value As Integer)
				m_iLineNumber = Value
			End Set
		End Property

		Public Property SearchFirm() As OcrFirmInfo
			Get
				Return m_obFirm
			End Get
			Set(ByVal Value As OcrFirmInfo)
				m_obFirm = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' List of InvoiceFirmKeyField backed by an ArrayList. The typed Add and Insert reject entries
	''' whose SearchKeyword is already present, while the IList members that take Object are private
	''' and pass straight to the ArrayList without that check.
	''' </summary>
	Friend Class InvoiceFirmKeyFieldCollection
		Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

		''' <summary>
		'''   This function will get a FirmKey object from the collection.
		''' </summary>
		''' <param name="val">FirmKey object.</param>
		''' <returns>Returns the firmkey object from the collection.</returns>
		Public Function FindFirmId(ByVal val As InvoiceFirmKeyField) As InvoiceFirmKeyField
			' Matches on SearchFirm.ID, so val and every stored item need SearchFirm set; returns
			' the first match or Nothing.
			For Each myInvoiceFirmKeyField As InvoiceFirmKeyField In m_Objects
				If myInvoiceFirmKeyField.SearchFirm.ID = val.SearchFirm.ID Then
					Return myInvoiceFirmKeyField
				End If
			Next

			Return Nothing
		End Function

		''' <summary>
		'''   This function will get a FirmKey object from the collection.
		''' </summary>
		''' <param name="val">FirmKey object.</param>
		''' <returns>Returns the firmkey object from the collection.</returns>
		Public Function Find(ByVal val As InvoiceFirmKeyField) As InvoiceFirmKeyField
			' Matches on SearchKeyword alone and returns the first hit.
			For Each myInvoiceFirmKeyField As InvoiceFirmKeyField In m_Objects
				If myInvoiceFirmKeyField.SearchKeyword = val.SearchKeyword Then
					Return myInvoiceFirmKeyField
				End If
			Next

			Return Nothing
		End Function

		Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
			Get
				Return m_Objects.IsReadOnly
			End Get
		End Property

		Private Property IListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
			Get
				Return m_Objects.Item(index)
			End Get
			Set(ByVal Value As Object)
				m_Objects.Item(index) = Value
			End Set
		End Property

		Default Public Property Item(ByVal index As Integer) As InvoiceFirmKeyField
			Get
				Return CType(m_Objects.Item(index), InvoiceFirmKeyField)
			End Get
			Set(ByVal Value As InvoiceFirmKeyField)
				m_Objects.Item(index) = Value
			End Set
		End Property

		Private m_Objects As New ArrayList

		Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
			m_Objects.RemoveAt(index)
		End Sub

		Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
			m_Objects.Insert(index, value)
		End Sub

		Public Sub Insert(ByVal index As Integer, ByVal value As InvoiceFirmKeyField)
			' A duplicate found by Contains is skipped silently, with no sign to the caller.
			If Not Contains(value) Then
				m_Objects.Insert(index, value)
			End If
		End Sub

		Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
			m_Objects.Remove(value)
		End Sub

		''' <summary>
		'''   This function will remove a FirmKey object from collection.
		''' </summary>
		''' <param name="value">FirmKey object.</param>
		Public Sub Remove(ByVal value As InvoiceFirmKeyField)
			' Only the first item with a matching SearchKeyword is removed. The loop exits at once
			' because changing the ArrayList while enumerating it would make the next step throw.
			For Each myInvoiceFirmKeyField As InvoiceFirmKeyField In m_Objects
				If myInvoiceFirmKeyField.SearchKeyword = value.SearchKeyword Then
					m_Objects.Remove(myInvoiceFirmKeyField)
					Exit For
				End If
			Next
		End Sub

		Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
			Return m_Objects.Contains(value)
		End Function

		''' <summary>
		'''   This function check if the FirmKey object is in the collection.
		''' </summary>
		''' <param name="value">FirmKey object.</param>
		''' <returns>Returns if the object is in the collection or not.</returns>
		Public Function Contains(ByVal value As InvoiceFirmKeyField) As Boolean
			For Each myInvoiceFirmKeyField As InvoiceFirmKeyField In m_Objects
				' The InvoiceDate rule is chosen from the value's type, not the stored item's.
				' Example: a stored item with keyword "12" and strDateType "A" blocks an
				' InvoiceDate value "12" with strDateType "A" or "", but not one with "B".
				If value.FieldType.ToString = "InvoiceDate" Then
					If myInvoiceFirmKeyField.SearchKeyword = value.SearchKeyword AndAlso _
						(value.strDateType = "" OrElse value.strDateType = myInvoiceFirmKeyField.strDateType) Then
						Return True
					End If
				ElseIf myInvoiceFirmKeyField.SearchKeyword = value.SearchKeyword Then
					Return True
				End If
			Next

			Return False
		End Function

		''' <summary>
		'''   This function will clear the collection.
		''' </summary>
		Public Sub Clear() Implements System.Collections.IList.Clear
			m_Objects.Clear()
		End Sub

		Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
			Return m_Objects.IndexOf(value)
		End Function

		''' <summary>
		'''   This function gets the index of a particular FirmKey in the collection.
		''' </summary>
		''' <param name="value">FirmKey object.</param>
		''' <returns>Returns the index of the firmkey object.</returns>
		Public Function IndexOf(ByVal value As InvoiceFirmKeyField) As Integer
			Dim myIndex As Integer = -1

			' Returns the position of the first item with an equal SearchKeyword, or -1.
			For Each myInvoiceFirmKeyField As InvoiceFirmKeyField In m_Objects
				myIndex += 1
				If myInvoiceFirmKeyField.SearchKeyword = value.SearchKeyword Then
					Return myIndex
				End If
			Next

			Return -1
		End Function

		Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
			Return m_Objects.Add(value)
		End Function

		''' <summary>
		'''   This function will add a FirmKey object to the collection.
		''' </summary>
		''' <param name="value">FirmKey object to be added.</param>
		''' <returns>Returns the index of the firmkey object.</returns>
		Public Function Add(ByVal value As InvoiceFirmKeyField) As Integer
			' Returns the new index, or -1 when Contains finds a duplicate and nothing is added.
			If Not Contains(value) Then
				Return m_Objects.Add(value)
			Else
				Return -1
			End If
		End Function

		Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
			Get
				Return m_Objects.IsFixedSize
			End Get
		End Property

		Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
			Get
				Return m_Objects.IsSynchronized
			End Get
		End Property

		Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
			Get
				Return m_Objects.Count
			End Get
		End Property

		''' <summary>
		'''   This function will copy a FirmKey collection.
		''' </summary>
		''' <param name="array">Destination array/collection for the copyto function.</param>
		''' <param name="index">Current collection index.</param>
		Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
			' Items are written from position index onward, so the target array needs Count free
			' slots from there.
			Dim i As Integer = index
			For Each myInvoiceFirmKeyField As InvoiceFirmKeyField In m_Objects
				array.SetValue(myInvoiceFirmKeyField, i)
				i += 1
			Next
		End Sub

		Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
			Get
				Return m_Objects.SyncRoot
			End Get
		End Property

		''' <summary>
		'''   This function will get the all FirmKey object in the collection.
		''' </summary>
		''' <returns>Return all the FirmKey object in the collection.</returns>
		Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
			Return m_Objects.GetEnumerator()
		End Function

	End Class

End Namespace

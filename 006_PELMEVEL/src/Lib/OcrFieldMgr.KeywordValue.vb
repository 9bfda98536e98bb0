Imports PELMEVEL.OcrResults
Imports System.Drawing
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Engine
Imports PELMEVEL.Wrapper

Namespace [Lib]

Partial Public NotInheritable Class OcrFieldMgr
    Inherits PELMEVEL.Engine.Util.OcrEngineFieldMgr

#Region " Get KeyWord Value "
    ''' <summary>
    ''' Scans one recognized line for the keyword of field sFldName and reads the value beside it,
    ''' below it, or from a field format. A True result means a value was stored in obFirm:
    ''' m_sKeyword, m_rcKeyword, m_iSuspectPercentage and, for some date fields,
    ''' m_strKeyword_InvoiceDate. Several paths return obFirm.m_sKeyword &lt;&gt; "" instead, so a
    ''' format match that leaves an empty value still gives False. iFndWord receives the keyword
    ''' word's index, or -1 on the supplier-number lookups further down. Field names are lowercased
    ''' before nearly every comparison, so a constant must be lowercase for its branch to apply.
    ''' </summary>
    Private Function _getKeywordValue(ByVal oGlobals As OcrLibGlobals, _
    ByVal obLanguage As Defines.DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, _
    ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal sFldName As String, ByVal bFirmSpecific As Boolean, _
    ByVal bSkipNotKeyword As Boolean, ByVal bIsFormat As Boolean, ByRef obFirm As OcrFirmInfo, ByRef iFndWord As Integer) As Boolean

        ' sText holds the candidate value. It starts as the cleaned text of the chosen word or of
        ' the whole line, many branches below reassign it, and it is what IsValidText,
        ' NotKeywordExist and the format checks finally judge.
        Dim sText As String
        ' For each word, HasKeyword overwrites sKeyword and the field checks then adjust it. An
        ' empty sKeyword selects the no-keyword path, and any other value selects the path that
        ' reads text beside or below the keyword.
        Dim sKeyword As String = ""
        ' rc is the rectangle stored as m_rcKeyword on most accepting returns. It is passed to the
        ' ContainsText helpers, and it is set directly when a value is taken from a neighbouring
        ' line.
        Dim rc As Rectangle = Nothing
        Dim iWrdCnt As Integer
        Dim iWrd As Integer


        ' With a word index, the loop covers only that word: iCurWord 3 gives iWrd 3 and iWrdCnt
        ' 4. With -1, it covers every word of the line.
        If iCurWord <> -1 Then
            iWrdCnt = iCurWord + 1
            iWrd = iCurWord
        Else
            ' A line with no words gives iWrdCnt 0, so the loop body does not run and the call
            ' ends with False once the text check below passes.
            iWrdCnt = obLines(iCurLine).Words.Count
            iWrd = 0
        End If

        If iCurWord <> -1 Then
            ' sText here is the text of one word, so the length minimums further down measure that
            ' word until a branch rereads it.
            sText = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText
        Else
            ' With no word index, sText is the whole line's text. Length minimums such as 10
            ' characters then measure the line, not a word, until a branch rereads the current
            ' word.
            sText = DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedText
        End If

        ' CleanupLine takes the field name, so the same raw text can clean differently for
        ' different fields. Every later CleanupLine call here also passes sFldName.
        sText = CleanupLine(oGlobals, sFldName, sText)
        ' Cleaned text of zero or one character cannot hold a keyword, so the call ends before any
        ' database lookup.
        If sText.Length <= 1 Then Return False

        ' rc is reset to an empty rectangle before the loop, not for each word. A value stored on
        ' a later word can therefore carry a rectangle set while an earlier word was processed.
        rc = New Rectangle()
        ' A single OcrEngineDB instance handles every not-keyword check and date-keyword load made
        ' in this call.
        Dim oOcrDB As New OcrEngineDB

        ' oKeywords is filled only while the field is Constants.InvoiceDate, and it is the list
        ' FindDateKeyword searches.
        Dim oKeywords As New ArrayList()
        ' sNotExcludeKeywords holds what ContainsFormatInLine found of the first keyword list in
        ' the word. It is handed to the second GetDateKeywords load.
        Dim sNotExcludeKeywords As String = ""
        ' strInvoiceDateKeyword stays empty until a Constants.InvoiceDate word is processed. After
        ' that it holds Constants.Blank when no date keyword was found, or a resource text when
        ' one was.
        Dim strInvoiceDateKeyword As String = ""
        ' The ByVal parameter iCurWord serves as the loop counter, and the caller's value is
        ' unchanged. sText, bIsFormat, bSkipNotKeyword, oKeywords and strInvoiceDateKeyword are
        ' not reset per word, so a later word sees what an earlier word left in them.
        For iCurWord = iWrd To iWrdCnt - 1
            ' A word listed as a not-keyword for the field is skipped. The exception is vendor or
            ' supplier name on one of the last two lines, where the word is still checked and
            ' bSkipNotKeyword stays True for the rest of this call. Firm-specific searches never
            ' skip here, since their keywords can be anything.
            If Not bFirmSpecific AndAlso oOcrDB.NotKeywordExist(oGlobals, sFldName, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText, True, True) Then
                ' we don't have to worry about not keyword value when we have to look for firm specific keyword.. these can be anything..
                If Not (sFldName.ToLower = Constants.VendorName OrElse sFldName.ToLower = Constants.SupplierName) OrElse iCurLine < obLines.Count - 2 Then Continue For
                ' HasKeyword below receives this True for the current word. The flag is assigned
                ' nowhere else in this method, so the last-line memo rule further down also sees
                ' it.
                bSkipNotKeyword = True

            End If
            ' HasKeyword is the only source of the initial keyword. It gets the word object rather
            ' than its text, plus obFirm and both flags. It returns the matched keyword text, or
            ' an empty string when the word holds none.
            sKeyword = HasKeyword(oGlobals, obLines(iCurLine).Words(iCurWord), sFldName, obFirm, _
                bFirmSpecific, bSkipNotKeyword, True)


            ' the number may follow a customer number and then has higher confidence than when shown as customer number
            If sFldName.ToLower.Equals(Constants.InvoiceNumber) AndAlso sKeyword = "" AndAlso _
                     IsNumeric(sText, 100) AndAlso iCurWord > 0 Then
                ' sText here is not the current word. It is the text cleaned before the loop, or
                ' whatever an earlier word reassigned it to.
                If oOcrDB.NotKeywordExist(oGlobals, sFldName, DirectCast(obLines(iCurLine).Words(iCurWord - 1), _
                OcrEngineRecognizedObject).RecognizedText, True, True) Then Continue For
            End If
            ' These checks run in order, and each one sees the keyword left by the one before.
            ' Reordering them can change the keyword a word ends with. A step that sets "" removes
            ' the word's keyword, which sends it down the no-keyword path.
            If sFldName.ToLower.Equals(Constants.PaymentDate) Then
                ' These two fallbacks apply only when HasKeyword found nothing. The second runs
                ' only if the first did not match, so a word containing both tested texts gets the
                ' first keyword.
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._2) <> -1 Then
                    sKeyword = My.Resources._5
                End If
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._6) <> -1 Then
                    sKeyword = My.Resources._7
                End If

            End If
            ' An invoice date word without a keyword gets a fixed one when it holds one resource
            ' text. The date-keyword block further down may still replace it with a keyword that
            ' FindDateKeyword finds.
            If sFldName.ToLower.Equals(Constants.InvoiceDate) AndAlso sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._8) <> -1 Then
                sKeyword = My.Resources._34
            End If
            ' This branch applies to a field named by a resource text. It swaps one specific
            ' keyword for another only when the word also contains a third resource text.
            If sFldName.ToLower.Equals(My.Resources._365) AndAlso sKeyword = My.Resources._366 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._367) <> -1 Then
                sKeyword = My.Resources._368
            End If
            ' Inside this block each step tests the keyword as the previous step left it. If a
            ' replacement keyword equals the keyword a later step expects, that later step refines
            ' the word again.
            If sFldName.ToLower.Equals(Constants.PaymentTermDate) Then
                ' The generic Constants.PaymentTermDate keyword is dropped when the word lacks one
                ' resource text but contains another.
                If sKeyword = Constants.PaymentTermDate AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._369) = -1 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._9) <> -1 Then
                    sKeyword = ""
                End If
                ' Each specific term keyword below is replaced with another resource text only
                ' when the word contains its own tested resource text.
                If sKeyword = Constants.PaymentTermDate_Delivery AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._10) <> -1 Then
                    sKeyword = My.Resources._11
                End If
                If sKeyword = Constants.PaymentTermDate_Payment AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._12) <> -1 Then
                    sKeyword = My.Resources._13
                End If
                ' This fallback comes after the first three refinements. A word whose generic
                ' keyword was just cleared can therefore receive this keyword instead.
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._18) <> -1 Then
                    sKeyword = My.Resources._19
                End If
                If sKeyword = Constants.PaymentTermDate_Shipping AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._14) <> -1 Then
                    sKeyword = My.Resources._15
                End If
                If sKeyword = Constants.PaymentTermDate_Invoice AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._16) <> -1 Then
                    sKeyword = My.Resources._17
                End If
                If sKeyword = Constants.PaymentTermDate_Due AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._20) <> -1 Then
                    sKeyword = My.Resources._21
                End If
                If sKeyword = Constants.PaymentTermDate_Terms AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._22) <> -1 Then
                    sKeyword = My.Resources._23
                End If
                ' This second fallback is for words still without a keyword. It runs after the
                ' shipping, invoice, due and terms refinements and before the last ones.
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._370) <> -1 Then
                    sKeyword = My.Resources._371
                End If
                If sKeyword = Constants.PaymentTermDate_Ship AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._24) <> -1 Then
                    sKeyword = My.Resources._25
                End If
                If sKeyword = Constants.PaymentTermDate_Inv AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._26) <> -1 Then
                    sKeyword = My.Resources._27
                End If
                If sKeyword = My.Resources._32 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._33) <> -1 Then
                    sKeyword = My.Resources._34
                End If
                ' The three tests read the word text, not sKeyword, so they do not depend on one
                ' another and the last match decides. A word matching the second and third ends
                ' with the third keyword even though the second cleared it.
                If sKeyword = My.Resources._28 Then
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._30) <> -1 Then
                        sKeyword = My.Resources._31
                    End If
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._29) <> -1 Then
                        sKeyword = ""
                    End If
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._372) <> -1 Then
                        sKeyword = My.Resources._373
                    End If
                End If
                ' This follows the same last-match-wins pattern as above, with three possible
                ' replacement keywords.
                If sKeyword = My.Resources._35 Then
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._36) <> -1 Then
                        sKeyword = My.Resources._37
                    End If
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._374) <> -1 Then
                        sKeyword = My.Resources._375
                    End If
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._376) <> -1 Then
                        sKeyword = My.Resources._377
                    End If
                End If
            End If

            ' This applies to every field, and the match is case-sensitive, unlike the lowercased
            ' checks above.
            If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._71) <> -1 Then
                sKeyword = My.Resources._72
            End If

            ' Most matches in this block use the raw word text and are case-sensitive. Only those
            ' written with ToLower ignore case.
            If sFldName.ToLower.Equals(My.Resources._378) Then
                ' This block first supplies keywords for words that HasKeyword left empty. It then
                ' narrows keywords that match specific resource texts.
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._379) <> -1 Then
                    sKeyword = My.Resources._380
                End If
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._381) <> -1 Then
                    sKeyword = My.Resources._382
                End If
                ' Constants.PaymentTermDate_In, Constants.PaymentTermDate_Del and
                ' Constants.PaymentTermDate_Payment are refined here with case-sensitive matches,
                ' while the Constants.PaymentTermDate block above lowercases the word first.
                If sKeyword = Constants.PaymentTermDate_In AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._38) <> -1 Then
                    sKeyword = My.Resources._39
                End If
                If sKeyword = Constants.PaymentTermDate_Del AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._40) <> -1 Then
                    sKeyword = My.Resources._41
                End If
                If sKeyword = Constants.PaymentTermDate_Payment AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._42) <> -1 Then
                    sKeyword = My.Resources._43
                End If
                If sKeyword = My.Resources._383 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._384) <> -1 Then
                    sKeyword = My.Resources._385
                End If
                If sKeyword = My.Resources._386 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._387) <> -1 Then
                    sKeyword = My.Resources._388
                End If
                If sKeyword = My.Resources._389 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._390) <> -1 Then
                    sKeyword = My.Resources._391
                End If
                ' This test, and the later ones written with ToLower, ignore case. The
                ' neighbouring tests do not.
                If sKeyword = My.Resources._392 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._393) <> -1 Then
                    sKeyword = My.Resources._394
                End If
                ' This fallback sits between refinements. It can fire only when every earlier step
                ' left sKeyword empty or cleared it.
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._395) <> -1 Then
                    sKeyword = My.Resources._396
                End If
                If sKeyword = My.Resources._397 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._398) <> -1 Then
                    sKeyword = My.Resources._399
                End If
                ' Both tests read the word, so when the word contains both tested texts, the
                ' second assignment decides.
                If sKeyword = My.Resources._400 Then
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._401) <> -1 Then
                        sKeyword = My.Resources._402
                    End If
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._403) <> -1 Then
                        sKeyword = My.Resources._404
                    End If
                End If
                If sKeyword = My.Resources._405 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._406) <> -1 Then
                    sKeyword = My.Resources._407
                End If
                ' These are three fallbacks in a row. Once one sets a keyword, the next ones see a
                ' non-empty sKeyword and do nothing.
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._408) <> -1 Then
                    sKeyword = My.Resources._409
                End If
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._410) <> -1 Then
                    sKeyword = My.Resources._411
                End If
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._412) <> -1 Then
                    sKeyword = My.Resources._413
                End If
                ' A word with this keyword that also holds the tested text loses its keyword.
                If sKeyword = My.Resources._414 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._415) <> -1 Then
                    sKeyword = ""
                End If
                If sKeyword = My.Resources._416 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._417) <> -1 Then
                    sKeyword = My.Resources._418
                End If
                If sKeyword = My.Resources._419 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._420) <> -1 Then
                    sKeyword = My.Resources._421
                End If
                If sKeyword = My.Resources._422 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._423) <> -1 Then
                    sKeyword = My.Resources._424
                End If
                ' Spaces are removed and case is ignored only for this test, so the tested text
                ' still matches when OCR split it with a space.
                If sKeyword = My.Resources._425 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.Replace(" ", "").IndexOf(My.Resources._426) <> -1 Then
                    sKeyword = ""
                End If
                If sKeyword = My.Resources._427 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._428) <> -1 Then
                    sKeyword = My.Resources._429
                End If
                If sKeyword = My.Resources._430 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._431) <> -1 Then
                    sKeyword = My.Resources._432
                End If
                ' From here to the end of the refinements, every match lowercases the word first.
                If sKeyword = My.Resources._433 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._434) <> -1 Then
                    sKeyword = My.Resources._435
                End If
                If sKeyword = My.Resources._436 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._437) <> -1 Then
                    sKeyword = ""
                End If
                If sKeyword = My.Resources._438 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._439) <> -1 Then
                    sKeyword = My.Resources._440
                End If
                If sKeyword = My.Resources._441 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._442) <> -1 Then
                    sKeyword = My.Resources._443
                End If
                If sKeyword = My.Resources._444 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._445) <> -1 Then
                    sKeyword = My.Resources._446
                End If
                If sKeyword = My.Resources._447 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._448) <> -1 Then
                    sKeyword = My.Resources._449
                End If
                If sKeyword = My.Resources._450 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._451) <> -1 Then
                    sKeyword = My.Resources._452
                End If
                If sKeyword = My.Resources._453 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._454) <> -1 Then
                    sKeyword = My.Resources._455
                End If
                If sKeyword = My.Resources._456 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._457) <> -1 Then
                    sKeyword = My.Resources._458
                End If
                If sKeyword = My.Resources._459 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._460) <> -1 Then
                    sKeyword = My.Resources._461
                End If
                ' sTxt is reused below, first for the keyword widening and then for the text read
                ' from the next line.
                Dim sTxt As String

                ' The keyword is widened to the whole lowercased word in two cases. One is when
                ' the cleaned word equals the keyword. The other is when the cleaned word contains
                ' it plus fewer than six extra characters, all letters. Example: a 4-character
                ' keyword inside a cleaned 8-character word leaves 4 extra letters, so the whole
                ' word becomes the keyword.
                If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower() <> sKeyword Then
                    ' The lowercased word is cleaned with the field's rules, so it can be compared
                    ' with a keyword that matched only part of the raw word.
                    sTxt = CleanupLine(oGlobals, sFldName, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower())
                    If sKeyword = sTxt Then
                        sKeyword = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower
                    Else
                        ' sTxt.Replace(sKeyword, "") removes every occurrence of the keyword, so
                        ' the leftover that IsLetters checks at 100 can come from several places
                        ' in the word. A leftover that fails IsLetters keeps the narrower keyword.
                        If sKeyword.Length > 0 AndAlso sTxt.Length > sKeyword.Length AndAlso (sTxt.Length - sKeyword.Length < 6 AndAlso sTxt.IndexOf(sKeyword) > -1 AndAlso IsLetters(sTxt.Replace(sKeyword, ""), 100)) Then
                            sKeyword = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower
                        End If
                    End If
                End If
                ' A word with the Constants.Due keyword that also contains one resource text is
                ' skipped. Neither a value beside it nor one below it is read for this word.
                If sKeyword = Constants.Due AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._44) <> -1 Then
                    Continue For
                End If

                ' The text below the keyword is read only to decide whether to skip this word.
                ' sTxt is not taken as the value.
                If sKeyword.IndexOf(My.Resources._45) > -1 Then
                    ' The next-line read uses the limit 20 and receives rc, as the value lookups
                    ' do.
                    sTxt = ContainsTextInNextLineWord(obLines, iCurLine, iCurWord, sKeyword, 20, rc, sFldName)

                    ' Only the lowercased text below is tested, and a match skips the current word
                    ' entirely.
                    If sTxt.ToLower.IndexOf(My.Resources._46) > -1 Then Continue For
                End If
            End If

            ' The first currency fallback reuses the same two resource texts as the first
            ' Constants.PaymentDate fallback. A word with that text therefore gets the same
            ' keyword under either field.
            If sFldName.ToLower.Equals(Constants.Currency) Then
                If sKeyword = "" AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._2) <> -1 Then
                    sKeyword = My.Resources._5
                End If
                ' This refinement tests the same resource text that the invoice-date fallback
                ' assigns.
                If sKeyword = My.Resources._34 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._47) <> -1 Then
                    sKeyword = My.Resources._48
                End If
                If sKeyword = My.Resources._462 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._463) <> -1 Then
                    sKeyword = My.Resources._464
                End If
                If sKeyword = My.Resources._465 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._466) <> -1 Then
                    sKeyword = My.Resources._467
                End If
                If sKeyword = My.Resources._468 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._469) <> -1 Then
                    sKeyword = My.Resources._470
                End If
                If sKeyword = My.Resources._471 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._472) <> -1 Then
                    sKeyword = My.Resources._473
                End If
            End If

            If sFldName.ToLower.Equals(Constants.InvoiceDate) Then
                ' With a search-group format set, date keywords are loaded twice. The first list
                ' finds which keywords occur in the word. Only when some do is a second list
                ' loaded with them passed in. If none occur, oKeywords stays empty after Clear.
                If IsNothing(oGlobals.SearchGrpFormatDS) = False Then
                    oKeywords = oOcrDB.GetDateKeywords(oGlobals, My.Resources._49, DirectCast(obLines(iCurLine).Words(iCurWord), _
                    OcrEngineRecognizedObject).RecognizedText, False, "", True)
                    sNotExcludeKeywords = ContainsFormatInLine(My.Resources._50, oKeywords, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText, 100, True)
                    oKeywords.Clear()
                    If sNotExcludeKeywords <> "" Then
                        oKeywords = oOcrDB.GetDateKeywords(oGlobals, My.Resources._51, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText, False, sNotExcludeKeywords, False)
                    End If
                Else
                    ' Without a search-group format, one load is made with an empty exclusion text
                    ' and False as the last argument.
                    oKeywords = oOcrDB.GetDateKeywords(oGlobals, My.Resources._52, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText, False, "", False)
                End If
                Dim strAlphaKeyword As String
                ' FindDateKeyword searches the word's raw text, not sKeyword, so a date keyword
                ' can be found even when HasKeyword returned nothing. After the Clear above with
                ' no second load, it searches an empty list.
                strAlphaKeyword = FindDateKeyword(oKeywords, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText, 0)
                ' strInvoiceDateKeyword records whether a date keyword was found. It is copied to
                ' m_strKeyword_InvoiceDate on some returns and carries over to later words. A
                ' found keyword also replaces sKeyword.
                If strAlphaKeyword = "" Then
                    ' Constants.Blank marks that no date keyword was found. This is rewritten for
                    ' each Constants.InvoiceDate word that reaches this block, so it reflects the
                    ' most recent such word.
                    strInvoiceDateKeyword = Constants.Blank
                Else
                    strInvoiceDateKeyword = My.Resources._53
                    sKeyword = strAlphaKeyword
                End If


                ' The Constants.Year and Constants.Month checks test the keyword FindDateKeyword
                ' may have just set. Each refines it with a resource text found in the word.
                If sKeyword = Constants.Year AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._54) <> -1 Then
                    sKeyword = My.Resources._55
                End If
                If sKeyword = Constants.Month AndAlso DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._56) <> -1 Then
                    sKeyword = My.Resources._57
                End If
                ' Both tests read the word, so the second match wins when the word holds both
                ' texts.
                If sKeyword = My.Resources._58 Then
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._59) <> -1 Then
                        sKeyword = My.Resources._60
                    End If
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._61) <> -1 Then
                        sKeyword = My.Resources._62
                    End If
                End If
                ' This is a containment test on sKeyword, unlike the equality tests above, so any
                ' keyword containing the resource text qualifies. Both inner tests read the word,
                ' and the later match wins.
                If sKeyword.IndexOf(My.Resources._63) > -1 Then
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._64) <> -1 Then
                        sKeyword = My.Resources._65
                    End If
                    If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._66) <> -1 Then
                        sKeyword = My.Resources._67
                    End If
                End If
            End If
            ' for order date processing
            If sFldName.ToLower.Equals(Constants.OrderDate) AndAlso sKeyword = My.Resources._68 Then
                ' For Constants.OrderDate only this one keyword is refined, and only when the word
                ' contains one resource text.
                If DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._69) <> -1 Then
                    sKeyword = My.Resources._70
                End If
            End If

            ' No keyword in this word, so the value is taken from the word itself, mostly by
            ' matching known formats.
            If sKeyword = "" Then
                ' check the keywords on the left side...
                If Not sFldName.ToLower = Constants.PaymentBillToExclusiveName AndAlso Not sFldName.ToLower = Constants.PaymentBillToInclusiveName AndAlso Not sFldName.ToLower = Constants.PaymentBillToInclusiveNumber AndAlso Not sFldName.ToLower = Constants.PaymentBillToExclusiveNumber Then
                    ' A not-keyword found in the line above, at this word's X within 20, causes
                    ' this word to be skipped. Bill-to fields bypass this check.
                    Dim sWord As String = ContainsTextInPrevLineWord(obLines, iCurLine, iCurWord, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedRectangle.X, 20)
                    ' An empty sWord means no word was found above. The check is then skipped and
                    ' this word is kept.
                    If sWord <> "" AndAlso oOcrDB.NotKeywordExist(oGlobals, sFldName, sWord, True, True) Then Continue For
                End If

                If sFldName.ToLower() = Constants.InvoiceNumber OrElse sFldName.ToLower() = Constants.WOIInvoiceNumber Then
                    ' sText is reset to this word's cleaned text, so the format checks below see
                    ' the current word rather than the line text or an earlier word's leftovers.
                    sText = CleanupLine(oGlobals, sFldName, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText)
                End If
                ' This needs 10 or more characters of text. The current word is reread and
                ' cleaned, a known format is cut out, and what remains is returned if it
                ' validates.
                If sFldName.ToLower = Constants.PurchaseOrderNumber AndAlso sText.Length >= 10 Then
                    ' The two formats tried here, _73 and _74, reappear in the 42-format date list
                    ' further down.
                    Dim oInvoiceFormats As New ArrayList
                    oInvoiceFormats.Add(My.Resources._73)
                    oInvoiceFormats.Add(My.Resources._74)
                    Dim strFormat As String = ""
                    ' The length check above was made on the earlier sText, which may be the whole
                    ' line. The word is reread here, so the format search works on that word
                    ' alone.
                    sText = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText
                    sText = CleanupLine(oGlobals, sFldName, sText)
                    strFormat = ContainsFormatInLine(sFldName, oInvoiceFormats, sText, 0, False)
                    If strFormat <> "" Then
                        ' Replace removes every occurrence of the matched format text, not only
                        ' the first.
                        sText = sText.Replace(strFormat, "")
                        ' If the leftover fails, the word is not skipped. It continues through the
                        ' later field checks with sText now holding that leftover.
                        If IsValidText(oGlobals, obLanguage, sFldName, sText) AndAlso Not oOcrDB.NotKeywordExist(oGlobals, sFldName, sText, True, True) Then
                            obFirm.m_sKeyword = sText
                            obFirm.m_rcKeyword = rc
                            ' iFndWord reports the word that held the value, since no separate
                            ' keyword word exists on this path.
                            iFndWord = iCurWord
                            Return True
                        End If
                    End If
                End If
                ' This branch takes the same steps as the purchase order branch, with the single
                ' format _75.
                If sFldName.ToLower = Constants.SalesOrderNumber AndAlso sText.Length >= 10 Then
                    Dim oInvoiceFormats1 As New ArrayList
                    oInvoiceFormats1.Add(My.Resources._75)
                    Dim strFormat As String = ""
                    sText = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText
                    sText = CleanupLine(oGlobals, sFldName, sText)

                    strFormat = ContainsFormatInLine(sFldName, oInvoiceFormats1, sText, 0, False)
                    If strFormat <> "" Then
                        sText = sText.Replace(strFormat, "")

                        If IsValidText(oGlobals, obLanguage, sFldName, sText) AndAlso Not oOcrDB.NotKeywordExist(oGlobals, sFldName, sText, True, True) Then
                            obFirm.m_sKeyword = sText
                            obFirm.m_rcKeyword = rc
                            iFndWord = iCurWord
                            Return True

                        End If
                    End If
                End If
                ' The branch number is read from the word with spaces and dots removed. Each
                ' Substring takes exactly 11 characters after a match. When fewer remain, it
                ' throws ArgumentOutOfRangeException, the Catch traces it, and sText keeps the
                ' value from the step before. Any remaining "/" clears the value. Nothing is
                ' returned here; the result feeds the checks below.
                If (sFldName.ToLower() = Constants.PaymentBranchNumber) Then


                    ' The branch number starts from this word's cleaned text, and sText from
                    ' before is discarded.
                    sText = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText
                    sText = CleanupLine(oGlobals, sFldName, sText)

                    ' After Trim, every space and dot is removed, so the fixed offsets below count
                    ' only the remaining characters.
                    sText = sText.Trim.Replace(" ", "")
                    sText = sText.Replace(".", "")

                    Try
                        If sText.Contains(sKeyword) AndAlso (sKeyword <> "") Then

                            sText = sText.Substring(sText.IndexOf(sKeyword) + sKeyword.Length, 11)
                        End If
                        ' The contains test lowercases sText, but the start is found with IndexOf
                        ' of a second resource text on the original case. Example: if that text
                        ' starts at 2, characters 7 to 17 are kept, 11 in all.
                        If sText.ToLower.Contains(My.Resources._76) Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._77) + 5, 11)
                        End If
                        If sText.ToLower.Contains(My.Resources._78) Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._79) + 5, 11)
                        End If
                        If sText.ToLower.Contains(My.Resources._80) Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._81) + 5, 11)
                        End If
                        ' The last two reads skip 3 characters past the found text instead of 5.
                        If sText.ToLower.Contains(My.Resources._82) Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._83) + 3, 11)
                        End If
                        If sText.ToLower.Contains(My.Resources._84) Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._85) + 3, 11)
                        End If
                        If sText.Contains("/") Then
                            sText = ""
                        End If
                    Catch ex As Exception
                        ' Trace.WriteLine uses a resource text as the category. The word is not
                        ' skipped, and sText goes on to the checks below.
                        Trace.WriteLine(ex.Message, My.Resources._86)
                    End Try

                End If
                If sFldName.ToLower = Constants.InvoiceMemo AndAlso sText.Length >= 10 Then
                    Dim oInvoiceFormats7 As New ArrayList
                    Dim strFormat As String = ""
                    ' As in the other order branches, the current word is reread and cleaned
                    ' before the format search.
                    sText = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText
                    sText = CleanupLine(oGlobals, sFldName, sText)
                    strFormat = ContainsFormatInLine(sFldName, oInvoiceFormats7, sText, 0, False)
                    If strFormat <> "" Then
                        sText = sText.Replace(strFormat, "")
                        If IsValidText(oGlobals, obLanguage, sFldName, sText) AndAlso Not oOcrDB.NotKeywordExist(oGlobals, sFldName, sText, True, True) Then
                            obFirm.m_sKeyword = sText
                            obFirm.m_rcKeyword = rc
                            iFndWord = iCurWord
                            Return True
                        End If
                    End If
                End If

                ' The Constants.BOLNumber minimum is 5 characters, lower than the 10 used by most
                ' branches here.
                If sFldName.ToLower() = Constants.BOLNumber AndAlso sText.Length >= 5 Then
                    Dim oInvoiceFormats12 As New ArrayList
                    oInvoiceFormats12.Add(My.Resources._87)
                    oInvoiceFormats12.Add(My.Resources._88)
                    oInvoiceFormats12.Add(My.Resources._89)
                    ' Format matching stays on for the remaining words of this call, because
                    ' bIsFormat is never reset.
                    bIsFormat = True
                    Dim strFormat As String = ""
                    ' strFormat first holds the cleaned word and then the matched format text.
                    ' IsFormatInText checks that matched text, not sText.
                    strFormat = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText
                    strFormat = CleanupLine(oGlobals, sFldName, strFormat)

                    strFormat = ContainsFormatInLine(sFldName, oInvoiceFormats12, strFormat, 0, False)
                    If strFormat <> "" AndAlso IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                        strFormat, bFirmSpecific, obFirm, False) Then
                        obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                        ' The suspect percentage comes from the current word, even when the format
                        ' check read neighbouring text.
                        Return obFirm.m_sKeyword <> ""
                    End If
                End If
                If sFldName.ToLower = Constants.SupplierName AndAlso sText.Length >= 10 Then
                    ' CleanupLine runs again on sText, which may still be the cleaned line or text
                    ' left by an earlier word.
                    sText = CleanupLine(oGlobals, sFldName, sText)
                End If
                If sFldName.ToLower() = Constants.PaymentBillToInclusiveName Then
                    ' Text containing both of two resource texts skips the word.
                    If sText.IndexOf(My.Resources._90) > -1 AndAlso sText.IndexOf(My.Resources._91) > -1 Then Continue For
                    Dim strDate As String = sText
                    ' Example: "1234.56.78.90" splits into 4 parts and has 13 characters, and its
                    ' part before the first dot is digits, so the word is skipped. More than three
                    ' parts means a dot exists, so the IndexOf here finds one.
                    If strDate.Split(".".ToCharArray).Length > 3 AndAlso sText.Length >= 12 AndAlso sText.Length <= 20 AndAlso Not IsLetters(sText.Substring(0, sText.IndexOf(".")), 100) Then
                        Continue For
                    End If

                    ' Three resource-text substitutions are applied in order, and CleanupLine then
                    ' runs on the substituted text.
                    sText = sText.Replace(My.Resources._92, My.Resources._93)
                    sText = sText.Replace(My.Resources._94, My.Resources._95)
                    sText = sText.Replace(My.Resources._96, My.Resources._97)
                    sText = CleanupLine(oGlobals, sFldName, sText)
                End If

                ' bIsFormat is the caller's flag unless the Constants.BOLNumber branch above set
                ' it, for this word or an earlier one.
                If bIsFormat Then
                    If sFldName.ToLower() = Constants.PaymentBillToExclusiveNumber Then

                        ' For the exclusive number, the raw word with all spaces removed is
                        ' tested, not the cleaned text.
                        sText = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText.Replace(" ", "")

                    End If


                    ' After a match the code reads obFirm.m_sKeyword as the produced value, so
                    ' IsFormatInText is what fills it. The last argument is False on these
                    ' no-keyword checks.
                    If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                        sText, bFirmSpecific, obFirm, False) Then

                        If sFldName.ToLower = Constants.InvoiceDate Then
                            ' CleanupDate is applied to the matched invoice date with obLanguage
                            ' before the emptiness test decides the result.
                            obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                            obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                            Return obFirm.m_sKeyword <> ""
                        ElseIf sFldName.ToLower = Constants.ShipToBankNumber Then

                            ' A following word that also matches the format replaces the result. A
                            ' temporary OcrFirmInfo keeps obFirm unchanged when that word does not
                            ' match.
                            If iCurWord + 1 < obLines(iCurLine).Words.Count Then
                                ' obFirmtemp is a fresh OcrFirmInfo, so only a successful match on
                                ' the following word replaces obFirm as a whole.
                                Dim obFirmtemp As New OcrFirmInfo
                                sText = DirectCast(obLines(iCurLine).Words(iCurWord + 1), OcrEngineRecognizedObject).RecognizedText
                                If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord + 1, sFldName, _
                        sText, bFirmSpecific, obFirmtemp, False) Then
                                    obFirm = obFirmtemp
                                End If
                            End If
                            ' A 10-character value loses its last two characters, and the first
                            ' eight are divided by 100. Example: "1234567890" keeps "12345678" and
                            ' becomes 123456.78, written with the current culture's decimal
                            ' separator.
                            If obFirm.m_sKeyword.Length = 10 Then
                                obFirm.m_sKeyword = Convert.ToString(Convert.ToDecimal(obFirm.m_sKeyword.Substring(0, obFirm.m_sKeyword.Length - 2)) / 100)
                                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                            End If
                            ' The keyword word's position is tested, not the next word's. A
                            ' keyword starting in the left half of the page gives no value: with
                            ' Pagewidth 2000, an X below 1000 clears it.
                            Dim rcAmount As Rectangle = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedRectangle
                            If rcAmount.X < oGlobals.Pagewidth / 2 Then
                                obFirm.m_sKeyword = ""
                            End If
                            Return obFirm.m_sKeyword <> ""
                        End If

                        ' Fields other than invoice date and ship-to bank number return True on a
                        ' format match even when m_sKeyword is empty.
                        Return True
                    End If
                    ' For the tax date, 15 word formats are tried first. Only when the cleaned
                    ' result is empty are 21 line formats tried on the cleaned word.
                    If sFldName.ToLower = Constants.TaxDate AndAlso sText.Length >= 8 Then
                        Dim oInvoiceFormats4 As New ArrayList
                        oInvoiceFormats4.Add(My.Resources._98)
                        oInvoiceFormats4.Add(My.Resources._99)
                        oInvoiceFormats4.Add(My.Resources._100)
                        oInvoiceFormats4.Add(My.Resources._101)
                        oInvoiceFormats4.Add(My.Resources._102)
                        oInvoiceFormats4.Add(My.Resources._103)
                        oInvoiceFormats4.Add(My.Resources._104)
                        oInvoiceFormats4.Add(My.Resources._105)
                        oInvoiceFormats4.Add(My.Resources._106)
                        oInvoiceFormats4.Add(My.Resources._107)
                        oInvoiceFormats4.Add(My.Resources._108)
                        oInvoiceFormats4.Add(My.Resources._109)
                        oInvoiceFormats4.Add(My.Resources._110)
                        oInvoiceFormats4.Add(My.Resources._111)
                        oInvoiceFormats4.Add(My.Resources._112)
                        ' The part of sText that fits one of the word formats is kept and then
                        ' cleaned with the field's rules.
                        sText = ContainsFormatInWord(sFldName, oInvoiceFormats4, sText, 0)
                        sText = CleanupLine(oGlobals, sFldName, sText)
                        If sText = "" Then
                            oInvoiceFormats4 = New ArrayList
                            oInvoiceFormats4.Add(My.Resources._113)
                            oInvoiceFormats4.Add(My.Resources._114)
                            oInvoiceFormats4.Add(My.Resources._115)
                            oInvoiceFormats4.Add(My.Resources._116)
                            oInvoiceFormats4.Add(My.Resources._117)
                            oInvoiceFormats4.Add(My.Resources._118)
                            oInvoiceFormats4.Add(My.Resources._119)
                            oInvoiceFormats4.Add(My.Resources._120)
                            oInvoiceFormats4.Add(My.Resources._121)
                            oInvoiceFormats4.Add(My.Resources._122)
                            oInvoiceFormats4.Add(My.Resources._123)
                            oInvoiceFormats4.Add(My.Resources._124)
                            oInvoiceFormats4.Add(My.Resources._125)
                            oInvoiceFormats4.Add(My.Resources._126)
                            oInvoiceFormats4.Add(My.Resources._127)
                            oInvoiceFormats4.Add(My.Resources._128)
                            oInvoiceFormats4.Add(My.Resources._129)
                            oInvoiceFormats4.Add(My.Resources._130)
                            oInvoiceFormats4.Add(My.Resources._131)
                            oInvoiceFormats4.Add(My.Resources._132)
                            oInvoiceFormats4.Add(My.Resources._133)
                            Dim strFormat As String
                            ' The second list searches the freshly reread and cleaned word rather
                            ' than sText. Its match, which may be empty, replaces sText.
                            strFormat = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText
                            strFormat = CleanupLine(oGlobals, sFldName, strFormat)
                            strFormat = ContainsFormatInLine(sFldName, oInvoiceFormats4, strFormat, 0, False)
                            sText = strFormat
                        End If
                        ' IsFormatInText runs even when neither list matched and sText is empty.
                        If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                         sText, bFirmSpecific, obFirm, False) Then
                            obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                            obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                            Return obFirm.m_sKeyword <> ""
                        End If
                    End If
                    If sFldName.ToLower() = Constants.PaymentBillToInclusiveNumber OrElse _
                        sFldName.ToLower() = Constants.PaymentBillToInclusiveName Then
                        If sText.Length >= 10 Then
                            Dim oInvoiceFormats9 As New ArrayList
                            oInvoiceFormats9.Add(My.Resources._167)
                            oInvoiceFormats9.Add(My.Resources._168)
                            oInvoiceFormats9.Add(My.Resources._169)
                            oInvoiceFormats9.Add(My.Resources._170)
                            oInvoiceFormats9.Add(My.Resources._171)
                            oInvoiceFormats9.Add(My.Resources._172)
                            oInvoiceFormats9.Add(My.Resources._173)
                            oInvoiceFormats9.Add(My.Resources._174)
                            oInvoiceFormats9.Add(My.Resources._175)
                            oInvoiceFormats9.Add(My.Resources._176)
                            oInvoiceFormats9.Add(My.Resources._177)
                            oInvoiceFormats9.Add(My.Resources._178)
                            oInvoiceFormats9.Add(My.Resources._179)
                            oInvoiceFormats9.Add(My.Resources._180)
                            oInvoiceFormats9.Add(My.Resources._181)
                            oInvoiceFormats9.Add(My.Resources._182)
                            oInvoiceFormats9.Add(My.Resources._183)
                            oInvoiceFormats9.Add(My.Resources._184)
                            oInvoiceFormats9.Add(My.Resources._185)
                            oInvoiceFormats9.Add(My.Resources._186)
                            oInvoiceFormats9.Add(My.Resources._187)
                            oInvoiceFormats9.Add(My.Resources._188)
                            oInvoiceFormats9.Add(My.Resources._189)
                            oInvoiceFormats9.Add(My.Resources._190)
                            oInvoiceFormats9.Add(My.Resources._191)
                            oInvoiceFormats9.Add(My.Resources._192)
                            oInvoiceFormats9.Add(My.Resources._193)
                            oInvoiceFormats9.Add(My.Resources._194)
                            oInvoiceFormats9.Add(My.Resources._195)
                            oInvoiceFormats9.Add(My.Resources._196)
                            oInvoiceFormats9.Add(My.Resources._197)
                            oInvoiceFormats9.Add(My.Resources._198)
                            oInvoiceFormats9.Add(My.Resources._199)
                            oInvoiceFormats9.Add(My.Resources._200)
                            oInvoiceFormats9.Add(My.Resources._201)
                            oInvoiceFormats9.Add(My.Resources._202)
                            oInvoiceFormats9.Add(My.Resources._203)
                            ' This needs at least 10 characters. The 37 word formats select the
                            ' part handed to the format check.
                            sText = ContainsFormatInWord(sFldName, oInvoiceFormats9, sText, 0)

                            ' A match returns whether m_sKeyword is non-empty. Without a match,
                            ' the word goes on to the next field check.
                            If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                            sText, bFirmSpecific, obFirm, False) Then
                                Return obFirm.m_sKeyword <> ""
                            End If
                        End If
                    End If
                    If sFldName.ToLower() = Constants.WOIInvoiceNumber Then
                        ' Only lowercase l becomes the digit 1, so a number read with that letter
                        ' can still match a numeric format.
                        sText = sText.Replace("l", "1")
                        If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                            sText, bFirmSpecific, obFirm, False) Then
                            Return obFirm.m_sKeyword <> ""
                        End If
                    End If

                End If
            Else
                ' From here the word holds a keyword, and iFndWord points to it.
                iFndWord = iCurWord
                ' For an invoice date, the date keywords are looked up a second time for this
                ' word, now for the keyword path.
                If sFldName.ToLower = Constants.InvoiceDate Then
                    ' The list loaded in the date-keyword block above for this same word is
                    ' discarded here.
                    oKeywords.Clear()
                    If IsNothing(oGlobals.SearchGrpFormatDS) = False Then
                        oKeywords = oOcrDB.GetDateKeywords(oGlobals, My.Resources._206, DirectCast(obLines(iCurLine).Words(iCurWord), _
                        OcrEngineRecognizedObject).RecognizedText, False, "", True)

                        sNotExcludeKeywords = ContainsFormatInLine(My.Resources._207, oKeywords, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText, 100, True)

                        oKeywords.Clear()
                        If sNotExcludeKeywords <> "" Then
                            oKeywords = oOcrDB.GetDateKeywords(oGlobals, My.Resources._208, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText, False, sNotExcludeKeywords, False)
                        End If
                    Else
                        oKeywords = oOcrDB.GetDateKeywords(oGlobals, My.Resources._209, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText, False, "", False)
                    End If
                    Dim strDocumentDate As String
                    ' Unlike the no-keyword path, the date keyword is looked up in the matched
                    ' keyword rather than the whole word, and sKeyword is not replaced.
                    strDocumentDate = FindDateKeyword(oKeywords, sKeyword, 0)

                    ' The value set here is what m_strKeyword_InvoiceDate receives on the returns
                    ' that copy strInvoiceDateKeyword.
                    If strDocumentDate = "" Then
                        strInvoiceDateKeyword = Constants.Blank
                    Else
                        strInvoiceDateKeyword = My.Resources._210
                    End If
                End If
                ' This reads text to the right of the keyword on the same line, within 20. rc goes
                ' with it and is later stored as m_rcKeyword.
                sText = ContainsTextInNextWord(obLines(iCurLine).Words, iCurWord, sKeyword, 20, rc, iFndWord, sFldName)
                ' The supplier-name checks below adjust or reject the text beside the keyword
                ' before the general cleanup.
                If sFldName.ToLower() = Constants.SupplierName Then
                    ' When the text right of the keyword is one of these words, the word after it
                    ' is read instead.
                    If sText.ToLower = My.Resources._211 OrElse sText.ToLower = My.Resources._212 OrElse sText.ToLower = My.Resources._213 OrElse sText.ToLower = My.Resources._214 OrElse sText.ToLower = My.Resources._215 OrElse sText.ToLower = My.Resources._216 Then
                        If iCurWord + 1 < obLines(iCurLine).Words.Count Then

                            ' The second read starts at iCurWord + 1, with that word's own text as
                            ' its keyword, so the value is the text right of the skipped word.
                            ' iFndWord and rc are passed again.
                            sText = ContainsTextInNextWord(obLines(iCurLine).Words, iCurWord + 1, DirectCast(obLines(iCurLine).Words(iCurWord + 1), OcrEngineRecognizedObject).RecognizedText, 20, rc, iFndWord, sFldName)
                        End If
                    End If
                    If sKeyword.ToLower = My.Resources._217 AndAlso sText.Replace(" ", "").Length >= 12 AndAlso sText.Split(".".ToCharArray).Length >= 4 Then

                        Continue For
                    End If
                    ' With this keyword, text equal to one resource text skips the word.
                    If sKeyword.ToLower = My.Resources._218 AndAlso sText = My.Resources._219 Then
                        Continue For
                    End If
                    ' The value is cleared rather than skipped, so the lookup in the line below
                    ' still runs for this keyword.
                    If sText.Length = 12 AndAlso sText.ToLower.IndexOf(My.Resources._220) > -1 Then
                        sText = ""
                    End If
                    ' Substring(0, 2) is reached only after the length is checked to be over 15,
                    ' so the two characters exist.
                    If sKeyword = My.Resources._221 AndAlso sText.Length > 15 AndAlso sText.Substring(0, 2).ToLower = My.Resources._222 Then
                        Continue For
                    End If
                    If sKeyword = My.Resources._223 Then
                        ' Split on "-" gives more than two parts when the text has two or more
                        ' dashes. "12-34-56" gives 3 and skips the word.
                        If sText.Split("-".ToCharArray).Length > 2 Then
                            Continue For

                        End If

                    End If
                    ' With nothing beside the keyword, a previous line that overlaps this one
                    ' vertically may hold the value. Example: a previous line at Y 100 with height
                    ' 30 ends at 130, past a current line starting at 120, so they overlap. A
                    ' single numeric word under 10 characters is taken. Otherwise, if the previous
                    ' line is a date, a one-word next line under 10 characters is taken.
                    If sKeyword.IndexOf(My.Resources._224) > -1 AndAlso sText = "" AndAlso iCurLine > 0 Then
                        ' rect holds the previous line's rectangle. Only its Y is used, and the
                        ' height is read again from the same line.
                        Dim rect As New Rectangle
                        rect = DirectCast(obLines(iCurLine - 1), OcrEngineRecognizedObject).RecognizedRectangle
                        If rect.Y + DirectCast(obLines(iCurLine - 1), OcrEngineRecognizedObject).RecognizedRectangle.Height > DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Y Then
                            ' ok the line are ovelapping..
                            If obLines(iCurLine - 1).Words.Count = 1 AndAlso DirectCast(obLines(iCurLine - 1), OcrEngineRecognizedObject).RecognizedText.Length < 10 Then
                                ' could be amount?
                                If IsNumeric(DirectCast(obLines(iCurLine - 1), OcrEngineRecognizedObject).RecognizedText, 85) Then
                                    sText = DirectCast(obLines(iCurLine - 1), OcrEngineRecognizedObject).RecognizedText
                                    rc = DirectCast(obLines(iCurLine - 1), OcrEngineRecognizedObject).RecognizedRectangle
                                End If
                            ElseIf IsDate(DirectCast(obLines(iCurLine - 1), OcrEngineRecognizedObject).RecognizedText) AndAlso iCurLine + 1 < obLines.Count AndAlso obLines(iCurLine + 1).Words.Count = 1 AndAlso DirectCast(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedText.Length < 10 Then
                                sText = DirectCast(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedText
                                rc = DirectCast(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedRectangle
                            End If

                        End If
                    End If
                    ' The check needs a word after the keyword, since that word is the one read.
                    If sKeyword.Length > 0 AndAlso iCurWord + 1 < obLines(iCurLine).Words.Count Then
                        ' A bare separator beside the keyword means the value follows. The word at
                        ' iCurWord + 1 is format-checked, and its suspect percentage is kept.
                        If sText.ToLower = ":" OrElse sText.ToLower = My.Resources._225 OrElse sText.ToLower = My.Resources._226 Then
                            Dim sAmount As String = DirectCast(obLines(iCurLine).Words(iCurWord + 1), OcrEngineRecognizedObject).RecognizedText
                            ' IsFormatInText receives iCurWord + 1 as its word index, together
                            ' with that word's text.
                            If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord + 1, sFldName, _
                                    sAmount, bFirmSpecific, obFirm, False) Then
                                obFirm.m_rcKeyword = rc
                                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord + 1).SuspectPercentage
                                Return obFirm.m_sKeyword <> ""
                            End If
                        End If
                    End If

                End If
                ' For Constants.PaymentInstruction, text beside the keyword that equals one
                ' resource text is read again from the following word, with that text as its
                ' keyword.
                If sFldName.ToLower = Constants.PaymentInstruction AndAlso sText.ToLower = My.Resources._227 Then
                    sText = ContainsTextInNextWord(obLines(iCurLine).Words, iCurWord + 1, sText, 20, rc, iFndWord, sFldName)
                End If
                If sFldName.ToLower = Constants.PaymentShipToName Then
                    ' An empty value followed by a ":" word is read past the colon.
                    If sText.ToLower = "" AndAlso iCurWord + 1 < obLines(iCurLine).Words.Count AndAlso DirectCast(obLines(iCurLine).Words(iCurWord + 1), OcrEngineRecognizedObject).RecognizedText = ":" Then

                        sText = ContainsTextInNextWord(obLines(iCurLine).Words, iCurWord + 1, sText, 20, rc, iFndWord, sFldName)
                    End If
                    ' A one- or two-digit value is joined, with a space, to the text after the
                    ' next word.
                    If sText.Length = 2 OrElse sText.Length = 1 Then
                        If IsNumeric(sText, 100) Then
                            Dim sText2 As String = ContainsTextInNextWord(obLines(iCurLine).Words, iCurWord + 1, sText, 20, rc, iFndWord, sFldName)
                            sText = sText & " " & sText2
                        End If
                    End If
                End If
                If sFldName.ToLower() = Constants.PaymentMemo Then
                    ' The memo is cut only when the resource text appears after position 10.
                    If sText.ToLower().IndexOf(My.Resources._228) > 10 Then
                        sText = sText.ToLower().Substring(0, sText.ToLower().IndexOf(Constants.SupplierNumber))
                    End If
                    ' Every occurrence of one resource text is removed from the memo.
                    sText = sText.Replace(My.Resources._34, "")
                End If
                ' The cleanup below runs only on a non-empty value. An empty one falls through to
                ' the next-line read.
                If sText <> "" Then
                    ' Supplier and exclusive bill-to names are cleaned with the field's rules,
                    ' then one resource text is replaced with another.
                    If sFldName.ToLower = Constants.SupplierName OrElse sFldName.ToLower = Constants.PaymentBillToExclusiveName Then
                        sText = CleanupLine(oGlobals, sFldName, sText)
                        sText = sText.Replace(My.Resources._229, My.Resources._230)
                    End If
                    ' Inclusive and manual bill-to names and Constants.PaymentColumn share this
                    ' cleanup chain. Each step runs on the text the previous step left.
                    If sFldName.ToLower = Constants.PaymentBillToInclusiveName OrElse sFldName.ToLower = Constants.PaymentBillToManualName OrElse sFldName.ToLower = Constants.PaymentColumn Then
                        sText = CleanupLine(oGlobals, sFldName, sText)

                        If sText.IndexOf(My.Resources._231) <> -1 OrElse sText.IndexOf(My.Resources._232) <> -1 Then
                            ' Either of two resource texts in the value removes
                            ' Constants.AmountFormat3 and a further resource text everywhere in
                            ' it.
                            sText = sText.Replace(Constants.AmountFormat3, "")
                            sText = sText.Replace(My.Resources._3, "")
                        End If
                        If sText.IndexOf(Constants.AmountFormat4) <> -1 Then
                            sText = sText.Substring(0, sText.ToLower.IndexOf(My.Resources._233))
                            sText = sText.Replace(My.Resources._234, "")
                        End If
                        If sText.IndexOf(Constants.SupplierNumber) <> -1 Then
                            ' The value is cut before an invoice-number label only when a
                            ' supplier-number label is also present, so text after the first
                            ' invoice-number label is dropped.
                            If sText.ToLower.IndexOf(Constants.InvoiceNumber) <> -1 Then sText = sText.Substring(0, sText.ToLower.IndexOf(Constants.InvoiceNumber))
                            sText = sText.Replace(My.Resources._235, "")

                        End If
                        ' When Constants.Invoice appears, Constants.AmountFormat5 is removed
                        ' everywhere in the value.
                        If sText.IndexOf(Constants.Invoice) <> -1 Then
                            sText = sText.Replace(Constants.AmountFormat5, "")

                        End If
                        Dim rcAmount As Point = rc.Location
                        ' On pages with more than 18 lines, a value is dropped if it starts more
                        ' than 31% of the page width to the right of the keyword word's right
                        ' edge. Example: Pagewidth 2000 gives a limit of 620. A keyword at X 100
                        ' with width 150 ends at 250, so a value at X 900 (gap 650) is cleared.
                        If rcAmount.X - DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedRectangle.Location.X - DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedRectangle.Width > oGlobals.Pagewidth * 0.31 AndAlso obLines.Count > 18 Then
                            sText = ""
                        End If
                        If sText.Length > 1 Then
                            ' One leading comma, caret or dot is dropped. Single-character text is
                            ' left alone.
                            If sText(0) = "," OrElse sText(0) = "^" OrElse sText(0) = "." Then
                                sText = sText.Substring(1)
                            End If

                        End If
                        ' One resource text is removed throughout. The next test ignores spaces
                        ' and dots, but their removal affects only that test.
                        sText = sText.Replace(My.Resources._236, "")
                        If sText.Replace(" ", "").Replace(".", "").IndexOf(My.Resources._237) > -1 Then

                            sText = ""
                        End If
                        If sFldName.ToLower = Constants.PaymentShipToNumber Then

                            sText = sText.Replace(";", "")

                            sText = sText.Replace("_", "")

                            sText = sText.Replace(My.Resources._239, "")
                            If sText.IndexOf(My.Resources._240) > -1 Then
                                sText = sText.Substring(0, sText.IndexOf(My.Resources._241))
                            End If
                            If sText.ToLower.IndexOf(My.Resources._242) > -1 Then Continue For
                            If sText <> "" AndAlso sText.Substring(sText.Length - 1) = "/" Then
                                sText = sText.Substring(0, sText.Length - 1)
                            End If
                            If sKeyword.IndexOf(My.Resources._244) > -1 AndAlso DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._245) > -1 Then
                                Continue For
                            End If
                            sText = sText.Replace(My.Resources._246, "")
                            If sText.Length < 8 AndAlso sText.IndexOf(Constants.SupplierNumber) > -1 Then
                                Continue For

                            End If


                        End If


                        ' For one keyword, a value longer than 10 characters that starts with a
                        ' two-character resource text is cleared.
                        If sKeyword.ToLower = My.Resources._247 AndAlso sText.Length > 10 AndAlso sText.Substring(0, 2) = My.Resources._248 Then
                            sText = ""
                        End If
                    End If

                    ' Memo text has resource texts removed, semicolons dropped and a cleanup
                    ' applied, in that order, so the later replacements see the cleaned text.
                    If sFldName.ToLower() = Constants.InvoiceMemo Then
                        If sText.IndexOf(Constants.InvoiceTotal) > -1 Then
                            sText = sText.Replace(My.Resources._249, "")
                        End If

                        If sText.IndexOf(My.Resources._250) > -1 Then
                            sText = sText.Replace(My.Resources._251, "")

                        End If
                        sText = sText.Replace(";", "")
                        sText = CleanupLine(oGlobals, sFldName, sText)


                        sText = sText.Replace(My.Resources._253, "")

                        sText = sText.Replace(My.Resources._254, "")
                        ' One resource text is replaced with the Constants.SupplierName text.
                        sText = sText.Replace(My.Resources._255, Constants.SupplierName)

                        Dim stringArray() As String = sText.Split(".")
                        ' Only text with four or more dot parts, or three or more with exactly one
                        ' space, gets the replacement with 1.
                        If stringArray.Length >= 4 OrElse (stringArray.Length >= 3 AndAlso sText.Split(" ").Length = 2) Then

                            sText = sText.Replace(My.Resources._256, "1")

                        End If
                        ' On the last line, when not-keyword skipping was bypassed, the memo is
                        ' cut to 20 characters. It is kept only if it contains one of two resource
                        ' texts.
                        If bSkipNotKeyword AndAlso iCurLine = obLines.Count - 1 Then
                            If sText.Length > 20 Then
                                sText = sText.Substring(0, 20)
                            End If
                            If sText.IndexOf(My.Resources._258) = -1 AndAlso sText.IndexOf(My.Resources._259) = -1 Then
                                Continue For
                            End If
                        End If
                    End If
                    ' Customer numbers get only the field's cleanup.
                    If sFldName.ToLower = Constants.PaymentCustomerNumber Then
                        sText = CleanupLine(oGlobals, sFldName, sText)

                    End If

                    ' Without bIsFormat, the value skips format matching and goes on to the
                    ' field-specific date searches and the validity check below.
                    If bIsFormat Then

                        ' The last argument is True on these same-line checks and False on most
                        ' others.
                        If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                            sText, bFirmSpecific, obFirm, True) Then


                            ' An invoice reference is returned from here with its date cleaned,
                            ' the current word's suspect percentage, strInvoiceDateKeyword and rc.
                            If sFldName.ToLower = Constants.InvoiceReference Then

                                obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                                obFirm.m_strKeyword_InvoiceDate = strInvoiceDateKeyword
                                obFirm.m_rcKeyword = rc

                                Return obFirm.m_sKeyword <> ""
                            End If
                            ' On a format match, the formatted value replaces sText, which the
                            ' checks below validate further.
                            sText = obFirm.m_sKeyword
                            ' These two fields accept the formatted value directly, without the
                            ' validity check below.
                            If sFldName.ToLower() = Constants.PaymentBillToExclusiveNumber OrElse sFldName.ToLower() = Constants.WOIInvoiceDate Then
                                Return obFirm.m_sKeyword <> ""
                            End If

                        Else
                            If sFldName.ToLower() = Constants.PaymentDueDate AndAlso sKeyword <> "" Then
                                ' A due date that fails the format is retried with spaces and one
                                ' resource text removed.
                                sText = sText.Replace(" ", "").Replace(My.Resources._260, "")
                                If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                               sText, bFirmSpecific, obFirm, True) Then
                                    Return obFirm.m_sKeyword <> ""
                                End If
                            End If
                        End If

                    End If
                    ' A Constants.PaymentInvoiceDate value needs at least 10 characters for the
                    ' date-format search.
                    If sFldName.ToLower = Constants.PaymentInvoiceDate AndAlso sText.Length >= 10 Then
                        Dim oInvoiceFormats6 As New ArrayList
                        oInvoiceFormats6.Add(My.Resources._261)
                        oInvoiceFormats6.Add(My.Resources._262)
                        oInvoiceFormats6.Add(My.Resources._263)
                        oInvoiceFormats6.Add(My.Resources._264)
                        oInvoiceFormats6.Add(My.Resources._265)
                        oInvoiceFormats6.Add(My.Resources._266)
                        oInvoiceFormats6.Add(My.Resources._267)
                        oInvoiceFormats6.Add(My.Resources._268)
                        oInvoiceFormats6.Add(My.Resources._269)
                        ' The word formats are applied and the result is cleaned. Only an empty
                        ' result falls back to the 14 line formats, which receive the uncleaned
                        ' sText.
                        Dim strText1 As String = ContainsFormatInWord(sFldName, oInvoiceFormats6, sText, 0)
                        strText1 = CleanupLine(oGlobals, sFldName, strText1)
                        If strText1 = "" Then
                            oInvoiceFormats6 = New ArrayList
                            oInvoiceFormats6.Add(My.Resources._270)
                            oInvoiceFormats6.Add(My.Resources._271)
                            oInvoiceFormats6.Add(My.Resources._272)
                            oInvoiceFormats6.Add(My.Resources._273)
                            oInvoiceFormats6.Add(My.Resources._274)
                            oInvoiceFormats6.Add(My.Resources._275)
                            oInvoiceFormats6.Add(My.Resources._276)
                            oInvoiceFormats6.Add(My.Resources._277)
                            oInvoiceFormats6.Add(My.Resources._278)
                            oInvoiceFormats6.Add(My.Resources._279)
                            oInvoiceFormats6.Add(My.Resources._280)
                            oInvoiceFormats6.Add(My.Resources._281)
                            oInvoiceFormats6.Add(My.Resources._282)
                            oInvoiceFormats6.Add(My.Resources._283)
                            strText1 = ContainsFormatInLine(sFldName, oInvoiceFormats6, sText, 0, False)

                        End If

                        ' strText1 may be empty when neither list matched, and IsFormatInText
                        ' still runs on it.
                        If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                           strText1, bFirmSpecific, obFirm, True) Then

                            obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                            obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                            obFirm.m_strKeyword_InvoiceDate = strInvoiceDateKeyword
                            Return obFirm.m_sKeyword <> ""

                        End If

                    End If
                    ' The invoice-date and document-date search needs at least 10 characters.
                    If sFldName.ToLower = Constants.InvoiceDate OrElse sFldName.ToLower = Constants.WOIDocumentDate Then
                        If sText.Length >= 10 Then
                            Dim oInvoiceFormats3 As New ArrayList
                            oInvoiceFormats3.Add(My.Resources._284)
                            oInvoiceFormats3.Add(My.Resources._285)
                            oInvoiceFormats3.Add(My.Resources._286)
                            oInvoiceFormats3.Add(My.Resources._287)
                            oInvoiceFormats3.Add(My.Resources._288)
                            oInvoiceFormats3.Add(My.Resources._289)
                            oInvoiceFormats3.Add(My.Resources._290)
                            oInvoiceFormats3.Add(My.Resources._291)
                            oInvoiceFormats3.Add(My.Resources._292)
                            oInvoiceFormats3.Add(My.Resources._73)
                            oInvoiceFormats3.Add(My.Resources._293)
                            oInvoiceFormats3.Add(My.Resources._294)
                            oInvoiceFormats3.Add(My.Resources._295)
                            oInvoiceFormats3.Add(My.Resources._296)
                            oInvoiceFormats3.Add(My.Resources._297)
                            oInvoiceFormats3.Add(My.Resources._298)
                            oInvoiceFormats3.Add(My.Resources._299)
                            oInvoiceFormats3.Add(My.Resources._300)
                            oInvoiceFormats3.Add(My.Resources._301)
                            oInvoiceFormats3.Add(My.Resources._302)
                            oInvoiceFormats3.Add(My.Resources._74)
                            oInvoiceFormats3.Add(My.Resources._303)
                            oInvoiceFormats3.Add(My.Resources._304)
                            oInvoiceFormats3.Add(My.Resources._305)
                            oInvoiceFormats3.Add(My.Resources._306)
                            oInvoiceFormats3.Add(My.Resources._307)
                            oInvoiceFormats3.Add(My.Resources._308)
                            oInvoiceFormats3.Add(My.Resources._309)
                            oInvoiceFormats3.Add(My.Resources._310)
                            oInvoiceFormats3.Add(My.Resources._311)
                            oInvoiceFormats3.Add(My.Resources._312)
                            oInvoiceFormats3.Add(My.Resources._313)
                            oInvoiceFormats3.Add(My.Resources._314)
                            oInvoiceFormats3.Add(My.Resources._315)
                            oInvoiceFormats3.Add(My.Resources._316)
                            oInvoiceFormats3.Add(My.Resources._317)
                            oInvoiceFormats3.Add(My.Resources._318)
                            oInvoiceFormats3.Add(My.Resources._319)
                            oInvoiceFormats3.Add(My.Resources._320)
                            oInvoiceFormats3.Add(My.Resources._321)
                            oInvoiceFormats3.Add(My.Resources._322)
                            oInvoiceFormats3.Add(My.Resources._323)

                            ' 42 word formats are tried here. A match returns; otherwise sText
                            ' goes on to the general check below.
                            Dim strText1 As String = ContainsFormatInWord(sFldName, oInvoiceFormats3, sText, 0)

                            ' A match returns at once. No CleanupDate and no strInvoiceDateKeyword
                            ' copy happens on this return.
                            If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                               strText1, bFirmSpecific, obFirm, True) Then
                                Return obFirm.m_sKeyword <> ""
                            End If
                            If sFldName.ToLower() = Constants.BOLDate Then
                                sText = sText.Replace(" ", "").Replace("-", "")
                            End If
                        End If
                    End If
                    ' A tax date is cleaned as a date before validation, and subtotal text loses
                    ' all spaces.
                    If sFldName.ToLower = Constants.TaxDate Then sText = CleanupDate(obLanguage, sText)
                    If sFldName.ToLower = Constants.SubTotal Then sText = sText.Replace(" ", "")

                    ' This is the final check for a value on the keyword's line. It must be valid
                    ' and not a not-keyword, a memo may be at most 20 characters, and the value
                    ' must not contain one resource text.
                    If IsValidText(oGlobals, obLanguage, sFldName, sText) AndAlso Not oOcrDB.NotKeywordExist(oGlobals, sFldName, sText, True, True) Then
                        If sFldName.ToLower <> Constants.InvoiceMemo OrElse sText.Length <= 20 Then
                            If sText.IndexOf(My.Resources._329) = -1 Then
                                If sFldName.ToLower = Constants.InvoiceTotal Then
                                    ' For the invoice total, one resource text is removed from the
                                    ' accepted value before it is stored.
                                    sText = sText.Replace(My.Resources._330, "")

                                End If
                                obFirm.m_sKeyword = sText

                                obFirm.m_rcKeyword = rc
                                ' The suspect percentage is the keyword word's, even though the
                                ' value lay beside it.
                                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                                iFndWord = iCurWord
                                ' Only an invoice reference copies strInvoiceDateKeyword on this
                                ' return.
                                If sFldName.ToLower() = Constants.InvoiceReference Then
                                    obFirm.m_strKeyword_InvoiceDate = strInvoiceDateKeyword
                                End If
                                Return True
                            End If
                        End If
                    End If
                End If

                ' Nothing usable was beside the keyword, so the word below it in the next line,
                ' within 20, is read.
                iFndWord = iCurWord
                ' Whatever the same-line steps left in sText is replaced by the text below the
                ' keyword.
                sText = ContainsTextInNextLineWord(obLines, iCurLine, iCurWord, sKeyword, 20, rc, sFldName)
                If sFldName.ToLower() = Constants.BOLNumber Then
                    ' When the text below equals one resource text, the lookup moves down one
                    ' line, then to the line after that.
                    If sText.ToLower() = My.Resources._331 Then
                        sText = ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                        If sText = "" Then

                            sText = ContainsTextInNextLineWordOfNextNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                        End If
                    End If
                    ' The line two down is read only when its top lies within twice the current
                    ' line height of the current line's bottom. Example: Y 100 with height 20 ends
                    ' at 120; a line starting at 155 is 35 away, under 40, so it is read.
                    If sText = "" AndAlso iCurLine + 2 < obLines.Count Then
                        Dim rect As New Rectangle
                        rect = DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedRectangle
                        If rect.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height < DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height * 2 Then
                            sText = ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                        End If

                    End If
                    ' Text longer than 12 characters ending in "<" skips the word when the keyword
                    ' contains one resource text.
                    If sText.Length > 12 AndAlso sText.Substring(sText.Length - 1) = "<" AndAlso sKeyword.ToLower.IndexOf(My.Resources._333) > -1 Then
                        Continue For
                    End If
                End If
                If sFldName.ToLower() = Constants.SupplierNumber Then
                    ' When the text below is itself one of these labels, the value is sought
                    ' further down. If that yields one resource text, the word right of the label
                    ' in the next line is read.
                    If sText.ToLower() = My.Resources._334 OrElse sText.ToLower() = Constants.InvoiceNumber OrElse sText.ToLower() = My.Resources._335 OrElse sText.ToLower() = My.Resources._336 Then
                        ' strWord keeps the label, so the word holding it in the next line can be
                        ' found if the deeper reads yield one resource text.
                        Dim strWord As String = sText
                        sText = ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                        If sText = "" Then
                            sText = ContainsTextInNextLineWordOfNextNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                        End If
                        If sText.ToLower() = My.Resources._337 Then
                            For iCrsWord As Integer = 0 To obLines(iCurLine + 1).Words.Count - 1

                                If DirectCast(obLines(iCurLine + 1).Words(iCrsWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(strWord) > -1 Then

                                    sText = ContainsTextInNextWord(obLines(iCurLine + 1).Words, iCrsWord, strWord, 20, rc, iFndWord, sFldName)
                                    Exit For
                                End If
                            Next

                        End If

                    End If
                    ' When the next line starts within 20% of this line's height from its top, the
                    ' two sit on nearly the same row. A tiny second line (height under 7, under 3
                    ' characters) is then passed over, and the line after it is read. Example:
                    ' height 30 allows a Y difference under 6.
                    If iCurLine + 2 < obLines.Count Then
                        Dim rect As New Rectangle
                        rect = DirectCast(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedRectangle
                        If rect.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Y < DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height * 0.2 Then
                            If DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedRectangle.Height < 7 AndAlso DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedText.Length < 3 Then
                                sText = ContainsTextInNextLineWordOfNextNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                            End If
                        End If

                    End If
                    ' sText is lowercase from here on, since the removals work on ToLower of it.
                    sText = sText.ToLower.Replace(My.Resources._338, "").Replace(Constants.SupplierName, "")
                    ' When the value equals one resource text, it is read instead from the right
                    ' of the next-line word that contains it.
                    If sText.ToLower = My.Resources._339 Then
                        For iCrsWord As Integer = 0 To obLines(iCurLine + 1).Words.Count - 1

                            If DirectCast(obLines(iCurLine + 1).Words(iCrsWord), OcrEngineRecognizedObject).RecognizedText.IndexOf(sText) > -1 Then
                                sText = ContainsTextInNextWord(obLines(iCurLine + 1).Words, iCrsWord, sText, 20, rc, iFndWord, sFldName)
                                Exit For
                            End If
                        Next

                    End If
                    ' A lone "a" is extended with the text right of a word containing "a" in the
                    ' next line.
                    If sText.ToLower = "a" Then

                        For iCrsWord As Integer = 0 To obLines(iCurLine + 1).Words.Count - 1

                            If DirectCast(obLines(iCurLine + 1).Words(iCrsWord), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(sText) > -1 Then
                                sText = sText & ContainsTextInNextWord(obLines(iCurLine + 1).Words, iCrsWord, sText, 20, rc, iFndWord, sFldName)
                                Exit For
                            End If
                        Next
                    End If

                    ' A value with a dash is dropped when the next line holds one resource text,
                    ' and the word is skipped.
                    If sText.IndexOf("-") > -1 AndAlso iCurLine + 1 < obLines.Count AndAlso DirectCast(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._340) > -1 Then
                        Continue For
                    End If

                    If sText = "" Then
                        ' For an empty value, the line two down is read if it starts within 2.3
                        ' line heights of the current bottom (46 for height 20). Failing that,
                        ' when the next line has under 3 characters, the limit is 4 heights.
                        If iCurLine + 2 < obLines.Count AndAlso DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedRectangle.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height < DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height * 2.3 Then
                            sText = ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                            ' Here the dash test is on the line two down, which is the one just
                            ' read.
                            If sText.IndexOf("-") > -1 AndAlso DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedText.IndexOf(My.Resources._341) > -1 Then
                                Continue For
                            End If
                        ElseIf iCurLine + 2 < obLines.Count AndAlso DirectCast(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedText.Length < 3 Then
                            ' Example: height 20 allows a gap under 80 here, against 46 in the
                            ' first case.
                            If DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedRectangle.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height < DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height * 4 Then

                                sText = ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                            End If

                        End If

                        ' For one keyword, the line two down is read when it starts within 3
                        ' heights, 60 for height 20. This runs after the two reads above and
                        ' overwrites their result when it applies.
                        If sKeyword = My.Resources._342 AndAlso iCurLine + 2 < obLines.Count Then
                            If DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedRectangle.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Y - DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height < DirectCast(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.Height * 3 Then

                                sText = ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                            End If
                        End If
                        ' Text that is at least 90 percent letters, beside a previous word equal
                        ' to one resource text, is replaced by the text below that previous word.
                        ' That lookup uses another resource text as its keyword.
                        If IsLetters(sText, 90) AndAlso iCurWord > 0 AndAlso DirectCast(obLines(iCurLine).Words(iCurWord - 1), OcrEngineRecognizedObject).RecognizedText.ToLower = My.Resources._343 Then
                            sText = ContainsTextInNextLineWord(obLines, iCurLine, iCurWord - 1, My.Resources._344, 20, rc, sFldName)
                        End If
                    End If

                    ' The keyword is skipped on any of three patterns. These are exactly 15
                    ' characters ending in "+", or more than 10 characters ending in "<", each
                    ' with a matching keyword. The third is a next line of exactly two words
                    ' containing one resource text.
                    If (sText.Length = 15 AndAlso sText.Substring(sText.Length - 1) = "+" AndAlso sKeyword.ToLower.IndexOf(My.Resources._346) > -1) OrElse (sText.Length > 10 AndAlso sText.Substring(sText.Length - 1) = "<" AndAlso sKeyword.ToLower.IndexOf(My.Resources._348) > -1) OrElse (iCurLine + 1 < obLines.Count AndAlso obLines(iCurLine + 1).Words.Count = 2 AndAlso DirectCast(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedText.ToLower.IndexOf(My.Resources._349) > -1) Then
                        Continue For
                    End If
                End If

                ' This is compared without ToLower, so it applies only when sFldName has exactly
                ' the constant's case.
                If sFldName = Constants.PaymentPONumber Then
                    ' Any exception from the replacement is swallowed, leaving sText as it was.
                    If sText.ToLower.Contains(My.Resources._350) Then
                        Try
                            sText = sText.ToLower.Replace(My.Resources._351, "").Trim
                        Catch
                        End Try
                    End If
                    Dim rcAmount As Point = rc.Location
                    ' A value more than 22% of the page width to the right of the keyword's right
                    ' edge is dropped. Pagewidth 2000 gives 440.
                    If rcAmount.X - DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedRectangle.Location.X - DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedRectangle.Width > oGlobals.Pagewidth * 0.22 Then
                        sText = ""
                    End If

                End If
                If sFldName.ToLower() = Constants.PaymentMemo Then
                    ' A memo containing one resource text skips the word. A memo longer than 3
                    ' characters that ends in a two-character resource text is cleared.
                    If sText.ToLower.IndexOf(My.Resources._352) > -1 Then Continue For
                    If sText.Length > 3 AndAlso sText.Substring(sText.Length - 2) = My.Resources._353 Then
                        sText = ""
                    End If
                End If

                If sText <> "" Then
                    If sFldName.ToLower() = Constants.InvoiceNumber Then

                        ' Invoice numbers are cleaned, then one resource text is replaced with
                        ' another.
                        sText = CleanupLine(oGlobals, sFldName, sText)
                        sText = sText.Replace(My.Resources._354, My.Resources._355)
                    End If
                    If sFldName.ToLower() = Constants.OrderNumber Then

                        sText = CleanupLine(oGlobals, sFldName, sText)

                        ' One trailing slash is dropped from an order number longer than one
                        ' character.
                        If sText.Length > 1 AndAlso sText(sText.Length - 1) = "/" Then
                            sText = sText.Substring(0, sText.Length - 1)
                        End If

                        ' The order number keeps the text from a resource text onward.
                        If sText.IndexOf(My.Resources._356) > -1 Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._357))
                        End If
                    End If
                    If bIsFormat Then
                        If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, sText, _
                            bFirmSpecific, obFirm, False) Then
                            ' Constants.Duedays returns here with the cleaned value, rc, the
                            ' keyword word's suspect percentage and strInvoiceDateKeyword. Other
                            ' fields take the formatted value on to validation.
                            If sFldName.ToLower = Constants.Duedays Then
                                obFirm.m_rcKeyword = rc
                                obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                                obFirm.m_strKeyword_InvoiceDate = strInvoiceDateKeyword
                                Return obFirm.m_sKeyword <> ""
                            End If
                            sText = obFirm.m_sKeyword
                        End If
                    End If
                    ' An invoice date is cleaned as a date before validation.
                    If sFldName.ToLower = Constants.InvoiceDate Then sText = CleanupDate(obLanguage, sText)
                    If sFldName.ToLower = Constants.PurchaseOrderNumber Then
                        ' A purchase order number containing the Constants.SupplierNumber label is
                        ' cleared before the distance test.
                        If sText.IndexOf(Constants.SupplierNumber) > -1 Then sText = ""
                        Dim rcAmount As Point = rc.Location

                        ' The limit here is a quarter of the page width; Pagewidth 2000 gives 500.
                        If rcAmount.X - DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedRectangle.Location.X - DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedRectangle.Width > oGlobals.Pagewidth / 4 Then
                            sText = ""
                        End If
                        ' The value is cleaned after the distance test, so the trailing-dash check
                        ' sees the cleaned text.
                        sText = CleanupLine(oGlobals, sFldName, sText)
                        ' A trailing dash removes every occurrence of one resource text, not only
                        ' the last character.
                        If sText.Length > 1 AndAlso sText.Substring(sText.Length - 1) = Constants.Dash Then
                            sText = sText.Replace(My.Resources._358, "")
                        End If
                    End If

                    If IsValidText(oGlobals, obLanguage, sFldName, sText) Then
                        ' Remit-to values over 20 characters are rejected.
                        If Not oOcrDB.NotKeywordExist(oGlobals, sFldName, sText, True, True) AndAlso (sFldName.ToLower() <> Constants.Remitto OrElse sText.Length <= 20) Then
                            ' The accepted value, rc and the keyword word's suspect percentage are
                            ' stored, and iFndWord already points to the keyword word.
                            obFirm.m_sKeyword = sText

                            obFirm.m_rcKeyword = rc
                            obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                            ' Only invoice dates copy strInvoiceDateKeyword on this return.
                            If sFldName.ToLower() = Constants.InvoiceDate Then
                                obFirm.m_strKeyword_InvoiceDate = strInvoiceDateKeyword
                            End If
                            Return True
                        End If
                    Else
                        ' An invalid invoice reference or number is cleared, so the empty-value
                        ' lookup below runs.
                        If sFldName.ToLower() = Constants.InvoiceReference OrElse sFldName.ToLower() = Constants.InvoiceNumber Then sText = ""


                    End If
                End If

                ' Still no value. Supplier numbers look two and three lines down, and other fields
                ' retry the format on the keyword's own word.
                If sText = "" Then
                    If sFldName.ToLower = Constants.SupplierNumber Then

                        ' The first deeper read looks two lines down. The line after that is read
                        ' only when the line two down is tiny, with height under 7 and under 3
                        ' characters.
                        sText = ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                        If sText = "" AndAlso iCurLine + 2 < obLines.Count Then
                            If DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedRectangle.Height < 7 AndAlso DirectCast(obLines(iCurLine + 2), OcrEngineRecognizedObject).RecognizedText.Length < 3 Then
                                sText = ContainsTextInNextLineWordOfNextNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                            End If
                        End If
                        If sText <> "" Then
                            ' The deeper value is cleaned before validation.
                            sText = CleanupLine(oGlobals, sFldName, sText)
                            If bIsFormat Then
                                ' This is compared without ToLower, so it applies only on an
                                ' exact-case match.
                                If sFldName = Constants.WOIInvoiceDate AndAlso IsValidText(oGlobals, obLanguage, sFldName, sText) AndAlso Not oOcrDB.NotKeywordExist(oGlobals, sFldName, sText, True, True) Then
                                    obFirm.m_sKeyword = sText
                                    obFirm.m_rcKeyword = rc
                                    iFndWord = iCurWord
                                    Return True
                                End If
                                ' On a match, the formatted value replaces sText and goes on to
                                ' the validity check. Only Constants.PaymentInvoiceDate returns at
                                ' once.
                                If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, sText, bFirmSpecific, obFirm, False) Then
                                    If sFldName.ToLower() = Constants.PaymentInvoiceDate Then
                                        obFirm.m_rcKeyword = rc
                                        obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                                        obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                                        obFirm.m_strKeyword_InvoiceDate = strInvoiceDateKeyword
                                        Return obFirm.m_sKeyword <> ""
                                    End If
                                    sText = obFirm.m_sKeyword
                                End If
                            End If
                            ' A due date is cleaned as a date before validation.
                            If sFldName.ToLower = Constants.PaymentDueDate Then
                                sText = CleanupDate(obLanguage, sText)
                            End If
                            ' For a supplier number, a value that fails validation or is a
                            ' not-keyword ends the whole scan with False, not only this word.
                            If Not IsValidText(oGlobals, obLanguage, sFldName, sText) OrElse oOcrDB.NotKeywordExist(oGlobals, sFldName, sText, True, True) Then
                                Exit For
                            Else
                                If sFldName.ToLower() = Constants.BOLNumber Then

                                    If IsNumeric(sText, 100) Then
                                        obFirm.m_sKeyword = sText
                                        obFirm.m_rcKeyword = rc
                                        obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                                        iFndWord = -1
                                        Return True
                                    End If

                                    Return False
                                End If
                                ' A value over 20 characters also ends the whole scan.
                                If sFldName.ToLower() = Constants.SupplierNumber AndAlso sText.Length > 20 Then
                                    Exit For
                                End If
                            End If

                            ' The value is stored with the keyword word's suspect percentage, even
                            ' though it came from further down.
                            obFirm.m_sKeyword = sText

                            obFirm.m_rcKeyword = rc
                            obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                            ' -1 marks a value taken from a line further down, unlike the
                            ' same-line and next-line returns, which report iCurWord.
                            iFndWord = -1
                            If sFldName.ToLower() = Constants.DateFiled Then
                                obFirm.m_strKeyword_InvoiceDate = strInvoiceDateKeyword
                            End If
                            Return True
                        End If

                    Else
                        If bIsFormat Then
                            ' The keyword's own cleaned word is format-checked as the value.
                            sText = CleanupLine(oGlobals, sFldName, DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText)
                            ' IsFormatInText is called with the keyword word's own index and text.
                            If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iCurWord, sFldName, _
                              sText, bFirmSpecific, obFirm, False) Then
                                If sFldName.ToLower = Constants.InvoiceTotal Then
                                    obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                                    obFirm.m_strKeyword_InvoiceDate = strInvoiceDateKeyword
                                End If
                                ' The suspect percentage is taken from the keyword word, which
                                ' here is also the value's word.
                                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage
                                Return obFirm.m_sKeyword <> ""
                            End If
                        End If
                    End If
                End If
                ' For Constants.BOLNumber, the keyword word is reread and cut with the
                ' 11-character reads. No return follows, so this sText carries into the next word.
                If sFldName.ToLower() = Constants.BOLNumber Then
                    sText = DirectCast(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText

                    sText = CleanupLine(oGlobals, sFldName, sText)

                    ' After Trim, every space is removed, but unlike the branch-number reads, dots
                    ' stay.
                    sText = sText.Trim.Replace(" ", "")
                    ' These are the same 11-character reads as for the branch number. A short tail
                    ' throws, the Catch traces it, and sText keeps its previous value.
                    Try
                        If sText.Contains(sKeyword) AndAlso (sKeyword <> "") Then

                            sText = sText.Substring(sText.IndexOf(sKeyword) + sKeyword.Length, 11)
                        End If
                        If sText.ToLower.Contains(My.Resources._359) Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._360) + 5, 11)
                        End If
                        If sText.ToLower.Contains(My.Resources._361) Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._362) + 3, 11)
                        End If
                        If sText.ToLower.Contains(My.Resources._363) Then
                            sText = sText.Substring(sText.IndexOf(My.Resources._364) + 3, 11)
                        End If

                    Catch ex As Exception
                        ' The trace category differs from the branch-number handler's, and the
                        ' loop moves on to the next word.
                        Trace.WriteLine(ex.Message, My.Resources._84)
                    End Try
                End If

            End If
        Next iCurWord
        ' No word of the line yielded an accepted value.
        Return False
    End Function
#End Region

End Class

End Namespace

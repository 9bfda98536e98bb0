' Locates OCR keywords and reads the field values that follow them on recognised invoice lines,
' then normalises VAT, phone, account and customer numbers. getDateKeywordValueInTable is the main
' search: each candidate word goes through HasKeyword, then IsFormatInText and IsValidText decide
' whether nearby text is accepted as the value. Keyword lists come from OcrEngineDB, either
' grouped by a type chosen against the text or taken from the firm record, and FindKeyword tries
' an exact substring match before fuzzy ContainsKeywords matches. Accepted values, their rectangle
' and the OCR suspect percentage go into the ByRef OcrFirmInfo. The Strip helpers split
' '|'-separated lists and keep only the characters each field type allows.
Imports PELMEVEL.Wrapper
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.DAL
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.Util
Imports PELMEVEL.OcrResults
Imports System.Drawing

Namespace [Lib]
Partial Public NotInheritable Class OcrFieldMgr
    Inherits OcrEngineFieldMgr

    ''' <summary>
    ''' Scans lines from last to first and words left to right, so the lowest line with a match
    ''' wins. Each word has its spaces removed and is checked against the "Payment Reference"
    ''' formats. The first non-empty match is stored in obFirm.m_sKeyword and ends the scan with
    ''' True.
    ''' </summary>
    Public Function getPaymentReference(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByRef obFirm As OcrFirmInfo, ByVal bFirmSpecific As Boolean) As Boolean
        Dim sWordText As String = String.Empty
        Dim sVal As String
        For iLine As Integer = obLines.Count - 1 To 0 Step -1
            For iWord As Integer = 0 To obLines(iLine).Words.Count - 1
                sWordText = CType(obLines(iLine).Words(iWord), OcrEngineRecognizedObject).RecognizedText

                sWordText = sWordText.Replace(" ", "")
                sVal = ContainsFormat(oGlobals, sWordText, "Payment Reference", 0, obFirm, bFirmSpecific)
                If sVal <> "" Then
                    obFirm.m_sKeyword = sVal
                    Return True
                End If
            Next

        Next

        Return False
    End Function

    ''' <summary>
    ''' An iCurWord of -1 searches every word of the line; any other value searches only that word.
    ''' For each keyword word it tries four sources in turn: the start text itself, text after the
    ''' keyword on the same line, text on the next line, and, for "invoice date", the line after
    ''' that. With Ifoundatacount at 1 or below, a word is tried even when no keyword matched.
    ''' iFndWord receives the index of the keyword word, except on the line-after-next path, which
    ''' sets it to -1.
    ''' </summary>
    Friend Function getDateKeywordValueInTable(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As Defines.DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal sFldName As String, ByVal bFirmSpecific As Boolean, ByVal bSkipNotKeyword As Boolean, ByVal bIsFormat As Boolean, ByRef obFirm As OcrFirmInfo, ByRef iFndWord As Integer, ByVal Ifoundatacount As Integer) As Boolean
        Dim iLastWord As Integer = 0
        Dim iFirstWord As Integer = 0
        Dim sNextWord As String = ""
        Dim rcKeyword As Rectangle

        ' The start text and the word range are both chosen by the -1 sentinel. For a whole line
        ' the range is 0 to Words.Count - 1. For a single word both ends equal iCurWord.
        If iCurWord = -1 Then
            iLastWord = obLines(iCurLine).Words.Count
        Else
            iLastWord = iCurWord + 1
        End If
        If iCurWord = -1 Then
            iFirstWord = 0
        Else
            iFirstWord = iCurWord
        End If

        If iCurWord = -1 Then
            sNextWord = CType(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedText
            sNextWord = CleanupLine(oGlobals, sFldName, sNextWord)
        Else
            sNextWord = CType(obLines(iCurLine).Words(iCurWord), OcrEngineRecognizedObject).RecognizedText
            sNextWord = CleanupLine(oGlobals, sFldName, sNextWord)
        End If
        ' A start text of zero or one character after cleanup cannot hold a value, so the search
        ' stops before any database lookup.
        If sNextWord.Length <= 1 Then Return False
        rcKeyword = New Rectangle
        Dim obNotKeywordDB As New OcrEngineDB
        Dim lKeywords As New ArrayList
        Dim sKeyword As String = ""
        Dim sDateKeyOption As String = ""

        ' Without firm-specific keywords, words listed as not-keywords for the field are skipped
        ' before keyword matching.
        For iWd As Integer = iFirstWord To iLastWord - 1
            If bFirmSpecific = False Then
                If obNotKeywordDB.NotKeywordExist(oGlobals, sFldName, CType(obLines(iCurLine).Words(iWd), OcrEngineRecognizedObject).RecognizedText, True, True) = True Then
                    Continue For
                End If
            End If

            sKeyword = HasKeyword(oGlobals, obLines(iCurLine).Words(iWd), sFldName, obFirm, bFirmSpecific, bSkipNotKeyword, True)

            ' For "invoice date" the matched keyword is compared against the "Due date" keyword
            ' list. A match labels the result "due date", otherwise "invoice date", and every
            ' invoice-date success path copies that label into m_strKeyword_InvoiceDate.
            If sKeyword <> "" OrElse Ifoundatacount <= 1 Then
                iFndWord = iWd
                If sFldName.ToLower = "invoice date" Then
                    lKeywords.Clear()
                    ' With a grouped format table, the first query finds which keyword group fits
                    ' the word at 100, and the second query loads only that group. If no group
                    ' fits, the list stays empty, FindDateKeyword returns "", and the label
                    ' becomes "invoice date".
                    If oGlobals.SearchGrpFormatDS IsNot Nothing Then
                        lKeywords = obNotKeywordDB.GetDateKeywords(oGlobals, "Due date", CType(obLines(iCurLine).Words(iWd), OcrEngineRecognizedObject).RecognizedText, False, "", True)
                        sDateKeyOption = ContainsFormatInLine("Due date", lKeywords, CType(obLines(iCurLine).Words(iWd), OcrEngineRecognizedObject).RecognizedText, 100, True)
                        lKeywords.Clear()
                        If sDateKeyOption <> "" Then
                            lKeywords = obNotKeywordDB.GetDateKeywords(oGlobals, "Due date", CType(obLines(iCurLine).Words(iWd), OcrEngineRecognizedObject).RecognizedText, False, sDateKeyOption, False)
                        End If
                    Else
                        lKeywords = obNotKeywordDB.GetDateKeywords(oGlobals, "Due date", CType(obLines(iCurLine).Words(iWd), OcrEngineRecognizedObject).RecognizedText, False, "", False)
                    End If
                    Dim sINVDateFound As String = FindDateKeyword(lKeywords, sKeyword, 0)
                    If sINVDateFound = "" Then
                        sDateKeyOption = "invoice date"
                    Else
                        sDateKeyOption = "due date"
                    End If
                End If

                ' First source: the cleaned start text. If it already matches the field format,
                ' IsFormatInText has filled obFirm. Dates are also passed through CleanupDate, and
                ' an empty result counts as failure.
                If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iWd, sFldName, sNextWord, bFirmSpecific, obFirm, False) Then
                    If sFldName.ToLower = "invoice date" Then
                        obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                        obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iWd).SuspectPercentage
                        obFirm.m_strKeyword_InvoiceDate = sDateKeyOption
                        Return obFirm.m_sKeyword <> ""
                    Else
                        Return True
                    End If
                End If
                ' Second source: text after the keyword in the same line, within a tolerance of
                ' 20. rcKeyword and iFndWord receive the position of the text that was found.
                sNextWord = ContainsTextInNextWord(obLines(iCurLine).Words, iWd, sKeyword, 20, rcKeyword, iFndWord, sFldName)
                If sNextWord <> "" Then
                    If sFldName.ToLower = "invoice date" OrElse sFldName.ToLower = "phone/fax number" Then
                        sNextWord = CleanupLine(oGlobals, sFldName, sNextWord)
                    End If
                    ' Only values of at least 10 characters are tried against the date patterns.
                    ' In these patterns a 0 stands for a digit and quoted parts are literal text,
                    ' as the sample dates beside each pattern show. Numeric layouts are matched
                    ' within the word, and month-name layouts are matched across the line only
                    ' when no numeric layout fits.
                    If sFldName.ToLower = "invoice date" AndAlso sNextWord.Length >= 10 Then
                        Dim lsNumber As New ArrayList
                        lsNumber.Add("0000'-'00'-'00") '2007'-'12'-'21
                        lsNumber.Add("0000'.'00'-'00") '2007.02-22
                        lsNumber.Add("00'-'00'-'0000") '11-12-2007
                        lsNumber.Add("00'/'00'/'0000") '12/10/2007
                        lsNumber.Add("0000'/'00'/'00") '1970/03/18
                        lsNumber.Add("00'-'00'-'00") '18-02-07
                        lsNumber.Add("00'/'00'/'00") '02/12/07
                        lsNumber.Add("00'/'00000") '31/07936
                        lsNumber.Add("0'/'00'/'00") '2/07/07

                        Dim sDateText As String = ContainsFormatInWord(sFldName, lsNumber, sNextWord, 0)
                        sDateText = CleanupLine(oGlobals, sFldName, sDateText)

                        If sDateText = "" Then
                            lsNumber = New ArrayList
                            lsNumber.Add("00'mei'0000") '25 mei 1986
                            lsNumber.Add("00'-aug-'0000") '1-aug-2007
                            lsNumber.Add("00'-jul-'0000") '03-jul-2007
                            lsNumber.Add("00'-aug-'00") '07-aug-11
                            lsNumber.Add("0'oktober'0000") '8 oktober 1973 
                            lsNumber.Add("00'aou'0000")  '19 aou 1997
                            lsNumber.Add("0000'-jul-'00")  '1973-jul-23
                            lsNumber.Add("0000'-mrt-'00")  '1996-mrt-21
                            lsNumber.Add("00'aprit'00")  '25 aprit 85
                            lsNumber.Add("0000' '00' '00")  '2011 09 03

                            sDateText = ContainsFormatInLine(sFldName, lsNumber, sNextWord, 0, False)
                        End If

                        ' Here IsFormatInText is called with IsNextWord True. If it fails, the
                        ' search falls through to the next-line source instead of returning.
                        If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iWd, sFldName, sDateText, bFirmSpecific, obFirm, True) Then
                            obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                            obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iWd).SuspectPercentage
                            obFirm.m_strKeyword_InvoiceDate = sDateKeyOption
                            Return obFirm.m_sKeyword <> ""
                        End If
                    End If
                    If sFldName.ToLower = "invoice date" Then
                        sNextWord = CleanupDate(obLanguage, sNextWord)
                    End If
                End If
                ' Third source: the word below the keyword on the following line. Its result
                ' replaces whatever the same-line step produced.
                iFndWord = iWd
                sNextWord = ContainsTextInNextLineWord(obLines, iCurLine, iWd, sKeyword, 20, rcKeyword, sFldName)
                If sNextWord <> "" Then                         'If found something
                    If sFldName.ToLower = "invoice date" Then
                        sNextWord = CleanupLine(oGlobals, sFldName, sNextWord)
                    End If
                    ' When bIsFormat is set and the text fits the format, an invoice date returns
                    ' at once. Other fields continue with the formatted value IsFormatInText
                    ' stored in m_sKeyword.
                    If bIsFormat AndAlso IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iWd, sFldName, sNextWord, bFirmSpecific, obFirm, False) Then
                        If sFldName.ToLower = "invoice date" Then
                            obFirm.m_rcKeyword = rcKeyword
                            obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                            obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iWd).SuspectPercentage
                            obFirm.m_strKeyword_InvoiceDate = sDateKeyOption
                            Return obFirm.m_sKeyword <> ""
                        Else
                            sNextWord = obFirm.m_sKeyword
                        End If
                    End If
                    If sFldName.ToLower = "invoice date" Then
                        sNextWord = CleanupDate(obLanguage, sNextWord)
                    End If
                    ' A value is accepted only if it passes the field's validity rules and is not
                    ' itself a not-keyword. Account numbers longer than 20 characters are also
                    ' refused. A rejected value does not end the search, and the loop moves on to
                    ' the next word.
                    If IsValidText(oGlobals, obLanguage, sFldName, sNextWord) AndAlso obNotKeywordDB.NotKeywordExist(oGlobals, sFldName, sNextWord, True, True) = False Then
                        If sFldName.ToLower <> "account number" OrElse sNextWord.Length <= 20 Then
                            obFirm.m_sKeyword = sNextWord
                            obFirm.m_rcKeyword = rcKeyword
                            obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iWd).SuspectPercentage
                            If sFldName.ToLower = "invoice date" Then
                                obFirm.m_strKeyword_InvoiceDate = sDateKeyOption
                            End If
                            Return True
                        End If
                    End If
                End If
                ' Reached when the next line gave nothing. Invoice dates look one line further
                ' down. Other fields, when bIsFormat is set, try to read the value out of the
                ' keyword word itself.
                If sNextWord = "" Then 'If found nothing
                    If sFldName.ToLower = "invoice date" Then
                        sNextWord = ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iWd, sKeyword, 20, rcKeyword)
                        If sNextWord <> "" Then
                            sNextWord = CleanupLine(oGlobals, sFldName, sNextWord)
                            If bIsFormat AndAlso IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iWd, sFldName, sNextWord, bFirmSpecific, obFirm, False) Then
                                If sFldName.ToLower = "invoice date" Then
                                    obFirm.m_rcKeyword = rcKeyword
                                    obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                                    obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iWd).SuspectPercentage
                                    obFirm.m_strKeyword_InvoiceDate = sDateKeyOption
                                    Return obFirm.m_sKeyword <> ""
                                Else
                                    sNextWord = obFirm.m_sKeyword
                                End If
                            End If
                            If sFldName.ToLower = "invoice date" Then
                                sNextWord = CleanupDate(obLanguage, sNextWord)
                            End If
                            ' Unlike the next-line path, a rejected value on the line after next
                            ' ends the whole word loop, so the method returns False.
                            If Not IsValidText(oGlobals, obLanguage, sFldName, sNextWord) OrElse obNotKeywordDB.NotKeywordExist(oGlobals, sFldName, sNextWord, True, True) = True OrElse (sFldName.ToLower = "account number" AndAlso sNextWord.Length > 20) Then
                                Exit For
                            Else
                                obFirm.m_sKeyword = sNextWord
                                obFirm.m_rcKeyword = rcKeyword
                                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iWd).SuspectPercentage
                                iFndWord = -1
                                If sFldName.ToLower = "invoice date" Then
                                    obFirm.m_strKeyword_InvoiceDate = sDateKeyOption
                                End If
                                Return True
                            End If
                        End If
                    Else
                        ' The keyword word is cleaned and format-matched directly. This suits
                        ' words where the keyword and value are joined, for example a label and a
                        ' number without a space.
                        If bIsFormat Then
                            sNextWord = CleanupLine(oGlobals, sFldName, CType(obLines(iCurLine).Words(iWd), OcrEngineRecognizedObject).RecognizedText)
                            If IsFormatInText(oGlobals, obLanguage, obLines, iCurLine, iWd, sFldName, sNextWord, bFirmSpecific, obFirm, False) Then
                                If sFldName.ToLower = "invoice date" Then
                                    obFirm.m_sKeyword = CleanupDate(obLanguage, obFirm.m_sKeyword)
                                    obFirm.m_strKeyword_InvoiceDate = sDateKeyOption
                                End If
                                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iWd).SuspectPercentage
                                Return obFirm.m_sKeyword <> ""
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' Reached when no word in the range produced an accepted value.
        Return False
    End Function

    ''' <summary>
    ''' Tries to read the field value from sText through the field's format and, on success, stores
    ''' it with its OCR quality and rectangle in obFirm. Leaving through Exit Function returns
    ''' False, the Boolean default. The rectangle is taken from the first word, starting at
    ''' iCurWord, that contains the value within a tolerance of 20. If no word contains it,
    ''' m_rcKeyword keeps its earlier value.
    ''' </summary>
    Private Function IsFormatInText(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As Defines.DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal sFldName As String, ByVal sText As String, ByVal bFirmSpecific As Boolean, ByRef obFirm As OcrFirmInfo, ByVal IsNextWord As Boolean) As Boolean
        Dim rcKeyword As New Rectangle
        Dim bFound As Boolean = False
        Dim iStartWord As Integer = If(iCurWord <> -1, iCurWord, 0)

        Dim obNotKeywordDB As New OcrEngineDB
        Dim bDescription As Boolean = False
        ' For description-like fields, a line made of one word longer than 40 characters is
        ' treated as a description. The not-keyword test is then bypassed, and the same happens
        ' for any text over 40 characters.
        Select Case sFldName.ToLower
            Case "invoice description", "supplier", "declarant"
                If obLines(iCurLine).Words.Count = 1 Then
                    bDescription = If(CType(obLines(iCurLine).Words(0), OcrEngineRecognizedObject).RecognizedText.Length > 40, True, False)

                End If
        End Select
        If bDescription = True OrElse sText.Length > 40 OrElse (obNotKeywordDB.NotKeywordExist(oGlobals, sFldName, sText, False, True) = False) Then
            sText = ContainsFormat(oGlobals, sText, sFldName, 0, obFirm, bFirmSpecific)
            If sText <> "" Then
                Select Case sFldName.ToLower
                    ' Deposit and points values have '*' turned into spaces before validation.
                    Case "depositback", "deposit", "points"
                        sText = sText.Replace("*", " ")
                End Select
                If Not IsValidText(oGlobals, obLanguage, sFldName, sText) Then
                    ' An invalid 8-character due date gets a second chance with its two-character
                    ' groups swapped. For example, "12/10/07" becomes "07-10-12", which is kept
                    ' only if it parses as a date under en-US rules.
                    If sFldName.ToLower = "due date" AndAlso sText.Length = 8 Then
                        Dim strSwap As String = ""
                        strSwap = sText.Substring(6, 2) + "-" + sText.Substring(3, 2) + "-" + sText.Substring(0, 2)
                        If IsDate(strSwap, New System.Globalization.CultureInfo("en-US")) Then
                            sText = strSwap
                        Else
                            Exit Function
                        End If
                    Else
                        Exit Function
                    End If
                End If
                ' The suspect percentage is first taken from the word at iCurWord. It is then
                ' replaced by that of the word actually holding the value, if one is found.
                obFirm.m_sKeyword = sText
                obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iCurWord).SuspectPercentage

                For iWd As Integer = iStartWord To obLines(iCurLine).Words.Count - 1
                    If ContainsTextInWord(obLines(iCurLine).Words(iWd), sText, 20, rcKeyword) Then
                        obFirm.m_rcKeyword = rcKeyword
                        obFirm.m_iSuspectPercentage = obLines(iCurLine).Words(iWd).SuspectPercentage
                        Exit For
                    End If
                Next
                bFound = True
            End If
        End If
        Return bFound
    End Function

    ''' <summary>
    ''' True when any line of the page holding a field keyword overlaps rc vertically, with 30 units
    ''' of slack above and below. For example, a line at Y 100 with height 20 accepts an rc.Y from
    ''' 70 to 150. Only the top edge of rc is compared, and horizontal position is ignored.
    ''' </summary>
    Friend Function HasKeyword(ByVal oGlobals As OcrLibGlobals, ByVal oPage As OcrEngineDocumentPage, ByVal rc As Rectangle, ByVal sFldName As String) As Boolean
        For Each oLine As OcrEngineRecognizedLine In oPage.Lines
            Dim rcLine As Rectangle = CType(oLine, OcrEngineRecognizedObject).RecognizedRectangle
            If (rcLine.Y - 30) <= rc.Y AndAlso rc.Y <= CType(oLine, OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(oLine, OcrEngineRecognizedObject).RecognizedRectangle.Height + 30 Then
                If HasKeyword(oGlobals, oLine, sFldName) <> "" Then
                    Return True
                End If

            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the first keyword found in the line, or "" if none. Each word must be at least as
    ''' long as the keyword and is tried first by case-sensitive substring, then fuzzily with
    ''' ContainsKeywords at 5. With a grouped format table, two lookups are made: one chooses the
    ''' keyword group that fits the whole line at 100, and the second loads that group's keywords.
    ''' </summary>
    Friend Function HasKeyword(ByVal oGlobals As OcrLibGlobals, ByVal obLine As OcrEngineRecognizedLine, ByVal sFldName As String) As String

        Dim objOCRFldMgr As New OcrFieldMgr
        Dim obNotKeywordDB As New OcrEngineDB
        Dim lcKeywords As New ArrayList


        If oGlobals.SearchGrpFormatDS IsNot Nothing Then
            lcKeywords = obNotKeywordDB.GetSearchKeywords(oGlobals, sFldName, CType(obLine, OcrEngineRecognizedObject).RecognizedText, False, "", True)
            Dim sType1 As String = objOCRFldMgr.ContainsFormatInLine(sFldName, lcKeywords, CType(obLine, OcrEngineRecognizedObject).RecognizedText, 100, True)
            lcKeywords.Clear()
            If sType1 <> "" Then
                lcKeywords = obNotKeywordDB.GetSearchKeywords(oGlobals, sFldName, CType(obLine, OcrEngineRecognizedObject).RecognizedText, True, sType1, False)
            End If
        Else
            lcKeywords = obNotKeywordDB.GetSearchKeywords(oGlobals, sFldName, CType(obLine, OcrEngineRecognizedObject).RecognizedText, True, "", False)
        End If

        ' No group matched, or the database returned no keywords, so the word loop is skipped.
        If lcKeywords.Count = 0 Then Return ""

        For iWord As Integer = 0 To obLine.Words.Count - 1
            Dim sText As String = CType(obLine.Words(iWord), OcrEngineRecognizedObject).RecognizedText
            For ikey As Integer = 0 To lcKeywords.Count - 1
                Dim skey As String = lcKeywords(ikey).ToString
                If sText.Length >= skey.Length Then
                    If sText.IndexOf(skey) <> -1 Then Return skey
                    If ContainsKeywords(sText, skey, 5) = True Then Return skey
                End If
            Next
        Next
        ' For "Invoice Type" only, a keyword split across words may still match against the full
        ' line text, using a looser fuzzy value of 10. The name comparison here is case-sensitive,
        ' unlike most field checks in this file.
        If sFldName = "Invoice Type" Then
            Dim sText As String = CType(obLine, OcrEngineRecognizedObject).RecognizedText
            For ikey As Integer = 0 To lcKeywords.Count - 1
                Dim skey As String = lcKeywords(ikey).ToString
                If sText.Length >= skey.Length Then
                    If sText.IndexOf(skey) <> -1 Then Return skey
                    If ContainsKeywords(sText, skey, 10) = True Then Return skey
                End If
            Next
        End If
        Return ""

    End Function

    'Procedure overloaded
    Friend Function HasKeyword(ByVal oGlobals As OcrLibGlobals, ByVal obWord As OcrEngineRecognizedWord, ByVal sFldName As String) As String
        ' Convenience form with no firm data: it uses the general keyword tables, applies the
        ' not-keyword filter, and passes bCalculateWordLength as True.
        Return HasKeyword(oGlobals, obWord, sFldName, Nothing, False, False, True)
    End Function

    'Procedure overloaded
    Friend Function HasKeyword(ByVal oGlobals As OcrLibGlobals, ByVal obWord As OcrEngineRecognizedWord, ByVal sFldName As String, ByVal obFirm As OcrFirmInfo, ByVal bFirmSpecific As Boolean, ByVal bSkipNotKeyword As Boolean, ByVal bCalculateWordLength As Boolean) As String
        ' Returns the lowercase keyword matched in the cleaned word text, or "". A not-keyword
        ' causes an early "" unless the search is firm-specific, bSkipNotKeyword is set, or the
        ' field is "Hearing date". Firm-specific searches take their keywords from obFirm. Other
        ' searches use the grouped or plain database lists, and group selection here uses 0 rather
        ' than the 100 used by the line overload.
        Dim sText As String = CleanupLine(oGlobals, sFldName, CType(obWord, OcrEngineRecognizedObject).RecognizedText)
        Dim objOCRFldMgr As New OcrFieldMgr, obNotKeywordDB As New OcrEngineDB, lcKeywords As New ArrayList
        If bFirmSpecific = False AndAlso bSkipNotKeyword = False AndAlso sFldName <> "Hearing date" AndAlso obNotKeywordDB.NotKeywordExist(oGlobals, sFldName, sText, False, True) = True Then Return ""

        If bFirmSpecific = False Then
            If oGlobals.SearchGrpFormatDS IsNot Nothing Then
                lcKeywords = obNotKeywordDB.GetSearchKeywords(oGlobals, sFldName, sText, False, "", True)
                Dim sType1 As String = objOCRFldMgr.ContainsFormatInLine(sFldName, lcKeywords, sText, 0, True)
                lcKeywords.Clear()
                If sType1 <> "" Then
                    lcKeywords = obNotKeywordDB.GetSearchKeywords(oGlobals, sFldName, sText, bCalculateWordLength, sType1, False)
                End If
            Else
                lcKeywords = obNotKeywordDB.GetSearchKeywords(oGlobals, sFldName, sText, bCalculateWordLength, "", False)
            End If
        Else
            lcKeywords = obNotKeywordDB.GetSearchKeywords(obFirm, sFldName)
        End If

        Dim sKeyword As String = ""

        ' A strict pass is tried before the fuzzy value of 20, so an exact or near-exact keyword
        ' is preferred over a looser one that appears earlier in the list.
        sKeyword = FindKeyword(lcKeywords, sText, 0)
        If sKeyword = "" Then
            sKeyword = FindKeyword(lcKeywords, sText, 20)
        End If

        Return sKeyword
    End Function


    ''' <summary>
    ''' Same search as the seven-argument HasKeyword, but it reads keywords through OcrDocEngineDB
    ''' without group selection. When bFirmSpecific is True, no list is loaded. FindKeyword then
    ''' sees an empty list, so the result is always "".
    ''' </summary>
    Friend Function GetKeyword(ByVal oGlobals As OcrLibGlobals, ByVal obWord As OcrEngineRecognizedWord, ByVal sFldName As String, ByVal obFirm As OcrFirmInfo, ByVal bFirmSpecific As Boolean, ByVal bSkipNotKeyword As Boolean, ByVal bCalculateWordLength As Boolean) As String
        Dim sText As String = CleanupLine(oGlobals, sFldName, CType(obWord, OcrEngineRecognizedObject).RecognizedText)
        Dim obNotKeywordDB As New OcrDocEngineDB, lcKeywords As New ArrayList
        If bFirmSpecific = False AndAlso bSkipNotKeyword = False AndAlso sFldName <> "Hearing date" AndAlso obNotKeywordDB.NotKeywordExist(oGlobals, sFldName, sText, False, True) = True Then Return ""

        If bFirmSpecific = False Then
            lcKeywords = obNotKeywordDB.GetSearchKeywords(oGlobals, sFldName, sText, bCalculateWordLength)
        End If
        Dim sKeyword As String = ""

        sKeyword = FindKeyword(lcKeywords, sText, 0)
        If sKeyword = "" Then
            sKeyword = FindKeyword(lcKeywords, sText, 20)
        End If

        Return sKeyword
    End Function

    ''' <summary>
    ''' Keywords are lowercased but sLineText is not, so callers must pass lowercase text for the
    ''' substring test to hit. A keyword longer than the text is never matched. With iPerc 0, a
    ''' second pass accepts an equal-length text that matches fuzzily at 20.
    ''' </summary>
    Private Function FindKeyword(ByVal sKeywords As ArrayList, ByVal sLineText As String, ByVal iPerc As Integer) As String
        Dim sKeyword As String

        For ikey As Integer = 0 To sKeywords.Count - 1
            sKeyword = sKeywords(ikey).ToString.ToLower
            If sLineText.Length >= sKeyword.Length Then
                If sLineText.IndexOf(sKeyword) <> -1 Then Return sKeyword
                If ContainsKeywords(sLineText, sKeyword, iPerc) = True Then Return sKeyword
            End If
        Next

        If iPerc = 0 Then
            For ikey As Integer = 0 To sKeywords.Count - 1
                sKeyword = sKeywords(ikey).ToString.ToLower
                If sLineText.Length = sKeyword.Length AndAlso ContainsKeywords(sLineText, sKeyword, 20) = True Then
                    Return sKeyword
                End If
            Next
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Unlike FindKeyword, only the fuzzy ContainsKeywords test is used, with no plain substring
    ''' check and no equal-length fallback.
    ''' </summary>
    Private Function FindDateKeyword(ByVal sKeywords As ArrayList, ByVal sLineText As String, ByVal iPerc As Integer) As String
        Dim sKeyword As String

        For ikey As Integer = 0 To sKeywords.Count - 1
            sKeyword = sKeywords(ikey).ToString.ToLower
            If sLineText.Length >= sKeyword.Length Then
                If ContainsKeywords(sLineText, sKeyword, iPerc) = True Then Return sKeyword
            End If
        Next

        Return ""

    End Function

    ''' <summary>
    ''' Yes/no version of FindKeyword's rules for one keyword: a text shorter than the keyword
    ''' fails. Otherwise it tries a substring, then a fuzzy match at iPerc, and, when iPerc is 0 and
    ''' the lengths are equal, a fuzzy match at 20. Neither string is lowercased here.
    ''' </summary>
    Friend Function GetKeyword(ByVal sKeyword As String, ByVal sLineText As String, ByVal iPerc As Integer) As Boolean

        If sLineText.Length < sKeyword.Length Then Return False

        If sLineText.IndexOf(sKeyword) <> -1 Then Return True
        If ContainsKeywords(sLineText, sKeyword, iPerc) = True Then Return True
        If sLineText.Length = sKeyword.Length AndAlso iPerc = 0 AndAlso ContainsKeywords(sLineText, sKeyword, 20) = True Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Applies per-field plausibility rules and returns True for any field without a rule. Dates
    ''' are recognised with Dutch (nl-NL) culture parsing. Exit Function returns False.
    ''' </summary>
    Friend Function IsValidText(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As Defines.DocumentLanguage, ByVal sFldName As String, ByVal sText As String) As Boolean
        Dim bFound As Boolean = False
        ' VAT, phone/fax and account numbers must first match their own field format.
        If sFldName.ToLower = "vat number" OrElse sFldName.ToLower = "phone/fax number" OrElse sFldName.ToLower = "account number" Then
            If HasFirmInfo(oGlobals, sText, False, sFldName) = False Then Return False
        End If

        ' An invoice date that does not parse is retried in the order produced by ReverseDate. If
        ' neither form parses, the text is rejected.
        If sFldName.ToLower = "invoice date" AndAlso IsDate(sText, New System.Globalization.CultureInfo("nl-NL")) = False Then
            Dim sDate As String = ReverseDate(obLanguage, sText)
            If IsDate(sDate, New System.Globalization.CultureInfo("nl-NL")) Then
                sText = sDate
            Else
                Exit Function
            End If
        End If

        ' A phone/fax value that parses as a date is rejected, and one containing '+' is accepted
        ' at once. Otherwise it must be at most 30 characters and pass IsNumeric(sText, 40). If
        ' the field format then matches and the match is not purely numeric, the value is
        ' accepted.
        If sFldName.ToLower = "phone/fax number" Then
            If IsDate(sText, New System.Globalization.CultureInfo("nl-NL")) = True Then Exit Function
            If sText.IndexOf("+") <> -1 Then
                bFound = True
                Return bFound
            End If
            If sText.Trim.Length > 30 OrElse IsNumeric(sText, 40) = False Then Exit Function
            If HasFirmInfo(oGlobals, sText, True, sFldName) = True Then
                bFound = True
                Return bFound
            End If
        End If

        If sFldName.ToLower = "payment reference" AndAlso IsDate(sText, New System.Globalization.CultureInfo("nl-NL")) = True Then Return False
        ' Dates and text with '+' are refused for all four fields. Because AndAlso binds tighter
        ' than OrElse, the IsNumeric test applies only to currency and delivery note.
        If sFldName.ToLower = "reference" OrElse sFldName.ToLower = "reference2" OrElse sFldName.ToLower = "invoice currency" OrElse sFldName.ToLower = "invoice deliverynote" Then
            If IsDate(sText, New System.Globalization.CultureInfo("nl-NL")) = True OrElse sText.IndexOf("+") <> -1 OrElse (sFldName.ToLower <> "reference" AndAlso sFldName.ToLower <> "reference2") AndAlso IsNumeric(sText, 40) = False Then Return False
        End If

        If sFldName.ToLower = "analytical number" AndAlso (IsDate(sText, New System.Globalization.CultureInfo("nl-NL")) = True OrElse sText.IndexOf("+") <> -1 OrElse IsNumeric(sText, 40) = False) Then Return False

        If (sFldName.ToLower = "deposit" OrElse sFldName.ToLower = "depositback" OrElse sFldName.ToLower = "points") AndAlso IsNumeric(sText, 90) = False Then Return False
        ' Number-like fields are refused when longer than 30 characters (trimmed), not numeric at
        ' 40, containing "eur" in lowercase, or parsing as a date. A text under 4 characters that
        ' starts with capital 'S' is also refused.
        If sFldName.ToLower = "invoice number" OrElse _
        sFldName.ToLower = "invoice po number" OrElse
         sFldName.ToLower = "order number" OrElse
         sFldName.ToLower = "customer number" Then
            If sText.Trim.Length > 30 OrElse
             IsNumeric(sText, 40) = False OrElse
             sText.IndexOf("euro") <> -1 OrElse
             sText.IndexOf("eur") <> -1 OrElse
             IsDate(sText, New System.Globalization.CultureInfo("nl-NL")) = True OrElse
             (sText.Length < 4 AndAlso sText.Chars(0) = "S"c) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' True when the text matches the format of at least one of phone/fax, VAT or account number.
    ''' Each is tried in that order, and the search stops at the first match.
    ''' </summary>
    Friend Function HasFirmInfo(ByVal oGlobals As OcrLibGlobals, ByVal sText As String, ByVal bCheck As Boolean) As Boolean
        'Get the Firm object from the resource table
        Dim bFirmed As Boolean = True
        If LineContainsFirmInfo(oGlobals, "Phone/Fax Number", bCheck, sText) = False AndAlso _
      LineContainsFirmInfo(oGlobals, "VAT Number", bCheck, sText) = False AndAlso _
      LineContainsFirmInfo(oGlobals, "Account Number", bCheck, sText) = False Then
            bFirmed = False
        End If
        Return bFirmed
    End Function

    ''' <summary>
    ''' Single-field form: True only when the text matches the format of sFldName.
    ''' </summary>
    Friend Function HasFirmInfo(ByVal oGlobals As OcrLibGlobals, ByVal sText As String, ByVal bCheck As Boolean, ByVal sFldName As String) As Boolean
        'Get the Firm object from the resource table
        Dim bFirmed As Boolean = True
        If LineContainsFirmInfo(oGlobals, sFldName, bCheck, sText) = False Then
            bFirmed = False
        End If
        Return bFirmed
    End Function

    ''' <summary>
    ''' Cleans the text, removes point markers, and matches the field format. On success it writes
    ''' the formatted text back through sLine. With bCheck set, a match that is entirely numeric
    ''' once '.' is replaced by '*' is refused. Any exception during format matching is caught, and
    ''' the method returns False.
    ''' </summary>
    Private Function LineContainsFirmInfo(ByVal oGlobals As OcrLibGlobals, ByVal sFldName As String, ByVal bCheck As Boolean, ByRef sLine As String) As Boolean
        Dim sLineUC As String = CleanupLine(oGlobals, sFldName, sLine)
        Dim sCurLine As String

        ' Markers are removed longest first, so "Pts" goes before "Pt" and leaves no stray 's'.
        ' For example, "120Pts" becomes "120".
        If sFldName.ToLower = "point (invoice)" OrElse sLineUC.IndexOf("Pts") <> -1 OrElse sLineUC.IndexOf("Pt") <> -1 OrElse sLineUC.IndexOf("Pnt") <> -1 Then
            sLineUC = sLineUC.Replace("Pnts", "").Replace("Pts", "").Replace("Pt", "").Replace("Pnt", "")
        End If

        Try
            sLineUC = ContainsFormat(oGlobals, sLineUC, sFldName, 0, Nothing, False)
            If sLineUC <> "" Then
                sCurLine = sLineUC.Replace(".", "*")
                If bCheck = True AndAlso IsNumeric(sCurLine, 100) = True Then
                    Return False
                Else
                    sLine = sLineUC
                    Return True
                End If
            End If
        Catch

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Repairs OCR 'B'/'8' confusion in a VAT number, then keeps only letters, digits, '%' and '*'.
    ''' Slashes, backslashes, quotes, spaces and other punctuation are dropped.
    ''' </summary>
    Friend Function StripVatNumber(ByVal oGlobals As OcrLibGlobals, ByVal sVal As String) As String
        Dim sData As String = sVal.ToString()

        If sData.Length > 2 Then
            ' A text starting with 'B', or having 'E' second, gets its first two characters
            ' replaced by "BE " and every later 'B' turned into '8'. For example, "BE0123B45"
            ' becomes "BE 0123845". Otherwise every 'B' becomes '8', unless the third character
            ' from the end is 'B' or 'b'.
            If sData.Chars(0) = "B"c OrElse sData.Chars(1) = "E"c Then
                sVal = "BE " + sData.Substring(2).Replace("B"c, "8"c)
            ElseIf sData.Chars(sData.Length - 3) <> "B"c AndAlso sData.Chars(sData.Length - 3) <> "b"c Then
                sVal = sVal.ToString().Replace("B"c, "8"c)
            End If
        End If

        sVal = CleanupLine(oGlobals, "VAT Number", sVal)
        Dim sbStripped As New System.Text.StringBuilder
        For lp As Integer = 0 To sVal.Length - 1
            If Char.IsLetterOrDigit(sVal.Chars(lp)) AndAlso sVal.Chars(lp) <> ChrW(47) AndAlso sVal.Chars(lp) <> ChrW(92) AndAlso sVal.Chars(lp) <> ChrW(39) Then
                sbStripped.Append(sVal.Chars(lp))
            ElseIf sVal.Chars(lp) = ChrW(37) OrElse sVal.Chars(lp) = ChrW(42) Then
                sbStripped.Append(sVal.Chars(lp))
            Else
                sbStripped.Append("")
            End If
        Next

        Return sbStripped.ToString()
    End Function

    ''' <summary>
    ''' Splits on '|' and strips each part. String.Split always returns at least one element, so an
    ''' input without '|' gives a one-item list.
    ''' </summary>
    Friend Function StripPhoneNumbers(ByVal oGlobals As OcrLibGlobals, ByVal sVal As String) As ArrayList
        Dim alAccounts As New ArrayList
        Dim astr As String() = sVal.Split("|"c)
        If astr.Length <> 0 Then
            For lp As Integer = 0 To astr.Length - 1
                alAccounts.Add(StripPhoneNumber(oGlobals, astr(lp).ToString()))
            Next
        Else
            alAccounts.Add(StripPhoneNumber(oGlobals, sVal))
        End If
        Return alAccounts
    End Function

    ''' <summary>
    ''' Keeps only digits, '%' and '*' from the cleaned text. For example, "+32 (0)2-123" would
    ''' become "3202123" if CleanupLine left it unchanged.
    ''' </summary>
    Friend Function StripPhoneNumber(ByVal oGlobals As OcrLibGlobals, ByVal sVal As String) As String
        sVal = CleanupLine(oGlobals, "Phone/fax Number", sVal)
        Dim sbStripped As New System.Text.StringBuilder
        For lp As Integer = 0 To sVal.Length - 1
            If Char.IsDigit(sVal.Chars(lp)) Then
                sbStripped.Append(sVal.Chars(lp))
            ElseIf sVal.Chars(lp) = ChrW(37) OrElse sVal.Chars(lp) = ChrW(42) Then
                sbStripped.Append(sVal.Chars(lp))
            Else
                sbStripped.Append("")
            End If
        Next

        Return sbStripped.ToString()
    End Function

    ''' <summary>
    ''' Splits on '|' and strips each part as an account number, keeping the parts in order.
    ''' </summary>
    Friend Function StripAccountNumbers(ByVal oGlobals As OcrLibGlobals, ByVal sVal As String) As ArrayList
        Dim alAccounts As New ArrayList
        Dim astr As String() = sVal.Split("|"c)
        If astr.Length <> 0 Then
            For lp As Integer = 0 To astr.Length - 1
                alAccounts.Add(StripAccountNumber(oGlobals, astr(lp).ToString()))
            Next
        Else
            alAccounts.Add(StripAccountNumber(oGlobals, sVal))
        End If
        Return alAccounts
    End Function

    ''' <summary>
    ''' For texts over 3 characters, every 'B' after the first character becomes '8', so a leading
    ''' bank or country letter survives. After cleanup, the result keeps digits and any letters in
    ''' the first three positions. It drops '%', '*' and everything else. For example, "BEB1 23"
    ''' becomes "BE81 23" and then "BE8123", if CleanupLine leaves it unchanged.
    ''' </summary>
    Friend Function StripAccountNumber(ByVal oGlobals As OcrLibGlobals, ByVal sVal As String) As String
        If sVal.Length > 3 Then
            Dim sData As String = sVal.Substring(1).Replace(ChrW(66), ChrW(56))
            sVal = sVal.Chars(0) & sData
        End If
        sVal = CleanupLine(oGlobals, "Account Number", sVal)
        Dim sbStripped As New System.Text.StringBuilder
        For lp As Integer = 0 To sVal.Length - 1
            If Char.IsDigit(sVal.Chars(lp)) Then
                sbStripped.Append(sVal.Chars(lp))
            ElseIf sVal.Chars(lp) = ChrW(37) OrElse sVal.Chars(lp) = ChrW(42) Then
                sbStripped.Append("")
            ElseIf Char.IsLetter(sVal.Chars(lp)) AndAlso lp < 3 Then
                sbStripped.Append(sVal.Chars(lp))
            Else
                sbStripped.Append("")
            End If
        Next

        Return sbStripped.ToString()
    End Function


    ''' <summary>
    ''' Splits on '|' and strips each part with the customer-number rules.
    ''' </summary>
    Friend Function StripNumbers(ByVal oGlobals As OcrLibGlobals, ByVal sVal As String) As ArrayList
        Dim alAccounts As New ArrayList
        Dim astr As String() = sVal.Split("|"c)
        If astr.Length <> 0 Then
            For lp As Integer = 0 To astr.Length - 1
                alAccounts.Add(StripNumber(oGlobals, astr(lp).ToString()))
            Next
        Else
            alAccounts.Add(StripNumber(oGlobals, sVal))
        End If
        Return alAccounts
    End Function

    ''' <summary>
    ''' Same 'B' to '8' repair and leading-letter rule as StripAccountNumber, but cleaned as a
    ''' customer number. '/' and '\' are kept at any position, so a value like "AB12/34" stays
    ''' whole.
    ''' </summary>
    Friend Function StripNumber(ByVal oGlobals As OcrLibGlobals, ByVal sVal As String) As String
        If sVal.Length > 3 Then
            Dim sData As String = sVal.Substring(1).Replace(ChrW(66), ChrW(56))
            sVal = sVal.Chars(0) & sData
        End If
        sVal = CleanupLine(oGlobals, "Customer Number", sVal)
        Dim sbStripped As New System.Text.StringBuilder
        For lp As Integer = 0 To sVal.Length - 1
            If Char.IsDigit(sVal.Chars(lp)) Then
                sbStripped.Append(sVal.Chars(lp))
            ElseIf sVal.Chars(lp) = ChrW(37) OrElse sVal.Chars(lp) = ChrW(42) Then
                sbStripped.Append("")
            ElseIf (Char.IsLetter(sVal.Chars(lp)) AndAlso lp < 3) OrElse (sVal.Chars(lp) = ChrW(47) OrElse sVal.Chars(lp) = ChrW(92)) Then
                sbStripped.Append(sVal.Chars(lp))
            Else
                sbStripped.Append("")
            End If
        Next

        Return sbStripped.ToString()
    End Function
    ''' <summary>
    ''' Splits on '|' and returns each part cleaned with the "special field" rules, with no
    ''' character stripping.
    ''' </summary>
    Friend Function StripSpecialFields(ByVal oGlobals As OcrLibGlobals, ByVal sVal As String) As ArrayList
        Dim alAccounts As New ArrayList
        Dim astr As String() = sVal.Split("|"c)
        If astr.Length <> 0 Then
            For lp As Integer = 0 To astr.Length - 1
                alAccounts.Add(CleanupLine(oGlobals, "special field", astr(lp).ToString()))
            Next
        Else
            alAccounts.Add(CleanupLine(oGlobals, "special field", sVal))
        End If
        Return alAccounts
    End Function


End Class
End Namespace

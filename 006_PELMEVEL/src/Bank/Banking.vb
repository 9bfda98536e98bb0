' Finds bank-statement fields in OCR output by matching each document keyword against the
' recognized lines of the leading pages and reading the text that follows it. SearchBankFieldValue
' drives the scan. GetBankKeywordValue decides, word by word, which extractor applies:
' GetBankValue for inline values, GetHearingDate for dates, or GetTextBlock for multi-line blocks.
' Each match is passed back through the shared m_obBankTemplate field, whose text, rectangle and
' suspect percentage are then written to the results object. A keyword is flagged once found, so
' it is filled at most once per scan. A block extractor reports the last line it consumed, so
' scanning resumes at the line that ended the block.
Imports System
Imports PELMEVEL.Wrapper.Defines
Imports System.Collections
Imports System.Drawing
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.DocEngine.DB
Imports PELMEVEL.Lib
Imports PELMEVEL.Engine.OcrLibGlobals
Imports PELMEVEL.OcrResults
Imports PELMEVEL.DocumentLib

Namespace Bank
    'Bank Template Variables
    Friend Class Banking
        ''' <summary>
        ''' Holds the latest keyword match. GetBankKeywordValue writes the value and rectangle into
        ''' it by reference, and SearchBankFieldValue copies them, with the suspect percentage, into
        ''' the results. It is overwritten on every match.
        ''' </summary>
        Dim m_obBankTemplate As OcrFirmInfo

        ''' <summary>
        ''' Nests the loops as pages, then lines, then keywords, so each line is tested against
        ''' every keyword not yet found before the scan moves on. Each hit is written to obResults
        ''' under the keyword's field name and the page index.
        ''' </summary>
        Friend Sub SearchBankFieldValue(ByVal oGlobals As OcrLibGlobals, _
                                            ByVal sDocType As String, _
                                            ByVal obLanguage As DocumentLanguage, _
                                            ByVal docPages As OcrEngineDocumentPageCollection, _
                                            ByRef obResults As OcrEngineDocProcessingResults, _
                                            ByVal iEndPage As Integer, ByVal bIstxt As Boolean, ByVal sDBPath As String)
            Dim obDocFields As New OcrDocFieldMgr
            ' Keyword definitions for the document type are loaded once per call, and the found
            ' flags are set on these same objects as fields are filled.
            Dim obKeywords As ArrayList = oGlobals.GetDocKeywords(sDocType, obResults, False, sDBPath)
            ' Zero means no limit was given, so the scan defaults to page index 3.
            If iEndPage = 0 Then
                iEndPage = 3
            End If
            For i As Integer = 0 To docPages.Count - 1
                If iEndPage <> 0 Then
                    ' Pages are indexed from zero and the test is strictly greater, so an iEndPage
                    ' of 3 scans four pages (indices 0 to 3). After the default above, the outer
                    ' nonzero check is always true.
                    If i > iEndPage Then
                        Exit For
                    End If
                End If
                Dim iFindLine As Integer = 0
                Dim obDocPage As OcrEngineDocumentPage = docPages.Item(i)
                For j As Integer = 0 To obDocPage.Lines.Count - 1
                    Dim sLine = obDocPage.Lines.Item(j)
                    iFindLine = j
                    For k As Integer = 0 To obKeywords.Count - 1
                        Dim obKeyword As OcrKeyword = CType(obKeywords.Item(k), OcrKeyword)
                        ' A keyword already matched on an earlier line or page is skipped, which
                        ' keeps each field from being written twice.
                        If obKeyword.m_obChkField Then
                            Continue For
                        End If
                        Dim isFieldExist As Boolean = False
                        If k > 0 Then
                            Dim obKeywordPrev As OcrKeyword = CType(obKeywords.Item(k - 1), OcrKeyword)
                            If obKeywordPrev.m_obChkField Then
                                isFieldExist = True
                            End If
                        End If
                        ' On success, GetBankKeywordValue has placed the value and its rectangle
                        ' in m_obBankTemplate. iFindLine comes back as the last line a text block
                        ' consumed, or otherwise keeps its earlier value.
                        If GetBankKeywordValue(oGlobals, obLanguage, obDocPage.Lines, j, obKeyword, False, m_obBankTemplate, bIstxt, iFindLine) Then
                            ' The rectangle is widened to the full page width starting at x = 0,
                            ' keeping only the matched vertical position and height.
                            m_obBankTemplate.m_rcKeyword = New Rectangle(0, m_obBankTemplate.m_rcKeyword.Y, CType(obDocPage, OcrEngineRecognizedObject).RecognizedRectangle.Width, m_obBankTemplate.m_rcKeyword.Height)
                            obDocFields.UpdateResultField(obKeyword.FieldName, i, m_obBankTemplate.m_sKeyword, m_obBankTemplate.m_rcKeyword, m_obBankTemplate.m_iSuspectPercentage, obResults)
                            obKeyword.m_obChkField = True
                            If obKeyword.IsSkipEndLine Then
                                ' Assigning the loop variable makes the next iteration start at
                                ' iFindLine + 1. After a block that stopped on line i, this is
                                ' line i itself, so the closing line is still scanned for other
                                ' keywords. Exit For leaves only the keyword loop.
                                j = iFindLine
                                Exit For
                            End If
                        End If

                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Reads the value after a keyword found at word iCurWord of line iCurLine. It tries the
        ''' rest of the same line, then the next line, then the line after that. Each candidate is
        ''' trimmed, passed through ContainsKeyWordFormat when IsFormat is set, and cut to its first
        ''' word when IsHaveOneWord is set. rc receives the value's rectangle from the finder
        ''' helpers, and an empty string means no value was found.
        ''' </summary>
        Public Function GetBankValue(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, _
                                         ByVal iCurLine As Integer, ByVal sFldName As String, _
                                         ByRef rc As Rectangle, ByVal bIstxt As Boolean, _
                                         ByVal sKeyword As String, ByRef obFirm As OcrFirmInfo, _
                                         ByVal obKeyword As OcrKeyword, ByVal iCurWord As Integer) As String
            ' An empty keyword is accepted only for format-driven fields; otherwise nothing
            ' anchors the search.
            If sKeyword = "" Then
                If obKeyword.IsFormat = False Then
                    Return ""
                End If
            End If
            Dim obFieldMgr As New OcrFieldMgr
            Dim iLenKeyword As Integer = 0
            Dim sFldValue As String = ""

            If sKeyword <> "" Then
                ' First attempt: the text after the keyword on the same line, starting at the
                ' keyword's word index.
                sFldValue = obFieldMgr.ContainsTextInNextWord(obLines.Item(iCurLine).Words, iCurWord, sKeyword, 20, rc, iLenKeyword, sFldName)

                If sFldValue <> "" Then
                    sFldValue = sFldValue.TrimEnd(" ")

                    If obKeyword.IsFormat Then
                        sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, sFldName, 0, obFirm, False)
                    End If
                    ' For example, a candidate of "1.250,00 EUR" is cut to "1.250,00".
                    If obKeyword.IsHaveOneWord Then
                        Dim sWords() As String = sFldValue.Split(" "c)
                        If sWords.Length <> 0 Then
                            sFldValue = sWords(0).ToString
                        End If
                    End If
                End If

                If sFldValue <> "" Then
                    Return sFldValue
                End If
                ' Second attempt: the matching text on the following line.
                sFldValue = obFieldMgr.ContainsTextInNextLineWord(obLines, iCurLine, iCurWord, sKeyword, 20, rc, sFldName)
                If sFldValue <> "" Then
                    ' For this field, a value that passes IsNumeric with the threshold 80 has its
                    ' inner spaces removed, so an OCR split such as "1 2 3 4" becomes "1234"
                    ' before formatting.
                    If sFldName = "Datum afschrift" Then
                        If obFieldMgr.IsNumeric(sFldValue, 80) Then
                            sFldValue = sFldValue.Replace(" ", "")
                        End If
                    End If
                    sFldValue = sFldValue.TrimEnd(" ")

                    If obKeyword.IsFormat Then
                        sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, sFldName, 0, obFirm, False)
                    End If
                    If obKeyword.IsHaveOneWord Then
                        Dim sWords() As String = sFldValue.Split(" "c)
                        If sWords.Length <> 0 Then
                            sFldValue = sWords(0).ToString
                        End If
                    End If
                    If sFldValue <> "" Then
                        Return sFldValue
                    End If
                End If
                ' This is reached whenever the two earlier attempts yielded nothing, including
                ' when formatting emptied a candidate, so the third lookup always runs at this
                ' point.
                If sFldValue = "" Then
                    sFldValue = obFieldMgr.ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)

                    sFldValue = sFldValue.TrimEnd(" ")

                    If obKeyword.IsFormat Then
                        sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, sFldName, 0, obFirm, False)
                    End If
                    If obKeyword.IsHaveOneWord Then
                        Dim sWords() As String = sFldValue.Split(" "c)
                        If sWords.Length <> 0 Then
                            sFldValue = sWords(0).ToString
                        End If
                    End If
                    If sFldValue <> "" Then
                        Return sFldValue
                    End If

                    If sFldName = "Vorig saldo" Or sFldName = "Nieuw saldo" Then
                        ' Fallback for balance fields: read the word two places after the keyword
                        ' word when it exists. With four words and the keyword at index 1, 1 < 2,
                        ' so word 3 is read. A keyword at index 2 reads nothing, and the empty
                        ' value is returned.
                        If iCurWord < obLines(iCurLine).Words.Count - 2 Then
                            sFldValue = CType(obLines(iCurLine).Words(iCurWord + 2), OcrEngineRecognizedObject).RecognizedText.ToString
                            sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, sFldName, 0, obFirm, False)
                        End If
                    End If
                    Return sFldValue
                End If
            Else
                ' With no keyword, the value is still empty here, so the result is whatever
                ' ContainsKeyWordFormat yields for an empty input, returned with an empty
                ' rectangle.
                sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, sFldName, 0, obFirm, False)
                sFldValue = sFldValue.TrimEnd(" ")
                rc = New Rectangle
                Return sFldValue
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Walks the words of one line looking for the keyword. On a hit it fills obFirm.m_sKeyword
        ''' and obFirm.m_rcKeyword and returns True. IsRecognizeAsInvoice keywords go through
        ''' GetBankValue at every word. Date keywords go through GetHearingDate with a normal and a
        ''' reversed culture check. All other keywords go through GetTextBlock, which can also move
        ''' iFindLine.
        ''' </summary>
        Private Function GetBankKeywordValue(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal obKeyword As OcrKeyword, ByVal bSkipNotKeyword As Boolean, ByRef obFirm As OcrFirmInfo, ByVal bIstxt As Boolean, ByRef iFindLine As Integer) As Boolean
            Dim iCountWords As Integer = obLines(iCurLine).Words.Count
            Dim iStartWord As Integer = 0
            Dim sFldName As String = obKeyword.FieldName
            Dim sFldValue As String = CType(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedText
            Dim obFieldMgr As New OcrFieldMgr
            ' The cleaned text is used only for this length test: a line of at most one character
            ' after cleanup is rejected before any database lookups.
            sFldValue = obFieldMgr.CleanupLine(oGlobals, sFldName, sFldValue)
            If sFldValue.Length <= 1 Then

                Return False
            End If
            Dim obdb As New OcrDocEngineDB
            Dim rc As New Rectangle(0, 0, 0, 0)
            Dim retval As String = ""
            For i As Integer = iStartWord To iCountWords - 1
                If obKeyword.IsDate = True Then
                Else
                    ' Non-date keywords skip words on the field's exclusion list; date keywords
                    ' test every word.
                    If obdb.NotKeywordExist(oGlobals, sFldName, CType(obLines(iCurLine).Words.Item(i), OcrEngineRecognizedObject).RecognizedText, True, False) = True Then
                        Continue For
                    End If
                End If
                ' An empty result from GetKeyword means no keyword at this word, and for ordinary
                ' fields the scan moves on to the next word. bSkipNotKeyword is passed straight
                ' through.
                retval = obFieldMgr.GetKeyword(oGlobals, obLines(iCurLine).Words.Item(i), sFldName, obFirm, False, bSkipNotKeyword, False)

                If obKeyword.IsRecognizeAsInvoice Then
                    ' This runs at each word even when GetKeyword returned empty. GetBankValue
                    ' then gives a value only for IsFormat keywords, which lets format-only fields
                    ' match without a keyword word.
                    sFldValue = GetBankValue(oGlobals, obLines, iCurLine, sFldName, rc, bIstxt, retval, obFirm, obKeyword, i)
                    If sFldValue <> "" Then
                        obFirm.m_sKeyword = sFldValue
                        obFirm.m_rcKeyword = rc
                        Return True
                    End If
                Else
                    If retval = "" Then
                        Continue For

                    Else
                        If obKeyword.IsDate Then
                            sFldValue = GetHearingDate(oGlobals, obLines, iCurLine, sFldName, rc, bIstxt, retval, obFirm)
                            ' The date text is first accepted only if it parses under the normal
                            ' date culture.
                            If obFieldMgr.IsDate(sFldValue, New Globalization.CultureInfo(StringResources.DateCultureName)) = True Then
                                obFirm.m_sKeyword = sFldValue
                                obFirm.m_rcKeyword = rc
                                Return True
                            End If
                            ' A value that parses only in reversed order is stored reversed.
                            Dim sDateReverse As String = obFieldMgr.ReverseDate(obLanguage, sFldValue)
                            If obFieldMgr.IsDate(sDateReverse, New Globalization.CultureInfo(StringResources.ReverseDateCultureName)) = True Then
                                obFirm.m_sKeyword = sDateReverse
                                obFirm.m_rcKeyword = rc
                                Return True
                            Else
                                ' A date keyword whose value parses under neither culture ends the
                                ' scan of this line: later words are not tried, and the method
                                ' returns False.
                                Exit For
                            End If
                        Else
                            ' A non-date text field always succeeds once its keyword is seen, even
                            ' when the collected block is empty.
                            sFldValue = GetTextBlock(oGlobals, obLines, iCurLine, obKeyword, rc, bIstxt, iFindLine)
                            obFirm.m_sKeyword = sFldValue
                            obFirm.m_rcKeyword = rc
                            Return True
                        End If
                    End If
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Builds a date string that starts at the keyword: the text after the keyword on the same
        ''' line, or the whole line when none follows, plus at most the next line. It stops early at
        ''' an end keyword, at a vertical gap on scanned pages, or at a blank line in text input.
        ''' The result is formatted under the fixed field name "document date".
        ''' </summary>
        Public Function GetHearingDate(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal sFldName As String, ByRef rc As Rectangle, ByVal bIstxt As Boolean, ByVal sKeyword As String, ByRef obFirm As OcrFirmInfo) As String
            Dim obdb As New OcrDocEngineDB
            Dim iLenKeyword As Integer = 0
            Dim obFieldMgr As New OcrFieldMgr
            ' The search starts at word 0 rather than at the keyword's word.
            Dim sFldValue As String = obFieldMgr.ContainsTextInNextWord(obLines.Item(iCurLine).Words, 0, sKeyword, 20, rc, iLenKeyword, "document date")
            If sFldValue <> "" Then
                ' A value that already contains an end keyword is complete, so it is formatted and
                ' returned with an empty rectangle.
                If obdb.EndKeyWordExist(oGlobals, sFldName, sFldValue, False, False) Then
                    sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, "document date", 0, obFirm, False)
                    rc = New Rectangle
                    Return sFldValue
                End If
            Else
                ' With nothing found after the keyword, the whole current line becomes the start
                ' of the value. A found value without an end keyword is kept as it is and extended
                ' below.
                sFldValue = CType(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedText
            End If
            For i As Integer = iCurLine + 1 To obLines.Count - 1
                If bIstxt = False Then
                    ' When the end keyword appears on the very next line, that line is joined
                    ' without a space before formatting. When it appears on a later line, that
                    ' line is not added at all.
                    If obdb.EndKeyWordExist(oGlobals, sFldName, sFldName, CType(obLines(i), OcrEngineRecognizedObject).RecognizedText, False, False) Then
                        If i = iCurLine + 1 Then
                            sFldValue = sFldValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText
                        End If

                        sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, "document date", 0, obFirm, False)
                        rc = New Rectangle
                        Return sFldValue
                    End If
                    Dim rcLine As Rectangle = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle
                    ' More than 40 units between this line's top and the previous line's bottom
                    ' marks a new paragraph. For example, a previous bottom of 500 and a top of
                    ' 545 gives 45, which ends the value. This return leaves rc as set by the
                    ' first lookup.
                    If rcLine.Y - CType(obLines(i - 1), OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                        sFldValue = sFldValue.TrimEnd(" ")
                        sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, "document date", 0, obFirm, False)
                        Return sFldValue
                    End If
                    ' Only the line directly after the keyword is appended, followed by a space.
                    If i = iCurLine + 1 Then
                        sFldValue = sFldValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & " "c
                    Else
                        ' Reaching a second line with no stop condition ends the loop, so at most
                        ' one extra line is used.
                        Exit For
                    End If
                Else
                    If obdb.EndKeyWordExist(oGlobals, sFldName, sFldName, CType(obLines(i), OcrEngineRecognizedObject).RecognizedText, False, False) Then
                        If i = iCurLine + 1 Then
                            sFldValue = sFldValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText
                        End If

                        sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, "document date", 0, obFirm, False)
                        rc = New Rectangle
                        Return sFldValue
                    End If
                    ' In text input, a blank line separates paragraphs and ends the value, in
                    ' place of the vertical-gap test used for scanned pages.
                    If CType(obLines(i), OcrEngineRecognizedObject).RecognizedText = "" Then
                        sFldValue = sFldValue.TrimEnd(" ")
                        sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, "document date", 0, obFirm, False)
                        Return sFldValue
                    End If
                    ' Unlike the scanned branch, the loop continues past the next line without
                    ' appending, so an end keyword or blank line further down still chooses the
                    ' return path.
                    If i = iCurLine + 1 Then
                        sFldValue = sFldValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & " "c
                    End If
                End If
            Next

            ' Reached at the end of the page or after the early exit. An empty value skips
            ' formatting.
            sFldValue = sFldValue.TrimEnd(" ")
            If sFldValue <> "" Then
                sFldValue = obFieldMgr.ContainsKeyWordFormat(oGlobals, sFldValue, "document date", 0, obFirm, False)
            End If
            rc = New Rectangle
            Return sFldValue
        End Function

        ''' <summary>
        ''' Collects the lines after the keyword line into one text block. Each line gets leading
        ''' spaces from GetIndents and a StringResources suffix chosen by branch. The block ends at
        ''' an end keyword (IsEndByWord), at a vertical gap over 40 units on scanned pages, at a
        ''' blank line in text input, or at the last line. An early stop sets iFindLine to the line
        ''' before the stopping line. rc covers the block when a scanned page ends it early and is
        ''' empty otherwise.
        ''' </summary>
        Private Function GetTextBlock(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal obKeyword As OcrKeyword, ByRef rc As Rectangle, ByVal bIstxt As Boolean, ByRef iFindLine As Integer) As String
            Dim obdb As New OcrDocEngineDB
            Dim obFieldMgr As New OcrFieldMgr
            Dim m_sTextBlockValue As String = ""
            ' With AddKeywordToOutput set, the keyword line opens the block and sets rc. Otherwise
            ' rc is taken from the first following line in the branches below.
            If obKeyword.AddKeywordToOutput = True Then
                Dim tmp As String = GetIndents(CType(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle.X)
                m_sTextBlockValue = tmp & CType(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedText & StringResources.KeywordLineSuffix
                rc = CType(obLines(iCurLine), OcrEngineRecognizedObject).RecognizedRectangle
            End If
            For i As Integer = iCurLine + 1 To obLines.Count - 1
                If bIstxt = False Then
                    If obKeyword.IsEndByWord Then
                        If obdb.EndKeyWordExist(oGlobals, obKeyword.FieldName, CType(obLines(i), OcrEngineRecognizedObject).RecognizedText, False, False) Then
                            ' The height runs from the top of the first line after the keyword to
                            ' the bottom of the end line. For example, tops of 600 and 700 with an
                            ' end-line height of 20 give 120. The end line itself is not added to
                            ' the block.
                            rc.Height = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.Y - CType(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.Height
                            m_sTextBlockValue = m_sTextBlockValue.TrimEnd(" ")
                            ' Pointing at the line before the end line makes the caller's loop
                            ' revisit the end line next.
                            iFindLine = i - 1
                            Return m_sTextBlockValue
                        Else

                            Dim rclinef As Rectangle = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle
                            ' A large gap does not end an end-word block; it only inserts
                            ' BlockGapSuffix, so the paragraph break is kept in the text.
                            If rclinef.Y - CType(obLines(i - 1), OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                                m_sTextBlockValue = m_sTextBlockValue & StringResources.BlockGapSuffix
                            End If

                            Dim tmp As String = GetIndents(CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.X)
                            m_sTextBlockValue = m_sTextBlockValue & tmp & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix1
                            If i = iCurLine + 1 Then
                                If obKeyword.AddKeywordToOutput = False Then
                                    rc = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle
                                End If
                            End If
                        End If
                    ElseIf obKeyword.AddKeywordToOutput = False Then
                        ' The gap test starts from the second following line, so the first line
                        ' after the keyword is always taken.
                        If i > iCurLine + 1 Then
                            Dim rclinef As Rectangle = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle
                            If rclinef.Y - CType(obLines(i - 1), OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                                rc.Height = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.Y - CType(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.Height
                                m_sTextBlockValue = m_sTextBlockValue.TrimEnd(" ")
                                iFindLine = i - 1
                                Return m_sTextBlockValue
                            End If
                            Dim tmp As String = GetIndents(CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.X)
                            m_sTextBlockValue = m_sTextBlockValue & tmp & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix2
                        Else
                            Dim tmp As String = GetIndents(CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.X)
                            m_sTextBlockValue = m_sTextBlockValue & tmp & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix3
                            If i = iCurLine + 1 Then
                                rc = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle
                            End If
                        End If
                    Else
                        ' With the keyword in the output, rc keeps the keyword line's position,
                        ' while an early stop measures the height from the first following line.
                        If obKeyword.IsHaveOneLine = False Then
                            If i > iCurLine + 1 Then
                                Dim rclinef As Rectangle = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle
                                If rclinef.Y - CType(obLines(i - 1), OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                                    rc.Height = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.Y - CType(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.Height
                                    m_sTextBlockValue = m_sTextBlockValue.TrimEnd(" ")
                                    iFindLine = i - 1
                                    Return m_sTextBlockValue
                                End If
                                Dim tmp As String = GetIndents(CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.X)
                                m_sTextBlockValue = m_sTextBlockValue & tmp & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix4
                            Else
                                Dim tmp As String = GetIndents(CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.X)
                                m_sTextBlockValue = m_sTextBlockValue & tmp & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix5
                            End If
                        Else
                            Dim rclinef As Rectangle = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle
                            ' With IsHaveOneLine set, the gap test already applies to the first
                            ' following line, measured from the bottom of the keyword line. A
                            ' distant next line therefore yields just the keyword line.
                            If rclinef.Y - CType(obLines(i - 1), OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                                rc.Height = CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.Y - CType(obLines(iCurLine + 1), OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.Height
                                m_sTextBlockValue = m_sTextBlockValue.TrimEnd(" ")
                                iFindLine = i - 1
                                Return m_sTextBlockValue
                            End If
                            Dim tmp As String = GetIndents(CType(obLines(i), OcrEngineRecognizedObject).RecognizedRectangle.X)
                            m_sTextBlockValue = m_sTextBlockValue & tmp & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix6
                        End If
                    End If
                Else
                    ' In text input, end-word blocks skip blank lines instead of stopping on them,
                    ' and end only at an end keyword or the last line.
                    If obKeyword.IsEndByWord Then
                        If obdb.EndKeyWordExist(oGlobals, obKeyword.FieldName, CType(obLines(i), OcrEngineRecognizedObject).RecognizedText, False, False) Then
                            m_sTextBlockValue = m_sTextBlockValue.TrimEnd(" ")
                            rc = New Rectangle
                            iFindLine = i - 1
                            Return m_sTextBlockValue
                        End If
                        If (CType(obLines(i), OcrEngineRecognizedObject).RecognizedText <> "") Then
                            m_sTextBlockValue = m_sTextBlockValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix7
                        End If
                    ElseIf obKeyword.AddKeywordToOutput = False Then
                        If i > iCurLine + 1 Then
                            ' From the second following line on, a blank line ends the block once
                            ' something has been collected. Blank lines before any content are
                            ' skipped.
                            If CType(obLines(i), OcrEngineRecognizedObject).RecognizedText = "" And m_sTextBlockValue <> "" Then
                                m_sTextBlockValue = m_sTextBlockValue.TrimEnd(" ")
                                rc = New Rectangle
                                iFindLine = i - 1
                                Return m_sTextBlockValue
                            Else
                                If (CType(obLines(i), OcrEngineRecognizedObject).RecognizedText <> "") Then
                                    m_sTextBlockValue = m_sTextBlockValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix8
                                End If
                            End If
                        Else
                            If (CType(obLines(i), OcrEngineRecognizedObject).RecognizedText <> "") Then
                                m_sTextBlockValue = m_sTextBlockValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix9
                            End If
                        End If
                    Else
                        If obKeyword.IsHaveOneLine = False Then
                            If i > iCurLine + 1 Then
                                If CType(obLines(i), OcrEngineRecognizedObject).RecognizedText = "" And m_sTextBlockValue <> "" Then
                                    m_sTextBlockValue = m_sTextBlockValue.TrimEnd(" ")
                                    rc = New Rectangle
                                    iFindLine = i - 1
                                    Return m_sTextBlockValue
                                Else
                                    If (CType(obLines(i), OcrEngineRecognizedObject).RecognizedText <> "") Then
                                        m_sTextBlockValue = m_sTextBlockValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix10
                                    End If
                                End If
                            Else
                                If (CType(obLines(i), OcrEngineRecognizedObject).RecognizedText <> "") Then
                                    m_sTextBlockValue = m_sTextBlockValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix11
                                End If
                            End If
                        Else
                            ' This check applies from the first following line, so a blank line
                            ' directly after the keyword ends the block once it holds text.
                            If CType(obLines(i), OcrEngineRecognizedObject).RecognizedText = "" And m_sTextBlockValue <> "" Then
                                m_sTextBlockValue = m_sTextBlockValue.TrimEnd(" ")
                                rc = New Rectangle
                                iFindLine = i - 1
                                Return m_sTextBlockValue
                            Else
                                If (CType(obLines(i), OcrEngineRecognizedObject).RecognizedText <> "") Then
                                    m_sTextBlockValue = m_sTextBlockValue & CType(obLines(i), OcrEngineRecognizedObject).RecognizedText & StringResources.LineSuffix12
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Running past the last line returns everything collected with an empty rectangle and
            ' leaves iFindLine unchanged.
            rc = New Rectangle
            Return m_sTextBlockValue
        End Function

        ''' <summary>
        ''' Turns a left x position into one space per 15 units by integer division, so the block
        ''' text keeps a rough column indent.
        ''' </summary>
        Private Function GetIndents(ByVal ix As Integer) As String
            Dim val As Integer
            ' For example, x = 47 gives 3 spaces, and any x below 15 gives none, since the loop
            ' then runs zero times.
            val = ix \ 15
            Dim SpcChar As String = ""
            For i As Integer = 0 To val - 1
                SpcChar = SpcChar + " "
            Next
            Return SpcChar
        End Function
    End Class
End Namespace

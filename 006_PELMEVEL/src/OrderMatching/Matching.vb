' Extracts field values from OCR-recognized document pages by finding configured keywords and
' reading the text that follows them. SearchMatchFieldValue walks pages and lines, and for each
' keyword not yet filled it calls GetMatchKeywordValue. That method scans the line's words for a
' keyword and hands off to one of three readers: GetMatchValue for single values near the keyword,
' GetHearingDate for dates, or GetTextBlock for multi-line blocks. The readers write their text
' and rectangle into the shared m_obMatchTemplate record, which the page loop then stores as a
' result field. GetTextBlock also reports through iFindLine where its block ended, so the line
' loop can jump past it.
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.DocEngine
Imports PELMEVEL.Engine.DocEngine.DB
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Lib
Imports PELMEVEL.InvoiceLib

Namespace OrderMatching
    Class Matching
        ''' <summary>
        ''' Scratch record shared by one match: GetMatchKeywordValue receives it ByRef as obFirm and
        ''' writes m_sKeyword and m_rcKeyword into it, and SearchMatchFieldValue reads them straight
        ''' after; each successful match overwrites its contents.
        ''' </summary>
        Private m_obMatchTemplate As OcrFirmInfo

        ''' <summary>
        ''' Fills obResults with keyword-driven field values from the first pages of docPages. Each
        ''' keyword object carries its own m_obChkField flag, set once the keyword yields a value,
        ''' so a keyword is filled at most once across all pages and lines of the run, and keywords
        ''' are tried in the order the keyword list returns them.
        ''' </summary>
        Friend Sub SearchMatchFieldValue(ByVal oGlobals As OcrLibGlobals, ByVal sDocType As String, ByVal obLanguage As Wrapper.Defines.DocumentLanguage, ByVal docPages As OcrResults.OcrEngineDocumentPageCollection, ByRef obResults As OcrResults.OcrEngineDocProcessingResults, ByVal iEndPage As Integer, ByVal bIstxt As Boolean, ByVal sDBPath As String)
            Dim obFieldMgr As New PELMEVEL.DocumentLib.OcrDocFieldMgr
            Dim data As ArrayList = oGlobals.GetDocKeywords(sDocType, obResults, False, sDBPath)
            Dim lCounter As Integer
            ' An end page of 0 means the default; with 3, page indexes 0 to 3 are processed, four
            ' pages, because the exit fires only once the index exceeds the end page.
            If iEndPage = 0 Then iEndPage = 3
            For lCounter = 0 To docPages.Count - 1
                If iEndPage <> 0 Then
                    If lCounter > iEndPage Then
                        'Skip this page
                        Exit Sub
                    End If
                End If
                ' Reset to the current line for every line, so a match that does not report a
                ' block end makes the jump further down land on the same line and nothing is
                ' skipped.
                Dim iFindLine As Integer
                iFindLine = 0
                For iCurLine As Integer = 0 To docPages(lCounter).Lines.Count - 1
                    Dim obLine As OcrResults.OcrEngineRecognizedLine = docPages(lCounter).Lines(iCurLine)
                    'Documentdatum op de juiste plaats halen
                    iFindLine = iCurLine
                    'Nu een nieuwe lus voor keywords
                    For i As Integer = 0 To data.Count - 1
                        Dim obkeyword As OcrKeyword = DirectCast(data(i), OcrKeyword)
                        If Not obkeyword.m_obChkField Then
                            Dim obPrevKeyword As OcrKeyword
                            If i > 0 Then
                                obPrevKeyword = DirectCast(data(i - 1), OcrKeyword)
                            End If
                            ' On success the matched text and rectangle are in m_obMatchTemplate,
                            ' which was passed ByRef as obFirm.
                            If GetMatchKeywordValue(oGlobals, obLanguage, docPages(lCounter).Lines, iCurLine, obkeyword, False, m_obMatchTemplate, bIstxt, iFindLine) Then
                                ' Keeps only the vertical band of the match and widens it to the
                                ' whole recognized page width; an emptied rectangle from the date
                                ' or text readers gives a band at Y 0 with zero height.
                                m_obMatchTemplate.m_rcKeyword = New Rectangle(0, m_obMatchTemplate.m_rcKeyword.Y, docPages(lCounter).RecognizedRectangle.Width, m_obMatchTemplate.m_rcKeyword.Height)
                                obFieldMgr.UpdateResultField(obkeyword.FieldName, lCounter, m_obMatchTemplate.m_sKeyword, m_obMatchTemplate.m_rcKeyword, m_obMatchTemplate.m_iSuspectPercentage, obResults)
                                ' Marks the keyword done so later lines and pages skip it.
                                obkeyword.m_obChkField = True
                                If obkeyword.IsSkipEndLine Then
                                    iCurLine = iFindLine
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Reads a single value near the keyword at word iCurWord of line iCurLine, trying a fixed
        ''' series of places in order and returning the first non-empty result: the rest of the same
        ''' line, the next line, the line after that, field-specific fallbacks, and finally a line
        ''' three below. Each candidate is trimmed, optionally passed through the field's format
        ''' check, and for one-word fields cut to its first word. Returns an empty string when
        ''' nothing qualifies; rc is handed to the searches for them to set.
        ''' </summary>
        Public Function GetMatchValue(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal sFldName As String, ByRef rc As System.Drawing.Rectangle, ByVal bIstxt As Boolean, ByVal sKeyword As String, ByRef obFirm As OcrFirmInfo, ByVal obKeyword As OcrKeyword, ByVal iCurWord As Integer) As String
            Dim obFieldMgr As New PELMEVEL.Lib.OcrFieldMgr
            ' Without a keyword only formatted fields continue, and they skip straight to the last
            ' search below.
            If sKeyword = "" Then
                If obKeyword.IsFormat Then
                    'Ok level doorgave dat we de formatverzoek willen uitvoeren
                Else
                    'Niet verder zoeken
                    Return ""
                End If
            End If
            Dim iFindWordIdx As Integer = 0
            Dim sVal As String = ""
            If sKeyword <> "" Then
                '2009-09-07 extra parameter mee te geven
                sVal = obFieldMgr.ContainsTextInNextWord(obLines(iCurLine).Words, iCurWord, sKeyword, 20, rc, iFindWordIdx, sFldName)
                If Not sVal = "" Then
                    sVal = sVal.TrimEnd(" ")
                    ' Formatting runs before the one-word cut, so the cut applies to the formatted
                    ' text.
                    If obKeyword.IsFormat Then
                        sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                    End If
                    ' For one-word fields only the text before the first space is kept, e.g. "12
                    ' 34" becomes "12".
                    If obKeyword.IsHaveOneWord Then
                        'Alleen geldig zijn waardes van 1 woord
                        'vb BTW
                        Dim sFormatWord() As String
                        sFormatWord = sVal.Split(" ")
                        If sFormatWord.Length <> 0 Then
                            sVal = sFormatWord(0).ToString
                            'Spaties er uit gooien
                        End If
                    End If
                End If
                If Not sVal = "" Then
                    Return sVal
                End If
                ' Second place: a word on the next line, with the same trimming, formatting and
                ' one-word cut as above.
                sVal = obFieldMgr.ContainsTextInNextLineWord(obLines, iCurLine, iCurWord, sKeyword, 20, rc, sFldName)
                If sVal <> "" Then
                    sVal = sVal.TrimEnd(" ")
                    If obKeyword.IsFormat Then
                        sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                    End If
                    If obKeyword.IsHaveOneWord Then
                        'Alleen geldig zijn waardes van 1 woord
                        'vb BTW
                        Dim sFormatWord() As String
                        sFormatWord = sVal.Split(" ")
                        If sFormatWord.Length <> 0 Then
                            sVal = sFormatWord(0).ToString
                            'Spaties er uit gooien
                        End If
                    End If
                    If sVal <> "" Then
                        Return sVal
                    End If
                End If
                If sVal = "" Then
                    ' Third place: the line after the next one; its result goes through the same
                    ' steps without an emptiness check first.
                    sVal = obFieldMgr.ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                    sVal = sVal.TrimEnd(" ")
                    If obKeyword.IsFormat Then
                        sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                    End If
                    If obKeyword.IsHaveOneWord Then
                        'Alleen geldig zijn waardes van 1 woord
                        'vb BTW
                        Dim sFormatWord() As String
                        sFormatWord = sVal.Split(" ")
                        If sFormatWord.Length <> 0 Then
                            sVal = sFormatWord(0).ToString
                            'Spaties er uit gooien
                        End If
                    End If
                    If Not sVal = "" Then
                        Return sVal
                    End If
                    'Nieuw 10/08/2009 
                    If sFldName = "Vorig saldo" OrElse sFldName = "Nieuw saldo" Then
                        ' For the two balance fields the value is taken as the word two positions
                        ' after the keyword; the bound keeps that index inside the line, e.g. with
                        ' 5 words a keyword at index 2 reads index 4, while one at index 3 is
                        ' skipped.
                        If iCurWord < obLines(iCurLine).Words.Count - 2 Then
                            sVal = DirectCast(obLines(iCurLine).Words(iCurWord + 2), OcrResults.OcrEngineRecognizedObject).RecognizedText.ToString
                            sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                        End If
                    End If

                    If Not sVal = "" Then
                        Return sVal
                    End If
                End If
                'Nieuw 06-08-2008 bij order nummer
                If sVal = "" Then
                    ' Order numbers may also sit on the line above the keyword, searched here as
                    ' the marked line iCurLine - 1.
                    If sFldName.Equals("order number") Then
                        sVal = obFieldMgr.ContainsTextInMarkedLine(obLines, iCurLine - 1, iCurWord, sKeyword, 20, rc)
                        sVal = sVal.TrimEnd(" ")
                        If obKeyword.IsFormat Then
                            sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                        End If
                        If obKeyword.IsHaveOneWord Then
                            'Alleen geldig zijn waardes van 1 woord
                            'vb BTW
                            Dim sFormatWord() As String
                            sFormatWord = sVal.Split(" ")
                            If sFormatWord.Length <> 0 Then
                                sVal = sFormatWord(0).ToString
                                'Spaties er uit gooien
                            End If
                        End If
                        If Not sVal = "" Then
                            Return sVal
                        End If
                        'Nieuw 10/08/2009 
                        If sFldName = "Vorig saldo" OrElse sFldName = "Nieuw saldo" Then
                            If iCurWord < obLines(iCurLine).Words.Count - 2 Then
                                sVal = DirectCast(obLines(iCurLine).Words(iCurWord + 2), OcrResults.OcrEngineRecognizedObject).RecognizedText.ToString
                                sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                            End If
                        End If
                        If Not sVal = "" Then
                            Return sVal
                        End If
                    End If
                End If
            End If
            'Stel eerst dat we hem performant houden indien we eerste hebben gezocht
            If sVal = "" Then
                'Zoeken in de volgende zin
                sVal = obFieldMgr.ContainsTextInMarkedLine(obLines, iCurLine + 3, iCurWord, sKeyword, 20, rc)
                ' The search just above looks three lines below the keyword line; it is the first
                ' search reached when the keyword is empty but the field is formatted.
                sVal = sVal.TrimEnd(" ")
                If obKeyword.IsFormat Then
                    sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                End If
                If obKeyword.IsHaveOneWord Then
                    'Alleen geldig zijn waardes van 1 woord
                    'vb BTW
                    Dim sFormatWord() As String
                    sFormatWord = sVal.Split(" ")
                    If sFormatWord.Length <> 0 Then
                        sVal = sFormatWord(0).ToString
                        'Spaties er uit gooien
                    End If
                End If
                If Not sVal = "" Then
                    Return sVal
                End If
                'Nieuw 10/08/2009 
                If sFldName = "Vorig saldo" OrElse sFldName = "Nieuw saldo" Then
                    If iCurWord < obLines(iCurLine).Words.Count - 2 Then
                        sVal = DirectCast(obLines(iCurLine).Words(iCurWord + 2), OcrResults.OcrEngineRecognizedObject).RecognizedText.ToString
                        sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                    End If
                End If
                If Not sVal = "" Then
                    Return sVal
                End If
            Else
                sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, sFldName, 0, obFirm, False)
                sVal = sVal.TrimEnd(" ")
                rc = Nothing
                Return sVal
            End If
            ' Empty means no place produced a value.
            Return ""
        End Function

        ''' <summary>
        ''' Scans the words of line iCurLine for one that marks obKeyword's field and, on a hit,
        ''' reads the value with the reader matching the keyword kind, writing text and rectangle
        ''' into obFirm. Returns True at the first word that leads to a stored value; for text
        ''' blocks it returns True even when the block text is empty. iFindLine is passed on to
        ''' GetTextBlock only.
        ''' </summary>
        Private Function GetMatchKeywordValue(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As Wrapper.Defines.DocumentLanguage, ByVal obLines As OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal obKeyword As OcrKeyword, ByVal bSkipNotKeyword As Boolean, ByRef obFirm As OcrFirmInfo, ByVal bIstxt As Boolean, ByRef iFindLine As Integer) As Boolean
            'Search "nu" over de wordencollection
            Dim iWordCount As Integer = obLines(iCurLine).Words.Count
            Dim iCounter As Integer = 0
            Dim sFieldName As String = obKeyword.FieldName
            Dim sVal As String = DirectCast(obLines(iCurLine), OcrResults.OcrEngineRecognizedObject).RecognizedText
            Dim obFieldMgr As OcrFieldMgr = New OcrFieldMgr
            ' The cleaned line is used just for the length test; a line of at most one character
            ' after cleanup is rejected before any word lookups.
            sVal = obFieldMgr.CleanupLine(oGlobals, sFieldName, sVal)
            If sVal.Length <= 1 Then
                Return False
            End If
            Dim rc As New Rectangle
            Dim sKeyword As String = ""
            Dim iWordIdx As Integer

            For iWordIdx = iCounter To iWordCount - 1
                If Not obKeyword.IsDate Then
                    'Date mag ook een KeywordProhibited hebben
                    Dim doc As New OcrDocEngineDB
                    ' Words listed as prohibited for the field are skipped; date fields bypass
                    ' this check.
                    If doc.NotKeywordExist(oGlobals, sFieldName, DirectCast(obLines(iCurLine).Words.Item(iWordIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText, True, False) Then
                        Continue For
                    End If
                End If
                sKeyword = obFieldMgr.GetKeyword(oGlobals, DirectCast(obLines(iCurLine).Words.Item(iWordIdx), OcrResults.OcrEngineRecognizedObject), sFieldName, obFirm, False, bSkipNotKeyword, False)
                ' Fields of this kind call GetMatchValue for every word even when no keyword was
                ' found on it, so GetMatchValue decides through IsFormat whether an empty keyword
                ' is still searched; an empty result moves on to the next word.
                If obKeyword.IsRecognizeAsInvoice Then
                    'Deze fieldtype altijd afhandelen
                    sVal = GetMatchValue(oGlobals, obLines, iCurLine, sFieldName, rc, bIstxt, sKeyword, obFirm, obKeyword, iWordIdx)
                    If sVal <> "" Then
                        obFirm.m_sKeyword = sVal
                        obFirm.m_rcKeyword = rc
                        Return True
                    End If
                ElseIf sKeyword <> "" Then
                    'Dit was ist in document date
                    If obKeyword.IsDate Then
                        sVal = GetHearingDate(oGlobals, obLines, iCurLine, sFieldName, rc, bIstxt, sKeyword, obFirm)
                        ' A date that fails the culture check is retried after ReverseDate; if
                        ' that fails too, the word loop ends and the method returns False, even if
                        ' later words could match.
                        If obFieldMgr.IsDate(sVal, New Globalization.CultureInfo(ಕ(1208))) = False Then
                            Dim sRdate As String = obFieldMgr.ReverseDate(obLanguage, sVal)
                            If obFieldMgr.IsDate(sRdate, New Globalization.CultureInfo(ಕ(1208))) = False Then
                                Exit For
                            Else
                                obFirm.m_sKeyword = sRdate
                                obFirm.m_rcKeyword = rc
                                Return True
                            End If
                        End If
                        ' A date that passes the first check is stored as read.
                        obFirm.m_sKeyword = sVal
                        obFirm.m_rcKeyword = rc
                        Return True
                    End If
                    ' Any other keyword kind reads a block of following lines, and the first
                    ' keyword word found ends the scan.
                    sVal = GetTextBlock(oGlobals, obLines, iCurLine, obKeyword, rc, bIstxt, iFindLine)
                    obFirm.m_sKeyword = sVal
                    obFirm.m_rcKeyword = rc
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Reads a date after the keyword on line iCurLine, extending onto at most the next line in
        ''' image mode, and runs the result through the document-date format. The value ends at a
        ''' line holding an end keyword, at a vertical gap wider than 40 units in image mode, at a
        ''' blank line in text mode, or after the first following line; rc is emptied on most exits.
        ''' </summary>
        Public Function GetHearingDate(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal sFldName As String, ByRef rc As System.Drawing.Rectangle, ByVal bIstxt As Boolean, ByVal sKeyword As String, ByRef obFirm As OcrFirmInfo) As String
            Dim obDocEngine As New OcrDocEngineDB
            Dim iFindWordIdx As Integer = 0
            Dim obFieldMgr As New OcrFieldMgr
            ' The search always starts at word 0 and uses the document-date rules regardless of
            ' sFldName, while end keywords are looked up under sFldName.
            Dim sVal As String = obFieldMgr.ContainsTextInNextWord(obLines(iCurLine).Words, 0, sKeyword, 20, rc, iFindWordIdx, "document date")
            If sVal <> "" Then
                ' A value that already holds an end keyword is complete on this line.
                If obDocEngine.EndKeyWordExist(oGlobals, sFldName, sVal, False, False) Then
                    'Format uitvoeren
                    sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, "document date", 0, obFirm, False)
                    rc = Nothing
                    Return sVal
                End If
            Else
                ' Without a value after the keyword, the whole keyword line becomes the starting
                ' text, so formatting later sees keyword and date together.
                sVal = DirectCast(obLines(iCurLine), OcrResults.OcrEngineRecognizedObject).RecognizedText
            End If
            For iLinesIdx As Integer = iCurLine + 1 To obLines.Count - 1
                If bIstxt = False Then
                    If obDocEngine.EndKeyWordExist(oGlobals, sFldName, sFldName, DirectCast(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText, False, False) Then
                        ' Only the directly following line is joined before the end keyword
                        ' finishes the value; an end keyword further down ends it without joining.
                        If iLinesIdx = iCurLine + 1 Then
                            sVal = sVal & DirectCast(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText
                        End If
                        'Format uitvoeren
                        sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, "document date", 0, obFirm, False)
                        rc = Nothing
                        Return sVal
                    End If
                    Dim rcY As Rectangle
                    rcY = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
                    ' The gap is the line's top minus the previous line's bottom; e.g. a line
                    ' ending at 500 followed by one starting at 545 gives 45, which ends the date.
                    If rcY.Y - CType(obLines(iLinesIdx - 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                        sVal = sVal.TrimEnd(" ")
                        'Format uitvoeren
                        sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, "document date", 0, obFirm, False)
                        Return sVal
                    End If
                    ' Joins the first following line and stops at the second, so a date spans at
                    ' most two lines in image mode.
                    If iLinesIdx = iCurLine + 1 Then
                        sVal = sVal & DirectCast(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & " "
                    Else
                        Exit For
                    End If
                Else
                    ' In text mode a blank line takes the place of the vertical gap test.
                    If obDocEngine.EndKeyWordExist(oGlobals, sFldName, sFldName, DirectCast(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText, False, False) Then
                        If iLinesIdx = iCurLine + 1 Then
                            sVal = sVal & DirectCast(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText
                        End If
                        'Format uitvoeren
                        sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, "document date", 0, obFirm, False)
                        rc = Nothing
                        Return sVal
                    End If
                    'Indien lege lijn dan huidig keywordveld afsluiten
                    If DirectCast(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText = "" Then
                        sVal = sVal.TrimEnd(" ")
                        'Format uitvoeren
                        sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, "document date", 0, obFirm, False)
                        Return sVal
                    End If
                    ' Unlike image mode, text mode keeps looping after the first joined line,
                    ' checking later lines for an end keyword or a blank line but not joining
                    ' them.
                    If iLinesIdx = iCurLine + 1 Then
                        sVal = sVal & DirectCast(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & " "
                    End If
                End If
            Next
            sVal = sVal.TrimEnd(" ")
            If sVal <> "" Then
                'Format uitvoeren
                sVal = obFieldMgr.ContainsKeyWordFormat(oGlobals, sVal, "document date", 0, obFirm, False)
            End If
            ' rc is emptied whether or not a value was found.
            rc = Nothing
            Return sVal
        End Function
        ''' <summary>
        ''' Collects the lines that follow a keyword line into one block and returns it, choosing
        ''' the terminator by keyword flags. In image mode lines are prefixed with spaces derived
        ''' from their X position and separated by break tags, and rc grows to cover the block; in
        ''' text mode lines are joined with single spaces and rc is emptied. On a terminated block
        ''' iFindLine is set to the last included line; when the lines run out it is left unchanged
        ''' and the collected text is returned with rc emptied.
        ''' </summary>
        Private Function GetTextBlock(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal obKeyword As OcrKeyword, ByRef rc As System.Drawing.Rectangle, ByVal bIstxt As Boolean, ByRef iFindLine As Integer) As String
            Dim obDocEngine As New OcrDocEngineDB
            Dim sVal As String = ""
            Dim sIndent As String
            ' With AddKeywordToOutput the keyword line itself opens the block and fixes rc's
            ' origin at that line.
            If obKeyword.AddKeywordToOutput Then
                sIndent = GetIndents(CType(obLines(iCurLine), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.X)
                sVal = sIndent & CType(obLines(iCurLine), OcrResults.OcrEngineRecognizedObject).RecognizedText & "<br>"
                rc = CType(obLines(iCurLine), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
            End If
            For iLinesIdx As Integer = iCurLine + 1 To obLines.Count - 1
                If bIstxt = False Then
                    ' End-word blocks run until a line holds an end keyword, and that line is not
                    ' included.
                    If obKeyword.IsEndByWord Then
                        If obDocEngine.EndKeyWordExist(oGlobals, obKeyword.FieldName, DirectCast(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText, False, False) Then
                            ' Height runs from the top of the first following line to the bottom
                            ' of the end line; e.g. first line Y 200, end line Y 320 with height
                            ' 20 gives 140. rc's Y is not moved, so it stays at whichever line set
                            ' it.
                            rc.Height = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y - CType(obLines(iCurLine + 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Height
                            sVal = sVal.TrimEnd(" ")
                            ' Points at the last included line, which the caller uses to resume
                            ' scanning.
                            iFindLine = iLinesIdx - 1
                            Return sVal
                        End If
                        Dim rcY As Rectangle
                        rcY = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
                        ' In end-word blocks a wide gap only inserts an empty paragraph and does
                        ' not end the block.
                        If rcY.Y - CType(obLines(iLinesIdx - 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                            sVal = sVal & "<BR><BR>"
                        End If
                        sIndent = GetIndents(CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.X)
                        sVal = sVal & sIndent & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & "<br>"
                        ' Without the keyword line, the first following line sets the origin.
                        If iLinesIdx = iCurLine + 1 AndAlso Not obKeyword.AddKeywordToOutput Then
                            rc = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
                        End If
                    ElseIf Not obKeyword.AddKeywordToOutput Then
                        ' Blocks without the keyword line always take the first following line,
                        ' and only from the second one on does a gap over 40 end the block.
                        If iLinesIdx > iCurLine + 1 Then
                            Dim rcY As Rectangle
                            rcY = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
                            If rcY.Y - CType(obLines(iLinesIdx - 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                                rc.Height = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y - CType(obLines(iCurLine + 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Height
                                sVal = sVal.TrimEnd(" ")
                                iFindLine = iLinesIdx - 1
                                Return sVal
                            Else
                                sIndent = GetIndents(CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.X)
                                sVal = sVal & sIndent & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & "<BR>"
                            End If
                        Else
                            sIndent = GetIndents(CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.X)
                            sVal = sVal & sIndent & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & "<BR>"
                            If iLinesIdx = iCurLine + 1 Then
                                rc = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
                            End If
                        End If
                    ElseIf Not obKeyword.IsHaveOneLine Then
                        ' Same rule when the keyword line is included but the block may span
                        ' several lines.
                        If iLinesIdx > iCurLine + 1 Then
                            Dim rcY As Rectangle
                            rcY = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
                            If rcY.Y - CType(obLines(iLinesIdx - 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                                rc.Height = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y - CType(obLines(iCurLine + 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Height
                                sVal = sVal.TrimEnd(" ")
                                iFindLine = iLinesIdx - 1
                                Return sVal
                            Else
                                sIndent = GetIndents(CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.X)
                                sVal = sVal & sIndent & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & "<BR>"
                            End If
                        Else
                            sIndent = GetIndents(CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.X)
                            sVal = sVal & sIndent & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & "<BR>"
                        End If
                    Else
                        ' For a one-line block with the keyword included, the gap test applies
                        ' already to the first following line, measured from the keyword line
                        ' itself.
                        Dim rcY As Rectangle
                        rcY = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
                        If rcY.Y - CType(obLines(iLinesIdx - 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Bottom > 40 Then
                            rc.Height = CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y - CType(obLines(iCurLine + 1), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y + CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Height
                            sVal = sVal.TrimEnd(" ")
                            iFindLine = iLinesIdx - 1
                            Return sVal
                        Else
                            sIndent = GetIndents(CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.X)
                            sVal = sVal & sIndent & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & "<BR>"
                        End If
                    End If
                Else
                    ' Text mode: no positions are used, rc ends up empty, and lines are joined by
                    ' single spaces.
                    If obKeyword.IsEndByWord Then
                        If obDocEngine.EndKeyWordExist(oGlobals, obKeyword.FieldName, CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText, False, False) Then
                            sVal = sVal.TrimEnd(" ")
                            rc = Nothing
                            iFindLine = iLinesIdx - 1
                            Return sVal
                        End If
                        ' Blank lines are dropped here instead of ending the block, so only an end
                        ' keyword or the last line closes it.
                        If CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText <> "" Then
                            sVal = sVal & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & " "
                        End If
                    ElseIf Not obKeyword.AddKeywordToOutput Then
                        If iLinesIdx > iCurLine + 1 Then
                            ' A blank line ends the block only from the second following line on
                            ' and only once some text was collected; otherwise it is skipped.
                            If CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText = "" Then
                                If sVal <> "" Then
                                    sVal = sVal.TrimEnd(" ")
                                    rc = Nothing
                                    iFindLine = iLinesIdx - 1
                                    Return sVal
                                End If
                            Else
                                sVal = sVal & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & " "
                            End If
                        Else
                            If CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText <> "" Then
                                sVal = sVal & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & " "

                            End If
                        End If
                    ElseIf Not obKeyword.IsHaveOneLine Then
                        If iLinesIdx > iCurLine + 1 Then
                            If CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText = "" Then
                                If sVal <> "" Then
                                    sVal = sVal.TrimEnd(" ")
                                    rc = Nothing
                                    iFindLine = iLinesIdx - 1
                                    Return sVal
                                End If
                            Else
                                sVal = sVal & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & " "
                            End If
                        Else
                            If CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText <> "" Then
                                sVal = sVal & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & " "

                            End If
                        End If

                    Else
                        'Indien lege lijn dan huidig keywordveld afsluiten
                        If CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText = "" Then
                            ' In this last text-mode case a blank line ends the block as soon as
                            ' any text exists, including the keyword line added at the start.
                            If sVal <> "" Then
                                sVal = sVal.TrimEnd(" ")
                                rc = Nothing
                                iFindLine = iLinesIdx - 1
                                Return sVal
                            End If
                        Else
                            sVal = sVal & CType(obLines(iLinesIdx), OcrResults.OcrEngineRecognizedObject).RecognizedText & " "

                        End If
                    End If
                End If
            Next
            ' Running off the last line returns whatever was collected and discards rc, even in
            ' image mode.
            rc = Nothing
            Return sVal
        End Function
        ''' <summary>
        ''' Converts an X position into leading spaces, one per 15 units, rounded down by integer
        ''' division; e.g. X 47 gives 3 spaces and any X under 15 gives none.
        ''' </summary>
        Private Function GetIndents(ByVal ix As Integer) As String
            Dim iIx = ix \ 15
            Dim sVal As String = ""
            For i As Integer = 0 To iIx - 1
                sVal = sVal + " "
            Next
            Return sVal
        End Function
    End Class
End Namespace

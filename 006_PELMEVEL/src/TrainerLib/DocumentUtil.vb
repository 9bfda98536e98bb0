' Identifies which document type a set of OCR-recognized pages belongs to, and pulls
' keyword-anchored field values out of the recognized lines and words. To detect the type, it
' raises the OcrLibDocument event so a handler can supply candidate types. If that does not settle
' it, it matches each type's ';'-separated select and exclude keywords against every recognized
' word. To extract fields, it walks pages, lines and the keyword list loaded for the type, and
' hands each line to GetKeywordValue. That method picks GetFieldValue, GetHearingDate or
' GetTextBlock from the keyword's flags and leaves the value and rectangle in the shared
' m_obDocTemplate, which the caller copies into the results right away. The public helpers in the
' second region find lines and words with '::'-separated regular expressions, work out column X
' coordinates and value rectangles from word geometry, and normalize amount and date strings.
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.Wrapper.Logging
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.DocEngine
Imports PELMEVEL.DocumentLib
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Lib
Imports PELMEVEL.OcrResults

Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports System.Text
Imports PELMEVEL.Wrapper

Imports System.Type
Imports System.Reflection

Namespace TrainerLib
    ''' <summary>
    ''' The only state kept between calls is m_obDocTemplate. Each search call overwrites it, so its
    ''' contents are only meaningful right after a GetKeywordValue call returns True.
    ''' </summary>
    Public Class DocumentUtil

#Region "Events"

        ''' <summary>
        ''' After raising this event, the template lookup reads e.DocumentTypes and e.DocumentType
        ''' back from the arguments, so handlers are expected to fill those in.
        ''' </summary>
        Public Event OcrLibDocument As OCRLibDocumentEventHandler

#End Region

#Region "Internal Documents Processing Functions"

        ''' <summary>
        ''' Single raising point used by both template lookup paths; Me is passed as the sender.
        ''' </summary>
        Friend Sub OnOcrLibDocument(ByVal e As OcrLibDocumentEventArgs)
            RaiseEvent OcrLibDocument(Me, e)
        End Sub

        ''' <summary>
        ''' Returns True once a document type and its template file are resolved, writing both into
        ''' the ByRef parameters and into the DocumentTypeId result field. On False both ByRef
        ''' values are left as they came in, and the result field keeps its empty value.
        ''' </summary>
        Friend Function FindDocumentTemplate(ByVal oGlobals As OcrLibGlobals, ByVal obPages As OcrEngineDocumentPageCollection, ByRef sDocumentTypeId As Object, ByRef sTemplateFile As String, ByRef obResults As OcrEngineProcessingResults) As Boolean


            Dim oFieldMgr As OcrFieldMgr = New OcrFieldMgr()

            ' The field is created up front with an empty value and a zero rectangle, so obResults
            ' always contains DocumentTypeId even when no type is found.
            oFieldMgr.AddResultField("DocumentTypeId", OcrEngineResultFieldDataType.olrftString, "", New Rectangle(0, 0, 0, 0), 0, obResults)

            Dim e As OcrLibDocumentEventArgs
            ' The True flag is passed for this first request, and the incoming id is offered to
            ' the handler; the second request in IsFindTemplate passes False.
            e = New OcrLibDocumentEventArgs(sDocumentTypeId, True)
            Call OnOcrLibDocument(e)
            ' Only a single candidate is accepted directly. Zero or several candidates fall
            ' through to keyword matching; with zero, IsFindTemplate has nothing to loop over and
            ' returns False.
            If e.DocumentTypes.Count = 1 Then
                sDocumentTypeId = e.DocumentType.DocumentTypeId
                sTemplateFile = e.DocumentType.TemplateXmlFile
                oFieldMgr.UpdateResultField("DocumentTypeId", sDocumentTypeId.ToString(), 0, obResults)
                Return True
            End If

            ' The keyword match runs over the candidate list the handler returned, in that
            ' collection's order.
            If IsFindTemplate(obPages, e.DocumentTypes, sDocumentTypeId, sTemplateFile) Then
                oFieldMgr.UpdateResultField("DocumentTypeId", OcrEngineResultFieldDataType.olrftString, sDocumentTypeId.ToString(), 0, obResults)

                Return True
            End If

            Return False

        End Function


        ''' <summary>
        ''' The first type in collection order wins if every one of its select keywords is found
        ''' somewhere in the pages and none of its exclude keywords is. Types whose SelectKeywords
        ''' is Nothing, empty or only spaces are never chosen.
        ''' </summary>
        Private Function IsFindTemplate(ByVal docPages As OcrEngineDocumentPageCollection, ByVal obDocTypes As DocumentTypeCollection, ByRef sDocumentTypeId As Object, ByRef sTemplateFile As String) As Boolean
            Dim matchWords As String()
            Dim excludeWords As String()
            For Each docType As DocumentType In obDocTypes
                If Not docType.SelectKeywords Is Nothing AndAlso docType.SelectKeywords.Trim() <> "" Then
                    ' Builds the keyword array. For example, "invoice;total" becomes
                    ' {"invoice","total"}, and a value without ';' becomes a one-element array.
                    ' Entries are not trimmed here, so surrounding spaces are passed on to
                    ' FindKeyword.
                    If docType.SelectKeywords.IndexOf(";") <> -1 Then
                        matchWords = docType.SelectKeywords.Split(";"c)
                    Else
                        matchWords = New String(0) {}
                        matchWords.SetValue(docType.SelectKeywords, 0)
                    End If
                    ' Set when any exclude keyword is found, which rules out the whole type even
                    ' if all its select keywords match.
                    Dim isSkipTemplete As Boolean = False
                    If Not docType.NotSelectKeywords Is Nothing AndAlso docType.NotSelectKeywords.Trim() <> "" Then
                        If docType.NotSelectKeywords.IndexOf(";") <> -1 Then
                            excludeWords = docType.NotSelectKeywords.Split(";"c)
                        Else
                            excludeWords = New String(0) {}
                            excludeWords.SetValue(docType.NotSelectKeywords, 0)
                        End If
                        ' Stops at the first exclude keyword found on any page, since one hit is
                        ' enough to disqualify the type.
                        For n As Integer = 0 To excludeWords.Length - 1
                            If FindKeyword(docPages, excludeWords(n)) Then isSkipTemplete = True : Exit For
                        Next
                    End If
                    If isSkipTemplete = False Then
                        Dim findCount As Integer = 0
                        For x As Integer = 0 To matchWords.Length - 1
                            ' Blank entries still count as found, so a trailing ';' does not block
                            ' a match. For example, "invoice;" gives two entries; only "invoice"
                            ' has to be found for findCount to reach 2.
                            If matchWords(x).Trim() <> "" Then
                                If FindKeyword(docPages, matchWords(x)) Then findCount += 1
                            Else
                                findCount += 1
                            End If
                        Next
                        ' Every entry must have counted; a single missing select keyword moves on
                        ' to the next type.
                        If findCount = matchWords.Length Then
                            Dim e As OcrLibDocumentEventArgs
                            ' The event is raised again with the matched id and a False flag so
                            ' the handler can return that type's template file through
                            ' e.DocumentType.
                            e = New OcrLibDocumentEventArgs(docType.DocumentTypeId, False)
                            Call OnOcrLibDocument(e)
                            sDocumentTypeId = docType.DocumentTypeId
                            sTemplateFile = e.DocumentType.TemplateXmlFile
                            Return True
                        End If
                    End If
                End If
            Next

            Return False
        End Function


        ''' <summary>
        ''' Returns True as soon as any word on any line of any page passes ContainsKeywords against
        ''' sKeyword, and False only after every word has been checked. Words shorter than the
        ''' keyword are skipped without comparing.
        ''' </summary>
        Private Function FindKeyword(ByVal docPages As OcrEngineDocumentPageCollection, ByVal sKeyword As String) As Boolean

            Dim objhelper As New OcrFieldMgr
            For Each page As OcrEngineDocumentPage In docPages

                For Each line As OcrEngineRecognizedLine In page.Lines


                    For Each word As OcrEngineRecognizedWord In line.Words

                        ' The length test uses the raw word text. The replacements below swap one
                        ' character for one character, so they do not change the length.
                        If word.RecognizedText.Length >= sKeyword.Length Then
                            ' The word is lower-cased before comparison; the keyword itself is
                            ' passed through as given.
                            Dim spText As String = word.RecognizedText.ToLower()

                            ' Maps characters that OCR can produce in place of a lowercase 'l'
                            ' onto 'l' so they can match keyword letters.
                            spText = spText.Replace("|", "l")
                            spText = spText.Replace("[", "l")
                            spText = spText.Replace("]", "l")
                            ' Further single-character substitutions to '0', '%' and '3' are
                            ' applied before the comparison.
                            spText = spText.Replace(ChrW(&H13D), "0")
                            spText = spText.Replace(ChrW(&HE014), "%")
                            spText = spText.Replace(ChrW(36), "3")

                            ' The third argument, 20, is passed through to ContainsKeywords as is.
                            ' A single positive word ends all three loops.
                            If objhelper.ContainsKeywords(spText, sKeyword, 20) Then
                                Return True
                            End If
                        End If
                    Next

                Next
            Next

            Return False

        End Function


        ''' <summary>
        ''' Search all document fields in documents pages in Search/Scan area
        ''' </summary>
        ''' <param name="oGlobals">Ocr Module globals object</param>
        ''' <param name="obLanguage">Document Language</param>
        ''' <param name="docPages">All document pages</param>
        ''' <remarks></remarks>
        Friend Sub SearchFieldValueOnPage(ByVal oGlobals As OcrLibGlobals, ByVal sDocType As String, ByVal obLanguage As DocumentLanguage, _
                                          ByVal docPages As OcrEngineDocumentPageCollection, ByRef obResults As OcrEngineDocProcessingResults, ByVal iEndPage As Integer, ByVal bIstxt As Boolean, ByVal sDBPath As String)

            ' Fills single-value fields. The keyword list is loaded for the type with the
            ' multi-value flag set to False, and each keyword's field is written at most once per
            ' run because of the m_obDocTemplate/m_obChkField bookkeeping below.
            Dim oFieldMgr As OcrDocFieldMgr = New OcrDocFieldMgr()
            Dim colDocKeywords As ArrayList = oGlobals.GetDocKeywords(sDocType, obResults, False, sDBPath) ' Load all keywords for document type
            Dim obLine As OcrEngineRecognizedLine

            ' A zero page limit becomes 3, and the test uses '>', so the default scans page
            ' indexes 0 to 3. For example, iEndPage = 2 scans indexes 0, 1 and 2. A negative value
            ' stops before page 0, so nothing is scanned.
            If iEndPage = 0 Then iEndPage = 3
            For iPage As Integer = 0 To docPages.Count - 1 ' Go through all pages
                If iEndPage <> 0 Then
                    If iPage > iEndPage Then Exit For ' Search only for user defined configuration within provided database
                End If


                ' Starts each line at that line's index; GetTextBlock may move it forward to the
                ' last line it consumed.
                Dim iFindLine As Integer = 0
                Dim obPage As OcrEngineDocumentPage = docPages(iPage)
                For iLine As Integer = 0 To obPage.Lines.Count - 1 ' Go through all lines
                    obLine = obPage.Lines(iLine)
                    iFindLine = iLine

                    ' Keywords are tried in list order on every line. A keyword already marked
                    ' m_obChkField is skipped, so its field keeps the first value found.
                    For i As Integer = 0 To colDocKeywords.Count - 1

                        Dim obKeyword As DB.OcrKeyword = CType(colDocKeywords.Item(i), DB.OcrKeyword) ' Get keyword
                        ' Search info only for fields with same keyword
                        If obKeyword.m_obChkField = False Then

                            ' If the keyword just before this one is still unfilled, the line is
                            ' abandoned. As a result, only the first unfilled keyword in the list
                            ' is tried on a line. For example, with keywords A, B, C and only A
                            ' filled, a line is tested for B; C is tried on the same line only
                            ' after B matches there.
                            If i > 0 Then
                                Dim obKeywordPrev As DB.OcrKeyword = CType(colDocKeywords.Item(i - 1), DB.OcrKeyword) ' Get keyword
                                If obKeywordPrev.m_obChkField = False Then
                                    Exit For ' Move to next line
                                End If
                            End If

                            ' When the current keyword is not found on this line, the keyword loop
                            ' ends and scanning continues with the next line.
                            If GetKeywordValue(oGlobals, obLanguage, obPage.Lines, iLine, obKeyword, False, m_obDocTemplate, bIstxt, iFindLine) = False Then
                                Exit For ' Move to next keyword
                            End If

                            ' The stored rectangle keeps the match's Y and height but is stretched
                            ' to start at X 0 and span the full recognized page width.
                            m_obDocTemplate.m_rcKeyword = New Rectangle(0, m_obDocTemplate.m_rcKeyword.Y, obPage.RecognizedRectangle.Width, m_obDocTemplate.m_rcKeyword.Height)
                            ' Update search results
                            oFieldMgr.UpdateResultField(obKeyword.FieldName, iPage, m_obDocTemplate.m_sKeyword, m_obDocTemplate.m_rcKeyword, m_obDocTemplate.m_iSuspectPercentage, obResults)


                            ' Marks the keyword as filled, so later lines skip it and the next
                            ' keyword in the list becomes eligible.
                            obKeyword.m_obChkField = True
                            ' For IsSkipEndLine keywords, the line counter jumps to the last line
                            ' of the matched block. The For loop's own increment then resumes
                            ' scanning at the line after the block, so block lines are not
                            ' searched again. If no text block moved iFindLine, it equals iLine
                            ' and nothing is skipped.
                            If obKeyword.IsSkipEndLine = True Then
                                iLine = iFindLine
                                Exit For  ' Move to next keyword
                            End If

                        End If
                    Next

                Next

            Next

        End Sub

        ''' <summary>
        ''' Search all Multivlaue document fields in documents pages in Search/Scan area
        ''' </summary>
        ''' <param name="oGlobals">Ocr Module globals object</param>
        ''' <param name="obLanguage">Document Language</param>
        ''' <param name="docPages">All document pages</param>
        ''' <remarks></remarks>
        Friend Sub SearchMultiValueOnPage(ByVal oGlobals As OcrLibGlobals, ByVal sDocType As String, ByVal obLanguage As DocumentLanguage, _
                                          ByVal docPages As OcrEngineDocumentPageCollection, ByRef obResults As OcrEngineDocProcessingResults, ByVal iEndPage As Integer, ByVal bIstxt As Boolean, ByVal sDBPath As String)

            ' Collects repeating fields. The keyword list is loaded with the multi-value flag set
            ' to True, every keyword is tried on every line of the scanned pages, and each hit is
            ' appended to that keyword's m_strValue. Results are written only once, after all
            ' pages are done, with page 0 and an empty rectangle.
            Dim oFieldMgr As OcrDocFieldMgr = New OcrDocFieldMgr()
            Dim colDocKeywords As ArrayList = oGlobals.GetDocKeywords(sDocType, obResults, True, sDBPath) ' Load all keywords for document type

            Dim obLine As OcrEngineRecognizedLine


            ' Same page-limit rule as the single-value search: 0 becomes 3 and indexes up to that
            ' value are scanned.
            If iEndPage = 0 Then iEndPage = 3

            For iPage As Integer = 0 To docPages.Count - 1 ' Go through all pages
                If iEndPage <> 0 Then
                    If iPage > iEndPage Then Exit For ' Search only for user defined configuration within provided database
                End If


                ' Unlike the single-value search, this is not reset per line and is never used to
                ' skip lines; it only satisfies the ByRef parameter.
                Dim iFindLine As Integer = 0
                Dim obPage As OcrEngineDocumentPage = docPages(iPage)
                For iLine As Integer = 0 To obPage.Lines.Count - 1 ' Go through all lines
                    obLine = obPage.Lines(iLine)

                    For i As Integer = 0 To colDocKeywords.Count - 1

                        Dim obKeyword As DB.OcrKeyword = CType(colDocKeywords.Item(i), DB.OcrKeyword) ' Get keyword
                        ' Search info only for fields with same keyword

                        If GetKeywordValue(oGlobals, obLanguage, obPage.Lines, iLine, obKeyword, False, m_obDocTemplate, bIstxt, iFindLine) = True Then
                            ' Hits are joined with "###". For example, values "A" and "B" found on
                            ' two lines give "A###B###".
                            obKeyword.m_strValue = obKeyword.m_strValue & m_obDocTemplate.m_sKeyword & "###"
                        End If

                    Next

                Next

            Next

            ' Update search results
            For i As Integer = 0 To colDocKeywords.Count - 1
                Dim obKeyword As DB.OcrKeyword = CType(colDocKeywords.Item(i), DB.OcrKeyword) ' Get keyword
                ' TrimEnd with '#' removes every trailing '#' in one call, so "A###B###" becomes
                ' "A###B"; the second and third calls have nothing left to remove. A value whose
                ' own text ends in '#' loses those characters too.
                oFieldMgr.UpdateResultField(obKeyword.FieldName, 0, obKeyword.m_strValue.TrimEnd("#"c).TrimEnd("#"c).TrimEnd("#"c), Nothing, 0, obResults)
            Next

        End Sub

        ''' <summary>
        ''' Get specified keyword field information: value and coordinates
        ''' </summary>
        ''' <param name="oGlobals">Ocr Module globals object</param>
        ''' <param name="obLanguage">Document Language</param>
        ''' <param name="obLines">All observed lines in page</param>
        ''' <param name="iCurLine">Curriesponding keyword line number</param>
        ''' <param name="obKeyword">Curriesponding keyword info object </param>
        ''' <param name="bSkipNotKeyword">Skip searching in NotKeyword lines</param>
        ''' <returns>On success returns field text with coordinates</returns>
        ''' <remarks></remarks>
        Private Function GetKeywordValue(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, _
                                         ByVal iCurLine As Integer, ByVal obKeyword As DB.OcrKeyword, ByVal bSkipNotKeyword As Boolean, ByRef obFirm As OcrFirmInfo, ByVal bIstxt As Boolean, ByRef iFindLine As Integer) As Boolean

            ' Tries to read a value for obKeyword starting at line iCurLine, and on success stores
            ' the text and rectangle in obFirm (the shared m_obDocTemplate) and returns True.
            ' Words are walked left to right; the first word that produces a value decides the
            ' result. The keyword flags choose the path: IsRecognizeAsInvoice uses GetFieldValue,
            ' IsDate uses GetHearingDate with a date check, and anything else uses GetTextBlock.
            Dim oDocEng As OcrDocEngineDB = New OcrDocEngineDB()
            Dim oFieldMgr As OcrFieldMgr = New OcrFieldMgr()
            Dim iWordCount As Integer = obLines(iCurLine).Words.Count
            Dim iCurWord As Integer = 0
            Dim sFldName As String = obKeyword.FieldName
            Dim sFieldText As String = obLines(iCurLine).RecognizedText
            ' The line text is cleaned for this field before the length test; for the
            ' GetFieldValue and GetHearingDate paths, the text is later replaced by what those
            ' helpers return.
            sFieldText = oFieldMgr.CleanupLine(oGlobals, sFldName, sFieldText)

            ' A cleaned line that is empty or a single character cannot carry a keyword and value,
            ' so its words are not examined.
            If sFieldText.Length <= 1 Then
                Return False
            End If
            Dim rc As Rectangle = New Rectangle(0, 0, 0, 0)
            Dim KeywordTitle As String = ""
            For iWord As Integer = iCurWord To iWordCount - 1 ' Process all words in line

                ' Date keywords skip the NotKeyword check, so every word of the line is considered
                ' for them. For other keywords, words listed as NotKeywords for the field are
                ' passed over.
                If obKeyword.IsDate OrElse Not oDocEng.NotKeywordExist(oGlobals, sFldName, obLines(iCurLine).Words(iWord).RecognizedText, True, False) Then
                    ' KeywordTitle is the matched keyword text for this word, or "" when the word
                    ' is not a keyword for the field.
                    KeywordTitle = oFieldMgr.GetKeyword(oGlobals, obLines(iCurLine).Words(iWord), sFldName, obFirm, False, bSkipNotKeyword, False)

                    ' Invoice-style keywords call GetFieldValue even when KeywordTitle is empty;
                    ' that helper returns "" straight away unless the keyword has IsFormat. An
                    ' empty result moves on to the next word instead of failing.
                    If obKeyword.IsRecognizeAsInvoice = True Then
                        sFieldText = GetFieldValue(oGlobals, obLines, iCurLine, sFldName, rc, bIstxt, KeywordTitle, obFirm, obKeyword, iWord)
                        If sFieldText <> "" Then
                            obFirm.m_sKeyword = sFieldText
                            obFirm.m_rcKeyword = rc
                            Return True
                        End If
                    ElseIf Not KeywordTitle = "" Then
                        If obKeyword.IsDate Then

                            sFieldText = GetHearingDate(oGlobals, obLines, iCurLine, sFldName, rc, bIstxt, KeywordTitle, obFirm)

                            ' A date is accepted when it parses in the beNL culture, or when its
                            ' ReverseDate form parses in the beEN culture, which is then stored.
                            If Not oFieldMgr.IsDate(sFieldText, New CultureInfo(LanguageStr.beNL)) Then
                                Dim revDate As String = oFieldMgr.ReverseDate(obLanguage, sFieldText)
                                If Not oFieldMgr.IsDate(revDate, New CultureInfo(LanguageStr.beEN)) Then ' Value only if it is a correct date value'
                                    ' A date that fails both checks ends the word loop, so the
                                    ' function returns False without trying later words on the
                                    ' line.
                                    Exit For
                                Else
                                    obFirm.m_sKeyword = revDate
                                    obFirm.m_rcKeyword = rc
                                    Return True
                                End If
                            Else
                                obFirm.m_sKeyword = sFieldText
                                obFirm.m_rcKeyword = rc
                                Return True
                            End If
                        Else
                            ' The text block is accepted even when it comes back empty;
                            ' GetTextBlock may also have moved iFindLine to the block's last line.
                            sFieldText = GetTextBlock(oGlobals, obLines, iCurLine, obKeyword, rc, bIstxt, iFindLine)
                            obFirm.m_sKeyword = sFieldText
                            obFirm.m_rcKeyword = rc
                            Return True
                        End If
                    End If
                End If
            Next
            Return False

        End Function



        ''' <summary>
        ''' Gets Text block with appropropriate format
        ''' </summary>
        ''' <param name="obLines">Collection text lines on page</param>
        ''' <param name="iCurLine">Current line</param>
        ''' <param name="obKeyword"> Current keyword info</param>
        ''' <param name="rc">Number of lines to skip after search block.</param>
        ''' <returns>String block with appropropriate format</returns>
        ''' <remarks></remarks>
        Private Function GetTextBlock(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal obKeyword As DB.OcrKeyword, ByRef rc As Rectangle, ByVal bIstxt As Boolean, ByRef iFindLine As Integer) As String

            ' Builds a multi-line value from the lines after iCurLine and returns it. rc gets the
            ' block's rectangle and iFindLine is set to the last included line. With bIstxt False,
            ' the line rectangles drive the layout: each line is indented one space per 15 X
            ' units, and a vertical gap above 40 between lines ends the block. With bIstxt True,
            ' only the text is used: a blank line ends the block and rc is returned empty.
            Dim oDocEng As OcrDocEngineDB = New OcrDocEngineDB()
            Dim oFieldMgr As OcrFieldMgr = New OcrFieldMgr()
            Dim curLineText As String = ""
            ' When the keyword line belongs in the output, it comes first with its own indent and
            ' a CRLF, and rc starts as its rectangle. Otherwise rc is taken from the first
            ' following line further down.
            If obKeyword.AddKeywordToOutput = True Then
                Dim indent1 As String = GetIndents(obLines(iCurLine).RecognizedRectangle.X)
                curLineText = indent1 & obLines(iCurLine).RecognizedText & vbCrLf
                rc = obLines(iCurLine).RecognizedRectangle
            End If

            For j As Integer = iCurLine + 1 To obLines.Count - 1 'Merge all lines to one text block
                If bIstxt = False Then
                    ' In end-word mode, the block runs until a line containing one of the field's
                    ' end keywords; that line's text is not included.
                    If obKeyword.IsEndByWord Then
                        If oDocEng.EndKeyWordExist(oGlobals, obKeyword.FieldName, obLines(j).RecognizedText, False, False) Then

                            ' The height runs from the top of the first line after the keyword
                            ' down to the bottom of the terminating line. For example, a first
                            ' line at Y 100 and an end line at Y 300 with height 20 give 300 - 100
                            ' + 20 = 220.
                            rc.Height = obLines(j).RecognizedRectangle.Y - obLines(iCurLine + 1).RecognizedRectangle.Y + obLines(j).RecognizedRectangle.Height
                            curLineText = curLineText.TrimEnd(" "c)
                            ' j - 1 is the last line that went into the block, so the single-value
                            ' search resumes right after it.
                            iFindLine = j - 1
                            Return curLineText
                        End If
                        Dim currentBox As Rectangle = obLines(j).RecognizedRectangle
                        Dim PreviousBox As Rectangle = obLines(j - 1).RecognizedRectangle
                        Dim Threshold As Integer = 40
                        ' In end-word mode a large gap does not end the block; it only inserts an
                        ' extra CR. For example, a previous Bottom of 200 and a current Y of 250
                        ' give a gap of 50, which is above 40.
                        If (currentBox.Y - PreviousBox.Bottom > Threshold) Then
                            curLineText = curLineText & vbCr
                        End If
                        Dim indent1 As String = GetIndents(obLines(j).RecognizedRectangle.X)
                        curLineText = curLineText & indent1 & obLines(j).RecognizedText & vbLf
                        If j = iCurLine + 1 And obKeyword.AddKeywordToOutput = False Then
                            rc = obLines(j).RecognizedRectangle
                        End If
                    Else
                        ' for text with keyword in one line
                        If obKeyword.AddKeywordToOutput = False Then
                            If j > iCurLine + 1 Then
                                Dim currentBox As Rectangle = obLines(j).RecognizedRectangle
                                Dim PreviousBox As Rectangle = obLines(j - 1).RecognizedRectangle
                                Dim Threshold As Integer = 40
                                If (currentBox.Y - PreviousBox.Bottom > Threshold) Then
                                    rc.Height = obLines(j).RecognizedRectangle.Y - obLines(iCurLine + 1).RecognizedRectangle.Y + obLines(j).RecognizedRectangle.Height
                                    curLineText = curLineText.TrimEnd(" "c)
                                    iFindLine = j - 1
                                    Return curLineText
                                Else
                                    Dim indent As String = GetIndents(obLines(j).RecognizedRectangle.X)
                                    curLineText = curLineText & indent & obLines(j).RecognizedText & " "
                                End If
                            Else
                                Dim indent As String = GetIndents(obLines(j).RecognizedRectangle.X)
                                curLineText = curLineText & indent & obLines(j).RecognizedText & vbLf
                                If j = iCurLine + 1 Then
                                    rc = obLines(j).RecognizedRectangle
                                End If
                            End If
                        ElseIf obKeyword.IsHaveOneLine = False Then
                            If j > iCurLine + 1 Then
                                Dim currentBox As Rectangle = obLines(j).RecognizedRectangle
                                Dim PreviousBox As Rectangle = obLines(j - 1).RecognizedRectangle
                                Dim Threshold As Integer = 40
                                If (currentBox.Y - PreviousBox.Bottom > Threshold) Then
                                    rc.Height = obLines(j).RecognizedRectangle.Y - obLines(iCurLine + 1).RecognizedRectangle.Y + obLines(j).RecognizedRectangle.Height
                                    curLineText = curLineText.TrimEnd(" "c)
                                    iFindLine = j - 1
                                    Return curLineText
                                Else
                                    Dim indent As String = GetIndents(obLines(j).RecognizedRectangle.X)
                                    curLineText = curLineText & indent & obLines(j).RecognizedText & vbNewLine
                                End If
                            Else
                                Dim indent As String = GetIndents(obLines(j).RecognizedRectangle.X)
                                curLineText = curLineText & indent & obLines(j).RecognizedText & vbCrLf
                            End If
                        Else
                            Dim currentBox As Rectangle = obLines(j).RecognizedRectangle
                            Dim PreviousBox As Rectangle = obLines(j - 1).RecognizedRectangle
                            Dim Threshold As Integer = 40
                            If (currentBox.Y - PreviousBox.Bottom > Threshold) Then
                                rc.Height = obLines(j).RecognizedRectangle.Y - obLines(iCurLine + 1).RecognizedRectangle.Y + obLines(j).RecognizedRectangle.Height
                                curLineText = curLineText.TrimEnd(" "c)
                                iFindLine = j - 1
                                Return curLineText
                            Else
                                Dim indent As String = GetIndents(obLines(j).RecognizedRectangle.X)
                                curLineText = curLineText & indent & obLines(j).RecognizedText & " "
                            End If

                        End If
                    End If
                Else
                    'For add kyword at first line to output and use end keyword 
                    If obKeyword.IsEndByWord Then
                        ' Text mode, end-word variant: ends at a line with an end keyword, skips
                        ' empty lines, and joins lines with spaces.
                        If oDocEng.EndKeyWordExist(oGlobals, obKeyword.FieldName, obLines(j).RecognizedText, False, False) Then
                            curLineText = curLineText.TrimEnd(" "c)
                            rc = Nothing
                            iFindLine = j - 1
                            Return curLineText
                        End If
                        If obLines(j).RecognizedText <> "" Then
                            curLineText = curLineText & obLines(j).RecognizedText & " "
                        End If
                    Else
                        'For add keyword at first line to output and use not end keyword 
                        If obKeyword.AddKeywordToOutput = False Then
                            If j > iCurLine + 1 Then
                                If obLines(j).RecognizedText = "" AndAlso curLineText <> "" Then
                                    curLineText = curLineText.TrimEnd(" "c)
                                    rc = Nothing
                                    iFindLine = j - 1
                                    Return curLineText
                                ElseIf obLines(j).RecognizedText <> "" Then
                                    curLineText = curLineText & obLines(j).RecognizedText & " "
                                End If
                            Else
                                If obLines(j).RecognizedText <> "" Then
                                    curLineText = curLineText & obLines(j).RecognizedText & vbNewLine
                                End If
                            End If

                        ElseIf obKeyword.IsHaveOneLine = False Then
                            If j > iCurLine + 1 Then
                                If obLines(j).RecognizedText = "" AndAlso curLineText <> "" Then
                                    curLineText = curLineText.TrimEnd(" "c)
                                    rc = Nothing
                                    iFindLine = j - 1
                                    Return curLineText
                                ElseIf obLines(j).RecognizedText <> "" Then
                                    curLineText = curLineText & obLines(j).RecognizedText & vbNewLine
                                End If
                            Else
                                If obLines(j).RecognizedText <> "" Then
                                    curLineText = curLineText & obLines(j).RecognizedText & vbCrLf
                                End If
                            End If
                        Else
                            ' One-line variant in text mode: every non-empty line is added with
                            ' CRLF until the first blank line after some text.
                            If obLines(j).RecognizedText = "" AndAlso curLineText <> "" Then
                                curLineText = curLineText.TrimEnd(" "c)
                                rc = Nothing ' After match rectangle can not be used 
                                iFindLine = j - 1
                                Return curLineText
                            ElseIf obLines(j).RecognizedText <> "" Then
                                curLineText = curLineText & obLines(j).RecognizedText & vbCrLf
                            End If

                        End If
                    End If

                End If

            Next
            ' Reaching the end of the page without a terminator returns everything collected,
            ' trailing separators included. In this case rc is empty and iFindLine keeps the value
            ' it came in with.
            rc = Nothing ' After match rectangle can not be used
            Return curLineText
        End Function

        ''' <summary>
        ''' Returns one space for every 15 units of X, using integer division. For example, X 100
        ''' gives 6 spaces, while X below 15 or negative gives "".
        ''' </summary>
        Private Function GetIndents(ByVal ix As Integer) As String
            Dim count As Integer = ix \ 15
            Dim str As String = ""
            For i As Integer = 0 To count - 1
                str &= " "
            Next
            Return str
        End Function

        ''' <summary>
        ''' Reads a date that follows sKeyword. It first looks for text after the keyword among the
        ''' words of iCurLine, using the "document date" format. If nothing follows the keyword
        ''' there, it starts from the whole line text instead. At most the next line is appended,
        ''' and the collected text is passed through ContainsKeyWordFormat before it is returned.
        ''' </summary>
        Public Function GetHearingDate(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal sFldName As String, _
                                         ByRef rc As Rectangle, ByVal bIstxt As Boolean, ByVal sKeyword As String, ByRef obFirm As OcrFirmInfo) As String

            Dim oDocEng As OcrDocEngineDB = New OcrDocEngineDB()
            Dim oFieldMgr As OcrFieldMgr = New OcrFieldMgr()
            Dim curLineText As String = ""
            Dim iIndex As Integer = 0

            'If Keyword Exist Append After keyword
            curLineText = oFieldMgr.ContainsTextInNextWord(obLines(iCurLine).Words, 0, sKeyword, 20, rc, iIndex, "document date")
            ' Text found after the keyword is returned at once only when it already contains an
            ' end keyword for the field; otherwise the following lines are still examined.
            If curLineText <> "" Then
                If oDocEng.EndKeyWordExist(oGlobals, sFldName, curLineText, False, False) Then
                    curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, "document date", 0, obFirm, False)
                    rc = Nothing
                    Return curLineText
                End If
            Else
                curLineText = obLines(iCurLine).RecognizedText
            End If

            For j As Integer = iCurLine + 1 To obLines.Count - 1 'Merge all lines to one text block
                If bIstxt = False Then
                    If oDocEng.EndKeyWordExist(oGlobals, sFldName, sFldName, obLines(j).RecognizedText, False, False) Then
                        ' An end keyword on the immediately following line adds that line's text,
                        ' with no separator, before formatting. On any later line, the end keyword
                        ' only stops collection.
                        If j = iCurLine + 1 Then
                            curLineText = curLineText & obLines(j).RecognizedText
                        End If
                        curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, "document date", 0, obFirm, False)
                        rc = Nothing
                        Return curLineText
                    Else
                        ' Check the overlapping of two lines 
                        Dim currentBox As Rectangle = obLines(j).RecognizedRectangle
                        Dim PreviousBox As Rectangle = obLines(j - 1).RecognizedRectangle
                        Dim Threshold As Integer = 40
                        ' A gap above 40 between lines ends the search with the text collected so
                        ' far. Unlike the other exits, this one leaves rc as
                        ' ContainsTextInNextWord set it.
                        If (currentBox.Y - PreviousBox.Bottom > Threshold) Then

                            curLineText = curLineText.TrimEnd(" "c)
                            curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, "document date", 0, obFirm, False)
                            Return curLineText
                        End If
                        ' Only the first following line can be appended. When the second one has
                        ' neither an end keyword nor a large gap, the loop stops and the text goes
                        ' to the final formatting step.
                        If j <> iCurLine + 1 Then
                            Exit For
                        End If
                        curLineText = curLineText & obLines(j).RecognizedText & " "
                    End If
                Else
                    'For endkeyword add at first line to output
                    If oDocEng.EndKeyWordExist(oGlobals, sFldName, sFldName, obLines(j).RecognizedText, False, False) Then
                        If j = iCurLine + 1 Then
                            curLineText = curLineText & obLines(j).RecognizedText
                        End If
                        curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, "document date", 0, obFirm, False)
                        rc = Nothing
                        Return curLineText
                    ElseIf obLines(j).RecognizedText = "" Then
                        curLineText = curLineText.TrimEnd(" "c)
                        curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, "document date", 0, obFirm, False)
                        Return curLineText
                    ElseIf j = iCurLine + 1 Then
                        curLineText = curLineText & obLines(j).RecognizedText & " "
                    End If
                End If
            Next
            ' Formatting is applied only to non-empty text, so a line with nothing usable returns
            ' "".
            curLineText = curLineText.TrimEnd(" "c)
            If curLineText <> "" Then
                curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, "document date", 0, obFirm, False)
            End If
            rc = Nothing
            Return curLineText
        End Function
        ''' <summary>
        ''' Gets Field Value for a keyword
        ''' </summary>
        ''' <param name="obLines">Recognized line</param>
        ''' <param name="iCurLine">Current Line Number</param>
        ''' <param name="iCurWord">Current word Position </param>
        ''' <param name="rc">Current rectangle</param>
        ''' <param name="sKeyword">Aliase which need to be remove</param>
        ''' <remarks></remarks>
        Public Function GetFieldValue(ByVal oGlobals As OcrLibGlobals, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal sFldName As String, ByRef rc As Rectangle, ByVal bIstxt As Boolean, ByVal sKeyword As String, ByRef obFirm As OcrFirmInfo, ByVal obKeyword As DB.OcrKeyword, ByVal iCurWord As Integer) As String

            ' Returns "" at once when no keyword was matched, unless the keyword has IsFormat; in
            ' that case the format helper is run on an empty string and rc is cleared. With a
            ' keyword, three lookups are tried in order: ContainsTextInNextWord,
            ' ContainsTextInNextLineWord and ContainsTextInNextLineWordOfNextLine. The first
            ' non-empty result after trimming, optional formatting and optional first-word cut is
            ' returned.
            If sKeyword = "" AndAlso obKeyword.IsFormat = False Then Return ""

            Dim oFieldMgr As OcrFieldMgr = New OcrFieldMgr()
            Dim iIndex As Integer = 0
            Dim curLineText As String = ""
            If Not sKeyword = "" Then

                ' Searches the words of the current line from iCurWord on; rc and iIndex are
                ' updated by the helper.
                curLineText = oFieldMgr.ContainsTextInNextWord(obLines(iCurLine).Words, iCurWord, sKeyword, 20, rc, iIndex, sFldName)
                If curLineText <> "" Then
                    curLineText = curLineText.TrimEnd(" "c)
                    If obKeyword.IsFormat = True Then
                        curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, sFldName, 0, obFirm, False)
                    End If
                    If obKeyword.IsHaveOneWord Then
                        ' IsHaveOneWord keeps only the first space-separated token. For example,
                        ' "12,50 EUR" becomes "12,50".
                        Dim temp() As String = curLineText.Split(" "c)
                        If temp.Length = 0 Then

                        Else
                            curLineText = temp(0).ToString()
                        End If
                    End If
                End If
                ' A value that formatting reduced to "" does not count, so the next lookup is
                ' tried.
                If curLineText <> "" Then
                    Return curLineText
                End If
                'Find Keyword in next Word 
                curLineText = oFieldMgr.ContainsTextInNextLineWord(obLines, iCurLine, iCurWord, sKeyword, 20, rc, sFldName)
                If curLineText <> "" Then
                    curLineText = curLineText.TrimEnd(" "c)
                    If obKeyword.IsFormat = True Then
                        curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, sFldName, 0, obFirm, False)
                    End If
                    If obKeyword.IsHaveOneWord Then
                        Dim temp() As String = curLineText.Split(" "c)
                        If temp.Length = 0 Then

                        Else
                            curLineText = temp(0).ToString()
                        End If
                    End If
                    If curLineText <> "" Then
                        Return curLineText
                    End If
                End If
                'Find keyword without keyword match i.e Only based on find end word find in next word
                If curLineText = "" Then
                    ' Last lookup; its result is trimmed and shaped the same way as the earlier
                    ' two.
                    curLineText = oFieldMgr.ContainsTextInNextLineWordOfNextLine(obLines, iCurLine, iCurWord, sKeyword, 20, rc)
                    curLineText = curLineText.TrimEnd(" "c)
                    If obKeyword.IsFormat = True Then
                        curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, sFldName, 0, obFirm, False)
                    End If
                    If obKeyword.IsHaveOneWord Then
                        Dim temp() As String = curLineText.Split(" "c)
                        If temp.Length = 0 Then

                        Else
                            curLineText = temp(0).ToString()
                        End If
                    End If
                    If curLineText <> "" Then
                        Return curLineText
                    End If
                    ' For these two field names, a further fallback takes the word two positions
                    ' after the keyword word. For example, with 5 words and iCurWord 1, 1 < 3
                    ' holds and word 3 is read. With iCurWord 3 there is no such word, so nothing
                    ' is taken.
                    If sFldName = "Vorig saldo" Or sFldName = "Nieuw saldo" Then
                        If iCurWord < obLines(iCurLine).Words.Count - 2 Then
                            curLineText = obLines(iCurLine).Words.Item(iCurWord + 2).RecognizedText.ToString()
                            curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, sFldName, 0, obFirm, False)
                        End If
                    End If
                    Return curLineText
                End If
            Else
                curLineText = oFieldMgr.ContainsKeyWordFormat(oGlobals, curLineText, sFldName, 0, obFirm, False)
                curLineText = curLineText.TrimEnd(" "c)
                rc = Nothing
                Return curLineText
            End If

            Return ""
        End Function
#End Region

#Region "Processing Document Templates"

        ''' <summary>
        ''' Returns True when any of the "::"-separated patterns matches the text with all spaces
        ''' removed, ignoring case. For example, "To tal 12" is tested as "Total12", so the pattern
        ''' "Total::Sum" matches. A Nothing or empty pattern list gives False. A match must be
        ''' non-empty, so a pattern that can only match the empty string does not count.
        ''' </summary>
        Public Function IsKeywordFound(ByVal recognizedText As String, ByVal patterns As String) As Boolean
            Dim value As String = recognizedText.Replace(" ", "")
            If patterns IsNot Nothing AndAlso patterns <> "" Then
                Dim regexes As String() = patterns.Split(New String() {"::"}, StringSplitOptions.RemoveEmptyEntries)
                Dim regexMatch As Match
                For Each pattern As String In regexes
                    Try
                        regexMatch = Regex.Match(value, pattern, RegexOptions.IgnoreCase)
                        If (regexMatch.Value = "") = False Then Return True
                    Catch
                        ' A one-character pattern that throws as a regular expression is retried
                        ' with "/" in front. For example, "+" becomes "/+", which matches one or
                        ' more slashes.
                        If pattern.Length = 1 Then
                            regexMatch = Regex.Match(value, "/" & pattern, RegexOptions.IgnoreCase)
                            If (regexMatch.Value = "") = False Then Return True
                        End If
                    End Try
                Next
            End If

            Return False
        End Function

        ''' <summary>
        ''' Builds the rectangle where the value next to the first word matching the given patterns
        ''' is expected. The matched word's first character width is used as a margin unit. Returns
        ''' an empty rectangle when no word matches.
        ''' </summary>
        Public Function GetWordRegion(ByVal word As String, ByVal lastXCoordinate As Integer, ByVal ocrWordCollection As OcrEngineRecognizedWordCollection) As Rectangle
            Dim totalWords As Integer = ocrWordCollection.Count
            Dim characterWidth As Integer = 0

            For wordCount As Integer = 0 To totalWords - 1
                If IsKeywordFound(ocrWordCollection(wordCount).RecognizedText, word) Then
                    Dim wordRectangle As Rectangle = ocrWordCollection(wordCount).RecognizedRectangle
                    characterWidth = ocrWordCollection(wordCount).Characters(0).RecognizedRectangle.Width


                    ' If the keyword is the last word on the line, the region starts six character
                    ' widths to its right and its width is lastXCoordinate minus the word's X. For
                    ' example, word X 100, character width 10 and lastXCoordinate 800 give X 160
                    ' and width 700.
                    If wordCount = totalWords - 1 Then
                        Return New Rectangle(wordRectangle.X + (characterWidth * 6), wordRectangle.Y, lastXCoordinate - wordRectangle.X, wordRectangle.Height)
                    Else
                        Dim tempXCoordnate As Rectangle = Rectangle.Empty
                        Dim count As Integer = 1
                        ' count stays 1 while wordCount advances, so this checks each following
                        ' word in turn and stops at the first one with at least 3 characters.
                        While wordCount + count < ocrWordCollection.Count
                            If ocrWordCollection(wordCount + count).RecognizedText.Length >= 3 Then
                                tempXCoordnate = ocrWordCollection(wordCount + 1).RecognizedRectangle
                                Exit While
                            End If
                            wordCount = wordCount + 1
                        End While

                        ' The region ends three character widths before that word. For example,
                        ' word X 100, character width 10 and next word X 400 give a width of 400 -
                        ' 100 - 30 = 270. If no such word exists, the rectangle stays empty and
                        ' its X of 0 is used.
                        Return New Rectangle(wordRectangle.X, wordRectangle.Y, tempXCoordnate.X - wordRectangle.X - (characterWidth * 3), wordRectangle.Height)
                    End If
                End If
            Next

            Return Rectangle.Empty
        End Function

        ''' <summary>
        ''' True when any line on the given page matches the keyword patterns; lineNumber serves
        ''' only as a found flag.
        ''' </summary>
        Public Function PaperIdentifierLocated(ByVal keyword As String, ByVal currentPage As Integer, ByVal procResults As OcrEngineDocProcessingResults) As Boolean
            Dim page As OcrEngineDocumentPage = Nothing
            Dim lineNumber As Integer = -1
            page = procResults.DocumentPages(currentPage)
            For lineCount As Integer = 0 To page.Lines.Count - 1
                If IsKeywordFound(page.Lines(lineCount).RecognizedText, keyword) Then
                    lineNumber = lineCount
                    Exit For
                Else
                    lineNumber = -1
                End If
            Next

            If lineNumber > -1 Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function GetLastLine(ByVal currentPage As Integer, ByVal lastLineKeyword As String, ByVal procResults As OcrEngineDocProcessingResults) As Integer
            Dim footerLine As Integer = GetLineNumberOfKeyword(lastLineKeyword, currentPage, procResults.DocumentPages)

            If PaperIdentifierLocated(lastLineKeyword, currentPage, procResults) Then
                Return footerLine - 1
            End If
            Return footerLine
        End Function

        ''' <summary>
        ''' Returns 0 for a page with no lines. Without leftMostKeyword, it uses the first word of
        ''' the given line. With leftMostKeyword, it uses the first word anywhere on the page
        ''' matching it, and returns -1 when none matches. The result is the word's X minus the
        ''' width of its first character; for example, X 120 with a 12-wide character gives 108.
        ''' </summary>
        Public Function GetXCoordinateOfFirstColumn(ByVal obPage As OcrEngineDocumentPage, ByVal lineNumber As Integer, ByVal currentPage As Integer, ByVal leftMostKeyword As String) As Integer
            If obPage.Lines.Count = 0 Then
                Return 0
            Else
                If leftMostKeyword Is Nothing Then
                    Dim wordRect As Rectangle = obPage.Lines(lineNumber).Words(0).RecognizedRectangle
                    Return wordRect.X - obPage.Lines(lineNumber).Words(0).Characters(0).RecognizedRectangle.Width
                Else
                    For lineCount As Integer = 0 To obPage.Lines.Count - 1
                        Dim wordCount As Integer = obPage.Lines(lineCount).Words.Count

                        For wordLocation As Integer = 0 To wordCount - 1
                            If IsKeywordFound(obPage.Lines(lineCount).Words(wordLocation).RecognizedText, leftMostKeyword) Then
                                Dim wordRect As Rectangle = obPage.Lines(lineCount).Words(wordLocation).RecognizedRectangle
                                Return wordRect.X - obPage.Lines(lineCount).Words(wordLocation).Characters(0).RecognizedRectangle.Width
                            End If
                        Next
                    Next
                End If
            End If
            Return -1
        End Function

        ''' <summary>
        ''' Returns a fixed slice of a word that matches the keyword patterns. Later matches
        ''' overwrite earlier ones, so the last matching word on the line is used, and "" when none
        ''' matches. For example, word "NR12345" with charLocation 2 and length 5 gives "12345".
        ''' charLocation plus length must fit inside the trimmed word, or Substring throws.
        ''' </summary>
        Public Function GetNumberValue(ByVal keyword As String, ByVal charLocation As Integer, ByVal length As Integer, ByVal recognizedLine As OcrEngineRecognizedLine) As String
            Dim strLineText As String = ""
            Dim strNumberValue As String = ""
            For wordNumber As Integer = 0 To recognizedLine.Words.Count - 1
                strLineText = recognizedLine.Words(wordNumber).RecognizedText.Trim()
                If IsKeywordFound(strLineText, keyword) Then
                    strNumberValue = strLineText.Substring(charLocation, length)
                End If
            Next

            Return strNumberValue
        End Function

        ''' <summary>
        ''' Works per page index. Without leftMostKeyword, it takes the line found for keyword,
        ''' which falls back to the page's last line, and clamps a negative result to the first
        ''' word's own X. With leftMostKeyword, it matches whole line text and uses that line's
        ''' first word, returning -1 when no line matches.
        ''' </summary>
        Public Function GetXCoordinateOfFirstColumn(ByVal documentPages As OcrEngineDocumentPageCollection, ByVal keyword As String, ByVal currentPage As Integer, ByVal leftMostKeyword As String) As Integer
            If leftMostKeyword Is Nothing Then
                Dim lineNumber As Integer = GetLineNumberOfKeyword(keyword, currentPage, documentPages)
                Dim wordRect As Rectangle = documentPages(currentPage).Lines(lineNumber).Words(0).RecognizedRectangle
                Dim firstColumnStartXCoordinate As Integer = wordRect.X - documentPages(currentPage).Lines(lineNumber).Words(0).Characters(0).RecognizedRectangle.Width
                If firstColumnStartXCoordinate < 0 Then
                    Dim firstWordRect As Rectangle = documentPages(currentPage).Lines(lineNumber).Words(0).RecognizedRectangle
                    firstColumnStartXCoordinate = firstWordRect.X
                End If

                Return firstColumnStartXCoordinate
            Else
                For lineCount As Integer = 0 To documentPages(currentPage).Lines.Count - 1
                    If IsKeywordFound(documentPages(currentPage).Lines(lineCount).RecognizedText, leftMostKeyword) Then
                        Dim wordRect As Rectangle = documentPages(currentPage).Lines(lineCount).Words(0).RecognizedRectangle
                        Return wordRect.X - documentPages(currentPage).Lines(lineCount).Words(0).Characters(0).RecognizedRectangle.Width
                    End If
                Next
            End If
            Return -1
        End Function

        ''' <summary>
        ''' Returns the starting X of each column, treating each proportion as a percentage of the
        ''' grid width. For example, start 100, last 900 and {25, 50, 25} give widths 200, 400 and
        ''' 200 and starts {100, 300, 700}. Each width is rounded to an integer on its own, so
        ''' rounding differences build up toward the right.
        ''' </summary>
        Public Function GetXCoordinateForEachColumn(ByVal startCoordinate As Integer, ByVal lastCoordinate As Integer, ByVal columnProportionalSize As Decimal()) As Integer()
            Dim gridWidth As Integer = lastCoordinate - startCoordinate
            Dim totalColumns As Integer = columnProportionalSize.Length
            Dim xCoordinates As Integer() = New Integer(totalColumns - 1) {}

            For columnCount As Integer = 0 To totalColumns - 1
                Dim columnWidth As Integer = Convert.ToInt32(((columnProportionalSize(columnCount) / 100) * gridWidth), CultureInfo.InvariantCulture)
                xCoordinates(columnCount) = startCoordinate
                startCoordinate += columnWidth
            Next

            Return xCoordinates
        End Function

        ''' <summary>
        ''' Returns the largest right edge (X + Width) among lines with more than 7 non-space
        ''' characters, so short fragments do not push the edge out. Returns 0 when no line
        ''' qualifies.
        ''' </summary>
        Public Function FindRightMostXCoordinate(ByVal obPage As OcrEngineDocumentPage) As Integer
            Dim lineRectangle As Rectangle = Rectangle.Empty
            Dim rightMostXCoordinate As Integer = 0
            Dim lastXCoordinate As Integer = 0

            For lineCount As Integer = 0 To obPage.Lines.Count - 1
                lineRectangle = obPage.Lines(lineCount).RecognizedRectangle

                lastXCoordinate = lineRectangle.X + lineRectangle.Width

                If obPage.Lines(lineCount).RecognizedText.Replace(" ", "").Length > 7 Then
                    If lastXCoordinate > rightMostXCoordinate Then
                        rightMostXCoordinate = lastXCoordinate
                    End If

                End If
            Next

            Return rightMostXCoordinate
        End Function

        ''' <summary>
        ''' Returns the index of the first line matching the keyword patterns. If none matches, it
        ''' returns the last line's index, or -1 when the page has no lines.
        ''' </summary>
        Public Function GetLineNumberOfKeyword(ByVal keyword As String, ByVal currentPage As Integer, ByVal documentPages As OcrEngineDocumentPageCollection) As Integer
            Dim page As OcrEngineDocumentPage = Nothing
            Dim lineNumber As Integer = -1

            page = documentPages(currentPage)

            For lineCount As Integer = 0 To page.Lines.Count - 1
                If IsKeywordFound(page.Lines(lineCount).RecognizedText, keyword) Then
                    Return lineCount
                Else
                    lineNumber = lineCount
                End If
            Next

            Return lineNumber
        End Function

        ''' <summary>
        ''' Case-insensitive search through the column names, comparing lower-cased text; -1 when
        ''' the name is absent.
        ''' </summary>
        Public Function GetColumnPosition(ByVal columnName As String, ByVal col() As String) As Integer
            For currentName As Integer = 0 To col.Length - 1
                If columnName.ToLower() = col(currentName).ToLower() Then
                    Return currentName
                End If
            Next

            Return -1
        End Function

        ''' <summary>
        ''' Scans every line of every page and returns the first non-empty value found for
        ''' fieldName, or "" when none is found. Lines matching ignoredLine are skipped. A line
        ''' qualifies when it matches fieldName or when its index equals lineNumber - 1, so
        ''' lineNumber is 1-based and is checked on every page. location picks where the value is
        ''' read from: "BOTTOM" or "RIGHT", in any letter case. Any exception anywhere ends the
        ''' whole search with "".
        ''' </summary>
        Public Function GetFieldValue(ByVal fieldName As String, ByVal location As String, ByVal sameLine As Boolean, ByVal lineNumber As Integer, ByVal wordLocation As Integer, ByVal columnPosition As Integer, _
                                        ByVal lastXCoordinate As Integer, ByVal ignoredLine As String, ByVal procResults As OcrEngineDocProcessingResults, _
                                        ByVal isNumeric As Boolean, ByVal charLocation As Integer, ByVal length As Integer) As String

            Dim totalPages As Integer = procResults.DocumentPages.Count
            Dim totalLines As Integer = 0
            Dim lineValue As String = ""
            Dim field As String = ""
            Dim tempField As String = ""
            Dim totalWords As Integer = 0

            Try
                For pageNumber As Integer = 0 To totalPages - 1
                    totalLines = procResults.DocumentPages(pageNumber).Lines.Count

                    For lineNum As Integer = 0 To totalLines - 1
                        lineValue = procResults.DocumentPages(pageNumber).Lines(lineNum).RecognizedText

                        ' An empty or Nothing ignoredLine never matches, so no line is skipped.
                        If IsKeywordFound(lineValue, ignoredLine) = False Then

                            If IsKeywordFound(lineValue, fieldName) OrElse lineNum = (lineNumber - 1) Then
                                Dim wordRegion As Rectangle = GetWordRegion(fieldName, lastXCoordinate, procResults.DocumentPages(pageNumber).Lines(lineNum).Words)

                                Select Case location.ToUpper()
                                    Case "BOTTOM"
                                        Dim belowLineCount As Integer = 1

                                        ' Looks at up to five lines below the qualifying line.
                                        ' Running past the page's last line throws, which ends the
                                        ' whole search through the outer Catch.
                                        While belowLineCount <= 5
                                            totalWords = procResults.DocumentPages(pageNumber).Lines(lineNum + belowLineCount).Words.Count
                                            Dim wrdCount As Integer = 0
                                            While wrdCount < totalWords
                                                Dim tempWordRegion As Rectangle = procResults.DocumentPages(pageNumber).Lines(lineNum + belowLineCount).Words(wrdCount).RecognizedRectangle
                                                ' The region is stretched down to each word's bottom
                                                ' before the overlap test. For example, region Y 100
                                                ' and a word at Y 140 with height 20 give height 60.
                                                wordRegion.Height = (tempWordRegion.Y + tempWordRegion.Height) - wordRegion.Y

                                                If Rectangle.Intersect(wordRegion, tempWordRegion).IsEmpty = False Then
                                                    ' Overlapping words are joined with no separator.
                                                    field = field & procResults.DocumentPages(pageNumber).Lines(lineNum + belowLineCount).Words(wrdCount).RecognizedText
                                                End If

                                                wrdCount = wrdCount + 1
                                            End While

                                            ' Numeric fields need a parsed amount above zero.
                                            ' Anything else, including text that does not parse,
                                            ' is cleared and the next line down is tried.
                                            If isNumeric Then
                                                Dim value As Decimal = ConvertToDecimalNumber(field)
                                                If value > 0 Then
                                                    Exit While
                                                Else
                                                    field = ""
                                                End If
                                            Else
                                                If Not field = "" AndAlso Not field Is Nothing Then Exit While
                                            End If

                                            belowLineCount = belowLineCount + 1
                                        End While

                                        ' If BOTTOM finds nothing, the scan continues with later
                                        ' qualifying lines.
                                        If Not field = "" AndAlso Not field Is Nothing Then
                                            Return field
                                        End If
                                    Case "RIGHT"
                                        If sameLine Then
                                            ' Same-line read: wordLocation -1 takes the last word,
                                            ' and a positive wordLocation is a 1-based position in
                                            ' the space-split line. For example, "Total 12 EUR"
                                            ' with wordLocation 2 gives "12". A wordLocation of 0
                                            ' slices the keyword word itself through
                                            ' GetNumberValue.
                                            If wordLocation = -1 Then
                                                field = procResults.DocumentPages(pageNumber).Lines(lineNum).Words(procResults.DocumentPages(pageNumber).Lines(lineNum).Words.Count - 1).RecognizedText
                                            ElseIf Not wordLocation = 0 Then
                                                Dim fields As String() = procResults.DocumentPages(pageNumber).Lines(lineNum).RecognizedText.Split(New String() {" "}, StringSplitOptions.None)
                                                field = fields(wordLocation - 1)
                                            Else
                                                field = GetNumberValue(fieldName, charLocation, length, procResults.DocumentPages(pageNumber).Lines(lineNum))
                                            End If
                                        Else
                                            ' Checks the qualifying line and the three lines below
                                            ' it, offsets 0 to 3. In each line it takes the word
                                            ' columnPosition places after the first word matching
                                            ' fieldName.
                                            Dim aboveLine As Integer = 0
                                            While aboveLine <= 3
                                                If Not field Is Nothing AndAlso Not field = "" Then Exit While

                                                totalWords = procResults.DocumentPages(pageNumber).Lines(lineNum + aboveLine).Words.Count
                                                Dim wrdCount As Integer = 0
                                                While wrdCount < totalWords
                                                    Try
                                                        If IsKeywordFound(procResults.DocumentPages(pageNumber).Lines(lineNum + aboveLine).Words(wrdCount).RecognizedText, fieldName) Then
                                                            field = procResults.DocumentPages(pageNumber).Lines(lineNum + aboveLine).Words(wrdCount + columnPosition).RecognizedText
                                                            Exit While
                                                        End If
                                                        wrdCount = wrdCount + 1
                                                    Catch
                                                        Exit While
                                                    End Try
                                                End While
                                                aboveLine = aboveLine + 1
                                            End While
                                        End If
                                End Select

                                If Not field = "" AndAlso Not field Is Nothing Then Return field
                            End If
                        End If
                    Next
                Next
            Catch
            End Try

            Return ""
        End Function

        ''' <summary>
        ''' Keeps only numeric characters, ',', '.' and '-', in their original order. For example,
        ''' "EUR 1.234,50" gives "1.234,50".
        ''' </summary>
        Public Function GetNumericValue(ByVal value As String) As String
            Dim arrValue As Char() = value.ToCharArray()
            Dim strValue As New StringBuilder()
            Dim ch As Char

            For Each ch In arrValue
                If Char.IsNumber(ch) OrElse ch = "," OrElse ch = "." OrElse ch = "-" Then
                    strValue.Append(ch)
                End If
            Next

            Return strValue.ToString()
        End Function

        ''' <summary>
        ''' Same filter as GetNumericValue, but the copy stops at a second ',' or a second '.',
        ''' which is not included. For example, "1,234,567" gives "1,234" and "12.50." gives
        ''' "12.50".
        ''' </summary>
        Public Function RemoveLastCharIfNotNumber(ByVal value As String) As String
            Dim arrValue As Char() = value.ToCharArray()
            Dim strValue As New StringBuilder()
            Dim ch As Char
            Dim commaFound As Boolean = False
            Dim dotFound As Boolean = False

            For Each ch In arrValue
                If Char.IsNumber(ch) OrElse ch = "," OrElse ch = "." OrElse ch = "-" Then
                    If commaFound = False AndAlso ch = "," Then
                        commaFound = True
                    ElseIf commaFound = True AndAlso ch = "," Then
                        Exit For
                    End If

                    If dotFound = False AndAlso ch = "." Then
                        dotFound = True
                    ElseIf dotFound = True AndAlso ch = "." Then
                        Exit For
                    End If

                    strValue.Append(ch)
                End If
            Next

            Return strValue.ToString()
        End Function

        ''' <summary>
        ''' Normalizes an amount to digits with '.' as the decimal point. The last ',' or '.' is
        ''' treated as the decimal separator and any earlier separators are dropped. For example,
        ''' "1.234,56" gives "1234.56", and "EUR 45" has no separator, so it gives "45.00". Nothing
        ''' or the listed zero forms return "0.00", and any exception returns "0".
        ''' </summary>
        Public Function GetDecimalValues(ByVal value As String) As String
            If value = "" OrElse value = "0" OrElse value = "0.00" OrElse value = "0,00" Then Return "0.00"
            Dim arrValue As Char()
            Dim strValue As StringBuilder
            Dim decimalValues As String

            Try
                arrValue = value.ToCharArray()
                strValue = New StringBuilder()
                Dim ch As Char

                For Each ch In arrValue
                    If Char.IsNumber(ch) OrElse ch = "," OrElse ch = "." OrElse ch = "-" Then
                        strValue.Append(ch)
                    End If
                Next

                If Not strValue.ToString().Contains(",") AndAlso Not strValue.ToString().Contains(".") Then
                    strValue.Append(".00")
                End If

                If strValue.Length = 0 Then
                    Return "0.00"
                End If

                Dim strAmount As String = strValue.ToString()
                Dim decimalSign() As Char = {","c, "."c}
                ' Everything from the last separator on is the decimal part, with a ',' turned
                ' into '.'. The text before it keeps only digits and '-'. For example, input
                ' without digits such as "abc" reduces to ".00".
                Dim newValue As String = strAmount.ToString().Substring(strAmount.LastIndexOfAny(decimalSign))
                newValue = newValue.Replace(",", ".")

                arrValue = strAmount.Substring(0, strAmount.LastIndexOfAny(decimalSign)).ToCharArray()
                strValue = New StringBuilder()

                For Each ch In arrValue
                    If Char.IsNumber(ch) OrElse ch = "-" Then
                        strValue.Append(ch)
                    End If
                Next

                decimalValues = strValue.Append(newValue).ToString()
            Catch
                decimalValues = "0"
            End Try

            Return decimalValues
        End Function

        ''' <summary>
        ''' Parses with Date.Parse when format is Nothing, which uses the current culture; otherwise
        ''' it uses ParseExact with the given format and provider. Parse failures are swallowed, and
        ''' the default Date value is returned.
        ''' </summary>
        Public Function ConvertToDateTime(ByVal value As Object, ByVal format As String, ByVal formatProvider As IFormatProvider) As Date
            Dim dateValue As Date = Nothing
            Dim strValue As String = Convert.ToString(value)

            Try
                If format Is Nothing Then
                    dateValue = Date.Parse(strValue)
                Else
                    dateValue = DateTime.ParseExact(strValue, format, formatProvider)
                End If
            Catch
            End Try

            Return dateValue
        End Function

        ''' <summary>
        ''' Normalizes the text with GetDecimalValues, then parses it as currency using en-US
        ''' conventions. Any failure returns 0.
        ''' </summary>
        Public Function ConvertToDecimalNumber(ByVal value As String) As Decimal
            Dim decNumber As Decimal = 0

            Try
                decNumber = ConvertToDecimalNumber(GetDecimalValues(value), NumberStyles.Currency, Nothing)
            Catch
            End Try

            Return decNumber
        End Function

        ''' <summary>
        ''' Empty text returns 0. A non-Nothing nbFormat is used as the format provider; otherwise
        ''' en-US is used. Values coming from the one-argument overload have already been normalized
        ''' by GetDecimalValues, which leaves no ',' in them.
        ''' </summary>
        Public Function ConvertToDecimalNumber(ByVal value As String, ByVal numStyle As NumberStyles, ByVal nbFormat As PELMEVEL.Windows.Forms.NumberBoxFormatInfo) As Decimal
            If value = "" Then
                Return 0
            Else
                If value.Contains(",") Then
                    value = value.Replace(",", ".")
                    Dim lastDotPosition As Integer = value.LastIndexOf(".")
                    Dim decimalValues As String = value.Substring(0, lastDotPosition + 1)
                    decimalValues = decimalValues.Replace(".", ",")
                    value = decimalValues & value.Substring(lastDotPosition + 1)
                End If

                If nbFormat IsNot Nothing Then
                    Return Decimal.Parse(value, numStyle, nbFormat)
                Else
                    Return Decimal.Parse(value, numStyle, New CultureInfo("en-US"))
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns True when every element is Nothing, and also for an empty array. An empty string
        ''' counts as a value.
        ''' </summary>
        Public Function CheckValuesIfNull(ByVal columnValues As String()) As Boolean
            Dim allNull As Boolean = True
            For valueCount As Integer = 0 To columnValues.Length - 1
                If Not columnValues(valueCount) Is Nothing Then
                    allNull = False
                    Exit For
                End If
            Next
            Return allNull
        End Function

#End Region

#Region "Private members"

        ''' <summary>
        ''' Scratch result passed ByRef as obFirm to GetKeywordValue. Its m_sKeyword and m_rcKeyword
        ''' hold the last accepted value and are read by the search routines right after a
        ''' successful call, before the next call replaces them.
        ''' </summary>
        Private m_obDocTemplate As OcrFirmInfo = New OcrFirmInfo

#End Region

    End Class
End Namespace

' Decides whether the OCR results of a document match a template given as semicolon-separated
' keyword lists. If any excluded keyword is found the answer is False; otherwise every listed
' keyword must be found. Each keyword search scans all recognized lines of all pages, replaces
' several characters in each line, and asks OcrFieldMgr.ContainsKeywords for a match.
Imports PELMEVEL.OcrResults

Namespace [Lib]

    Friend Class OcrTemplateMgr

        Public Function FindTemplate(ByVal docPages As OcrEngineDocumentPageCollection, ByVal sKeywordValues As String, ByVal sNotKeywordValues As String) As Boolean
            'first find all values
            Dim arrayOfKeywords() As String

            ' A list without ';' becomes a one-element array, the same shape Split would give.
            If sKeywordValues.IndexOf(";") <> -1 Then
                arrayOfKeywords = sKeywordValues.Split(New Char() {";"c})
            Else
                arrayOfKeywords = New String(0) {}
                arrayOfKeywords.SetValue(sKeywordValues, 0)
            End If

            Dim sNotKeywordsArray() As String, isNotKeywordFound As Boolean = False

            ' A blank exclusion list skips the exclusion check.
            If sNotKeywordValues.Trim <> "" Then
                If sNotKeywordValues.IndexOf(";") <> -1 Then
                    sNotKeywordsArray = sNotKeywordValues.Split(New Char() {";"c})
                Else
                    sNotKeywordsArray = New String(0) {}
                    sNotKeywordsArray.SetValue(sNotKeywordValues, 0)
                End If

                For i As Integer = 0 To sNotKeywordsArray.Length - 1
                    If FindKeyword(docPages, sNotKeywordsArray(i)) Then
                        isNotKeywordFound = True
                        Exit For
                    End If
                Next
            End If

            If isNotKeywordFound = False Then
                Dim foundKeywords As Integer = 0
                For i As Integer = 0 To arrayOfKeywords.Length - 1
                    If arrayOfKeywords(i).Trim <> "" Then
                        If FindKeyword(docPages, arrayOfKeywords(i)) Then
                            foundKeywords += 1
                        End If
                    Else
                        ' Blank entries count as found, so 'a;;b' needs only a and b, and an
                        ' all-blank list matches whenever no excluded keyword is present.
                        foundKeywords += 1
                    End If
                Next

                ' Every entry must count: with three entries and two found, the result is False.
                If foundKeywords = arrayOfKeywords.Length Then
                    Return True
                End If

            End If

            Return False

        End Function

        Private Function FindKeyword(ByVal docPages As OcrEngineDocumentPageCollection, ByVal sKeyword As String) As Boolean
            Dim pageMgr As New OcrFieldMgr
            For Each page As OcrEngineDocumentPage In docPages
                For Each line As OcrEngineRecognizedLine In page.Lines

                    Dim sourceString As String = line.RecognizedText
                    ' Lines shorter than the keyword are skipped before any replacement.
                    If sourceString.Length >= sKeyword.Length Then
                        sourceString = sourceString.Replace("|", "l")
                        sourceString = sourceString.Replace("[", "l")
                        sourceString = sourceString.Replace("]", "l")
                        sourceString = sourceString.Replace(ChrW(&H13D), "0")
                        sourceString = sourceString.Replace(ChrW(&HE014), "%")
                        sourceString = sourceString.Replace("$", "3")

                        ' The first matching line on any page ends the search.
                        If pageMgr.ContainsKeywords(sourceString, sKeyword, 20) = True Then
                            Return True
                        End If
                    End If
                Next
            Next
            Return False
        End Function

    End Class

End Namespace

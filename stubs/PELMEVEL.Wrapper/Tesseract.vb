' Stand-in (PELMEVEL.Wrapper): recognition hands on to Debian's tesseract-ocr (TSV word boxes) and
' poppler-utils (PDF pages, PDF text); images and TIFF pages through System.Drawing.
Imports System.Drawing.Imaging
Imports System.IO
Imports PELMEVEL.OcrResults

Namespace Wrapper

    Friend Module Tesseract

        Friend Function RunTool(ByVal sExe As String, ByVal sArgs As String) As String
            Dim psi As New ProcessStartInfo(sExe, sArgs)
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardError = True
            Using p As Process = Process.Start(psi)
                Dim sErr = p.StandardError.ReadToEndAsync()
                Dim sOut As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New OcrEngineRecognitionException(sExe & ": " & sErr.Result)
                Return sOut
            End Using
        End Function

        Friend Function TempFile(ByVal sExt As String) As String
            Return Path.Combine(Path.GetTempPath(), "pelmevel_" & Guid.NewGuid().ToString("N") & sExt)
        End Function

        Friend Function Lang(ByVal emLanguage As Defines.DocumentLanguage) As String
            Dim sLang As String
            Select Case emLanguage
                Case Defines.DocumentLanguage.Dutch : sLang = "nld"
                Case Defines.DocumentLanguage.French : sLang = "fra"
                Case Defines.DocumentLanguage.German : sLang = "deu"
                Case Defines.DocumentLanguage.Italian : sLang = "ita"
                Case Defines.DocumentLanguage.Spanish : sLang = "spa"
                Case Defines.DocumentLanguage.Portuguese : sLang = "por"
                Case Defines.DocumentLanguage.Swedish : sLang = "swe"
                Case Defines.DocumentLanguage.Danish : sLang = "dan"
                Case Defines.DocumentLanguage.Norwegian : sLang = "nor"
                Case Defines.DocumentLanguage.LanguageFINNISH : sLang = "fin"
                Case Else : sLang = "eng"
            End Select
            ' Only installed language data can be used; English is always there.
            If sLang <> "eng" AndAlso Not RunTool("tesseract", "--list-langs").Contains(sLang) Then sLang = "eng"
            Return sLang
        End Function

        ''' <summary>Page images of a file as PNG files: each image frame, each PDF page (300 dpi).</summary>
        Friend Function PageFiles(ByVal sFile As String, ByRef bTemp As Boolean) As List(Of String)
            Dim lst As New List(Of String)
            bTemp = True
            If Path.GetExtension(sFile).ToLower = ".pdf" Then
                Dim sBase As String = TempFile("")
                RunTool("pdftoppm", "-r 300 -png """ & sFile & """ """ & sBase & """")
                lst.AddRange(Directory.GetFiles(Path.GetDirectoryName(sBase), Path.GetFileName(sBase) & "*.png"))
                lst.Sort()
                Return lst
            End If
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sFile)
                ' Every page goes to tesseract as PNG: it reads not all TIFF encodings.
                Dim n As Integer = img.GetFrameCount(FrameDimension.Page)
                For i As Integer = 0 To n - 1
                    img.SelectActiveFrame(FrameDimension.Page, i)
                    Dim sPage As String = TempFile(".png")
                    Using bmpPage As New Bitmap(img)
                        bmpPage.Save(sPage, ImageFormat.Png)
                    End Using
                    lst.Add(sPage)
                Next
            End Using
            Return lst
        End Function

        ''' <summary>One recognised page: lines of words from the TSV boxes, each word split into characters.</summary>
        Friend Function RecognizePage(ByVal sImage As String, ByVal sLang As String) As OcrEngineDocumentPage
            Dim oPage As New OcrEngineDocumentPage
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sImage)
                oPage.RecognizedRectangle = New Rectangle(0, 0, img.Width, img.Height)
            End Using
            Dim sTsv As String = RunTool("tesseract", """" & sImage & """ stdout -l " & sLang & " tsv")
            Dim oLine As OcrEngineRecognizedLine = Nothing
            Dim sLineKey As String = ""
            For Each sRow As String In sTsv.Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim f() As String = sRow.TrimEnd(ControlChars.Cr).Split(ControlChars.Tab)
                If f.Length < 12 OrElse f(0) <> "5" OrElse f(11).Trim = "" Then Continue For
                Dim sKey As String = f(2) & "." & f(3) & "." & f(4)
                Dim rc As New Rectangle(CInt(f(6)), CInt(f(7)), CInt(f(8)), CInt(f(9)))
                If sKey <> sLineKey Then
                    oLine = New OcrEngineRecognizedLine
                    oPage.AddLine(oLine)
                    sLineKey = sKey
                Else
                    oLine.AppendRecognizedText(" ")
                End If
                Dim sText As String = f(11).Trim
                Dim bSuspect As Boolean = Val(f(10)) < 60
                Dim oWord As New OcrEngineRecognizedWord
                oWord.RecognizedRectangle = rc
                oWord.AppendRecognizedText(sText)
                Dim w As Integer = Math.Max(1, rc.Width \ sText.Length)
                For i As Integer = 0 To sText.Length - 1
                    Dim oChar As New OcrEngineRecognizedCharacter
                    oChar.RecognizedRectangle = New Rectangle(rc.X + i * w, rc.Y, w, rc.Height)
                    oChar.AppendRecognizedText(sText(i))
                    oChar.CalcSuspectPercentage = If(bSuspect, 100, 0)
                    oWord.AddCharacter(oChar)
                Next
                oLine.AddWord(oWord)
                oLine.AppendRecognizedText(sText)
                oLine.RecognizedRectangle = If(oLine.Words.Count = 1, rc, Rectangle.Union(oLine.RecognizedRectangle, rc))
            Next
            Return oPage
        End Function

        Friend Function RecognizeFile(ByVal sFile As String, ByVal emLanguage As Defines.DocumentLanguage) As OcrEngineDocumentPageCollection
            Dim oPages As New OcrEngineDocumentPageCollection
            Dim sLang As String = Lang(emLanguage)
            Dim bTemp As Boolean
            Dim lst As List(Of String) = PageFiles(sFile, bTemp)
            For Each sPage As String In lst
                Dim oPage As OcrEngineDocumentPage = RecognizePage(sPage, sLang)
                oPage.FileName = sFile
                oPages.Add(oPage)
                If bTemp Then File.Delete(sPage)
            Next
            Return oPages
        End Function

        ''' <summary>Pages made from plain text: a page per form feed (one that ends the text starts none), a line per text line, words split on blanks.</summary>
        Friend Function TextPages(ByVal sText As String) As OcrEngineDocumentPageCollection
            Dim oPages As New OcrEngineDocumentPageCollection
            For Each sPageText As String In sText.TrimEnd(ControlChars.FormFeed).Split(ControlChars.FormFeed)
                Dim oPage As New OcrEngineDocumentPage
                Dim y As Integer = 0
                For Each sLine As String In sPageText.Replace(ControlChars.Cr, "").Split(ControlChars.Lf)
                    y += 1
                    If sLine.Trim = "" Then Continue For
                    Dim oLine As New OcrEngineRecognizedLine
                    Dim x As Integer = 0
                    For Each sWord As String In sLine.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                        Dim oWord As New OcrEngineRecognizedWord
                        oWord.RecognizedRectangle = New Rectangle(sLine.IndexOf(sWord, x) * 10, y * 20, sWord.Length * 10, 20)
                        x = sLine.IndexOf(sWord, x) + sWord.Length
                        oWord.AppendRecognizedText(sWord)
                        For i As Integer = 0 To sWord.Length - 1
                            Dim oChar As New OcrEngineRecognizedCharacter
                            oChar.RecognizedRectangle = New Rectangle(oWord.RecognizedRectangle.X + i * 10, y * 20, 10, 20)
                            oChar.AppendRecognizedText(sWord(i))
                            oWord.AddCharacter(oChar)
                        Next
                        If oLine.Words.Count > 0 Then oLine.AppendRecognizedText(" ")
                        oLine.AddWord(oWord)
                        oLine.AppendRecognizedText(sWord)
                        oLine.RecognizedRectangle = If(oLine.Words.Count = 1, oWord.RecognizedRectangle, Rectangle.Union(oLine.RecognizedRectangle, oWord.RecognizedRectangle))
                    Next
                    oPage.AddLine(oLine)
                Next
                oPage.RecognizedRectangle = New Rectangle(0, 0, 2000, Math.Max(1, y) * 20)
                oPages.Add(oPage)
            Next
            Return oPages
        End Function

    End Module

End Namespace

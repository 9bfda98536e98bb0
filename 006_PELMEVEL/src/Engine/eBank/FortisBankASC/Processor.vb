' Converts a bank statement text file into a quoted MT940-style temporary file, then drives the
' base class pipeline over it: read, turn into name-value pairs, transform, optionally match and
' edit, and save with three header tags. The private reader must run first in Start, because
' StartMT940Reader reads mTemporaryFile, which that reader writes. Bank-account lookups that reach
' OnBankAccount are forwarded as the OcrLibBankInfo event, and the handlers' answers are copied
' back into the original arguments.
Imports PELMEVEL.Engine.Import.eBank

Namespace Engine.eBank.FortisBankASC
Public Class Processor
    Inherits MT940ProcessorBase

    ''' <summary>
    ''' Raised once per OnBankAccount call with a separate args object; whatever handlers leave in
    ''' that object is copied back to the caller's arguments.
    ''' </summary>
    Public Event OcrLibBankInfo As PELMEVEL.InvoiceLib.OcrLibBankAccountEventHandler

    Public Sub New(ByVal generalPatterns As PELMEVEL.Wrapper.eBank.Shared.PatternCollection, ByVal specificPatterns As PELMEVEL.Wrapper.eBank.Shared.PatternCollection, ByVal privateAccounts As Wrapper.eBank.Shared.PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Wrapper.eBank.Shared.Line86Collection)
        MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
    End Sub


    ''' <summary>
    ''' Steps run in a fixed order: the input is rewritten into mTemporaryFile, that file goes to
    ''' the base MT940 reader, and the parsed data is turned into name-value pairs and transformed
    ''' before anything is matched or saved.
    ''' </summary>
    Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)

        Me.ReadFortisFile()
        Me.StartMT940Reader("fortis", Me.mTemporaryFile)

        'Begin processing...
        Me.TransformMT940ToNVP()
        Me.TransformNVP()

        ' With bConvertFile True, matching against bankSearchFormats is skipped, so the output is
        ' only the reformatted statement.
        If bConvertFile = False Then
            Me.MatchAndEdit(bankSearchFormats)
        End If
        Me.SaveNewMT940File()
    End Sub

    ''' <summary>
    ''' Builds a new args object from four of the incoming values and raises the event with it. It
    ''' then copies all eight fields back, so values in the new object, including HasInvoice,
    ''' HasFirm, FirstBankAccount and LedgerCode, replace those in e.
    ''' </summary>
    Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs)
        Dim args As New PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)
        Me.OnOcrLibBankInfo(args)

        e.ActionType = args.ActionType
        e.FirmId = args.FirmId
        e.HasInvoice = args.HasInvoice
        e.HasFirm = args.HasFirm
        e.BankAccount = args.BankAccount
        e.FirstBankAccount = args.FirstBankAccount
        e.LedgerCode = args.LedgerCode
        e.IsCredit = args.IsCredit
    End Sub

    Friend Sub OnOcrLibBankInfo(ByVal e As PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs)
        RaiseEvent OcrLibBankInfo(Me, e)
    End Sub

    ''' <summary>
    ''' Parameterless overload that passes the quoted :20:, :60F: and :62F: tags as header lines to
    ''' the base overload.
    ''' </summary>
    Private Overloads Sub SaveNewMT940File()
        Dim headers As New List(Of PELMEVEL.Wrapper.eBank.Shared.HeaderLine)

        headers.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(ControlChars.Quote & ":20:" & ControlChars.Quote))
        headers.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(ControlChars.Quote & ":60F:" & ControlChars.Quote))
        headers.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(ControlChars.Quote & ":62F:" & ControlChars.Quote))

        SaveNewMT940File(headers)
    End Sub

    ''' <summary>
    ''' Reads the whole input with the system default encoding and walks its lines with an
    ''' isConverting flag that switches between tag lines and free-text lines. The joined result is
    ''' appended to mTemporaryFile. Tag lines open quoted fields; free-text lines either start a new
    ''' output line or, when marked with '&gt;', continue the current one.
    ''' </summary>
    Private Sub ReadFortisFile()
        Dim oRead As System.IO.FileStream = New System.IO.FileStream(mInputFile, IO.FileMode.Open, IO.FileAccess.Read)
        Dim oReader As System.IO.StreamReader = New System.IO.StreamReader(oRead, System.Text.Encoding.Default)

        Const cSTOP As String = "<BR>"
        Const c650Keyword As String = """Beste"
        Const c634Key As String = "ABNANL2A" 'MT 950 lines
        Const c803Key As String = "REK,,04"
        Const c802Key As String = ""
        Const c000PADString As String = ""
        Const c803Final As String = ""

        Const cKBCString As String = ">"
        Const cFortisString As String = "<"
        Const cXXVString As String = "XXV"

        Const c60Key As String = ":60"
        Const c86Key As String = ":86"

        Const c62Key As String = ":62"

        Dim strbuf As String = oReader.ReadToEnd
        oReader.Close()

        ' Splitting on LF with empty entries removed drops blank lines, so the indexes below count
        ' only non-empty lines.
        Dim arrayOfLines() As String = strbuf.Split(New String() {Chr(10)}, StringSplitOptions.RemoveEmptyEntries)

        Dim isConverting As Boolean = True

        Dim newLine As String = ""

        'Support for the BE CSL
        Dim BETypePerLine As String = arrayOfLines(1).Substring(arrayOfLines(1).IndexOf("/") + 1)

        Dim bInner As Boolean = False
        Dim isGeneratedLine As Boolean = False

        ' Stops one short of the end because the last line is appended separately after the loop.
        For i As Integer = 0 To arrayOfLines.Length - 2

            ' Lines of three or fewer characters after trimming are skipped, which also keeps the
            ' Substring(0, 3) calls below in range.
            If arrayOfLines(i).Trim.Length > 3 Then
                If isConverting = True Then

                    If arrayOfLines(i).Substring(0, 3) = c60Key Then
                        ' A :60 line starts a new record: an LF is added unless this is the first
                        ' output, and only the quoted tag is written, not the rest of the line.
                        newLine &= If(newLine <> "", vbLf, "") & ControlChars.Quote & c60Key & ControlChars.Quote
                    ElseIf arrayOfLines(i).Substring(0, 3) = c86Key Then
                        ' The whole source line, tag included, follows the quoted tag and a colon.
                        ' So ':86:TEXT' yields the quoted :86, a colon, and then ':86:TEXT' with
                        ' c803Key removed and passed through TrimSpaces.
                        newLine &= ControlChars.Quote & c86Key & ControlChars.Quote & ":" & Manager.TrimSpaces(arrayOfLines(i).TrimEnd(CChar(" ")).Replace(c803Key, ""))
                    ElseIf arrayOfLines(i).Substring(0, 3) = c62Key Then
                        newLine &= ControlChars.Quote & c62Key & ControlChars.Quote & ":" & Manager.TrimSpaces(arrayOfLines(i).TrimEnd(CChar(" ")))
                    ElseIf Text.RegularExpressions.Regex.Match(arrayOfLines(i).Substring(0, Math.Min(5, arrayOfLines(i).Length)), "(:\d{2}(?:\w)?:)").Success = True Then
                        newLine &= ControlChars.Quote & ":" & ":" & ControlChars.Quote & ":" & Manager.TrimSpaces(arrayOfLines(i).TrimEnd(CChar(" ")))
                    Else
                        ' No tag found: the flag flips and the same line is handled at once by the
                        ' free-text branch below.
                        isConverting = False
                    End If
                End If
                If isConverting = False Then
                    ' A tag line ends the free-text run and switches back to converting for the
                    ' following lines.
                    If Text.RegularExpressions.Regex.Match(arrayOfLines(i).Substring(0, Math.Min(5, arrayOfLines(i).Length)), "(:\d{2}(?:\w)?:)").Success = True Then
                        newLine &= ControlChars.Quote & ":" & ":" & ControlChars.Quote & ":" & Manager.TrimSpaces(arrayOfLines(i).TrimEnd(CChar(" ")))
                        isConverting = True
                    Else
                        Dim line As String = ""
                        ' Marker lines begin with the c650Keyword text (which includes a leading
                        ' quote), '>' or '<'. Once one is seen, isGeneratedLine stays True for the
                        ' rest of the file.
                        If arrayOfLines(i).StartsWith(c650Keyword, StringComparison.Ordinal) OrElse arrayOfLines(i).Substring(0, 1) = cKBCString OrElse _
                        arrayOfLines(i).StartsWith(cFortisString, StringComparison.Ordinal) Then
                            isGeneratedLine = True
                            line = arrayOfLines(i).Replace(cSTOP, BETypePerLine & " ")
                            ' A '>' line loses its first three characters and sets bInner, so it
                            ' is joined onto the current output line instead of starting a new
                            ' one.
                            If line.Chars(0) = cKBCString Then
                                line = line.Substring(3)
                                bInner = True
                            End If

                            'This is populating for all the fields
                            If arrayOfLines(i).Substring(0, 4) = cXXVString Then
                                Dim fieldValue As String = arrayOfLines(i).Substring(4).Replace(c802Key, "")
                                Dim businessCode As String = arrayOfLines(i).Substring(arrayOfLines(i).Length - 12, 12)
                                If businessCode = c000PADString Then
                                    line = arrayOfLines(i).Substring(0, 4)
                                ElseIf businessCode.Substring(1, 1) <> "0" Then
                                    fieldValue = fieldValue.Substring(0, fieldValue.Length - 13)
                                    line = arrayOfLines(i).Substring(0, 4) & businessCode & " " & fieldValue
                                Else
                                    'Do a nice padding of 0000
                                    Dim paddedBusinessCode As String = "000+" & businessCode.Replace(".", "")
                                    businessCode = ""
                                    For k As Integer = 0 To 10
                                        If paddedBusinessCode.Substring(k, 1) <> "0" Then
                                            businessCode &= paddedBusinessCode.Substring(k)
                                            Exit For
                                        Else
                                            businessCode &= " "
                                        End If
                                    Next k

                                    fieldValue = fieldValue.Substring(0, fieldValue.Length - 13)
                                    line = arrayOfLines(i).Substring(0, 4) & c803Final & businessCode & " " & fieldValue
                                End If
                            End If

                            If arrayOfLines(i).Substring(0, 4) = c803Key Then
                                Dim firstPart As String = line.Substring(0, 15)

                                Dim lastPart As String = arrayOfLines(i).Replace(firstPart, "")
                                Dim ucnt As Integer = 0
                                For ucnt = 0 To 11
                                    If lastPart.Substring(ucnt, 1) <> "0" Then
                                        lastPart = lastPart.Substring(ucnt)
                                        Exit For
                                    End If
                                Next
                                line = firstPart & lastPart
                            End If

                        ElseIf isGeneratedLine = False Then
                            line = arrayOfLines(i)
                        Else
                            line = ""
                        End If

                        If line <> "" Then

                            If bInner = True Then
                                ' A space separates the joined text unless the output is under
                                ' four characters or already ends with c634Key.
                                If newLine.Length >= 4 AndAlso Not newLine.EndsWith(c634Key, StringComparison.Ordinal) Then
                                    newLine &= " " & Manager.TrimSpaces(line)
                                Else
                                    newLine &= Manager.TrimSpaces(line)
                                End If

                            Else
                                ' Other lines close the current quoted value and start a new
                                ' output line.
                                newLine &= ControlChars.Quote & vbLf & Manager.TrimSpaces(line)
                            End If
                        End If

                        ' bInner applies only to the line that set it.
                        bInner = False
                    End If
                End If
            End If
        Next
        ' The last line, excluded from the loop, is appended after a quote with no tag checks.
        newLine &= ControlChars.Quote & Manager.TrimSpaces(arrayOfLines(arrayOfLines.Length - 1))
        ' The writer opens in append mode, so any text already in the temporary file stays ahead
        ' of this output.
        Dim swWriter As New IO.StreamWriter(mTemporaryFile, True)
        swWriter.Write(newLine)
        swWriter.Close()
    End Sub
End Class
End Namespace

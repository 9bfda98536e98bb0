' Converts an SNS bank statement export into a reshaped MT940 temporary file, then runs the MT940
' pipeline inherited from the base processor to parse, transform, optionally match and save it.
' Start fixes the order of these steps. The raw file is rewritten to mTemporaryFile, the reader
' consumes that file, and the name-value data is transformed. Matching runs only when the file is
' not merely being converted, and the result is saved with three fixed header lines. During
' matching, bank account queries from the base class arrive through OnBankAccount and are
' forwarded as the OcrLibBankInfo event, and the handler's answers are copied back to the caller.
Imports PELMEVEL.Engine.Import
Imports PELMEVEL.Engine.Import.eBank
Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.InvoiceLib

Namespace Engine.eBank.SNS_MT940
    ''' <summary>
    ''' This class handles SNS Bank reading files
    ''' </summary>
    Friend Class Processor
        Inherits MT940ProcessorBase

        ''' <summary>
        ''' Raised for each bank account query forwarded from OnBankAccount; handlers edit the
        ''' argument object they receive, and those edits are then returned to the base class.
        ''' </summary>
        Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler

        Public Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, ByVal privateAccounts As PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Line86Collection)
            ' lines86 is passed on by reference, so the base class works on the caller's
            ' collection variable.
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
        End Sub


        Friend Sub OnOcrLibBankInfo(ByVal e As OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankInfo(Me, e)
        End Sub

        ''' <summary>
        ''' bankSearchFormats is used only by MatchAndEdit, so it is ignored when bConvertFile is
        ''' True and the file is converted without matching.
        ''' </summary>
        Public Sub [Start](ByVal bankSearchFormats As OcrLibGlobals, bConvertFile As Boolean)
            ' This must run first because it writes mTemporaryFile, which the reader below
            ' consumes.
            ReadandWriteSNSFile()

            'Read and convert to NVP
            StartMT940Reader("sns", mTemporaryFile)

            'Transform the NVP object holding all information
            TransformMT940ToNVP()

            TransformNVP()

            If Not bConvertFile Then
                MatchAndEdit(bankSearchFormats)
            End If

            SaveNewMT940File()

        End Sub

        ''' <summary>
        ''' Handlers receive a fresh argument object, so the original e changes only through the
        ''' explicit copy-back below; a field missing from that list never reaches the base class.
        ''' </summary>
        Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)
            'First create a new argument to pass to super class
            Dim oNewBankEventArgs As New OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, _
                                                                        e.FirmId, e.IsCredit)

            '1. This method will cause GUI to be displayed and wait for input by user
            OnOcrLibBankInfo(oNewBankEventArgs)

            'Return values
            e.ActionType = oNewBankEventArgs.ActionType
            ' HasInvoice, HasFirm, FirstBankAccount and LedgerCode were not given to the new
            ' object's constructor, so their values here come from the handler or from that
            ' constructor's defaults.
            e.FirmId = oNewBankEventArgs.FirmId
            e.HasInvoice = oNewBankEventArgs.HasInvoice
            e.HasFirm = oNewBankEventArgs.HasFirm
            e.BankAccount = oNewBankEventArgs.BankAccount
            e.FirstBankAccount = oNewBankEventArgs.FirstBankAccount
            e.LedgerCode = oNewBankEventArgs.LedgerCode
            e.IsCredit = oNewBankEventArgs.IsCredit
        End Sub

        ''' <summary>
        ''' Supplies the three fixed header lines from CommonConstants and delegates to the base
        ''' overload that takes a header list.
        ''' </summary>
        Private Overloads Sub SaveNewMT940File()

            Dim oNewHeaderLines As New List(Of HeaderLine)()

            oNewHeaderLines.Add(New HeaderLine(CommonConstants._1_MT940))
            oNewHeaderLines.Add(New HeaderLine(CommonConstants._2_MT940))
            oNewHeaderLines.Add(New HeaderLine(CommonConstants._3_MT940))

            'Save the content
            SaveNewMT940File(oNewHeaderLines)

        End Sub

        ''' <summary>
        ''' Reads the whole input file, rebuilds it line by line into strCompleted and appends the
        ''' result to mTemporaryFile. txtnextline switches between header handling and body
        ''' handling.
        ''' </summary>
        Private Sub ReadandWriteSNSFile()
            Dim fs As System.IO.FileStream
            Dim sr As System.IO.StreamReader
            Dim strData As String
            Dim strDatas As String()
            Dim txtnextline As Boolean
            Dim strCompleted As String
            Dim strTextLine As String
            Dim strAmountLine As String
            Dim strAmount As String
            Dim strKID As String
            Dim strDate As String
            Dim strKIDCurrentLine As String
            Dim strAccountCurrentLine As String
            Dim strContinuingLine As String
            Dim bTextCreated As Boolean
            Dim scurrent As Integer
            Dim sw As System.IO.StreamWriter

            fs = New System.IO.FileStream(mInputFile, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New System.IO.StreamReader(fs, System.Text.Encoding.Default)
            strData = sr.ReadToEnd()
            sr.Close()

            ' RemoveEmptyEntries drops blank lines, so the indexes below count only non-empty
            ' lines; input with bare LF line endings stays a single element.
            strDatas = strData.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

            txtnextline = True
            strCompleted = ""

            ' The loop starts at index 1, so the first non-empty line is never copied.
            For i As Integer = 1 To strDatas.Length - 1

                ' Lines of three characters or fewer after trimming are dropped; this check also
                ' keeps Substring(0, 4) below in range.
                If strDatas(i).Trim.Length > 3 Then

                    ' In header mode, a line that matches none of the header patterns turns header
                    ' mode off and falls through to the body handling in the same iteration.
                    If txtnextline Then

                        If strDatas(i).Substring(0, 4) = ":25:" Then
                            ' When the fourth line after the :25: line contains the fixed digit
                            ' string, a fixed account line is written instead of the :25: line. A
                            ' blank line is placed before it for every statement after the first.
                            If i + 4 < strDatas.Length AndAlso strDatas(i + 4).IndexOf("90401171098") <> -1 Then 'Check to see if own account number
                                strCompleted &= If(strCompleted <> "", vbCrLf & vbCrLf, "")
                                strCompleted &= "NO8390401171098" & vbCrLf
                                Continue For
                            Else

                                scurrent = 0
                                scurrent = i

                                ' Otherwise the loop scans forward for the first :61: line that
                                ' starts with six digits.
                                Do While scurrent < strDatas.Length

                                    If System.Text.RegularExpressions.Regex.Match(strDatas(scurrent), _
                                        "^\:61:\d{6}").Success Then

                                        i = scurrent
                                        Exit Do

                                    End If

                                    scurrent = scurrent + 1
                                Loop

                                ' If the scan runs past the end, i differs from scurrent and all
                                ' remaining lines are abandoned, though the text built so far is
                                ' still written.
                                If i = scurrent Then

                                Else
                                    Exit For
                                End If

                                ' With the loop's own increment, processing resumes three lines
                                ' after the :61: line, so that line and the two after it are not
                                ' copied; for example, a :61: line at index 7 resumes at 10.
                                i += 2
                                Continue For
                            End If
                        ElseIf strDatas(i).Substring(0, 3) = ":28" Then
                            strCompleted &= vbCrLf & ":28:" & Manager.TrimSpaces(strDatas(i).TrimEnd(" "c))
                            Continue For
                        ElseIf System.Text.RegularExpressions.Regex.Match(strDatas(i), _
                                        "^\:86:\d{6}").Success Then
                            ' Every ":86:" in the line is replaced with ":86:/MTRF-".
                            strCompleted &= vbCrLf & ":86:" & Manager.TrimSpaces(strDatas(i).TrimEnd(" "c). _
                                Replace(System.Text.RegularExpressions.Regex.Match(strDatas(i).Substring(0, 5), _
                                        "\:86:").Value, ":86:/MTRF-"))
                            Continue For
                        ElseIf System.Text.RegularExpressions.Regex.Match(strDatas(i), _
                                        "^\:60F:C\d{6}").Success Then
                            strCompleted &= vbCrLf & Manager.TrimSpaces(strDatas(i).TrimEnd(" "c))
                            Continue For
                        Else
                            txtnextline = False
                        End If
                    End If

                    If System.Text.RegularExpressions.Regex.Match(strDatas(i).Substring(0, Math.Min(5, strDatas(i).Length)), _
                                        "\:61:\d{6}").Success Then
                        strCompleted &= vbCrLf & Manager.TrimSpaces(strDatas(i).TrimEnd(" "c))
                        i += 2
                        txtnextline = True
                    ElseIf strDatas(i).Length > 14 AndAlso strDatas(i).Substring(0, 4) = ":86:" Then

                        strTextLine = ""
                        ' Everything from position 14 on is kept as the amount part with "NOK "
                        ' removed; the length check above keeps Substring(4, 10) below in range.
                        strAmountLine = strDatas(i).Substring(14).Replace("NOK ", "")
                        ' Characters 4 to 13 hold either a reference or a keyword such as "BERI
                        ' Mottaker" or "KID".
                        strDate = strDatas(i).Substring(4, 10)

                        If strDatas(i).Substring(4).StartsWith("BERI" & " " & "Mottaker") Then
                            strTextLine = strAmountLine.TrimStart(" "c)
                        ElseIf strDate.Substring(0, 3).ToUpper = "KID" Then
                            strKIDCurrentLine = "KID" & " +" & strDate.Substring(1, 9)

                            strDate = ""

                            ' Replaces each leading "0" of strKIDCurrentLine with a space and
                            ' keeps the rest from the first other character onward.
                            For m As Integer = 0 To 10
                                If strKIDCurrentLine.Substring(m, 1) <> "0" Then
                                    strDate &= strKIDCurrentLine.Substring(m)
                                    Exit For
                                Else
                                    strDate &= " "
                                End If
                            Next

                            strTextLine = "KIDS" & " "c & strDate & " " & strAmountLine
                        ElseIf strDate.Length = 10 Then
                            strTextLine = strDate.Substring(0, 3) & "." & strDate.Substring(3, 2) & "." & strDate.Substring(5, 2) & "." & strDate.Substring(7, 3) & " "c & _
                                strAmountLine.TrimStart(" "c)
                        ElseIf strDate.Length = 9 Then
                            strTextLine = strDate.Substring(0, 2) & "." & strDate.Substring(2, 2) & "." & strDate.Substring(4, 2) & "." & strDate.Substring(6, 3) & " "c & _
                                strAmountLine.TrimStart(" "c)
                        End If

                        ' Each long :86: line is rewritten as ":86:/MTRF-" followed by the built
                        ' text; strTextLine stays empty when no branch above applied.
                        strCompleted &= vbCrLf & ":86:/MTRF-" & Manager.TrimSpaces(strTextLine.TrimEnd(" "c))
                    ElseIf strDatas(i).Substring(0, 1) = ":" Then
                        ' Any other tag line starts a new output line.
                        strCompleted &= vbCrLf & Manager.TrimSpaces(strDatas(i)).TrimEnd(" "c)
                    Else
                        ' Untagged lines are continuation text and are joined to the previous
                        ' output line with one space.
                        strCompleted &= " " & Manager.TrimSpaces(strDatas(i)).TrimEnd(" "c)
                    End If

                End If
            Next

            ' The file is opened in append mode, so existing content in mTemporaryFile is kept and
            ' the new text follows it without a final line break.
            sw = New System.IO.StreamWriter(Me.mTemporaryFile, True)
            sw.Write(strCompleted)
            sw.Close()

        End Sub
    End Class
End Namespace

' Converts a CenE bank export into MT940 text and runs it through the shared MT940 steps of the
' base class. Start first reads the input, splits it on the "000086" marker and rebuilds the
' segments into tagged lines appended to mTemporaryFile. The base reader then loads that temporary
' file, so ReadCenEFile must run before StartMT940Reader. The name-value transforms, optional
' matching and a save with three fixed header lines follow. Account lookups raised by the base
' class during matching are relayed to callers through the OcrLibBankInfo event.
Namespace Engine.eBank.CenE_MT940
    Public Class Processor
        Inherits Import.eBank.MT940ProcessorBase

        Public Sub New(ByVal generalPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal specificPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal privateAccounts As Wrapper.eBank.Shared.PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Wrapper.eBank.Shared.Line86Collection)
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
        End Sub

        ''' <summary>
        ''' Raised from OnBankAccount with a copy of the lookup arguments; what handlers set on that
        ''' copy is written back to the base class's arguments.
        ''' </summary>
        Public Event OcrLibBankInfo As InvoiceLib.OcrLibBankAccountEventHandler

        Friend Sub OnOcrLibBankInfo(ByVal e As InvoiceLib.OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankInfo(Me, e)
        End Sub

        ''' <summary>
        ''' With bConvertFile True the matching step is skipped, so the file is only converted and
        ''' saved; the order is fixed because each step reads what the previous one produced.
        ''' </summary>
        Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)
            ReadCenEFile()
            StartMT940Reader("cene", mTemporaryFile)
            TransformMT940ToNVP()
            TransformNVP()
            If Not bConvertFile Then
                MatchAndEdit(bankSearchFormats)
            End If
            SaveNewMT940File()
        End Sub

        ''' <summary>
        ''' Only ActionType, BankAccount, FirmId and IsCredit go into the new arguments; the other
        ''' fields read back below come from the handlers alone.
        ''' </summary>
        Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As InvoiceLib.OcrLibBankAccountEventArgs)
            Dim bankAccountArgs As New InvoiceLib.OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)

            Me.OnOcrLibBankInfo(bankAccountArgs)
            e.ActionType = bankAccountArgs.ActionType
            e.FirmId = bankAccountArgs.FirmId
            e.HasInvoice = bankAccountArgs.HasInvoice
            e.HasFirm = bankAccountArgs.HasFirm

            e.BankAccount = bankAccountArgs.BankAccount
            e.FirstBankAccount = bankAccountArgs.FirstBankAccount
            e.LedgerCode = bankAccountArgs.LedgerCode


            e.IsCredit = bankAccountArgs.IsCredit
        End Sub

        ''' <summary>
        ''' Final save for this format: the fixed :20:, :21: and group-name lines go as headers to
        ''' the base class's SaveNewMT940File overload.
        ''' </summary>
        Private Overloads Sub SaveNewMT940File()
            Dim headerlines As New List(Of Wrapper.eBank.Shared.HeaderLine)

            headerlines.Add(New Wrapper.eBank.Shared.HeaderLine(Texts.part20fixed))
            headerlines.Add(New Wrapper.eBank.Shared.HeaderLine(Texts.fixed61Tag))
            headerlines.Add(New Wrapper.eBank.Shared.HeaderLine(Texts.partagoo_groupname))
            SaveNewMT940File(headerlines)
        End Sub

        ''' <summary>
        ''' Reads the whole input with the system default encoding. isFirstGroupLine is True while
        ''' the loop is in a group's header lines, where remittance and reference markers are
        ''' recognised; the first other line clears it, and a five-digit line sets it again.
        ''' </summary>
        Private Sub ReadCenEFile()

            Dim myFileStream As New IO.FileStream(mInputFile, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New IO.StreamReader(myFileStream, System.Text.Encoding.Default)
            Dim content As String = sr.ReadToEnd
            sr.Close()
            Dim lines() As String
            Dim isFirstGroupLine As Boolean = True

            ' Empty segments are dropped; the loop skips the first three segments and the last
            ' one, so input with fewer than five segments yields no content.
            lines = content.Split(New String() {Texts.lineSeperator}, StringSplitOptions.RemoveEmptyEntries)
            content = ""
            For i As Integer = 3 To lines.Length - 2
                ' Segments of three or fewer non-blank characters are ignored; the rest have at
                ' least four characters, so Substring(0, 4) below cannot fail.
                If lines(i).Trim.Length > 3 Then
                    If isFirstGroupLine Then
                        ' A "0086" line closes the previous group with CRLF (none before the
                        ' first) and opens "REK.UITTR/"; its own text is not kept.
                        If lines(i).Substring(0, 4) = Texts.lineRemittance Then
                            content &= If(content <> "", Texts.lineEnder, "")
                            content &= Texts.newPartRemittance
                            Continue For
                        ElseIf lines(i).Substring(0, 4) = Texts.payperReference Then
                            content &= Texts.newPartPayperReference & Manager.TrimSpaces(lines(i).TrimEnd(New Char() {" "c}))
                            Continue For
                        ElseIf System.Text.RegularExpressions.Regex.Match(lines(i).Substring(0, Math.Min(5, lines(i).Length)), Texts.patternNumberReference).Success Then
                            content &= Texts.newPartRemittance & Manager.TrimSpaces(lines(i).TrimEnd(New Char() {" "c}).Replace(System.Text.RegularExpressions.Regex.Match(lines(i).Substring(0, Math.Min(5, lines(i).Length)), Texts.matcherPattern).Value, Texts.forReplaceBy))
                            Continue For
                        ElseIf System.Text.RegularExpressions.Regex.Match(lines(i).Substring(0, Math.Min(5, lines(i).Length)), Texts.patternRemittance).Success Then
                            content &= Texts.newPartRemittance & Manager.TrimSpaces(lines(i).TrimEnd(New Char() {" "c}))
                            Continue For
                        Else
                            ' Any other line ends the header state and is handled by the body
                            ' rules below in this same pass.
                            isFirstGroupLine = False
                        End If
                    End If

                    ' A line starting with five digits becomes a "Per betaling op " line; i += 5
                    ' plus the loop step skips the next five segments, and the header state
                    ' restarts.
                    If System.Text.RegularExpressions.Regex.Match(lines(i).Substring(0, Math.Min(5, lines(i).Length)), Texts.patternPerBetaling).Success Then
                        content &= Texts.remittanceInfo & Manager.TrimSpaces(lines(i).TrimEnd(New Char() {" "c}))
                        i += 5
                        isFirstGroupLine = True
                    ElseIf lines(i).Length > 14 AndAlso lines(i).Substring(0, 4) = Texts.payFromAccountTag Then
                        Dim datePart As String
                        Dim cenEYear As String
                        Dim countYear As Integer
                        Dim description As String = ""
                        Dim dateString As String
                        datePart = lines(i).Substring(14).Replace(Texts.forReplaceBy, "")
                        dateString = lines(i).Substring(5, 10)
                        If Not Manager.IsNumeric(dateString, 100) Then
                            description = lines(i).Substring(4).TrimStart(New Char() {" "c})
                        Else
                            ' A value starting with "20" is rebuilt from "0: 20" plus characters 1
                            ' to 9: "2012345678" gives "0: 20012345678", the loop pads one space
                            ' and stops at the colon, giving " : 20012345678".
                            If dateString.Substring(0, 2).ToUpper() = Texts.cenEDateYear Then
                                cenEYear = Texts.cenEAddYear & dateString.Substring(1, 9)
                                dateString = ""
                                For countYear = 0 To 10
                                    If cenEYear.Substring(countYear, 1) <> "0" Then
                                        dateString &= cenEYear.Substring(countYear)
                                        Exit For
                                    Else
                                        dateString &= " "
                                    End If
                                Next
                                description = Texts.cenEsinceGirotoPost & dateString & " " & datePart
                            Else
                                If dateString.Length = 10 Then
                                    description = dateString.Substring(0, 3) & "." & dateString.Substring(3, 2) & "." & dateString.Substring(5, 2) & "." & dateString.Substring(7, 3) & " " & datePart.TrimStart(New Char() {" "c})
                                ElseIf dateString.Length = 9 Then
                                    description = dateString.Substring(0, 2) & "." & dateString.Substring(2, 2) & "." & dateString.Substring(4, 2) & "." & dateString.Substring(6, 3) & " " & datePart.TrimStart(New Char() {" "c})
                                End If
                            End If
                        End If
                        ' Appended to the current content with no separator, keeping the "//ZT"
                        ' tag in front.
                        content &= Texts.nothing & Manager.TrimSpaces(lines(i).Substring(0, 4) & description.TrimEnd(New Char() {" "c}))
                    ElseIf lines(i).Substring(0, 1) = ":" Then
                        content &= Texts.partialDescriptionHeader & Manager.TrimSpaces(lines(i).TrimEnd(New Char() {" "c}))
                    Else
                        content &= Texts.partialDescription & Manager.TrimSpaces(lines(i).TrimEnd(New Char() {" "c}))
                    End If
                End If
            Next

            ' The writer appends, so text already in mTemporaryFile stays in front of this
            ' content.
            Dim newFile As New IO.StreamWriter(mTemporaryFile, True)
            newFile.Write(content)
            newFile.Close()
        End Sub
    End Class
End Namespace

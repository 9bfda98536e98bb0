' Turns a bank statement export into an MT940 file, then hands it to the base class to read,
' transform, optionally match and write out again. Start parses the input with a fixed pattern
' into mMainNVP, reshapes those fields in a fixed order and writes MT940 text to mTemporaryFile.
' MT940Start instead rebuilds the text line by line from the input and appends it to
' mTemporaryFile. Both paths then read that file back and finish with the same base-class steps.
' Bank-account lookups raised by the base class are relayed through the OcrLibBankInfo event, and
' the handler's answers are copied back.
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Wrapper.eBank
Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.Wrapper.eBank.Shared.MT940Library

Namespace Engine.eBank.INGBankASC

    ''' <summary>
    ''' mMainNVP, mInputFile and mTemporaryFile are not declared here; they come from
    ''' MT940ProcessorBase and are shared by every step below.
    ''' </summary>
    Public Class Processor
        Inherits PELMEVEL.Engine.Import.eBank.MT940ProcessorBase

        ''' <summary>
        ''' Raised from OnBankAccount with a copy of the base class's arguments; whatever the
        ''' handler sets on that copy is written back to the original.
        ''' </summary>
        Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler

        ''' <summary>
        ''' Friend scope lets other code in the same assembly raise the event.
        ''' </summary>
        Friend Sub OnOcrLibBankInfo(ByVal e As OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankInfo(Me, e)
        End Sub

        ''' <summary>
        ''' Every argument is forwarded unchanged to the base constructor; lines86 is passed ByRef,
        ''' so the base may replace the caller's collection.
        ''' </summary>
        Public Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, ByVal privateAccounts As PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Line86Collection)
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
        End Sub

        ''' <summary>
        ''' bankSearchFormats is only used when bConvertFile is False; with True the file is
        ''' converted and rewritten without any matching.
        ''' </summary>
        Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)

            ' ProcessData writes mTemporaryFile through the parameterless SaveNewMT940File, so it
            ' must finish before StartMT940Reader opens that file.
            ReadINGFile()
            ProcessData()
            StartMT940Reader("ing", mTemporaryFile)

            TransformMT940ToNVP()
            TransformNVP()

            ' UpdateNewMT940File runs in both cases, so a pure conversion still produces the
            ' output file with the three header lines.
            If Not bConvertFile Then MatchAndEdit(bankSearchFormats)
            UpdateNewMT940File()
        End Sub

        ''' <summary>
        ''' Same sequence as Start, but ProcessFile replaces ReadINGFile and ProcessData, so no NVP
        ''' reshaping happens before the reader runs.
        ''' </summary>
        Public Sub MT940Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)

            ProcessFile()
            StartMT940Reader("ing", mTemporaryFile)

            TransformMT940ToNVP()
            TransformNVP()

            If Not bConvertFile Then MatchAndEdit(bankSearchFormats)
            UpdateNewMT940File()
        End Sub

        Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)

            ' Only ActionType, BankAccount, FirmId and IsCredit go into the copy's constructor;
            ' HasInvoice, HasFirm, FirstBankAccount and LedgerCode start at whatever that
            ' constructor sets.
            Dim evArg As New OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)

            ' With no handler attached, RaiseEvent does nothing, and the copy's values are still
            ' written back below.
            Me.OnOcrLibBankInfo(evArg)

            ' All eight properties are overwritten on e, including the four the handler may never
            ' have touched.
            e.ActionType = evArg.ActionType
            e.FirmId = evArg.FirmId
            e.HasInvoice = evArg.HasInvoice
            e.HasFirm = evArg.HasFirm
            e.BankAccount = evArg.BankAccount
            e.FirstBankAccount = evArg.FirstBankAccount
            e.LedgerCode = evArg.LedgerCode
            e.IsCredit = evArg.IsCredit

        End Sub
#Region "Process file"
        ''' <summary>
        ''' Every record becomes a CData entry with six fields, taken in order from positions 1 to 6
        ''' of the pattern match: account, value date, description, indication, currency, amount.
        ''' </summary>
        Private Sub ReadINGFile()

            Dim lConfiguration As FixedPatternFileProcessor.Configuration = Nothing
            Dim lInputTranslator As FixedPatternFileProcessor.FixedPatternInputTranslator = Nothing
            lConfiguration = New FixedPatternFileProcessor.Configuration
            With lConfiguration

                .Pattern = NVPConstants.CPattern
                .Identification = NVPConstants.CAnythingChar
                .RecordName = NVPConstants.CData
                .Fields.Add(New FixedPatternFileProcessor.Field(NVPConstants.CAccountNumber, 1))
                .Fields.Add(New FixedPatternFileProcessor.Field(NVPConstants.CValueDate, 2))
                .Fields.Add(New FixedPatternFileProcessor.Field(NVPConstants.CDescription, 3))
                .Fields.Add(New FixedPatternFileProcessor.Field(NVPConstants.CIndication, 4))
                .Fields.Add(New FixedPatternFileProcessor.Field(NVPConstants.CISOCurrencyCode, 5))
                .Fields.Add(New FixedPatternFileProcessor.Field(NVPConstants.CAmount, 6))

            End With
            lInputTranslator = New FixedPatternFileProcessor.FixedPatternInputTranslator(Me.mInputFile, lConfiguration)
            lInputTranslator.ParseData()
            ' The parse result replaces mMainNVP entirely; every later step in ProcessData works
            ' on this tree.
            Me.mMainNVP = lInputTranslator.ResultingNVP

        End Sub

        Private Sub ProcessData()

            ' Runs before RemoveDots, so the account length checked by the GIRO condition still
            ' counts any dots in the field.
            ConcatenateGIROToPostbankNumbers()
            ConcatenateAccountToDescription()
            TransformDate()
            RemoveDots()
            EditIndication()
            AddValueDate()
            ' Must follow TransformDate and EditIndication, because it joins their already trimmed
            ' and converted fields.
            StatementLineCombiner()
            AddMT940Tags()
            ' Writes mTemporaryFile from the tags AddMT940Tags has just built.
            SaveNewMT940File()

        End Sub

        ''' <summary>
        ''' Per statement line, the remark becomes the account number, one space, then the
        ''' description: the matching reads the account from the remark's first words.
        ''' </summary>
        Private Sub ConcatenateAccountToDescription()

            Dim lTransformer As ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim lGroupingConfiguration As ConcatenatorProcessor.Configuration = Nothing

            lGroupingConfiguration = New ConcatenatorProcessor.Configuration
            With lGroupingConfiguration
                .GroupingLevel = NVPConstants.CDataLine
                .Name = NVPConstants.CRemark
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CAccountNumber))
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CDescription))
            End With

            lTransformer = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, lGroupingConfiguration)
            lTransformer.Seperator = " "
            lTransformer.Process(NVPConstants.CStatementLine)

        End Sub

        Private Sub ConcatenateGIROToPostbankNumbers()
            Dim lConcatenator As ConditionalConcatenator.ConditionalConcatenatorProcessor = Nothing
            Dim lCondition As ConditionalConcatenator.Condition = Nothing

            lCondition = New ConditionalConcatenator.Condition
            lCondition.FieldToCheck = NVPConstants.CAccountNumber
            lCondition.Grouping = NVPConstants.CStatementLine
            lCondition.TextToAdd = NVPConstants.CGiroIndication
            ' Only account numbers whose length is between 2 and 8 get CGiroIndication added;
            ' longer or shorter ones are left as they are.
            lCondition.MinLength = 2
            lCondition.MaxLength = 8

            lConcatenator = New ConditionalConcatenator.ConditionalConcatenatorProcessor(mMainNVP, lCondition)
            lConcatenator.Process()
        End Sub

        Private Sub TransformDate()
            Dim lStringProcessor As StringProcessors.StringByIndexProcessor = Nothing

            ' Keeps the leftmost six characters of each value date; a ten-character value keeps
            ' only its first six.
            lStringProcessor = New StringProcessors.StringByIndexProcessor(StringProcessors.eProcessingDirection.Left, 6)
            lStringProcessor.FieldToActOn = NVPConstants.CValueDate
            lStringProcessor.Process(mMainNVP)

        End Sub

        ''' <summary>
        ''' A separate processor instance is used for each field, so each field has its own
        ''' FieldToActOn setting.
        ''' </summary>
        Private Sub RemoveDots()
            Dim lCharRemover As StringProcessors.CharRemoverProcessor = Nothing

            lCharRemover = New StringProcessors.CharRemoverProcessor
            lCharRemover.CharToRemove = "."c
            lCharRemover.FieldToActOn = NVPConstants.CAccountNumber
            lCharRemover.Process(mMainNVP)

            lCharRemover = New StringProcessors.CharRemoverProcessor
            lCharRemover.CharToRemove = "."c
            lCharRemover.FieldToActOn = NVPConstants.CDescription
            lCharRemover.Process(mMainNVP)

        End Sub

        Private Sub EditIndication()

            Dim lConverter As ReplaceByCondition.Processor = Nothing

            lConverter = New ReplaceByCondition.Processor
            lConverter.FieldToActOn = NVPConstants.CIndication
            ' Maps the two source indication values to the MT940 debit/credit marks C and D used
            ' in the :61: line.
            lConverter.Rules.Add(NVPConstants.CDataCreditIndication, "C")
            lConverter.Rules.Add(NVPConstants.CDataDebitIndication, "D")
            lConverter.Process(mMainNVP)

        End Sub

        ''' <summary>
        ''' Only the first character of the currency code field is kept.
        ''' </summary>
        Private Sub AddValueDate()

            Dim lStringProcessor As StringProcessors.StringByIndexProcessor = Nothing

            lStringProcessor = New StringProcessors.StringByIndexProcessor(StringProcessors.eProcessingDirection.Left, 1)
            lStringProcessor.FieldToActOn = NVPConstants.CISOCurrencyCode
            lStringProcessor.Process(mMainNVP)

        End Sub

        ''' <summary>
        ''' Depends on the trimming steps above: date, indication and amount are joined with no
        ''' separator, then CDifference is added.
        ''' </summary>
        Private Sub StatementLineCombiner()
            Dim lTransformer As ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim lGroupingConfiguration As ConcatenatorProcessor.Configuration = Nothing

            lGroupingConfiguration = New ConcatenatorProcessor.Configuration
            With lGroupingConfiguration
                .GroupingLevel = NVPConstants.CData
                .Name = NVPConstants.CStatementLine
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CValueDate)) 'DatePart of ValueDate
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CIndication)) 'IndicatorField
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CAmount)) 'Amount
            End With
            lTransformer = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, lGroupingConfiguration)
            lTransformer.FixedEnding = NVPConstants.CDifference
            lTransformer.Seperator = ""
            lTransformer.Process()
        End Sub

        ''' <summary>
        ''' Each block builds one MT940 line as a fixed tag prefix plus field values, joined with no
        ''' separator. :28C: is built from the statement number, :25: from the account number and
        ''' :60F: from the description. :61: comes from the combined CData value plus C61TagValue,
        ''' and :62F: from the remark plus C62FTagEnding.
        ''' </summary>
        Private Sub AddMT940Tags()
            Dim lTransformer As ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim lGroupingConfiguration As ConcatenatorProcessor.Configuration = Nothing
            Dim lFixedNVPProcessor As AddNVPrcocessor.AddFixedNVPProcessor = Nothing

            lGroupingConfiguration = New ConcatenatorProcessor.Configuration
            With lGroupingConfiguration
                .GroupingLevel = NVPConstants.CFiller
                .Name = NVPConstants.C28C
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CStatementNumber))
            End With
            lTransformer = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, lGroupingConfiguration)
            lTransformer.FixedStart = NVPConstants.C28CTag
            lTransformer.Seperator = ""
            lTransformer.Process()

            lGroupingConfiguration = New ConcatenatorProcessor.Configuration
            With lGroupingConfiguration
                .GroupingLevel = NVPConstants.CAccountHolderInfo
                .Name = NVPConstants.CAccountInformation
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CAccountNumber))
            End With
            lTransformer = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, lGroupingConfiguration)
            lTransformer.FixedStart = NVPConstants.C25Tag
            lTransformer.Seperator = ""
            lTransformer.Process()

            lGroupingConfiguration = New ConcatenatorProcessor.Configuration
            With lGroupingConfiguration
                .GroupingLevel = NVPConstants.CBalanceIdentification
                .Name = NVPConstants.COpeningBalance
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CDescription))
            End With
            lTransformer = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, lGroupingConfiguration)
            lTransformer.FixedStart = NVPConstants.C60FTag
            lTransformer.Seperator = ""
            lTransformer.Process()

            ' :20: and :60M: are not built from input fields; each is added once per CHeader or
            ' CBody group with a fixed constant value.
            lFixedNVPProcessor = New AddNVPrcocessor.AddFixedNVPProcessor(NVPConstants.C20Tag, NVPConstants.C20TagValue)
            lFixedNVPProcessor.GroupingLevel = NVPConstants.CHeader
            lFixedNVPProcessor.Process(mMainNVP)

            lFixedNVPProcessor = New AddNVPrcocessor.AddFixedNVPProcessor(NVPConstants.C60MTag, NVPConstants.C60MTagValue)
            lFixedNVPProcessor.GroupingLevel = NVPConstants.CBody
            lFixedNVPProcessor.Process(mMainNVP)

            lGroupingConfiguration = New ConcatenatorProcessor.Configuration
            With lGroupingConfiguration
                .GroupingLevel = NVPConstants.CStatementLine
                .Name = NVPConstants.C61
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CData))
            End With
            lTransformer = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, lGroupingConfiguration)
            lTransformer.FixedStart = NVPConstants.C61Tag
            lTransformer.FixedEnding = NVPConstants.C61TagValue
            lTransformer.Seperator = ""
            lTransformer.Process()

            ' The closing balance line is built from CRemark, which
            ' ConcatenateAccountToDescription filled with the account and description.
            lGroupingConfiguration = New ConcatenatorProcessor.Configuration
            With lGroupingConfiguration
                .GroupingLevel = NVPConstants.CDataLine
                .Name = NVPConstants.CClosingBalance
                .Fields.Add(New ConcatenatorProcessor.Field(NVPConstants.CRemark))
            End With
            lTransformer = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, lGroupingConfiguration)
            lTransformer.FixedStart = NVPConstants.C62FTag
            lTransformer.FixedEnding = NVPConstants.C62FTagEnding
            lTransformer.Seperator = ""
            lTransformer.Process()

        End Sub

#End Region

        Private Sub UpdateNewMT940File()
            Dim lHeaders As New List(Of Wrapper.eBank.Shared.HeaderLine)

            lHeaders.Add(New Wrapper.eBank.Shared.HeaderLine(NVPConstants.CToBE))
            lHeaders.Add(New Wrapper.eBank.Shared.HeaderLine(NVPConstants.CFuture))
            lHeaders.Add(New Wrapper.eBank.Shared.HeaderLine(NVPConstants.CFuture1))
            ' Runs after matching in both Start and MT940Start, so any edits from MatchAndEdit are
            ' in the file written here.
            SaveNewMT940File(lHeaders)
        End Sub

        ''' <summary>
        ''' Writes the intermediate file the reader consumes, grouped per CMT940File. It emits the
        ''' tags listed in Lines, treats C20, C25 and C28C as header lines, and uses "-" as the
        ''' trailer.
        ''' </summary>
        Private Overloads Sub SaveNewMT940File()

            Dim lProcessor As MT940Library.Processor = Nothing

            lProcessor = New MT940Library.Processor
            lProcessor.OutputFile = mTemporaryFile
            lProcessor.GroupingLevel = NVPConstants.CMT940File
            lProcessor.Lines.Add(NVPConstants.C20Tag)
            lProcessor.Lines.Add(NVPConstants.C28CTag)
            lProcessor.Lines.Add(NVPConstants.C25Tag)
            lProcessor.Lines.Add(NVPConstants.C60MTag)
            lProcessor.Lines.Add(NVPConstants.C61Tag)
            lProcessor.Lines.Add(NVPConstants.C62FTag)
            lProcessor.Lines.Add(NVPConstants.C64Tag)
            lProcessor.Configuration.Headers.Add(NVPConstants.C20Tag)
            lProcessor.Configuration.Headers.Add(NVPConstants.C25Tag)
            lProcessor.Configuration.Headers.Add(NVPConstants.C28CTag)

            lProcessor.Configuration.Trailers.Add("-")
            lProcessor.Process(mMainNVP)

        End Sub

        Private Sub ProcessFile()
            Dim _str As String

            ' The whole file is read at once in the system default ANSI encoding.
            Dim reader As New System.IO.FileStream(mInputFile, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sr As New System.IO.StreamReader(reader, System.Text.Encoding.Default)
            Dim str As String = sr.ReadToEnd
            sr.Close()

            ' Splitting on CRLF with RemoveEmptyEntries drops blank lines, so indexes count only
            ' non-empty lines.
            Dim strLineArray() As String = str.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim isFirmDetail As Boolean = True
            Dim output As String = ""

            ' Starts at index 3, so the first three non-empty lines are always skipped.
            For i As Integer = 3 To strLineArray.Length - 1
                ' Lines of three or fewer non-blank characters are ignored; this also guarantees
                ' the Substring(0, 4) calls below have at least four characters.
                If strLineArray(i).Trim.Length > 3 Then
                    ' While in firm mode, Naam starts a new "86:" line, and Adres, Postcode and
                    ' IBAN lines are appended to it with ":", "/" and ":/" prefixes.
                    If isFirmDetail = True Then 'This is firm, ignore untill next line is has one of the known characters
                        If strLineArray(i).Substring(0, 4) = "Naam" Then
                            output &= If(output <> "", vbCrLf, "")
                            output &= "86:"
                            Continue For
                        ElseIf strLineArray(i).Substring(0, 4) = "Adre" Then
                            'Goto next part
                            output &= (":" & Manager.TrimSpaces(strLineArray(i).TrimEnd(" "c).Replace("Adres   :", "")))
                            Continue For
                        ElseIf strLineArray(i).StartsWith("Postc", StringComparison.Ordinal) Then
                            'Goto next part
                            output &= ("/" & Manager.TrimSpaces(strLineArray(i).Replace("Postcode:", "/").TrimEnd(" "c)))
                            Continue For
                        ElseIf strLineArray(i).Substring(0, 4) = "IBAN" Then
                            'Goto next part

                            output &= (":/" & Manager.TrimSpaces(strLineArray(i).TrimEnd(" "c)))
                            Continue For
                        Else
                            ' Any other line ends firm mode and falls through to the general
                            ' handling of this same line, not the next one.
                            isFirmDetail = False 'Goto next part
                        End If
                    End If
                    ' A BIC line starts a new line prefixed with ":" and switches firm mode back
                    ' on.
                    If strLineArray(i).Substring(0, 4) = "BIC:" Then
                        output &= (vbCrLf & ":" & Manager.TrimSpaces(strLineArray(i).TrimEnd(" "c)))
                        isFirmDetail = True
                        ' Together with the loop's own increment, this skips the next two lines:
                        ' after i = 10, processing resumes at 13.
                        i = i + 2
                    Else
                        Dim SEPA As String = ""
                        ' Length above 14 guarantees Substring(5, 10) below always returns exactly
                        ' ten characters.
                        If strLineArray(i).Length > 14 AndAlso strLineArray(i).Substring(0, 4) = "SEPA" Then
                            ' The account text is everything from index 14 on, with the "Reden: "
                            ' label removed.
                            Dim strAccount As String = strLineArray(i).Substring(14).Replace("Reden: ", "")
                            Dim strDate As String = strLineArray(i).Substring(5, 10)
                            ' A non-numeric date part keeps the whole remainder after "SEPA"
                            ' instead of reformatting it.
                            If Not (Manager.IsNumeric(strDate, 100)) Then
                                SEPA = strLineArray(i).Substring(4).TrimStart(" "c)
                            ElseIf strDate.Substring(0, 2).ToUpper = "99" Then
                                _str = "0" & strDate.Substring(1, 9)
                                strDate = ""
                                For j As Integer = 0 To 10
                                    If _str.Substring(j, 1) <> "0" Then
                                        strDate &= _str.Substring(j)
                                        Exit For
                                    Else
                                        strDate &= " "
                                        Continue For
                                    End If
                                Next
                                SEPA = "VAN:" & strDate & " " & strAccount
                            ElseIf strDate.Length = 10 Then
                                SEPA = strDate.Substring(0, 3) & "." & strDate.Substring(3, 2) & "." _
                                    & strDate.Substring(5, 2) & "." & strDate.Substring(7, 3) & " " & strAccount.TrimStart(" "c)
                            ElseIf strDate.Length = 9 Then
                                SEPA = strDate.Substring(0, 2) & "." & strDate.Substring(2, 2) & "." _
                                    & strDate.Substring(4, 2) & "." & strDate.Substring(6, 3) & " " & strAccount.TrimStart(" "c)
                            End If
                            ' The "SEPA" prefix is joined to the rebuilt text with no space
                            ' between them, and the result starts a new output line.
                            output &= (vbCrLf & Manager.TrimSpaces(strLineArray(i).Substring(0, 4) & SEPA.TrimEnd(" "c)))
                        ElseIf strLineArray(i).Substring(0, 1) = ":" Then
                            output &= (vbCrLf & Manager.TrimSpaces(strLineArray(i).TrimEnd(" "c)))
                        Else
                            ' Any other line is treated as a continuation and appended to the
                            ' current line after one space.
                            output &= (" " & Manager.TrimSpaces(strLineArray(i).TrimEnd(" "c)))
                        End If
                    End If
                End If
            Next

            ' Save the temporary MT940 file that MT940Start reads back
            Dim writer As New IO.StreamWriter(mTemporaryFile, True)
            ' The stream was opened with append set to True, so text already in the file is kept.
            writer.Write(output)
            writer.Close()
        End Sub
    End Class
End Namespace

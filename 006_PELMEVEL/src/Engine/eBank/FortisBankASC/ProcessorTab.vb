' Converts a Fortis ASC export into MT940 in two stages. ReadFORTISFile parses the fixed-pattern
' input into mMainNVP. ProcessData then runs a fixed sequence of shared processors that clean
' fields and rewrite them into MT940 tag text, and the parameterless SaveNewMT940File writes the
' result to mTemporaryFile. Start hands that file to the base class's MT940 reader, runs the
' name-value transforms, optionally matches, and UpdateNewMT940File writes the output with three
' header lines. Each step reads and rewrites the shared mMainNVP, so the call order in Start and
' ProcessData must be kept. Bank-account lookups during matching are relayed through
' OcrLibBankInfo.
Namespace Engine.eBank.FortisBankASC
    Class ProcessorTab
        Inherits Import.eBank.MT940ProcessorBase

        ''' <summary>
        ''' Handlers receive a copy of the base class's lookup arguments and report their results on
        ''' it; see OnBankAccount.
        ''' </summary>
        Public Event OcrLibBankInfo As InvoiceLib.OcrLibBankAccountEventHandler

        Public Sub New(ByVal generalPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal specificPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal privateAccounts As Wrapper.eBank.Shared.PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Wrapper.eBank.Shared.Line86Collection)
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
        End Sub


        Friend Sub OnOcrLibBankInfo(ByVal e As InvoiceLib.OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankInfo(Me, e)
        End Sub

        ''' <summary>
        ''' ReadFORTISFile and ProcessData must come before StartMT940Reader, which reads the
        ''' mTemporaryFile they produce; with bConvertFile True only the matching step is left out.
        ''' </summary>
        Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)
            ReadFORTISFile()
            ProcessData()
            StartMT940Reader("fortis", mTemporaryFile)
            TransformMT940ToNVP()
            TransformNVP()
            If Not bConvertFile Then
                MatchAndEdit(bankSearchFormats)
            End If
            UpdateNewMT940File()
        End Sub

        ''' <summary>
        ''' Relays the base class's lookup. Only ActionType, BankAccount, FirmId and IsCredit go
        ''' into the new arguments, and eight fields, including HasInvoice, HasFirm and LedgerCode,
        ''' are copied back after the handlers run.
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
        ''' Describes one record type with seven fields numbered 1 to 7, and the fixed-pattern
        ''' translator parses the input with it. The parsed result replaces mMainNVP, so this must
        ''' run before every other step.
        ''' </summary>
        Private Sub ReadFORTISFile()
            Dim FirstLineConfig As Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration = Nothing
            Dim fixedPatternReader As Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator = Nothing

            FirstLineConfig = New Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration
            FirstLineConfig.Pattern = Texts.patternFirstLine
            FirstLineConfig.Identification = Texts.firstLineID
            FirstLineConfig.RecordName = Texts.firstLineName
            FirstLineConfig.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(Texts.firstLinePartVersion, 1))
            FirstLineConfig.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(Texts.firstLinePartGroupAccount, 2))
            FirstLineConfig.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(Texts.firstLinePartSortCode, 3))
            FirstLineConfig.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(Texts.firstLinePartDate, 4))
            FirstLineConfig.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(Texts.firstLinePartBeginSaldo, 5))
            FirstLineConfig.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(Texts.firstLinePartEndSaldo, 6))
            FirstLineConfig.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(Texts.firstLinePartCurrency, 7))

            fixedPatternReader = New Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator(mInputFile, FirstLineConfig)
            fixedPatternReader.ParseData()

            mMainNVP = fixedPatternReader.ResultingNVP
        End Sub

        ''' <summary>
        ''' The order matters: each processor works on the fields and groups left in mMainNVP by the
        ''' ones before it, and the save at the end writes the temporary file the MT940 reader
        ''' needs.
        ''' </summary>
        Private Sub ProcessData()
            GetAccountNumber()
            RemoveDots()
            ConcatenateAccountToDescription()
            TransformDate()
            EditIndication()
            AddValueDate()
            StatementLineCombiner()
            AddMT940Tags()
            SaveNewMT940File()
        End Sub

        ''' <summary>
        ''' Works by position on each record's values, so every record needs at least seven of them.
        ''' Positions 0, 1 and 3 to 5 lose their prefix texts, and 4 and 5 also lose their currency
        ''' texts.
        ''' </summary>
        Private Sub GetAccountNumber()
            For Each nvp As Wrapper.eBank.Shared.NVP.NameValuePair In mMainNVP.NameValueTypes
                nvp.NameValueTypes.Item(0).Value = nvp.NameValueTypes.Item(0).Value.ToString.Replace(Texts.eventCodePart, "")
                nvp.NameValueTypes.Item(1).Value = nvp.NameValueTypes.Item(1).Value.ToString.Replace(Texts.accountNumberPart, "")
                ' Position 6 must be taken from position 2 before that value is shortened.
                ' "X1234567 EUR" puts "EUR" in position 6 and leaves "1234567" in position 2, with
                ' the first character and last four removed. A value shorter than five characters
                ' makes Substring throw.
                nvp.NameValueTypes.Item(6).Value = nvp.NameValueTypes.Item(2).Value.ToString.Substring(nvp.NameValueTypes.Item(2).Value.ToString.Length - 3, 3)
                nvp.NameValueTypes.Item(2).Value = nvp.NameValueTypes.Item(2).Value.ToString.Substring(1, nvp.NameValueTypes.Item(2).Value.ToString.Length - 5)
                nvp.NameValueTypes.Item(3).Value = nvp.NameValueTypes.Item(3).Value.ToString.Replace(Texts.bedragGroupPart, "")
                nvp.NameValueTypes.Item(4).Value = nvp.NameValueTypes.Item(4).Value.ToString.Replace(Texts.begindBalancePart, "").Replace(Texts.currencyPart, "")
                nvp.NameValueTypes.Item(5).Value = nvp.NameValueTypes.Item(5).Value.ToString.Replace(Texts.endBalancePart, "").Replace(Texts.endCurrencyPart, "")
            Next
        End Sub

        ''' <summary>
        ''' Joins the two sub-group fields with a single space into a new named field at the
        ''' configured grouping level; Process receives the concatenateAction text.
        ''' </summary>
        Private Sub ConcatenateAccountToDescription()
            Dim Transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim Config As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

            Config = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            Config.GroupingLevel = Texts.concatenateGroupLevel
            Config.Name = Texts.concatenateGroupName
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.concatenateSubGroup1))
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.concatenateSubGroup2))

            Transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, Config)
            Transformer.Seperator = " "
            Transformer.Process(Texts.concatenateAction)
        End Sub

        Private Sub ConcatenateGIROToPostbankNumbers()
            Dim Transformer As Wrapper.eBank.Shared.ConditionalConcatenator.ConditionalConcatenatorProcessor = Nothing
            Dim Condition As Wrapper.eBank.Shared.ConditionalConcatenator.Condition = Nothing

            Condition = New Wrapper.eBank.Shared.ConditionalConcatenator.Condition
            Condition.FieldToCheck = Texts.girotoPostFieldToCheck
            Condition.Grouping = Texts.girotoPostGrouping
            Condition.TextToAdd = Texts.girotoPostTextToAdd
            Condition.MinLength = 2
            Condition.MaxLength = 8
            Transformer = New Wrapper.eBank.Shared.ConditionalConcatenator.ConditionalConcatenatorProcessor(mMainNVP, Condition)
            Transformer.Process()
        End Sub

        ''' <summary>
        ''' Rewrites one field by character positions, configured by the transformDate group and
        ''' action texts.
        ''' </summary>
        Private Sub TransformDate()
            Dim stringProcessorByIndex As Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor = Nothing

            stringProcessorByIndex = New Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor(Texts.transformDateGroup, Texts.transformDateAction)
            stringProcessorByIndex.FieldToActOn = Texts.transformDateFieldToActOn
            stringProcessorByIndex.Process(mMainNVP)
        End Sub

        ''' <summary>
        ''' Removes every dot from two fields, using one processor configured for each field.
        ''' </summary>
        Private Sub RemoveDots()
            Dim charRemover As Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor = Nothing

            charRemover = New Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor
            charRemover.CharToRemove = "."c
            charRemover.FieldToActOn = Texts.removeDotField1
            charRemover.Process(mMainNVP)

            charRemover = New Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor
            charRemover.CharToRemove = "."c
            charRemover.FieldToActOn = Texts.removeDotField2
            charRemover.Process(mMainNVP)
        End Sub

        ''' <summary>
        ''' Replaces "+" with "C" and "-" with "D" in the indication field, the credit and debit
        ''' marks used on MT940 statement lines.
        ''' </summary>
        Private Sub EditIndication()
            Dim Processor As New Wrapper.eBank.Shared.ReplaceByCondition.Processor

            Processor.FieldToActOn = Texts.replaceConditionFieldName
            Processor.Rules.Add("+", "C")
            Processor.Rules.Add("-", "D")
            Processor.Process(mMainNVP)
        End Sub

        ''' <summary>
        ''' Uses the same position-based rewrite as TransformDate, here with the value-date
        ''' settings; it runs after TransformDate in ProcessData.
        ''' </summary>
        Private Sub AddValueDate()
            Dim stringProcessorByIndex As Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor = Nothing

            stringProcessorByIndex = New Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor(Texts.addValueDateGroup, Texts.addValueDateAction)
            stringProcessorByIndex.FieldToActOn = Texts.addValueDateField
            stringProcessorByIndex.Process(mMainNVP)
        End Sub

        ''' <summary>
        ''' Builds the statement line from five parts added in order 18 to 22. They are joined with
        ''' no separator and closed with statementEnding, after the date, dot, indication and
        ''' value-date steps have run.
        ''' </summary>
        Private Sub StatementLineCombiner()
            Dim Transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim Config As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

            Config = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            Config.GroupingLevel = Texts.statementLineGroupLevel
            Config.Name = Texts.statementLineGroupName
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.statementPart940_18))
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.statementPart940_19))
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.statementPart940_20))
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.statementPart940_21))
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.statementPart940_22))

            Transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, Config)
            Transformer.FixedEnding = Texts.statementEnding
            Transformer.Seperator = ""
            Transformer.Process()
        End Sub

        ''' <summary>
        ''' Turns groups into MT940 tag text. Groups 20, 25 and 60 each get a fixed start tag, fixed
        ''' pairs are added for 21 and 86, the MT900 group is wrapped in start and end tags, and a
        ''' closing group is built. Each concatenation uses a new configuration and transformer.
        ''' </summary>
        Private Sub AddMT940Tags()
            Dim Transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim Config As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing
            Dim processor As Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor = Nothing

            Config = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            Config.GroupingLevel = Texts.subGroup20
            Config.Name = Texts.group20
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.part940_20))
            Transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, Config)
            Transformer.FixedStart = Texts.fixed940StartTag20_61
            Transformer.Seperator = ""
            Transformer.Process()

            Config = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            Config.GroupingLevel = Texts.subGroup25
            Config.Name = Texts.group25
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.part940_25))
            Transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, Config)
            Transformer.FixedStart = Texts.fixed940StartTag25
            Transformer.Seperator = ""
            Transformer.Process()

            Config = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            Config.GroupingLevel = Texts.subGroup60
            Config.Name = Texts.group60
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.part940_60))
            Transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, Config)
            Transformer.FixedStart = Texts.fixed940StartTag60
            Transformer.Seperator = ""
            Transformer.Process()

            ' Adds a fixed name-value pair at the 21 sub-group; the 86 pair below is added the
            ' same way.
            processor = New Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(Texts.add940Tag21_name, Texts.add940Tag21_value)
            processor.GroupingLevel = Texts.subGroup21
            processor.Process(mMainNVP)

            processor = New Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(Texts.add940Tag86_name, Texts.add940Tag86_value)
            processor.GroupingLevel = Texts.subGroup86
            processor.Process(mMainNVP)

            ' Wraps the MT900 part in fixedMT940StartTag and fixedMT940EndTag; the closing group
            ' after it uses fixedMT940EndTag as its field name.
            Config = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            Config.GroupingLevel = Texts.subGroupMT900
            Config.Name = Texts.groupMT900
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.partMT940_900))
            Transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, Config)
            Transformer.FixedStart = Texts.fixedMT940StartTag
            Transformer.FixedEnding = Texts.fixedMT940EndTag
            Transformer.Seperator = ""
            Transformer.Process()

            Config = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            Config.GroupingLevel = Texts.subgroup940End
            Config.Name = Texts.groupNameEnding
            Config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(Texts.fixedMT940EndTag))
            Transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, Config)
            Transformer.FixedStart = Texts.EndMT940CsvGroupname
            Transformer.FixedEnding = Texts.EndMT940CsvGroupname2
            Transformer.Seperator = ""
            Transformer.Process()

        End Sub


        ''' <summary>
        ''' Final save: three header lines go to the base class's SaveNewMT940File overload.
        ''' </summary>
        Private Sub UpdateNewMT940File()
            Dim headerlines As New List(Of Wrapper.eBank.Shared.HeaderLine)

            headerlines.Add(New Wrapper.eBank.Shared.HeaderLine(Texts.headerTranslate))
            headerlines.Add(New Wrapper.eBank.Shared.HeaderLine(Texts.headerTranslateEnding))
            headerlines.Add(New Wrapper.eBank.Shared.HeaderLine(Texts.headerTranslateLast))
            SaveNewMT940File(headerlines)
        End Sub

        ''' <summary>
        ''' Writes the intermediate MT940 text that StartMT940Reader loads. The listed groups become
        ''' output lines, three headers are set and "-" is the trailer. In the CenE processor the
        ''' parameterless overload is the final save; here it only fills mTemporaryFile.
        ''' </summary>
        Private Overloads Sub SaveNewMT940File()
            Dim MT940_Processor As New Wrapper.eBank.Shared.MT940Library.Processor

            MT940_Processor.OutputFile = mTemporaryFile
            MT940_Processor.GroupingLevel = Texts.part900_Groupname
            MT940_Processor.Lines.Add(Texts.csvGroupLevelHeaderPart2)
            MT940_Processor.Lines.Add(Texts.part930_groupname)
            MT940_Processor.Lines.Add(Texts.part930_20_groupname)
            MT940_Processor.Lines.Add(Texts.part930_21_groupname)
            MT940_Processor.Lines.Add(Texts.part930_25_groupname)
            MT940_Processor.Lines.Add(Texts.part930_60_groupname)
            MT940_Processor.Lines.Add(Texts.part930_86_groupname)
            MT940_Processor.Configuration.Headers.Add(Texts.header1Name)
            MT940_Processor.Configuration.Headers.Add(Texts.header2Name)
            MT940_Processor.Configuration.Headers.Add(Texts.header3Name)
            MT940_Processor.Configuration.Trailers.Add("-")
            MT940_Processor.Process(mMainNVP)
        End Sub

    End Class
End Namespace

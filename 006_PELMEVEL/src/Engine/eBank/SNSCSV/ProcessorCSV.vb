' Turns an SNS bank export into an MT940 statement in two passes. ReadSNSFile parses the input
' into the name-value tree mMainNVP. ProcessData then reshapes its fields, adds MT940 tags and
' writes them to mTemporaryFile. The inherited reader loads that temporary file as "sns" MT940 and
' converts it back to name-value form; unless only converting, it matches the data against the
' bank search formats before the final save adds three more header lines. Bank account lookups
' raised by the base class go to OcrLibBankInfo listeners, and their answers are copied back.
Imports PELMEVEL.Wrapper.eBank.[Shared]
Imports PELMEVEL.Wrapper.eBank.[Shared].StringProcessors
Imports PELMEVEL.Engine.Import.eBank
Imports PELMEVEL.InvoiceLib

Namespace Engine.eBank.SNSCSV
    ''' <summary>
    ''' Relies on MT940ProcessorBase for mInputFile, mTemporaryFile and mMainNVP, and for the
    ''' reader, transform, match and header-saving steps that Start calls.
    ''' </summary>
    Public Class ProcessorCSV
        Inherits MT940ProcessorBase

        ''' <summary>
        ''' Every argument goes unchanged to the base constructor; lines86 is ByRef, so the base may
        ''' replace the caller's collection.
        ''' </summary>
        Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, ByVal privateAccounts As PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Line86Collection)
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
        End Sub

        ''' <summary>
        ''' Raised from OnBankAccount with a copy of the lookup arguments; handlers answer by
        ''' setting properties on that copy, and OnBankAccount then copies them back onto the
        ''' original.
        ''' </summary>
        Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler
        Friend Overloads Sub OnOcrLibBankInfo(ByVal e As OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankInfo(Me, e)
        End Sub

        ''' <summary>
        ''' The steps must stay in this order: ReadSNSFile fills mMainNVP, ProcessData writes
        ''' mTemporaryFile, and StartMT940Reader reads that file before the transforms run. When
        ''' bConvertFile is True, MatchAndEdit is skipped, so bankSearchFormats is not used and the
        ''' data is only reformatted.
        ''' </summary>
        Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)
            ReadSNSFile()
            ProcessData()
            StartMT940Reader("sns", mTemporaryFile)
            TransformMT940ToNVP()
            TransformNVP()
            If Not bConvertFile Then
                MatchAndEdit(bankSearchFormats)
            End If
            UpdateNewMT940File()
        End Sub

        ''' <summary>
        ''' Relays a base-class bank account lookup to OcrLibBankInfo listeners through fresh
        ''' arguments built from four of e's values.
        ''' </summary>
        Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs)
            Dim eArgs As New OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)
            OnOcrLibBankInfo(eArgs)
            ' Eight values are copied back. HasInvoice, HasFirm, FirstBankAccount and LedgerCode
            ' were never passed in, so whatever e held for them is replaced by what the copy holds
            ' after the event.
            e.ActionType = eArgs.ActionType
            e.FirmId = eArgs.FirmId
            e.HasInvoice = eArgs.HasInvoice
            e.HasFirm = eArgs.HasFirm
            e.BankAccount = eArgs.BankAccount
            e.FirstBankAccount = eArgs.FirstBankAccount
            e.LedgerCode = eArgs.LedgerCode
            e.IsCredit = eArgs.IsCredit
        End Sub

        ''' <summary>
        ''' Builds the fixed-pattern parse configuration and replaces mMainNVP with the parsed
        ''' result.
        ''' </summary>
        Private Sub ReadSNSFile()
            Dim myConfiguration As FixedPatternFileProcessor.Configuration = Nothing
            Dim mappingProcessor As FixedPatternFileProcessor.FixedPatternInputTranslator = Nothing

            ' Pattern, Identification and RecordName tell the translator how to recognise SNS
            ' records. Each Field added below ties a field name to one of the numbers 1 to 6, and
            ' later steps find the data by those names.
            myConfiguration = New FixedPatternFileProcessor.Configuration
            myConfiguration.Pattern = SnsPattern
            myConfiguration.Identification = SnsID
            myConfiguration.RecordName = SnsRecord

            'omschrijving mt940
            myConfiguration.Fields.Add(New FixedPatternFileProcessor.Field(InitialRecord86_1, 1))

            'rekeningnummer
            myConfiguration.Fields.Add(New FixedPatternFileProcessor.Field(InitialRekeningnummer, 2))

            'volgnummer
            myConfiguration.Fields.Add(New FixedPatternFileProcessor.Field(InitialVolgnummer, 3))

            'value 61 besteemd voor vekrijgen van date
            myConfiguration.Fields.Add(New FixedPatternFileProcessor.Field(InitialRecord61, 4))

            'value 86_2 bestemd voor vekrijgen van datum
            myConfiguration.Fields.Add(New FixedPatternFileProcessor.Field(InitialRecord86_2, 5))

            'omschrijving mt940
            myConfiguration.Fields.Add(New FixedPatternFileProcessor.Field(InitialOmschrijving, 6))

            mappingProcessor = New FixedPatternFileProcessor.FixedPatternInputTranslator(mInputFile, myConfiguration)

            mappingProcessor.ParseSNSData()
            ' Whatever mMainNVP held before is discarded; every later step in ProcessData and in
            ' the base class works on this tree.
            mMainNVP = mappingProcessor.ResultingNVP

        End Sub

        ''' <summary>
        ''' Reshapes the parsed fields and writes the first MT940 version to mTemporaryFile.
        ''' AddValueDate must run before StatementLineCombiner, which reads DateConversion. All
        ''' tag-building steps must come before SaveNewMT940File, which writes mMainNVP as it stands
        ''' at that moment.
        ''' </summary>
        Private Sub ProcessData()
            ConcatenateAccountToDescription()
            TransformDate()
            AddValueDate()
            StatementLineCombiner()
            AddMT940Tags()
            SaveNewMT940File()
        End Sub

        Private Sub GetAccountNumber()
            Dim NvpStatement As NVP.NameValuePair
            Dim c As Integer
            For Each NvpStatement In mMainNVP.NameValueTypes
                'Rekeningnummer invullen in grouping 2
                NvpStatement.NameValueTypes(1).Value = NvpStatement.NameValueTypes(0).Value.ToString.Substring(12, 6)
                'Volgnummer aanpassen naar 7 tekens
                NvpStatement.NameValueTypes(0).Value = NvpStatement.NameValueTypes(0).Value.ToString.Substring(3, 7)
                'Debet / Credit letter van grouping 3 in veld invullen.
                NvpStatement.NameValueTypes(4).Value = NvpStatement.NameValueTypes(2).Value.ToString.Substring(12, 1)
                'Description the rest of grouping 3 into field
                If NvpStatement.NameValueTypes(2).Value.ToString.Length > 14 Then
                    NvpStatement.NameValueTypes(5).Value = NvpStatement.NameValueTypes(2).Value.ToString.Substring(14, NvpStatement.NameValueTypes(2).Value.ToString.Length - 15)
                Else
                    NvpStatement.NameValueTypes(5).Value = ""
                End If
                'Bedrag inkorten
                NvpStatement.NameValueTypes(2).Value = NvpStatement.NameValueTypes(2).Value.ToString.Substring(0, 12)
                'Komma plaatsen
                NvpStatement.NameValueTypes(2).Value = NvpStatement.NameValueTypes(2).Value.ToString.Substring(0, 10) & "," & NvpStatement.NameValueTypes(2).Value.ToString.Substring(10, 2)
                'Eerste 0-tjes verwijderen
                For c = 0 To 11
                    If NvpStatement.NameValueTypes(2).Value.ToString.Substring(c, 1) <> "0" Then
                        NvpStatement.NameValueTypes(2).Value = NvpStatement.NameValueTypes(2).Value.ToString.Substring(c, 13 - c)
                        Exit For
                    End If
                Next

            Next
        End Sub

        ''' <summary>
        ''' Joins the Account field into a new DescriptionConversion value, stored at the
        ''' InitialOmschrijving grouping level with a single space between the parts.
        ''' </summary>
        Private Sub ConcatenateAccountToDescription()
            Dim myConcatenatorTranslator As ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim myConcatenatorConfiguration As ConcatenatorProcessor.Configuration = Nothing

            myConcatenatorConfiguration = New ConcatenatorProcessor.Configuration
            'setup group level (where to save results)
            myConcatenatorConfiguration.GroupingLevel = SnsFieldcategories.InitialOmschrijving
            myConcatenatorConfiguration.Name = SnsFieldnames.DescriptionConversion

            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.Account))

            myConcatenatorTranslator = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, myConcatenatorConfiguration)
            myConcatenatorTranslator.Seperator = " "

            ' Unlike the other concatenations in this class, this Process call is given a
            ' grouping, SnsGroupings.ConcatenateAccountToDescription, as its argument.
            myConcatenatorTranslator.Process(SnsGroupings.ConcatenateAccountToDescription)

        End Sub

        Private Sub ConcatenateGIROToPostbankNumbers()
            Dim oProc As PELMEVEL.Wrapper.eBank.[Shared].ConditionalConcatenator.ConditionalConcatenatorProcessor = Nothing
            Dim oCondition As New PELMEVEL.Wrapper.eBank.[Shared].ConditionalConcatenator.Condition
            oCondition.FieldToCheck = SnsFieldnames.Date
            oCondition.Grouping = SnsFieldcategories.OmschrijvingConversion
            oCondition.TextToAdd = vSNS_Giro
            oCondition.MinLength = 2
            oCondition.MaxLength = 8

            oProc = New PELMEVEL.Wrapper.eBank.[Shared].ConditionalConcatenator.ConditionalConcatenatorProcessor(mMainNVP, oCondition)
            oProc.Process()
        End Sub

        ''' <summary>
        ''' Runs StringByIndexProcessor, built with the arguments 0 and 6, over the Date field of
        ''' mMainNVP; AddValueDate does the same for DateConversion.
        ''' </summary>
        Private Sub TransformDate()
            Dim nvpStringProc As StringByIndexProcessor = Nothing

            nvpStringProc = New StringByIndexProcessor(0, 6)
            nvpStringProc.FieldToActOn = SnsFieldnames.Date
            nvpStringProc.Process(mMainNVP)
        End Sub

        Private Sub RemoveDots()
            Dim oProc As PELMEVEL.Wrapper.eBank.[Shared].StringProcessors.CharRemoverProcessor = Nothing

            'punten verwijderen uit credit MT940 velden
            oProc = New StringProcessors.CharRemoverProcessor
            oProc.CharToRemove = "."c
            oProc.FieldToActOn = SnsFieldnames.CreditAmount
            oProc.Process(Me.mMainNVP)

            'punten verwijderen uit debit MT940 velden
            oProc = New StringProcessors.CharRemoverProcessor
            oProc.CharToRemove = "."c
            oProc.FieldToActOn = SnsFieldnames.DebetAmount
            oProc.Process(Me.mMainNVP)

        End Sub

        Private Sub EditIndication()
            Dim myProc As ReplaceByCondition.Processor = Nothing

            myProc = New ReplaceByCondition.Processor
            myProc.FieldToActOn = SnsFieldnames.Indication
            myProc.Rules.Add("B", "C")
            myProc.Rules.Add("A", "D")
            myProc.Process(mMainNVP)
        End Sub

        ''' <summary>
        ''' Same index processing as TransformDate, applied to DateConversion; the result is one of
        ''' the four parts that StatementLineCombiner joins.
        ''' </summary>
        Private Sub AddValueDate()
            Dim nvpStringProc As StringByIndexProcessor = Nothing

            nvpStringProc = New StringByIndexProcessor(0, 6)
            nvpStringProc.FieldToActOn = SnsFieldnames.DateConversion
            nvpStringProc.Process(mMainNVP)

        End Sub

        ''' <summary>
        ''' Builds MT940AccountStatement at the MT940LineDetails level. It joins, with no separator,
        ''' the account number, DateConversion, OmschrijvingConversion and the closing account
        ''' number, as listed below, and then appends the fixed StatementLineCombiner ending.
        ''' </summary>
        Private Sub StatementLineCombiner()
            Dim myConcatenatorTranslator As ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim myConcatenatorConfiguration As ConcatenatorProcessor.Configuration = Nothing

            myConcatenatorConfiguration = New ConcatenatorProcessor.Configuration
            'setup group level (where to save results)
            myConcatenatorConfiguration.GroupingLevel = SnsFieldcategories.MT940LineDetails
            myConcatenatorConfiguration.Name = SnsFieldnames.MT940AccountStatement

            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.MT940AccountNumber))
            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.DateConversion))
            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.OmschrijvingConversion))
            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.MT940AccountNumberEnd))

            myConcatenatorTranslator = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, myConcatenatorConfiguration)
            myConcatenatorTranslator.FixedEnding = SnsGroupings.StatementLineCombiner
            myConcatenatorTranslator.Seperator = ""
            myConcatenatorTranslator.Process()

        End Sub

        ''' <summary>
        ''' Adds the prefixed MT940 values that the generator emits. Each ConcatenatorTransformer
        ''' wraps one source field with a fixed start, and for the balances a fixed ending, under a
        ''' new name. Each AddFixedNVPProcessor inserts a pair with a constant value at its grouping
        ''' level. A fresh Configuration is built for every block so that fields added in one block
        ''' are not carried into the next.
        ''' </summary>
        Private Sub AddMT940Tags()
            Dim myConcatenatorTranslator As ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim myConcatenatorConfiguration As ConcatenatorProcessor.Configuration = Nothing
            Dim myAdditionalNVPProcessor As AddNVPrcocessor.AddFixedNVPProcessor = Nothing

            'line 0 & 1 in file.
            myConcatenatorConfiguration = New ConcatenatorProcessor.Configuration
            myConcatenatorConfiguration.GroupingLevel = SnsFieldcategories.Header
            myConcatenatorConfiguration.Name = SnsFieldnames.MT940SourceLine
            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.Header))
            myConcatenatorTranslator = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, myConcatenatorConfiguration)
            myConcatenatorTranslator.FixedStart = SnsMT940.SourceLineStart
            myConcatenatorTranslator.Seperator = ""
            myConcatenatorTranslator.Process()

            'Reference 
            myConcatenatorConfiguration = New ConcatenatorProcessor.Configuration
            'setup group level (where to save results)
            myConcatenatorConfiguration.GroupingLevel = SnsFieldcategories.Reference
            'setup name of resulting variable  
            myConcatenatorConfiguration.Name = SnsFieldnames.ReferenceMT940
            'set up fields to grab
            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.Reference))
            'setup transformer
            myConcatenatorTranslator = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, myConcatenatorConfiguration)
            'setup fixed starting
            myConcatenatorTranslator.FixedStart = SnsMT940.Reference
            'setup seperator 
            myConcatenatorTranslator.Seperator = ""
            'Start concatenation
            myConcatenatorTranslator.Process()


            'relationship 
            myConcatenatorConfiguration = New ConcatenatorProcessor.Configuration
            'setup group level (where to save results)
            myConcatenatorConfiguration.GroupingLevel = SnsFieldcategories.Relationship
            'setup name of resulting variable  
            myConcatenatorConfiguration.Name = SnsFieldnames.RelationshipMT940
            'set up fields to grab
            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.Relationship))
            'setup transformer
            myConcatenatorTranslator = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, myConcatenatorConfiguration)
            'setup fixed starting
            myConcatenatorTranslator.FixedStart = SnsMT940.Relationship
            'setup seperator 
            myConcatenatorTranslator.Seperator = ""
            'Start concatenation
            myConcatenatorTranslator.Process()

            'add 25 field
            myAdditionalNVPProcessor = New AddNVPrcocessor.AddFixedNVPProcessor(SnsFieldnames.Account25, SnsMT940.Relationship)
            ' Account25 and Pagenumber take no data from the input; their values are the SnsMT940
            ' constants passed to the constructor.
            myAdditionalNVPProcessor.GroupingLevel = SnsFieldcategories.Account25
            myAdditionalNVPProcessor.Process(mMainNVP)

            'add 28C field
            myAdditionalNVPProcessor = New AddNVPrcocessor.AddFixedNVPProcessor(SnsFieldnames.Pagenumber, SnsMT940.Indication)
            myAdditionalNVPProcessor.GroupingLevel = SnsFieldcategories.Pagenumber
            myAdditionalNVPProcessor.Process(mMainNVP)

            'ingaand saldo 62
            myConcatenatorConfiguration = New ConcatenatorProcessor.Configuration
            'setup group level (where to save results)
            myConcatenatorConfiguration.GroupingLevel = SnsFieldcategories.BeginBalance
            'setup name of resulting variable  
            myConcatenatorConfiguration.Name = SnsFieldnames.BeginBalanceMT940
            'set up fields to grab
            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.BeginBalance))
            'setup transformer
            myConcatenatorTranslator = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, myConcatenatorConfiguration)
            'setup fixed starting
            myConcatenatorTranslator.FixedStart = SnsMT940.IndicationBeginBalance
            ' The two balance blocks are the only ones in this method that have both a fixed start
            ' and a fixed ending.
            myConcatenatorTranslator.FixedEnding = SnsMT940.BeginBalanceEnd
            myConcatenatorTranslator.Seperator = ""
            'Start concatenation
            myConcatenatorTranslator.Process()

            myConcatenatorConfiguration = New ConcatenatorProcessor.Configuration
            'setup group level (where to save results)
            myConcatenatorConfiguration.GroupingLevel = SnsFieldcategories.EndBalance
            'setup name of resulting variable  
            myConcatenatorConfiguration.Name = SnsFieldnames.EndBalanceMT940
            'set up fields to grab
            myConcatenatorConfiguration.Fields.Add(New ConcatenatorProcessor.Field(SnsFieldnames.EndBalance))
            'setup transformer
            myConcatenatorTranslator = New ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, myConcatenatorConfiguration)
            'setup fixed starting
            myConcatenatorTranslator.FixedStart = SnsMT940.IndicationEndBalance
            myConcatenatorTranslator.FixedEnding = SnsMT940.EndBalanceEnd
            myConcatenatorTranslator.Seperator = ""
            'Start concatenation
            myConcatenatorTranslator.Process()

        End Sub

        Private Sub UpdateNewMT940File()
            Dim HeadersList As New List(Of HeaderLine)
            HeadersList.Add(New HeaderLine(Sns_Header_4))
            HeadersList.Add(New HeaderLine(Sns_Header_5))
            HeadersList.Add(New HeaderLine(Sns_Header_6))
            SaveNewMT940File(HeadersList)
        End Sub

        ''' <summary>
        ''' Writes mMainNVP at the Generate grouping level to mTemporaryFile, which Start later
        ''' feeds to StartMT940Reader. The Lines entries select which generated values are written,
        ''' running from the reference and relationship lines through account, page number and
        ''' opening balance to the statement lines and closing balance. Header1 to Header3 are
        ''' configured as headers and a single "-" as the trailer.
        ''' </summary>
        Private Overloads Sub SaveNewMT940File()
            Dim myMT940Generator As New MT940Library.Processor
            myMT940Generator.OutputFile = mTemporaryFile
            myMT940Generator.GroupingLevel = SnsFieldcategories.Generate
            myMT940Generator.Lines.Add(SnsMT940.OriginalReferenceLine)
            myMT940Generator.Lines.Add(SnsMT940.OriginalRelationshipLine)
            myMT940Generator.Lines.Add(SnsMT940.Account25)
            myMT940Generator.Lines.Add(SnsMT940.Pagenumber)
            myMT940Generator.Lines.Add(SnsMT940.BeginBalance)
            myMT940Generator.Lines.Add(SnsMT940.AccountStatementLine)
            myMT940Generator.Lines.Add(SnsMT940.EndBalance)
            myMT940Generator.Configuration.Headers.Add(SnsMT940.Header1)
            myMT940Generator.Configuration.Headers.Add(SnsMT940.Header2)
            myMT940Generator.Configuration.Headers.Add(SnsMT940.Header3)
            myMT940Generator.Configuration.Trailers.Add("-")
            myMT940Generator.Process(mMainNVP)
        End Sub

    End Class
End Namespace

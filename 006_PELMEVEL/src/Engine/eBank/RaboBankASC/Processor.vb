' Converts a Rabobank fixed-layout transaction export into an MT940 file, then runs the base
' class's shared MT940 processing on it. Start drives the sequence: ReadRaboFile parses the input
' into mMainNVP, and ProcessData reshapes those name-value records and writes an intermediate
' MT940 file to mTemporaryFile. The base class then reads and transforms that file, invoice
' matching runs unless only a conversion is wanted, and UpdateNewMT940File writes the result with
' new header lines. Every step reads and rewrites mMainNVP in place, so changing the order of
' calls breaks the later steps. Bank account lookups raised by the base class during matching
' leave this class through the OcrLibBankInfo event.
Namespace Engine.eBank.RaboBankASC
    Public Class Processor
        Inherits PELMEVEL.Engine.Import.eBank.MT940ProcessorBase

#Region "Events"

        ''' <summary>
        ''' Lets the host answer bank-account questions; the handler fills in the event args, which
        ''' OnBankAccount then copies back for the base class.
        ''' </summary>
        Public Event OcrLibBankInfo As PELMEVEL.InvoiceLib.OcrLibBankAccountEventHandler
        Friend Sub OnOcrLibBankInfo(ByVal e As PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankInfo(Me, e)
        End Sub


        ''' <summary>
        ''' bankSearchFormats is only used by MatchAndEdit, so its value does not matter when
        ''' bConvertFile is True.
        ''' </summary>
        Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)
            Call ReadRaboFile()
            Call ProcessData()
            ' Reads the temporary MT940 file that ProcessData has just written, so ProcessData
            ' must complete first.
            Call StartMT940Reader("rabobank", mTemporaryFile)

            'Now process the MT940NVP information and
            'add the matched invoice-number or perform
            'different action
            Call TransformMT940ToNVP()
            Call TransformNVP()

            'When we connvert file will do no match
            If Not bConvertFile Then Call MatchAndEdit(bankSearchFormats)


            ' Writes the final file through the SaveNewMT940File overload that takes header lines;
            ' this runs in both conversion and matching mode.
            Call UpdateNewMT940File()
        End Sub


        ''' <summary>
        ''' Handlers receive a fresh args object rather than e, and after they return every result
        ''' field is copied onto e, which is how the answer reaches the caller. HasInvoice, HasFirm,
        ''' FirstBankAccount and LedgerCode are not passed into the copy. So e ends up with whatever
        ''' the handler set on them, or with the new object's defaults if no handler is attached.
        ''' </summary>
        Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs)
            Dim evtArgs As New PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)
            OnOcrLibBankInfo(evtArgs)

            e.ActionType = evtArgs.ActionType
            e.FirmId = evtArgs.FirmId
            e.HasInvoice = evtArgs.HasInvoice
            e.HasFirm = evtArgs.HasFirm
            e.BankAccount = evtArgs.BankAccount
            e.FirstBankAccount = evtArgs.FirstBankAccount
            e.LedgerCode = evtArgs.LedgerCode
            e.IsCredit = evtArgs.IsCredit
        End Sub

#End Region

#Region "Construction"

        ''' <summary>
        ''' The input, output and temporary file paths and the pattern collections used for matching
        ''' are all held by the base class; lines86 is passed by reference and handed on as is.
        ''' </summary>
        Public Sub New(ByVal generalPatterns As PELMEVEL.Wrapper.eBank.Shared.PatternCollection, ByVal specificPatterns As PELMEVEL.Wrapper.eBank.Shared.PatternCollection, ByVal privateAccounts As PELMEVEL.Wrapper.eBank.Shared.PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As PELMEVEL.Wrapper.eBank.Shared.Line86Collection)
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)

        End Sub
#End Region

#Region "General Function"

        ''' <summary>
        ''' Describes the record layout as six numbered fields; their names, the record pattern and
        ''' its identification all come from resources. RaboParseData then builds a new name-value
        ''' collection that replaces mMainNVP completely.
        ''' </summary>
        Private Sub ReadRaboFile()
            Dim objConfiguration As PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration = Nothing
            Dim objTranslator As PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator = Nothing

            objConfiguration = New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration
            objConfiguration.Pattern = My.Resources.RaboTransactionPattern
            objConfiguration.Identification = My.Resources.RaboTransactionIdentification
            objConfiguration.RecordName = My.Resources.RaboTransactionName
            objConfiguration.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Resources.RaboTransactionId, 1))
            objConfiguration.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Resources.RaboTransactionFirstField, 2))
            objConfiguration.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Resources.RaboTransactionSecondField, 3))
            objConfiguration.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Resources.RaboTransactionThirdField, 4))
            objConfiguration.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Resources.RaboTransactionFourthField, 5))
            objConfiguration.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Resources.RaboTransactionFifthField, 6))
            objTranslator = New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator(Me.mInputFile, objConfiguration)
            objTranslator.RaboParseData()
            Me.mMainNVP = objTranslator.ResultingNVP
        End Sub

        ''' <summary>
        ''' GetAccountNumber runs first because it slices raw fixed positions that the later
        ''' processors depend on. SaveNewMT940File runs last and produces the temporary file that
        ''' Start then reads.
        ''' </summary>
        Private Sub ProcessData()
            Call GetAccountNumber()
            Call ConcatenateAccountToDescription()
            Call EditIndication()
            Call AddValueDate()
            Call StatementLineCombiner()
            Call AddMT940Tags()
            Call SaveNewMT940File()
        End Sub

        ''' <summary>
        ''' Works on each record's values by position, 0 to 5, using fixed offsets, so a value
        ''' shorter than its offset raises ArgumentOutOfRangeException. Item 0 keeps its first 6
        ''' characters, and item 3 keeps only the character at offset 14.
        ''' </summary>
        Private Sub GetAccountNumber()
            For Each objPair As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair In Me.mMainNVP.NameValueTypes
                objPair.NameValueTypes.Item(0).Value = objPair.NameValueTypes.Item(0).Value.ToString().Substring(0, 6)
                ' Item 5 is taken from characters 10 to 12 of the original item 2, so this must
                ' happen before the following statement overwrites item 2 with its characters 1 to
                ' 9.
                objPair.NameValueTypes.Item(5).Value = objPair.NameValueTypes.Item(2).Value.ToString.Substring(10, 3)

                'Grab account number and split it
                'Account within the description is the number before our own account number
                objPair.NameValueTypes.Item(2).Value = objPair.NameValueTypes.Item(2).Value.ToString().Substring(1, 9)
                objPair.NameValueTypes.Item(3).Value = objPair.NameValueTypes.Item(3).Value.ToString().Substring(14, 1)

                'Substring the amount to indicate to much 0's
                objPair.NameValueTypes.Item(1).Value = objPair.NameValueTypes.Item(1).Value.ToString().Substring(0, 14)

                ' Inserts a decimal comma before the last two of the 14 digits. Example:
                ' "00000000012345" becomes "000000000123,45".
                objPair.NameValueTypes.Item(1).Value = objPair.NameValueTypes.Item(1).Value.ToString().Substring(0, 12) & _
                                                        "," & _
                                                        objPair.NameValueTypes.Item(1).Value.ToString.Substring(12, 2)

                ' Strips leading zeros; the comma always sits at index 12, so the loop stops there
                ' at the latest. Example: "000000000123,45" stops at i = 9 and gives "123,45".
                ' "000000000000,50" stops at i = 12 on the comma and leaves ",50", which the check
                ' below turns into "0,50".
                For i As Integer = 0 To 13
                    If objPair.NameValueTypes.Item(1).Value.ToString().Substring(i, 1) <> "0" Then
                        objPair.NameValueTypes.Item(1).Value = objPair.NameValueTypes.Item(1).Value.ToString().Substring(i)

                        If objPair.NameValueTypes.Item(1).Value.ToString().IndexOf(",") = 0 Then
                            'When index is at 0 we have to add an additional 0 to the left so that you can process it as 
                            'different amount in PELMEVEL
                            objPair.NameValueTypes.Item(1).Value = objPair.NameValueTypes.Item(1).Value.ToString().Insert(0, "0")
                        End If

                        Exit For
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Joins the two resource-named fields of each record into one field named by
        ''' RaboOneDescription, at the RaboOneLevel grouping.
        ''' </summary>
        Private Sub ConcatenateAccountToDescription()
            Dim objConcatenatorTransformer As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim objConfig As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

            objConfig = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            objConfig.GroupingLevel = My.Resources.RaboOneLevel
            objConfig.Name = My.Resources.RaboOneDescription
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboOneField))
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboTwoField))

            objConcatenatorTransformer = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(Me.mMainNVP, objConfig)
            ' The single space is what keeps the two joined values apart; Process is limited to
            ' the RaboOneLevel grouping.
            objConcatenatorTransformer.Seperator = " "
            objConcatenatorTransformer.Process(My.Resources.RaboOneLevel)
        End Sub

        Private Sub ConcatenateGIROToPostbankNumbers()
            Dim objCondConcat As PELMEVEL.Wrapper.eBank.Shared.ConditionalConcatenator.ConditionalConcatenatorProcessor = Nothing
            Dim objCondition As PELMEVEL.Wrapper.eBank.Shared.ConditionalConcatenator.Condition = Nothing
            objCondition = New PELMEVEL.Wrapper.eBank.Shared.ConditionalConcatenator.Condition
            objCondition.FieldToCheck = My.Resources.RaboOneDescription
            objCondition.Grouping = My.Resources.RaboOneLevel
            objCondition.TextToAdd = My.Resources.RaboFifthField
            objCondition.MinLength = 2
            objCondition.MaxLength = 8

            objCondConcat = New PELMEVEL.Wrapper.eBank.Shared.ConditionalConcatenator.ConditionalConcatenatorProcessor(Me.mMainNVP, objCondition)
            objCondConcat.Process()
        End Sub

        Private Sub TransformDate()
            Dim strProcessor As PELMEVEL.Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor = Nothing
            strProcessor = New PELMEVEL.Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor(My.Resources.RaboFromDateIndex, My.Resources.RaboToDateIndex)
            strProcessor.FieldToActOn = My.Resources.RaboOneLevel
            strProcessor.Process(Me.mMainNVP)
        End Sub

        Private Sub RemoveDots()
            Dim objCharRemover As PELMEVEL.Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor = Nothing
            objCharRemover = New PELMEVEL.Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor
            objCharRemover.CharToRemove = "."c
            objCharRemover.FieldToActOn = My.Resources.RaboTwoBankAccountRecord
            objCharRemover.Process(Me.mMainNVP)
            objCharRemover = New PELMEVEL.Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor
            objCharRemover.CharToRemove = "."c
            objCharRemover.FieldToActOn = My.Resources.RaboTwoFromAccountRecord
            objCharRemover.Process(Me.mMainNVP)
        End Sub

        ''' <summary>
        ''' Rewrites the indication field, B to C and A to D, giving the C and D credit and debit
        ''' marks used on MT940 statement lines.
        ''' </summary>
        Private Sub EditIndication()
            Dim objProcessor As PELMEVEL.Wrapper.eBank.Shared.ReplaceByCondition.Processor = Nothing
            objProcessor = New PELMEVEL.Wrapper.eBank.Shared.ReplaceByCondition.Processor
            objProcessor.FieldToActOn = My.Resources.RaboReplaceCD
            objProcessor.Rules.Add("B", "C")
            objProcessor.Rules.Add("A", "D")
            objProcessor.Process(Me.mMainNVP)
        End Sub

        ''' <summary>
        ''' Keeps only the part of the value field that lies between the two resource-defined
        ''' indexes.
        ''' </summary>
        Private Sub AddValueDate()
            Dim objProcessor As PELMEVEL.Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor = Nothing

            objProcessor = New PELMEVEL.Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor(My.Resources.RaboFromDateIndex, My.Resources.RaboToDateIndex)
            objProcessor.FieldToActOn = My.Resources.RaboAddValueField
            objProcessor.Process(Me.mMainNVP)
        End Sub

        ''' <summary>
        ''' Glues five resource-named fields together into each statement line.
        ''' </summary>
        Private Sub StatementLineCombiner()
            Dim objConcatenator As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim objConfig As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

            objConfig = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            objConfig.GroupingLevel = My.Resources.RaboStatementLineLevel
            objConfig.Name = My.Resources.RaboStatementLine
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboAddString1))
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboAddString2))
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboAddString3))
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboAddString4))
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboAddString5))

            objConcatenator = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(Me.mMainNVP, objConfig)
            ' With an empty separator the five parts run straight together, and FixedEnding is
            ' appended only after the last one.
            objConcatenator.FixedEnding = My.Resources.RaboNewString
            objConcatenator.Seperator = ""
            objConcatenator.Process()
        End Sub

        ''' <summary>
        ''' Builds the MT940 tag fields one after another, giving each concatenator its own fresh
        ''' configuration so settings from one block cannot leak into the next. FixedStart and
        ''' FixedEnding put the tag prefix and suffix around the source field.
        ''' </summary>
        Private Sub AddMT940Tags()
            Dim objConcatenator As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
            Dim objConfig As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing
            Dim objAdder As PELMEVEL.Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor = Nothing

            objConfig = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            objConfig.GroupingLevel = My.Resources.RaboNewMT86CounterAddField
            objConfig.Name = My.Resources.RaboNewMT86CounterAddTag
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboNewMT86CounterAddField))
            objConcatenator = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(Me.mMainNVP, objConfig)
            objConcatenator.FixedStart = My.Resources.RaboMTCounterAdd
            objConcatenator.Seperator = ""
            objConcatenator.Process()


            objConfig = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            objConfig.GroupingLevel = My.Resources.RaboNewMT86InfoLevel
            objConfig.Name = My.Resources.RaboNewMT86InfoTag
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboNewMT86InfoField))
            objConcatenator = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(Me.mMainNVP, objConfig)
            objConcatenator.FixedStart = My.Resources.RaboNewMT86InfoAdd
            objConcatenator.Seperator = ""
            objConcatenator.Process()

            objConfig = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            objConfig.GroupingLevel = My.Resources.RaboNewMT31Level
            objConfig.Name = My.Resources.RaboNewMT31Tag
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboNewMT31Field))
            objConcatenator = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(Me.mMainNVP, objConfig)
            objConcatenator.FixedStart = My.Resources.RaboNewMT31Add
            objConcatenator.Seperator = ""
            objConcatenator.Process()

            ' Adds a field holding a fixed resource value at the RaboNewMT61Level grouping; unlike
            ' the concatenators, this processor receives mMainNVP in Process rather than in its
            ' constructor.
            objAdder = New PELMEVEL.Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(My.Resources.RaboNewMT61Field, My.Resources.RaboNewMT61StaticValue)
            objAdder.GroupingLevel = My.Resources.RaboNewMT61Level
            objAdder.Process(Me.mMainNVP)

            ' The static MT25 field added here is the source field the following concatenator
            ' wraps, so the adder must run first.
            objAdder = New PELMEVEL.Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(My.Resources.RaboNewMT25Field, My.Resources.RaboNewMT25StaticValue)
            objAdder.GroupingLevel = My.Resources.RaboNewMT25Level
            objAdder.Process(Me.mMainNVP)

            objConfig = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            objConfig.GroupingLevel = My.Resources.RaboNewMT25Level
            objConfig.Name = My.Resources.RaboNewMT25Tag
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboNewMT25Field))
            objConcatenator = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(Me.mMainNVP, objConfig)
            objConcatenator.FixedStart = My.Resources.RaboNewMT25Add
            objConcatenator.FixedEnding = My.Resources.RaboNewMT25AddEnd
            objConcatenator.Seperator = ""
            objConcatenator.Process()


            objConfig = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
            objConfig.GroupingLevel = My.Resources.RaboNewMT62Level
            objConfig.Name = My.Resources.RaboNewMT62Tag
            objConfig.Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Resources.RaboNewMT62Field))
            objConcatenator = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(Me.mMainNVP, objConfig)
            objConcatenator.FixedStart = My.Resources.RaboNewMT62Add
            objConcatenator.FixedEnding = My.Resources.RaboNewMT62AddEnd
            objConcatenator.Seperator = ""
            objConcatenator.Process()
        End Sub

        Private Sub UpdateNewMT940File()
            Dim NewHeaders As List(Of PELMEVEL.Wrapper.eBank.Shared.HeaderLine) = Nothing
            NewHeaders = New List(Of PELMEVEL.Wrapper.eBank.Shared.HeaderLine)
            NewHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(My.Resources.RaboNewHeaderLine1))
            NewHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(My.Resources.RaboNewHeaderLine2))
            NewHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(My.Resources.RaboNewHeaderLine3))

            ' Unlike the parameterless overload in this class, this call supplies the three header
            ' lines to be written.
            Call SaveNewMT940File(NewHeaders)
        End Sub

        ''' <summary>
        ''' Intermediate write to mTemporaryFile from the current mMainNVP: seven fixed lines at the
        ''' RaboNewMT20AddLevel grouping, three header lines and a single "-" trailer.
        ''' </summary>
        Private Overloads Sub SaveNewMT940File()
            Dim objWriter As PELMEVEL.Wrapper.eBank.Shared.MT940Library.Processor = Nothing
            objWriter = New PELMEVEL.Wrapper.eBank.Shared.MT940Library.Processor
            objWriter.OutputFile = Me.mTemporaryFile
            objWriter.GroupingLevel = My.Resources.RaboNewMT20AddLevel
            objWriter.Lines.Add(My.Resources.RaboNewMT20LineAdd1)
            objWriter.Lines.Add(My.Resources.RaboNewMT20LineAdd2)
            objWriter.Lines.Add(My.Resources.RaboNewMT20LineAdd3)
            objWriter.Lines.Add(My.Resources.RaboNewMT20LineAdd4)
            objWriter.Lines.Add(My.Resources.RaboNewMT20LineAdd5)
            objWriter.Lines.Add(My.Resources.RaboNewMT20LineAdd6)
            objWriter.Lines.Add(My.Resources.RaboNewMT20LineAdd7)
            objWriter.Configuration.Headers.Add(My.Resources.RaboHeaderAdd1)
            objWriter.Configuration.Headers.Add(My.Resources.RaboHeaderAdd2)
            objWriter.Configuration.Headers.Add(My.Resources.RaboHeaderAdd3)
            objWriter.Configuration.Trailers.Add("-")
            objWriter.Process(Me.mMainNVP)
        End Sub

#End Region

    End Class
End Namespace

' Converts a CSV statement export into MT940 text in two passes. First the CSV is parsed into
' mMainNVP, and a chain of name-value processors reshapes those records into MT940 tags. The
' private SaveNewMT940File writes them to mTemporaryFile. That file is then read back through the
' inherited MT940 reader and transforms, optionally matched, and written again with headers by
' UpdateNewMT940File. Every step reads and replaces mMainNVP, so the call order inside ProcessData
' matters. Bank-account lookups from the base are relayed to OcrLibBankInfo subscribers, and the
' results are copied back.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports System.Collections.Generic
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.Wrapper.eBank.Shared.StringProcessors
Imports PELMEVEL.Wrapper.eBank.Shared.LineIdentifier
Namespace Engine.eBank.PostBankASC
Partial Friend Class ProcessorCsv
    Inherits PELMEVEL.Engine.Import.eBank.MT940ProcessorBase

#Region "Basic processing"

    Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler

    ''' <summary>
    ''' All arguments are handed to the base; mInputFile, mTemporaryFile and mMainNVP used below are
    ''' inherited fields.
    ''' </summary>
    Public Sub New(ByVal generalPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal specificPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal privateAccounts As Wrapper.eBank.Shared.PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Wrapper.eBank.Shared.Line86Collection)
        MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
    End Sub


    Friend Sub OnOcrLibBankInfo(ByVal e As PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs)
        RaiseEvent OcrLibBankInfo(Me, e)
    End Sub

#End Region

#Region "Main function within this class"

    ''' <summary>
    ''' ProcessData must finish before StartMT940Reader, because the reader consumes the temporary
    ''' file that ProcessData writes. bConvertFile True skips only MatchAndEdit.
    ''' </summary>
    Public Sub Start(ByVal bankSearchFormats As PELMEVEL.Engine.OcrLibGlobals, ByVal bConvertFile As Boolean)
        ReadPOSTBANKFile()
        ProcessData()

        StartMT940Reader("postbank", mTemporaryFile)
        TransformMT940ToNVP()
        TransformNVP()
        If Not bConvertFile Then
            MatchAndEdit(bankSearchFormats)
        End If
        UpdateNewMT940File()
    End Sub

    ''' <summary>
    ''' Four inputs go into fresh args and eight values come back. HasInvoice, HasFirm,
    ''' FirstBankAccount and LedgerCode on e are replaced by whatever args holds after the handlers
    ''' run.
    ''' </summary>
    Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)
        Dim args = New PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)
        OnOcrLibBankInfo(args)
        e.ActionType = args.ActionType
        e.FirmId = args.FirmId
        e.HasInvoice = args.HasInvoice
        e.HasFirm = args.HasFirm
        e.BankAccount = args.BankAccount
        e.FirstBankAccount = args.FirstBankAccount
        e.LedgerCode = args.LedgerCode
        e.IsCredit = args.IsCredit
    End Sub

#End Region

#Region "Read in file"

    'Kolom 0 - Buchungstag
    'Kolom 1 - Verwendungszweck
    'Kolom 2 - Auftraggeber/Beguenstigter
    'Kolom 3 - Kontonummer
    'Kolom 4 - BLZ
    'Kolom 5 - Betrag
    'Kolom 6 - Kunden-Referenz
    Private Sub ReadPOSTBANKFile()
        Dim [structure] As PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration = Nothing
        Dim parser As PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator = Nothing

        [structure] = New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration
        With [structure]
            .Identification = CONFIG_POSTBANK_ASC_Identification
            .RecordName = NVP_POSTBANK_ASC_RECORD

            ' The positions 1 to 7 follow the same order as Kolom 0 to 6 listed above, each one
            ' higher than its Kolom index.
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(NVP_POSTBANK_ASC_DATUM, 1))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(NVP_POSTBANK_ASC_TEXT, 2))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(NVP_POSTBANK_ASC_AUFTRAGSGEBER_EMPFANGER, 3))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(NVP_POSTBANK_ASC_KONTO, 4))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(NVP_POSTBANK_ASC_BLZ, 5))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(NVP_POSTBANK_ASC_BETRAG, 6))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(NVP_FIELD_DESC, 7))
        End With

        'The Input translator
        parser = New PELMEVEL.Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator(mInputFile, [structure])
        ' Parsing fills parser.ResultingNVP, which then replaces mMainNVP wholesale. Any earlier
        ' content of mMainNVP is discarded.
        parser.ParseCsvData()

        mMainNVP = parser.ResultingNVP
    End Sub

    ''' <summary>
    ''' Each step reads fields created by the earlier ones; for example, StatementLineCombiner reads
    ''' INVOICE_ADMIN_VALUE_DATE, which AddValueDate fills. The final save writes the temporary
    ''' MT940 file that Start reads next.
    ''' </summary>
    Private Sub ProcessData()
        'Create nvps to get data in easy MT940 format
        ConcatenateAccountToDescription()
        EditIndication()
        AddValueDate()
        StatementLineCombiner()
        AddMT940Tags()

        ' Calls the private parameterless overload, not the base one that takes headers.
        SaveNewMT940File()
    End Sub

    ''' <summary>
    ''' Joins the text field and the counterparty field into NVP_POSTBANK_ASC_FULL_INFO within each
    ''' NVP_POSTBANK_ASC_GROUP, separated by a single space, and processes NVP_FIELD_DESC.
    ''' </summary>
    Private Sub ConcatenateAccountToDescription()
        Dim postLines As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim configuration As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

        configuration = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
        With configuration
            .GroupingLevel = NVP_POSTBANK_ASC_GROUP
            .Name = NVP_POSTBANK_ASC_FULL_INFO

            'Concatenate account to description field
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(NVP_POSTBANK_ASC_TEXT))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(NVP_POSTBANK_ASC_AUFTRAGSGEBER_EMPFANGER))
        End With

        postLines = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        postLines.Seperator = " "

        'ProcessField 
        postLines.Process(NVP_FIELD_DESC)
    End Sub

    ''' <summary>
    ''' Sets up a conditional concatenation on the NVP_POSTBANK_ASC_GIR field, adding
    ''' NVP_POSTBANK_ASC_GIR_FULL within NVP_POSTBANK_ASC_GIR_GROUP under length bounds of 2 and 8.
    ''' </summary>
    Private Sub ConcatenateGIROToPostbankNumbers()
        Dim postLines As PELMEVEL.Wrapper.eBank.Shared.ConditionalConcatenator.ConditionalConcatenatorProcessor = Nothing
        Dim condition As PELMEVEL.Wrapper.eBank.Shared.ConditionalConcatenator.Condition = Nothing

        condition = New PELMEVEL.Wrapper.eBank.Shared.ConditionalConcatenator.Condition
        With condition
            .FieldToCheck = NVP_POSTBANK_ASC_GIR
            .Grouping = NVP_POSTBANK_ASC_GIR_GROUP
            .TextToAdd = NVP_POSTBANK_ASC_GIR_FULL
            .MinLength = 2
            .MaxLength = 8
        End With

        postLines = New PELMEVEL.Wrapper.eBank.Shared.ConditionalConcatenator.ConditionalConcatenatorProcessor(mMainNVP, condition)

        'The Actual start of the processing method 
        postLines.Process()
    End Sub

    ''' <summary>
    ''' Rewrites the indicator in the amount field: "B" maps to "C" and "A" maps to "D", the credit
    ''' and debit marks that MT940 statement lines use.
    ''' </summary>
    Private Sub EditIndication()
        Dim editLines As PELMEVEL.Wrapper.eBank.Shared.ReplaceByCondition.Processor = Nothing

        editLines = New PELMEVEL.Wrapper.eBank.Shared.ReplaceByCondition.Processor
        With editLines
            .FieldToActOn = NVP_POSTBANK_ASC_BETRAG
            .Rules.Add("B", "C")
            .Rules.Add("A", "D")
        End With
        editLines.Process(mMainNVP)
    End Sub

    Private Sub AddValueDate()
        Dim processor As StringByIndexProcessor = Nothing

        ' Takes the part of the counterparty field up to POSTBANK_ASC_FIRST_WORD_ENDING and stores
        ' it in INVOICE_ADMIN_VALUE_DATE.
        processor = New StringByIndexProcessor(NVP_POSTBANK_ASC_AUFTRAGSGEBER_EMPFANGER, POSTBANK_ASC_FIRST_WORD_ENDING)
        processor.FieldToActOn = INVOICE_ADMIN_VALUE_DATE
        processor.Process(mMainNVP)
    End Sub

    ''' <summary>
    ''' Builds INVOICE_ADMIN_ORIGINAL_SL per value-date group by joining debit/credit mark, amount,
    ''' value date and INVOICE_ADMIN_L3, in that order.
    ''' </summary>
    Private Sub StatementLineCombiner()
        Dim slBuilder As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim slConfig As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

        slConfig = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
        With slConfig
            .GroupingLevel = NVP_XLS_VALUE_DATE
            .Name = INVOICE_ADMIN_ORIGINAL_SL
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(INVOICE_ADMIN_CD))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(INVOICE_ADMIN_AMOUNT))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(INVOICE_ADMIN_VALUE_DATE))
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(INVOICE_ADMIN_L3))
        End With

        slBuilder = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, slConfig)
        slBuilder.FixedEnding = CONFIG_ING_ASC_PATTERN_CHAR
        ' The empty separator makes the four parts run together; only CONFIG_ING_ASC_PATTERN_CHAR
        ' is appended after the last one.
        slBuilder.Seperator = ""
        slBuilder.Process()
    End Sub

    ''' <summary>
    ''' Runs five concatenation passes and two fixed additions over mMainNVP. Each pass gets a new
    ''' Configuration, so settings from one pass never leak into the next.
    ''' </summary>
    Private Sub AddMT940Tags()
        Dim transformer As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim configuration As PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing
        Dim addProcessor As AddNVPrcocessor.AddFixedNVPProcessor = Nothing

        configuration = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
        With configuration
            .GroupingLevel = NVP_SL
            .Name = NVP_SL61
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(NVP_SL61))
        End With

        transformer = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        ' The first pass prefixes NVP_SL61 with CONFIG_ING_ASC_PATTERN_CHAR.
        transformer.FixedStart = CONFIG_ING_ASC_PATTERN_CHAR
        transformer.Seperator = ""

        transformer.Process()

        configuration = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
        With configuration
            .GroupingLevel = NVP_XLS_COMBINED_INFO
            .Name = INVOICE_ADMIN_LED_CODE
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(NVP_XLS_COMBINED_INFO))
        End With

        transformer = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        ' Builds the ledger-code field from NVP_XLS_COMBINED_INFO, with NVP_XLS_LED_CODE in front
        ' of it.
        transformer.FixedStart = NVP_XLS_LED_CODE
        transformer.Seperator = ""

        transformer.Process()

        configuration = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
        With configuration
            .GroupingLevel = NVP_XLS_BANK_NAME
            .Name = NVP_SL86
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(NVP_SL86))
        End With

        transformer = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        ' Puts NVP_SL86_STARTER in front of NVP_SL86 within each bank-name group.
        transformer.FixedStart = NVP_SL86_STARTER
        transformer.Seperator = ""

        transformer.Process()

        'Add the necessary lines with all tags and a placeholder.
        addProcessor = New PELMEVEL.Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(NVP_STATEMENT_LINE, NVP_STATEMENT_LINE_FIX_TAG)
        ' Adds a fixed statement-line entry carrying NVP_STATEMENT_LINE_FIX_TAG at the NVP_SL20
        ' level; the next call adds the bank reference at the NVP_SL21 level.
        addProcessor.GroupingLevel = NVP_SL20
        addProcessor.Process(mMainNVP)

        addProcessor = New PELMEVEL.Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(NVP_STATEMENT_REFERENCE, NVP_XLS_BANK_REF)
        addProcessor.GroupingLevel = NVP_SL21
        addProcessor.Process(mMainNVP)

        'Fill in amount record
        configuration = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
        With configuration
            .GroupingLevel = NVP_XLS_ORGINAL_INFO
            .Name = NVP_SL
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(NVP_SL))
        End With

        transformer = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        ' Wraps NVP_SL between NVP_SL_STARTER and NVP_SL_ENDER; the last pass does the same for
        ' NVP_SI with its own starter and ender.
        transformer.FixedStart = NVP_SL_STARTER
        transformer.FixedEnding = NVP_SL_ENDER
        transformer.Seperator = ""

        transformer.Process()

        'Fill in information record
        configuration = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration
        With configuration
            .GroupingLevel = NVP_XLS_INFO
            .Name = NVP_SI
            .Fields.Add(New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.Field(NVP_SI))
        End With

        transformer = New PELMEVEL.Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = NVP_SI_STARTER
        transformer.FixedEnding = NVP_SI_ENDER
        transformer.Seperator = ""

        transformer.Process()
    End Sub

    ''' <summary>
    ''' The final write uses headers TYPE_3, TYPE_1 and the CSV identification, in that order,
    ''' through the base overload that takes a header list.
    ''' </summary>
    Private Sub UpdateNewMT940File()
        Dim lHeaders As New List(Of PELMEVEL.Wrapper.eBank.Shared.HeaderLine)
        lHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(INVOICE_ADMIN_TYPE_3))
        lHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(INVOICE_ADMIN_TYPE_1))
        lHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(CONFIG_POSTBANK_ASC_Identification))
        SaveNewMT940File(lHeaders)
    End Sub

    ''' <summary>
    ''' Writes mMainNVP as MT940 text to mTemporaryFile for the second pass in Start.
    ''' </summary>
    Private Overloads Sub SaveNewMT940File()
        Dim writer As PELMEVEL.Wrapper.eBank.Shared.MT940Library.Processor = Nothing

        writer = New PELMEVEL.Wrapper.eBank.Shared.MT940Library.Processor

        writer.OutputFile = mTemporaryFile
        writer.GroupingLevel = NVP_SL
        ' Lines are emitted per NVP_SL group in the order they are added here: 20, 21, 61, 86,
        ' 62F, ledger code, then 60F.
        writer.Lines.Add(NVP_SL20)
        writer.Lines.Add(NVP_SL21)
        writer.Lines.Add(NVP_SL61)
        writer.Lines.Add(NVP_SL86)
        writer.Lines.Add(NVP_SL62F)
        writer.Lines.Add(INVOICE_ADMIN_LED_CODE)
        writer.Lines.Add(NVP_SL60F)

        ' Headers TYPE_4, TYPE_2 and TYPE_1 are set here, and "-" serves as the trailer.
        writer.Configuration.Headers.Add(INVOICE_ADMIN_TYPE_4)
        writer.Configuration.Headers.Add(INVOICE_ADMIN_TYPE_2)
        writer.Configuration.Headers.Add(INVOICE_ADMIN_TYPE_1)

        writer.Configuration.Trailers.Add("-")

        writer.Process(mMainNVP)
    End Sub

#End Region
End Class
End Namespace

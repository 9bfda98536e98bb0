' Converts a bank export into an MT940 statement and then runs it through the shared MT940
' pipeline of the base class. Start parses a CSV into mMainNVP through ReadFile, then reshapes it
' in place with a fixed processor chain. MT940Start instead rewrites already segmented text in
' ProcessFile. Both paths write mTemporaryFile, which the base reader then parses under this
' bank's key, optionally matches, and writes out with header lines.
Imports PELMEVEL.Engine.OcrLibGlobals
Namespace Engine.eBank.FortisBankCSV
Public Class Processor
    Inherits Import.eBank.MT940ProcessorBase

    Public Sub New(ByVal generalPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal specificPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal privateAccounts As Wrapper.eBank.Shared.PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Wrapper.eBank.Shared.Line86Collection)
        MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
    End Sub

#Region "When finding info that affects other programs"
    ''' <summary>
    ''' Raised only from OnOcrLibBankInfo, which runs whenever the base class calls OnBankAccount;
    ''' subscribers fill in the arguments they receive.
    ''' </summary>
    Public Event OcrLibBankInfo As InvoiceLib.OcrLibBankAccountEventHandler

    'We need to createa a method that raises the event.
    Friend Sub OnOcrLibBankInfo(ByVal e As InvoiceLib.OcrLibBankAccountEventArgs)
        RaiseEvent OcrLibBankInfo(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' This is the CSV path. StartMT940Reader opens the temporary file that ProcessData has just
    ''' written, so these calls must stay in this order. A True bConvertFile skips only
    ''' MatchAndEdit, and UpdateNewMT940File still runs.
    ''' </summary>
    Public Sub Start(ByVal bankSearchFormats As Engine.OcrLibGlobals, ByVal bConvertFile As Boolean)
        ReadFile()
        ProcessData()

        StartMT940Reader("fortis", mTemporaryFile)
        TransformMT940ToNVP()
        TransformNVP()

        If bConvertFile = False Then
            MatchAndEdit(bankSearchFormats)
        End If
        UpdateNewMT940File()
    End Sub
    ''' <summary>
    ''' Same tail as Start, but ProcessFile builds mTemporaryFile from segmented text instead of CSV
    ''' records.
    ''' </summary>
    Public Sub MT940Start(ByVal bankSearchFormats As Engine.OcrLibGlobals, ByVal bConvertFile As Boolean)
        ProcessFile()

        StartMT940Reader("fortis", mTemporaryFile)
        TransformMT940ToNVP()
        TransformNVP()

        If bConvertFile = False Then
            MatchAndEdit(bankSearchFormats)
        End If
        UpdateNewMT940File()
    End Sub

    ''' <summary>
    ''' Handlers work on a fresh copy built from four of e's values, and only the eight properties
    ''' copied back below reach the caller. Without subscribers, e still takes the copy's values,
    ''' including whatever HasInvoice, HasFirm, FirstBankAccount and LedgerCode the new instance
    ''' holds.
    ''' </summary>
    Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As InvoiceLib.OcrLibBankAccountEventArgs)
        Dim ev As New InvoiceLib.OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)
        OnOcrLibBankInfo(ev)

        e.ActionType = ev.ActionType
        e.FirmId = ev.FirmId

        e.HasInvoice = ev.HasInvoice
        e.HasFirm = ev.HasFirm

        e.BankAccount = ev.BankAccount
        e.FirstBankAccount = ev.FirstBankAccount
        e.LedgerCode = ev.LedgerCode
        e.IsCredit = ev.IsCredit

    End Sub


    ''' <summary>
    ''' Binds six settings-named fields to positions 1 through 6 with no Pattern set. The parsed
    ''' pairs replace mMainNVP, which every ProcessData step then edits.
    ''' </summary>
    Private Sub ReadFile()
        Dim configuration As Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration = Nothing
        Dim processor As Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator = Nothing

        configuration = New Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration()
        configuration.Identification = My.Settings.Identification
        configuration.RecordName = My.Settings.RecordName
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.DateAdded, 1))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.DateValued, 2))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.Destination, 3))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.Values, 4))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.Currency, 5))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.Description, 6))

        processor = New Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator(mInputFile, configuration)
        processor.ParseFortisCsvData()

        mMainNVP = processor.ResultingNVP
    End Sub

    ''' <summary>
    ''' RemoveDots precedes TransformDate, so the index cut works on the dot-free date. The sign,
    ''' value-date and amount fields must be final before StatementLineCombiner joins them.
    ''' SaveNewMT940File comes last because it writes the file Start hands to the reader.
    ''' </summary>
    Private Sub ProcessData()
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
    ''' Joins only the Description field, with a single-space separator, into the field named by
    ''' Name at the G grouping level.
    ''' </summary>
    Private Sub ConcatenateAccountToDescription()
        Dim transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim configuration As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.G
        configuration.Name = My.Settings.Name

        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.Description))

        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.Seperator = " "
        transformer.Process()
    End Sub

    ''' <summary>
    ''' Rewrites fields by index. Field 1 becomes characters 8-9, 0-1 and 3-4, so "01.02.2023"
    ''' becomes "230102". Field 4 becomes "D" when it starts with "-" and "C" otherwise. Field 5
    ''' loses its first character. Field 1 needs at least 10 characters and fields 4 and 5 at least
    ''' one each, or Substring throws.
    ''' </summary>
    Private Sub GetAccountNumber()

        For Each nvp As Wrapper.eBank.Shared.NVP.NameValuePair In mMainNVP.NameValueTypes

            nvp.NameValueTypes(1).Value = nvp.NameValueTypes(1).Value.ToString.Substring(8, 2) & nvp.NameValueTypes(1).Value.ToString.Substring(0, 2) & nvp.NameValueTypes(1).Value.ToString.Substring(3, 2)

            nvp.NameValueTypes(4).Value = If(nvp.NameValueTypes(4).Value.ToString.Substring(0, 1) = "-", "D", "C")
            nvp.NameValueTypes(5).Value = nvp.NameValueTypes(5).Value.ToString.Substring(1)


        Next
    End Sub

    ''' <summary>
    ''' Runs after RemoveDots on the same DateAdded field, so its index settings apply to the value
    ''' without dots.
    ''' </summary>
    Private Sub TransformDate()
        Dim processor As Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor = Nothing

        processor = New Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor(My.Settings.minus, My.Settings.ReverseForward)
        processor.FieldToActOn = My.Settings.DateAdded

        processor.Process(mMainNVP)

    End Sub

    ''' <summary>
    ''' One processor per date field, each configured to drop "." characters.
    ''' </summary>
    Private Sub RemoveDots()
        Dim processor As Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor = Nothing

        processor = New Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor()
        processor.CharToRemove = "."c
        processor.FieldToActOn = My.Settings.DateAdded
        processor.Process(mMainNVP)

        processor = New Wrapper.eBank.Shared.StringProcessors.CharRemoverProcessor()
        processor.CharToRemove = "."c
        processor.FieldToActOn = My.Settings.DateValued
        processor.Process(mMainNVP)
    End Sub

    ''' <summary>
    ''' Replaces "+" with "C" and "-" with "D" in the field named by the plus setting, giving the
    ''' credit/debit letter for the statement line.
    ''' </summary>
    Private Sub EditIndication()
        Dim replaceBy As Wrapper.eBank.Shared.ReplaceByCondition.Processor = Nothing

        replaceBy = New Wrapper.eBank.Shared.ReplaceByCondition.Processor
        replaceBy.FieldToActOn = My.Settings.plus
        replaceBy.Rules.Add("+", "C")
        replaceBy.Rules.Add("-", "D")

        replaceBy.Process(mMainNVP)
    End Sub

    ''' <summary>
    ''' Must precede StatementLineCombiner, which reads SubreusAcknowledge.
    ''' </summary>
    Private Sub AddValueDate()
        Dim processor As Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor = Nothing

        processor = New Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor(My.Settings.LengthReversed, My.Settings.Index)
        processor.FieldToActOn = My.Settings.SubreusAcknowledge
        processor.Process(mMainNVP)
    End Sub

    ''' <summary>
    ''' Concatenates value date, sign, amount and SubreusAcknowledge with no separator, then appends
    ''' XPS, per Balance group. For example, "230102", "C" and "12,50" would lead as "230102C12,50".
    ''' </summary>
    Private Sub StatementLineCombiner()
        Dim transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim configuration As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Balance
        configuration.Name = My.Settings.Name61

        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.DateValued))
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.plus))
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.Values))
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.SubreusAcknowledge))

        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedEnding = My.Settings.XPS
        transformer.Seperator = ""
        transformer.Process()

    End Sub

    ''' <summary>
    ''' Each block stores a fixed prefix followed by one source field at its own grouping level. The
    ''' two AddFixedNVPProcessor calls add constant values for Field28 and TField19 at Balance level
    ''' without reading the input. The 62F and 64 blocks also append PL and are named after their
    ''' grouping level.
    ''' </summary>
    Private Sub AddMT940Tags()
        Dim transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim configuration As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing
        Dim StaticNVPImporter As Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor = Nothing

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Transaction
        configuration.Name = My.Settings.Name20
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.TransactionID))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.T20
        transformer.Seperator = ""
        transformer.Process()

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.tBalance
        configuration.Name = My.Settings.Name25
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.ReceiverAccountNumber))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.T25
        transformer.Seperator = ""
        transformer.Process()

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Field60F
        configuration.Name = My.Settings.Name60
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.Balance))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.TFix60
        transformer.Seperator = ""
        transformer.Process()

        StaticNVPImporter = New Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(My.Settings.Field28, My.Settings.Fix28)
        StaticNVPImporter.GroupingLevel = My.Settings.Balance
        StaticNVPImporter.Process(mMainNVP)

        StaticNVPImporter = New Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(My.Settings.TField19, My.Settings.TFix19)
        StaticNVPImporter.GroupingLevel = My.Settings.Balance
        StaticNVPImporter.Process(mMainNVP)

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Field62F
        configuration.Name = My.Settings.Field62F
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.DotDot))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.Dots
        transformer.FixedEnding = My.Settings.PL
        transformer.Seperator = ""
        transformer.Process()

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Field64
        configuration.Name = My.Settings.Field64
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.EstimatedAfter))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.TFix64
        transformer.FixedEnding = My.Settings.PL
        transformer.Seperator = ""
        transformer.Process()

    End Sub

    ''' <summary>
    ''' Hands three header lines, in this order, to the base overload that writes the final output.
    ''' Start calls it after any matching.
    ''' </summary>
    Private Sub UpdateNewMT940File()
        Dim headerLines As System.Collections.Generic.List(Of Wrapper.eBank.Shared.HeaderLine) = New List(Of Wrapper.eBank.Shared.HeaderLine)
        headerLines.Add(New Wrapper.eBank.Shared.HeaderLine(My.Settings.h1Ingang))
        headerLines.Add(New Wrapper.eBank.Shared.HeaderLine(My.Settings.h4Ingang))
        headerLines.Add(New Wrapper.eBank.Shared.HeaderLine(My.Settings.h1Uitgang))

        SaveNewMT940File(headerLines)
    End Sub

    ''' <summary>
    ''' Writes mMainNVP to mTemporaryFile using the seven line definitions in listed order, three
    ''' headers and a "-" trailer.
    ''' </summary>
    Private Overloads Sub SaveNewMT940File()
        Dim processor As Wrapper.eBank.Shared.MT940Library.Processor = Nothing

        processor = New Wrapper.eBank.Shared.MT940Library.Processor()
        processor.OutputFile = mTemporaryFile
        processor.GroupingLevel = My.Settings.GroupingLevel20

        processor.Lines.Add(My.Settings.Input20)
        processor.Lines.Add(My.Settings.Input25)
        processor.Lines.Add(My.Settings.Input60F)
        processor.Lines.Add(My.Settings.Input61)
        processor.Lines.Add(My.Settings.Input62F)
        processor.Lines.Add(My.Settings.Input64)
        processor.Lines.Add(My.Settings.Input86)

        processor.Configuration.Headers.Add(My.Settings.Head)
        processor.Configuration.Headers.Add(My.Settings.Head28)
        processor.Configuration.Headers.Add(My.Settings.Head19)
        processor.Configuration.Trailers.Add("-")

        processor.Process(mMainNVP)
    End Sub

    Private Sub ProcessFile()
        Dim strValueDate As String = ""
        Dim bValueCollected = False

        ' FileMode.Open throws if the input file is missing; closing sr also closes fs.
        Dim fs As New System.IO.FileStream(mInputFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim sr As New System.IO.StreamReader(fs, System.Text.Encoding.Default)

        Dim strStream As String = sr.ReadToEnd()
        sr.Close()
        ' Empty pieces are dropped, so consecutive Line66 separators leave no blank segments.
        Dim arLines() As String = strStream.Split(New String() {My.Settings.Line66}, StringSplitOptions.RemoveEmptyEntries)

        Dim sw As IO.StreamWriter

        ' The loop starts at 3, so the first three segments are skipped. With fewer than four
        ' segments, the output is just start, newLine and an empty string.
        strStream = My.Settings.start
        For i = 3 To arLines.Length - 1 Step 1
            ' Drops segments of three characters or fewer, which also keeps Substring(0, 4) below
            ' in range.
            If arLines(i).Length > 3 Then

                ' The R20 segment is held back rather than written. If several appear, only the
                ' last one is appended at the end.
                If arLines(i).Substring(0, 4) = My.Settings.R20 Then
                    strValueDate = arLines(i)
                ElseIf arLines(i) <> My.Settings.R25 Then
                    ' Until the first R86 segment, segments starting with R60, R62, R64 or ROver
                    ' are joined with RN instead of Line66. Once bValueCollected is True it stays
                    ' True, so later ones use Line66.
                    If bValueCollected = False Then
                        If arLines(i).Substring(0, 4) = My.Settings.R60 OrElse arLines(i).Substring(0, 4) = My.Settings.R62 OrElse arLines(i).Substring(0, 4) = My.Settings.R64 OrElse arLines(i).Substring(0, 4) = My.Settings.ROver Then
                            strStream &= My.Settings.RN & arLines(i)
                            Continue For
                        End If
                    End If
                    If arLines(i).Substring(0, 4) = My.Settings.R86 Then
                        bValueCollected = True
                    End If
                    strStream &= My.Settings.Line66 & arLines(i)
                End If
            End If
        Next
        ' Moves the saved R20 segment after newLine at the very end.
        strStream = strStream & My.Settings.newLine & strValueDate
        ' The False argument overwrites, so mTemporaryFile holds only the data from this run.
        sw = New IO.StreamWriter(mTemporaryFile, False)
        sw.Write(strStream)
        sw.Close()
    End Sub
End Class
End Namespace

' Converts a bank export into an MT940 statement and passes it to the shared MT940 pipeline of the
' base class. ReadPOSTBANKFile parses the input into mMainNVP, and ProcessData reshapes those
' pairs in place and writes mTemporaryFile. Start then reads that file back under this bank's key,
' optionally matches it, and writes the final output with header lines. The bank-account event is
' forwarded to subscribers as in the other processor.
Imports PELMEVEL.Engine.OcrLibGlobals
Namespace Engine.eBank.PostBankASC
Public Class Processor
    Inherits Import.eBank.MT940ProcessorBase

    Public Sub New(ByVal generalPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal specificPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal privateAccounts As Wrapper.eBank.Shared.PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Wrapper.eBank.Shared.Line86Collection)
        MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
    End Sub

#Region "When finding info that affects other programs"
    ''' <summary>
    ''' Raised only from OnOcrLibBankInfo when the base class calls OnBankAccount.
    ''' </summary>
    Public Event OcrLibBankInfo As InvoiceLib.OcrLibBankAccountEventHandler

    'We need to createa a method that raises the event.
    Friend Sub OnOcrLibBankInfo(ByVal e As InvoiceLib.OcrLibBankAccountEventArgs)
        RaiseEvent OcrLibBankInfo(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' StartMT940Reader opens the temporary file ProcessData has just written, so the order is
    ''' fixed. A True bConvertFile skips only MatchAndEdit.
    ''' </summary>
    Public Sub Start(ByVal bankSearchFormats As Engine.OcrLibGlobals, ByVal bConvertFile As Boolean)
        ReadPOSTBANKFile()
        ProcessData()

        StartMT940Reader("postbank", mTemporaryFile)
        TransformMT940ToNVP()
        TransformNVP()

        If bConvertFile = False Then
            MatchAndEdit(bankSearchFormats)
        End If
        UpdateNewMT940File()

    End Sub

    ''' <summary>
    ''' Handlers receive a new argument object built from ActionType, BankAccount, FirmId and
    ''' IsCredit. Only the eight properties copied back reach e, so anything else a handler sets is
    ''' lost.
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
    ''' Sets a Pattern and uses ParseData, binding seven fields to positions 1 to 7. The parsed
    ''' pairs replace mMainNVP.
    ''' </summary>
    Private Sub ReadPOSTBANKFile()
        Dim configuration As Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration = Nothing
        Dim processor As Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator = Nothing

        configuration = New Wrapper.eBank.Shared.FixedPatternFileProcessor.Configuration()
        configuration.Pattern = My.Settings.pattern
        configuration.Identification = My.Settings.Identification
        configuration.RecordName = My.Settings.RecordName

        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.Text86, 1))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.TransactionTypeDescription, 2))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.AddedDescriptionCodeExtendedValue, 3))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.Debet, 4))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.Amount, 5))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.ValutaDate, 6))
        configuration.Fields.Add(New Wrapper.eBank.Shared.FixedPatternFileProcessor.Field(My.Settings.Description, 7))

        processor = New Wrapper.eBank.Shared.FixedPatternFileProcessor.FixedPatternInputTranslator(mInputFile, configuration)
        processor.ParseData()
        mMainNVP = processor.ResultingNVP
    End Sub

    ''' <summary>
    ''' GetAccountNumber cuts raw values at fixed character positions, so it runs before any
    ''' processor changes them. SaveNewMT940File runs last so the temporary file holds the finished
    ''' data.
    ''' </summary>
    Private Sub ProcessData()
        GetAccountNumber()
        ConcatenateAccountToDescription()
        EditIndication()
        AddValueDate()
        StatementLineCombiner()
        AddMT940Tags()
        SaveNewMT940File()
    End Sub

    ''' <summary>
    ''' Works by field index, so it depends on the field order set in ReadPOSTBANKFile. Field 0
    ''' needs at least 18 characters and field 2 at least 13, or Substring throws.
    ''' </summary>
    Private Sub GetAccountNumber()
        Dim i As Integer
        For Each nvp As Wrapper.eBank.Shared.NVP.NameValuePair In mMainNVP.NameValueTypes

            ' Field 6 is read from characters 12-17 of field 0 before field 0 is cut to characters
            ' 3-9, so these two assignments cannot be swapped.
            nvp.NameValueTypes(6).Value = nvp.NameValueTypes(0).Value.ToString.Substring(12, 6)
            nvp.NameValueTypes(0).Value = nvp.NameValueTypes(0).Value.ToString.Substring(3, 7)

            ' Takes the character at index 12 of field 2 before field 2 is shortened below.
            nvp.NameValueTypes(4).Value = nvp.NameValueTypes(2).Value.ToString.Substring(12, 1)

            ' Takes the text from index 14 onward without its last character. A value of exactly
            ' 15 characters yields "", and 14 or fewer yields "" through the Else branch.
            If nvp.NameValueTypes(2).Value.ToString.Length > 14 Then
                nvp.NameValueTypes(5).Value = nvp.NameValueTypes(2).Value.ToString.Substring(14, nvp.NameValueTypes(2).Value.ToString.Length - 15)
            Else
                nvp.NameValueTypes(5).Value = ""
            End If

            ' Keeps 12 characters, then inserts a comma before the last two, giving 13 characters;
            ' "000000123450" becomes "0000001234,50".
            nvp.NameValueTypes(2).Value = nvp.NameValueTypes(2).Value.ToString.Substring(0, 12)

            nvp.NameValueTypes(2).Value = nvp.NameValueTypes(2).Value.ToString.Substring(0, 10) & "," & nvp.NameValueTypes(2).Value.ToString.Substring(10, 2)

            ' Strips leading zeros, starting the kept tail at the first non-zero character or at
            ' index 9 at the latest. "0000001234,50" stops at 6 and gives "1234,50", while
            ' "0000000000,00" reaches 9 and gives "0,00", so one digit stays before the comma.
            For i = 0 To 11
                If nvp.NameValueTypes(2).Value.ToString.Substring(i, 1) <> "0" OrElse i = 9 Then
                    nvp.NameValueTypes(2).Value = nvp.NameValueTypes(2).Value.ToString.Substring(i, 13 - i)
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Joins the extended code value and Description with a space under Name, and passes AllGroups
    ''' to Process.
    ''' </summary>
    Private Sub ConcatenateAccountToDescription()
        Dim transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim configuration As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.GroupingLevel
        configuration.Name = My.Settings.Name

        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.AddedDescriptionCodeExtendedValue))
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.Description))

        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.Seperator = " "
        transformer.Process(My.Settings.AllGroups)
    End Sub

    ''' <summary>
    ''' Configures appending AddTo to ReceiverAccountNumber within the Grouping setting, with length
    ''' bounds 2 and 8.
    ''' </summary>
    Private Sub ConcatenateGIROToPostbankNumbers()
        Dim processor As Wrapper.eBank.Shared.ConditionalConcatenator.ConditionalConcatenatorProcessor = Nothing
        Dim condition As Wrapper.eBank.Shared.ConditionalConcatenator.Condition = Nothing

        condition = New Wrapper.eBank.Shared.ConditionalConcatenator.Condition()
        condition.FieldToCheck = My.Settings.ReceiverAccountNumber
        condition.Grouping = My.Settings.Grouping
        condition.TextToAdd = My.Settings.AddTo
        condition.MinLength = 2
        condition.MaxLength = 8

        processor = New Wrapper.eBank.Shared.ConditionalConcatenator.ConditionalConcatenatorProcessor(mMainNVP, condition)

        processor.Process()
    End Sub

    ''' <summary>
    ''' Replaces "B" with "C" and "A" with "D" in DrCr, giving the credit/debit letter
    ''' StatementLineCombiner places before the amount.
    ''' </summary>
    Private Sub EditIndication()
        Dim replaceBy As Wrapper.eBank.Shared.ReplaceByCondition.Processor = Nothing

        replaceBy = New Wrapper.eBank.Shared.ReplaceByCondition.Processor
        replaceBy.FieldToActOn = My.Settings.DrCr

        replaceBy.Rules.Add("B", "C")
        replaceBy.Rules.Add("A", "D")

        replaceBy.Process(mMainNVP)
    End Sub

    ''' <summary>
    ''' Cuts the Date field by the Length and Index settings before StatementLineCombiner reads it.
    ''' </summary>
    Private Sub AddValueDate()
        Dim processor As Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor = Nothing

        processor = New Wrapper.eBank.Shared.StringProcessors.StringByIndexProcessor(My.Settings.Length, My.Settings.Index)
        processor.FieldToActOn = My.Settings.Date
        processor.Process(mMainNVP)
    End Sub

    ''' <summary>
    ''' Concatenates Date, DrCr, Amount and Text86 with no separator and appends PLXPS per
    ''' SmallGroup. For example, "230102", "C", "1234,50" and "ABC" would join as
    ''' "230102C1234,50ABC".
    ''' </summary>
    Private Sub StatementLineCombiner()
        Dim transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim configuration As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.SmallGroup
        configuration.Name = My.Settings.Name61

        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.Date))
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.DrCr))
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.Amount))
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.Text86))

        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedEnding = My.Settings.PLXPS
        transformer.Seperator = ""
        transformer.Process()

    End Sub

    ''' <summary>
    ''' Each block stores a fixed prefix followed by one source field. The 20 field groups by the
    ''' TransactionID setting itself, and the 60 field reads NamePrevious. Field28 and Field60F
    ''' receive constant values at Balance level. The 62 and 64 fields, both grouped by Transaction,
    ''' end with PL.
    ''' </summary>
    Private Sub AddMT940Tags()
        Dim transformer As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
        Dim configuration As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing
        Dim StaticNVPImporter As Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor = Nothing

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.TransactionID
        configuration.Name = My.Settings.Name20
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.TransactionID))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.F20
        transformer.Seperator = ""
        transformer.Process()

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Statement
        configuration.Name = My.Settings.Name25
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.ReceiverAccountNumber))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.F25
        transformer.Seperator = ""
        transformer.Process()

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Balance
        configuration.Name = My.Settings.Name60
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.NamePrevious))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.F60
        transformer.Seperator = ""
        transformer.Process()

        StaticNVPImporter = New Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(My.Settings.Field28, My.Settings.Fix28)
        StaticNVPImporter.GroupingLevel = My.Settings.Balance
        StaticNVPImporter.Process(mMainNVP)

        StaticNVPImporter = New Wrapper.eBank.Shared.AddNVPrcocessor.AddFixedNVPProcessor(My.Settings.Field60F, My.Settings.Fix60F)
        StaticNVPImporter.GroupingLevel = My.Settings.Balance
        StaticNVPImporter.Process(mMainNVP)

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Transaction
        configuration.Name = My.Settings.Name62
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.CurrentBalance))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.F62
        transformer.FixedEnding = My.Settings.PL
        transformer.Seperator = ""
        transformer.Process()

        configuration = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
        configuration.GroupingLevel = My.Settings.Transaction
        configuration.Name = My.Settings.Name64
        configuration.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(My.Settings.EstimatedAfter))
        transformer = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, configuration)
        transformer.FixedStart = My.Settings.F64
        transformer.FixedEnding = My.Settings.PL
        transformer.Seperator = ""
        transformer.Process()
    End Sub

    ''' <summary>
    ''' Hands three header lines, in this order, to the base overload that writes the final output
    ''' after any matching in Start.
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
    ''' headers and a "-" trailer. StartMT940Reader reads this file next.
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

End Class
End Namespace

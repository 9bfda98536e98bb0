' Turns a Rabobank CSV export into an MT940 statement file and then runs the inherited MT940
' pipeline on it. ReadRaboFile parses the CSV into the shared name-value tree mMainNVP.
' ProcessData rewrites and combines fields in that tree, adds the MT940 tag groups and writes the
' result to mTemporaryFile. Start then passes that file to the base class for reading,
' transforming, optional matching and a final header update. Bank-account lookups raised by the
' base class are relayed out through OcrLibBankInfo, and the handlers' answers are copied back.
Imports PELMEVEL.Wrapper.eBank.[Shared].NVP
Imports PELMEVEL.Wrapper.eBank.[Shared].FixedPatternFileProcessor
Imports PELMEVEL.Wrapper.eBank.[Shared].AddNVPrcocessor
Imports PELMEVEL.Wrapper.eBank.[Shared].StringProcessors
Imports PELMEVEL.Wrapper.eBank.[Shared].ConcatenatorProcessor
Imports PELMEVEL.Wrapper.eBank.[Shared]
Imports PELMEVEL.InvoiceLib


Namespace Engine.eBank.RaboBankCSV

Public Class Processor
      Inherits PELMEVEL.Engine.Import.eBank.MT940ProcessorBase


      ''' <summary>
      ''' Passes every argument straight to MT940ProcessorBase, including lines86 by reference, so
      ''' the base sets up mInputFile, mTemporaryFile and the pattern data used later.
      ''' </summary>
      Public Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, ByVal privateAccounts As PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Line86Collection)
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
      End Sub

      ''' <summary>
      ''' Raised only from OnOcrLibBankInfo, which OnBankAccount calls. Handlers answer by setting
      ''' properties on the event arguments.
      ''' </summary>
      Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler
      Friend Sub OnOcrLibBankInfo(ByVal e As OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankInfo(Me, e)
      End Sub

      ''' <summary>
      ''' The steps depend on each other in this order. ReadRaboFile fills mMainNVP, ProcessData
      ''' writes mTemporaryFile from it, and StartMT940Reader reads that file back.
      ''' bankSearchFormats is used only by MatchAndEdit.
      ''' </summary>
      Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)

            'first read the file
            ReadRaboFile()


            'preprocess data to MT940
            ProcessData()


            'start with the MT940 processor
            StartMT940Reader("rabobank", mTemporaryFile)

            'finally convert MT940 to the yml XML file.
            TransformMT940ToNVP()


            'restructure the file to match our global format
            TransformNVP()

            ' A True bConvertFile skips matching only. UpdateNewMT940File below still runs in both
            ' cases.
            If bConvertFile = False Then
                  'Match files
                  MatchAndEdit(bankSearchFormats)
            End If

            UpdateNewMT940File()

      End Sub

      ''' <summary>
      ''' Only ActionType, BankAccount, FirmId and IsCredit are copied into the relayed arguments.
      ''' All eight fields are then copied back onto e, so HasInvoice, HasFirm, FirstBankAccount and
      ''' LedgerCode end up as the handlers leave them on the new object.
      ''' </summary>
      Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)
            Dim NewBankAccountEvent As New OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, _
                                                           e.IsCredit)
            ' With no subscriber, RaiseEvent does nothing and e receives the new object's
            ' unchanged values.
            OnOcrLibBankInfo(NewBankAccountEvent)

            e.ActionType = NewBankAccountEvent.ActionType
            e.FirmId = NewBankAccountEvent.FirmId
            e.HasInvoice = NewBankAccountEvent.HasInvoice
            e.HasFirm = NewBankAccountEvent.HasFirm
            e.BankAccount = NewBankAccountEvent.BankAccount
            e.FirstBankAccount = NewBankAccountEvent.FirstBankAccount
            e.LedgerCode = NewBankAccountEvent.LedgerCode
            e.IsCredit = NewBankAccountEvent.IsCredit
      End Sub


      ''' <summary>
      ''' Columns 1 to 6 of the CSV map to these fields. GetAccountNumber reads the first and fourth fields
      ''' by index, so reordering them here changes what it rewrites.
      ''' </summary>
      Private Sub ReadRaboFile()
            Dim config As FixedPatternFileProcessor.Configuration = Nothing
            Dim fm As FixedPatternInputTranslator = Nothing

            'lees input file

            'bouw configuration
            config = New FixedPatternFileProcessor.Configuration()
            ' Identification and RecordName tell the translator which records to take and what to
            ' call each record group. The Field positions bind CSV columns to field names.
            With config
                  .Identification = MagicStrings.Rabo_Identification
                  .RecordName = MagicStrings.RaboStatement
                  'added oct 17th for test
                  .Fields.Add(New FixedPatternFileProcessor.Field(MagicStrings.RaboStatementAccountnummer, 1))
                  .Fields.Add(New FixedPatternFileProcessor.Field(MagicStrings.RaboStatementAfschriftnummer, 2))
                  .Fields.Add(New FixedPatternFileProcessor.Field(MagicStrings.RaboStatementValutadatum, 3))
                  .Fields.Add(New FixedPatternFileProcessor.Field(MagicStrings.RaboStatementBedrag, 4))
                  .Fields.Add(New FixedPatternFileProcessor.Field(MagicStrings.RaboSchuldCredit, 5))
                  .Fields.Add(New FixedPatternFileProcessor.Field(MagicStrings.Omschrijving, 6))

            End With
            'lees data in NVP formaat
            fm = New FixedPatternInputTranslator(mInputFile, config)
            ' ResultingNVP is read only after this parse, so the parse must come first.
            fm.RaboParseCsvData()
            'de geconverteerde (NVP) bestand
            mMainNVP = fm.ResultingNVP

            End Sub

      ''' <summary>
      ''' Every step edits mMainNVP in place. GetAccountNumber must run before
      ''' ConcatenateAccountToDescription so the shortened account number is the one appended.
      ''' AddValueDate must come before StatementLineCombiner, which reads RaboStatementValueDate.
      ''' SaveNewMT940File comes last and writes the temporary file that Start hands to
      ''' StartMT940Reader.
      ''' </summary>
      Private Sub ProcessData()
            'start with the data processing

            'get account number
            GetAccountNumber()

            'add account number to description
            ConcatenateAccountToDescription()

            'add value date
            AddValueDate()

            'combine the statement lines
            StatementLineCombiner()


            'add the mt940 tags
            AddMT940Tags()


            'save the new file
            SaveNewMT940File()
      End Sub

      Private Sub GetAccountNumber()
          Dim nvp As NameValuePair
          For Each nvp In mMainNVP.NameValueTypes
            ' Keeps the six characters that start at index 2, so "0012345678" becomes "123456". A
            ' value shorter than eight characters throws ArgumentOutOfRangeException. Every record
            ' also needs at least four values, or the indexes fail.
            nvp.NameValueTypes(0).Value = nvp.NameValueTypes(0).Value.ToString().Substring(2, 6)
            ' Periods become commas in the fourth value, so "12.50" becomes "12,50".
            nvp.NameValueTypes(3).Value = nvp.NameValueTypes(3).Value.ToString().Replace(".", ",")
        Next
    End Sub

    ''' <summary>
    ''' For each RaboStatement group, this is configured to join the description and then the
    ''' account number with a single space. The result is stored under the description's own name,
    ''' so later steps see the extended description.
    ''' </summary>
    Private Sub ConcatenateAccountToDescription()
            Dim ct As ConcatenatorTransformer = Nothing
            Dim cc As ConcatenatorProcessor.Configuration = Nothing
            'get NVP
            cc = New ConcatenatorProcessor.Configuration()
            With cc
                  .GroupingLevel = MagicStrings.RaboStatement
                  .Name = MagicStrings.RaboStatementDescription
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementDescription))
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementAccountnummer))

            End With
            ct = New ConcatenatorTransformer(mMainNVP, cc)
            ct.Seperator = " "
            ct.Process(MagicStrings.RaboStatement)

      End Sub

      ''' <summary>
      ''' Creates RaboStatementValueDate inside each RaboStatement group from the RaboStatementDate
      ''' field, so that StatementLineCombiner can find it.
      ''' </summary>
      Private Sub AddValueDate()
            Dim sp As StringByIndexProcessor = Nothing

            'add value date softcoded: there are shift externally through streaming
            sp = New StringByIndexProcessor(MagicStrings.RaboStatement, MagicStrings.RaboStatementValueDate)
            sp.FieldToActOn = MagicStrings.RaboStatementDate
            sp.Process(mMainNVP)

      End Sub

      ''' <summary>
      ''' Joins the statement number, value date, date and description with no separator into an
      ''' MT49 group, in the order the fields are added. The MT61 fixed ending is attached. The
      ''' description here already carries the appended account number.
      ''' </summary>
      Private Sub StatementLineCombiner()
            Dim ct As ConcatenatorTransformer = Nothing
            Dim cc As ConcatenatorProcessor.Configuration = Nothing

            'mt940 ending combination
            cc = New ConcatenatorProcessor.Configuration()
            With cc
                  .GroupingLevel = MagicStrings.MT49
                  .Name = MagicStrings.MT49
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementAfschriftnummer))
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementValueDate))
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementDate))
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementDescription))


            End With
            ct = New ConcatenatorTransformer(mMainNVP, cc)
            ct.FixedEnding = MagicStrings.MT61
            ct.Seperator = ""
            ct.Process()
      End Sub

      ''' <summary>
      ''' Each block builds a fresh configuration and transformer, so settings such as FixedEnding
      ''' from one tag do not carry into the next. The header, MT20 and MT25 groups built here are
      ''' the ones SaveNewMT940File registers as headers.
      ''' </summary>
      Private Sub AddMT940Tags()
            'add the MT
            Dim ct As ConcatenatorTransformer = Nothing
            Dim cc As ConcatenatorProcessor.Configuration = Nothing
            Dim fac As AddFixedNVPProcessor = Nothing
     
            'mt940 header
            cc = New ConcatenatorProcessor.Configuration()
            With cc
                  .GroupingLevel = MagicStrings.Statement
                  .Name = MagicStrings.MTHeader

                  ' The header group is the MT940 fixed start followed by the debit/credit field.
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboSchuldCredit))

            End With
            ct = New ConcatenatorTransformer(mMainNVP, cc)
            ct.FixedStart = MagicStrings.MT940
            ct.Seperator = ""
            ct.Process()


            'transaction reference
            cc = New ConcatenatorProcessor.Configuration()
            With cc
                  .GroupingLevel = MagicStrings.MT20
                  .Name = MagicStrings.MT20

                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementAfschriftnummer))

            End With
            ct = New ConcatenatorTransformer(mMainNVP, cc)
            ct.FixedStart = MagicStrings.MT20_TransactionReference
            ct.Seperator = ""
            ct.Process()


            'owner bank account number 
            cc = New ConcatenatorProcessor.Configuration()
            With cc
                  .GroupingLevel = MagicStrings.MT25
                  .Name = MagicStrings.MT25

                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementAccountnummer))

            End With
            ct = New ConcatenatorTransformer(mMainNVP, cc)
            ct.FixedStart = MagicStrings.MT25_AccountNumber
            ct.Seperator = ""
            ct.Process()

            'owner bank number
            fac = New AddFixedNVPProcessor(MagicStrings.MT25_BankCode, MagicStrings.MT25_BankCodeValue)
            fac.GroupingLevel = MagicStrings.MT25
            fac.Process(mMainNVP)


            'sequence number
            fac = New AddFixedNVPProcessor(MagicStrings.MT28C_SequenceNumber, MagicStrings.MT28C_SequenceNumberValue)
            fac.GroupingLevel = MagicStrings.MT28C
            fac.Process(mMainNVP)

            'mt60F opening balance
            cc = New ConcatenatorProcessor.Configuration()
            With cc
                  .GroupingLevel = MagicStrings.MT60F_OpeningBalance
                  .Name = MagicStrings.MT60F_OpeningBalance

                  ' The opening balance is built from the amount field, which GetAccountNumber has
                  ' already switched to comma decimals.
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementBedrag))

            End With
            ct = New ConcatenatorTransformer(mMainNVP, cc)
            ct.FixedStart = MagicStrings.MT60F_OpeningBalanceStart
            ct.FixedEnding = MagicStrings.MT60F_OpeningBalanceEnd
            ct.Seperator = ""
            ct.Process()


            'mt62F closing balance
            cc = New ConcatenatorProcessor.Configuration()
            With cc
                  .GroupingLevel = MagicStrings.MT62F_OpeningBalance
                  .Name = MagicStrings.MT62F_OpeningBalance

                  ' The closing balance is built from the same amount field as the opening
                  ' balance, using its own start and end text.
                  .Fields.Add(New ConcatenatorProcessor.Field(MagicStrings.RaboStatementBedrag))

            End With
            ct = New ConcatenatorTransformer(mMainNVP, cc)
            ct.FixedStart = MagicStrings.MT62F_OpeningBalanceStart
            ct.FixedEnding = MagicStrings.MT62F_OpeningBalanceEnd
            ct.Seperator = ""
            ct.Process()


      End Sub

      ''' <summary>
      ''' Overloads leaves the list-taking SaveNewMT940File, called by UpdateNewMT940File, in place
      ''' beside this parameterless version. This one writes mMainNVP to mTemporaryFile, grouped by
      ''' MT61.
      ''' </summary>
      Private Overloads Sub SaveNewMT940File()
            Dim gl As PELMEVEL.Wrapper.eBank.[Shared].MT940Library.Processor = Nothing


            'make a generator
            gl = New PELMEVEL.Wrapper.eBank.[Shared].MT940Library.Processor()
            gl.OutputFile = mTemporaryFile
            gl.GroupingLevel = MagicStrings.MT61
            gl.Lines.Add(MagicStrings.MT61)
            gl.Lines.Add(MagicStrings.MT86)
            gl.Lines.Add(MagicStrings.MT82)
            gl.Lines.Add(MagicStrings.MT83)
            gl.Lines.Add(MagicStrings.MT84)
            gl.Lines.Add(MagicStrings.MT85)
            gl.Lines.Add(MagicStrings.MT64)

            ' Only these three groups are registered as headers. They must match the names given
            ' in AddMT940Tags.
            gl.Configuration.Headers.Add(MagicStrings.MTHeader)
            gl.Configuration.Headers.Add(MagicStrings.MT20)
            gl.Configuration.Headers.Add(MagicStrings.MT25)

            'set the seperator which will seperate each record
            gl.Configuration.Trailers.Add(MagicStrings.MT62F_Closing)
            ' The literal "-" is written as a trailer line after the closing tag to separate
            ' records.
            gl.Configuration.Trailers.Add("-")

            gl.Process(mMainNVP)


      End Sub

      ''' <summary>
      ''' Runs last in Start whether or not matching ran. It passes the 60F, 62F and 65 header lines
      ''' to the list-taking overload.
      ''' </summary>
      Private Sub UpdateNewMT940File()
            Dim hl As List(Of HeaderLine) = New List(Of HeaderLine)


            hl.Add(New HeaderLine(MagicStrings.MT60F_OpeningBalance))   '60F
            hl.Add(New HeaderLine(MagicStrings.MT62F_OpeningBalance))   '62F
            hl.Add(New HeaderLine(MagicStrings.MT65))   '65

            SaveNewMT940File(hl)
      End Sub


End Class

End Namespace

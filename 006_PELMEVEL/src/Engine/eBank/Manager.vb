' Converts a bank statement file into an output file by choosing a processor for the bank and
' format, and relays the processor's account questions to the host. Constructors activate the
' license through OcrWrapperGlobals and set up the pattern, private-account and line-86
' collections that are handed to every processor. ProcessFile and CreateFile check that the input
' file exists, store the paths, raise OcrLibSearch so the host can supply the search format data
' sets, load them into a fresh OcrLibGlobals and call StartProcess. Each processor's
' OcrLibBankInfo event goes to OnBankInfo, which re-raises it as OcrLibBank and copies the host's
' answers back.
Imports System.IO
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.eBank.Columns
Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.InvoiceLib

Namespace Engine.eBank
Public Class Manager

#Region " Declarations "

    ''' <summary>
    ''' mBankFile and mOutputFile are written by ProcessFile and CreateFile just before
    ''' StartProcess, which passes them to the chosen processor's constructor; they keep the last
    ''' call's values afterwards.
    ''' </summary>
    Private mBankFile As String
    Private mOutputFile As String
    Private mOutputFormat As String

    ''' <summary>
    ''' The collection objects held here are the ones handed to each processor that StartProcess
    ''' creates.
    ''' </summary>
    Private mGeneralPatterns As PatternCollection
    Private mSpecificPatterns As PatternCollection
    Private mPrivateAccounts As PrivateAccountCollection
    ''' <summary>
    ''' Every constructor replaces Lines86 with a new empty collection, even when the caller
    ''' supplies the other collections.
    ''' </summary>
    Private mLines86 As Line86Collection
    ''' <summary>
    ''' Sizes are upper bounds, giving 10 bank names, 5 bank formats and 1 output format; the shared
    ''' constructor fills them once.
    ''' </summary>
    Private Shared mBanks(9) As String
    Private Shared mBankFormats(4) As String
    Private Shared mOutputFormats(0) As String
    Private m_oLibGlobals As OcrLibGlobals
    Private m_bIsActivated As Boolean

#End Region

#Region " Properties "
    Public Property GeneralPatterns() As PatternCollection
        Get
            Return mGeneralPatterns
        End Get
        Set(ByVal Value As PatternCollection)
            mGeneralPatterns = Value
        End Set
    End Property

    Public Property SpecificPatterns() As PatternCollection
        Get
            Return mSpecificPatterns
        End Get
        Set(ByVal Value As PatternCollection)
            mSpecificPatterns = Value
        End Set
    End Property

    Public Property PrivateAccounts() As PrivateAccountCollection
        Get
            Return mPrivateAccounts
        End Get
        Set(ByVal Value As PrivateAccountCollection)
            mPrivateAccounts = Value
        End Set
    End Property

    Public Property Lines86() As Line86Collection
        Get
            Return mLines86
        End Get
        Set(ByVal Value As Line86Collection)
            mLines86 = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the shared array itself rather than a copy, so an element a caller writes is seen by
    ''' every Manager and by later reads.
    ''' </summary>
    Public Shared ReadOnly Property Banks() As String()
        Get
            Return mBanks
        End Get
    End Property

    Public Shared ReadOnly Property BankFormats() As String()
        Get
            Return mBankFormats
        End Get
    End Property


    Public Shared ReadOnly Property OutputFormats() As String()
        Get
            Return mOutputFormats
        End Get
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Runs once before Manager is first used, so Banks, BankFormats and OutputFormats are filled
    ''' even when no instance has been created.
    ''' </summary>
    Shared Sub New()
        mBanks(0) = ABNAMRO
        mBanks(1) = ING
        mBanks(2) = INGVENTURE
        mBanks(3) = POSTBANK
        mBanks(4) = RABOBANK
        mBanks(5) = SNS
        mBanks(6) = VANLANSCHOT
        mBanks(7) = ABNAMROENGLISH
        mBanks(8) = INGINTERNATIONAL
        mBanks(9) = VANLANSCHOTENGLISH

        mBankFormats(0) = MT940
        mBankFormats(1) = FIXED_COLUMN_ASC
        mBankFormats(2) = FIXED_COLUMN_TAB
        mBankFormats(3) = COMMA_SEPARATED_VALUES
        mBankFormats(4) = ALL_FORMATS

        mOutputFormats(0) = COMMA_SEPARATED_VALUES
    End Sub

    ''' <summary>
    ''' Stores the key in the shared OcrLibGlobals.g_sLicenseKey before activating, so the key and
    ''' the activation result apply process-wide, not only to this instance. This overload leaves
    ''' m_oLibGlobals as Nothing.
    ''' </summary>
    Public Sub New(ByVal sLicKey As String)
        OcrLibGlobals.g_sLicenseKey = sLicKey
        OcrWrapperGlobals.g_bActivated = OcrWrapperGlobals.ActivateLicense(OcrLibGlobals.g_sLicenseKey)
        m_bIsActivated = OcrWrapperGlobals.g_bActivated

        GeneralPatterns = New PatternCollection
        SpecificPatterns = New PatternCollection
        PrivateAccounts = New PrivateAccountCollection
        Lines86 = New Line86Collection
    End Sub

    ''' <summary>
    ''' Activates with whatever key OcrLibGlobals.g_sLicenseKey already holds, for example one
    ''' stored by an earlier Manager that was built with a key.
    ''' </summary>
    Public Sub New()
        OcrWrapperGlobals.g_bActivated = OcrWrapperGlobals.ActivateLicense(OcrLibGlobals.g_sLicenseKey)
        m_bIsActivated = OcrWrapperGlobals.g_bActivated

        m_oLibGlobals = New OcrLibGlobals(False)

        GeneralPatterns = New PatternCollection
        SpecificPatterns = New PatternCollection
        PrivateAccounts = New PrivateAccountCollection
        Lines86 = New Line86Collection
    End Sub

    ''' <summary>
    ''' Uses the license key already held in OcrLibGlobals.g_sLicenseKey; bUseOnWeb is passed on to
    ''' the OcrLibGlobals created for this instance.
    ''' </summary>
    Public Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, _
    ByVal privateAccounts As PrivateAccountCollection, ByVal bUseOnWeb As Boolean)
        Call _manager(OcrLibGlobals.g_sLicenseKey, generalPatterns, specificPatterns, privateAccounts, bUseOnWeb)
    End Sub

    Public Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, _
    ByVal privateAccounts As PrivateAccountCollection)
        Call _manager(OcrLibGlobals.g_sLicenseKey, generalPatterns, specificPatterns, privateAccounts, False)
    End Sub

    ''' <summary>
    ''' Writes the shared key first because _manager activates from OcrLibGlobals.g_sLicenseKey, not
    ''' from its sLicKey argument.
    ''' </summary>
    Public Sub New(ByVal sLicKey As String, ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, _
    ByVal privateAccounts As PrivateAccountCollection, ByVal bUseOnWeb As Boolean)
        OcrLibGlobals.g_sLicenseKey = sLicKey
        Call _manager(OcrLibGlobals.g_sLicenseKey, generalPatterns, specificPatterns, privateAccounts, bUseOnWeb)
    End Sub

    Public Sub New(ByVal sLicKey As String, ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, _
    ByVal privateAccounts As PrivateAccountCollection)
        OcrLibGlobals.g_sLicenseKey = sLicKey
        Call _manager(OcrLibGlobals.g_sLicenseKey, generalPatterns, specificPatterns, privateAccounts, False)
    End Sub

    ''' <summary>
    ''' The collection-taking constructors all call this. A Nothing collection is replaced by a new
    ''' empty one, so CheckObject passes right after construction, and bUseOnWeb goes to the
    ''' OcrLibGlobals constructor.
    ''' </summary>
    Private Sub _manager(ByVal sLicKey As String, ByVal oGeneralPatterns As PatternCollection, ByVal oSpecificPatterns As PatternCollection, _
    ByVal oPrivateAccounts As PrivateAccountCollection, ByVal bUseOnWeb As Boolean)
        OcrWrapperGlobals.g_bActivated = OcrWrapperGlobals.ActivateLicense(OcrLibGlobals.g_sLicenseKey)
        m_bIsActivated = OcrWrapperGlobals.g_bActivated

        m_oLibGlobals = New OcrLibGlobals(bUseOnWeb)

        If oGeneralPatterns Is Nothing Then
            GeneralPatterns = New PatternCollection()
        Else
            GeneralPatterns = oGeneralPatterns
        End If

        If oSpecificPatterns Is Nothing Then
            SpecificPatterns = New PatternCollection()
        Else
            SpecificPatterns = oSpecificPatterns
        End If

        If oPrivateAccounts Is Nothing Then
            PrivateAccounts = New PrivateAccountCollection()
        Else
            PrivateAccounts = oPrivateAccounts
        End If

        Lines86 = New Line86Collection()
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' ProcessFile and CreateFile raise this before the search formats are loaded. Handlers fill
    ''' SearchFormatDS and SearchGrpFormatDS on the args; with no handler, those properties keep
    ''' whatever the args constructor gives them.
    ''' </summary>
    Public Event OcrLibSearch As OcrLibSearchEventHandler
    Friend Sub OnOcrLibSearch(ByVal e As OcrLibSearchEventArgs)
        RaiseEvent OcrLibSearch(Me, e)
    End Sub

    Public Event OcrLibSearchBankAccount As OcrLibBankAccountEventHandler
    Friend Sub OnOcrLibSearchBankAccount(ByVal e As OcrLibBankAccountEventArgs)
        RaiseEvent OcrLibSearchBankAccount(Me, e)
    End Sub

#Region " Process of files; most easy getting them out "
    ''' <summary>
    ''' Converts only (the processors skip matching when told to convert) and skips the CheckObject test that ProcessFile makes.
    ''' </summary>
    Public Function CreateFile(ByVal sBank As String, ByVal sFormat As String, ByVal bankFile As String, ByVal outputFormat As String, ByVal outputFile As String) As Boolean
        ' A path that does not exist returns False without starting a processor.
        If Not System.IO.File.Exists(bankFile) Then Return False
        ' The paths are stored only after the existence check, so a call that fails that check
        ' leaves the previous paths in place.
        mBankFile = bankFile
        mOutputFormat = outputFormat
        mOutputFile = outputFile

        Dim e As New OcrLibSearchEventArgs
        Me.OnOcrLibSearch(e)

        ' A new OcrLibGlobals, separate from the instance's m_oLibGlobals, is built on each call
        ' and receives the formats the handlers supplied, under the name "All".
        Dim bankSearchFormats As New OcrLibGlobals(False)
        bankSearchFormats.LoadSearchFormats("All", e.SearchFormatDS, e.SearchGrpFormatDS)

        ' CreateFile passes True as StartProcess's bUseMatching argument, while ProcessFile passes
        ' False.
        Return StartProcess(bankSearchFormats, True, sBank, sFormat)
    End Function

    Public Function ProcessFile(ByVal sBank As String, ByVal sFormat As String, ByVal bankFile As String, ByVal outputFormat As String, ByVal outputFile As String) As Boolean
        ' Unlike CreateFile, this goes on only when CheckObject finds the general patterns,
        ' specific patterns and private accounts all set; otherwise it returns False without
        ' checking the file.
        If CheckObject() Then
            If Not System.IO.File.Exists(bankFile) Then Return False
            mBankFile = bankFile
            mOutputFormat = outputFormat
            mOutputFile = outputFile

            Dim e As New OcrLibSearchEventArgs
            Me.OnOcrLibSearch(e)

            Dim bankSearchFormats As New OcrLibGlobals(False)
            bankSearchFormats.LoadSearchFormats("All", e.SearchFormatDS, e.SearchGrpFormatDS)


            ' The processors match here; CreateFile is the path that only converts.
            Return StartProcess(bankSearchFormats, False, sBank, sFormat)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Raised from OnBankInfo for each OcrLibBankInfo event a processor raises. Handlers answer by
    ''' setting properties on the args, which OnBankInfo then copies back to the processor.
    ''' </summary>
    Public Event OcrLibBank As OcrLibBankAccountEventHandler
    Friend Sub OnOcrLibBank(ByVal e As OcrLibBankAccountEventArgs)
        RaiseEvent OcrLibBank(Me, e)
    End Sub

    ''' <summary>
    ''' Returns True once a branch has built a processor and its Start or MT940Start has returned,
    ''' so the value reports the dispatch, not what the processor produced. An unknown bank, or a
    ''' known bank with a format string that bank does not list, returns False and runs no
    ''' processor.
    ''' </summary>
    Private Function StartProcess(ByVal bankSearchFormats As OcrLibGlobals, ByVal bUseMatching As Boolean, ByVal sBank As String, ByVal sFormat As String) As Boolean
        Dim bProcessed As Boolean = False

        ' Both the bank name and each case constant are lower-cased, so bank matching ignores
        ' case, while sFormat is compared with = without lower-casing. A Nothing sBank throws
        ' NullReferenceException here.
        Select Case sBank.ToLower

#Region " ABNAMRO "
            Case g_sABNAMRO.ToLower
                If sFormat = g_MT940 Then
                    Dim proc As ABNAmroMT940.Processor = Nothing
                    proc = New ABNAmroMT940.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    ' The handler is attached before Start so that bank-info events raised during
                    ' processing reach OnBankInfo; every branch follows this construct, attach,
                    ' start order.
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

#Region " ING "
            Case g_sING.ToLower
                If sFormat = g_FIXED_COLUMN_ASC Then
                    Dim proc As INGBankASC.Processor = Nothing
                    proc = New INGBankASC.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                ElseIf sFormat = g_INGMT940 Then
                    Dim proc As INGBankASC.Processor = Nothing
                    proc = New INGBankASC.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.MT940Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

#Region " Dalmeren "
                '*** DALMEREN *** 
            Case g_sDALMEREN.ToLower
                ' Dalmeren runs its processor for any sFormat value, because this case has no
                ' format test.
                Dim proc As DalmerenScanXML.Processor = Nothing
                proc = New DalmerenScanXML.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                proc.Start(bankSearchFormats, bUseMatching)
                bProcessed = True
#End Region

#Region " POSTBANK "
            Case g_sPOSTBANK.ToLower
                If sFormat = g_FIXED_COLUMN_TAB Then
                    Dim proc As PostBankASC.Processor = Nothing
                    proc = New PostBankASC.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                ElseIf sFormat = g_COMMA_SEPARATED_VALUES Then
                    Dim proc As PostBankASC.ProcessorCsv = Nothing
                    proc = New PostBankASC.ProcessorCsv(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

#Region " CENE "
            Case g_sCENE.ToLower
                If sFormat = g_MT940 Then
                    Dim proc As CenE_MT940.Processor = Nothing
                    proc = New CenE_MT940.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

#Region " FORTIS "
            Case g_sFORTIS.ToLower
                If sFormat = g_FIXED_STA Then
                    Dim proc As FortisBankSTA.Processor = Nothing
                    proc = New FortisBankSTA.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

#Region " FORTIS CSV "
            Case g_sFORTISCSV.ToLower
                ' Fortis CSV picks among three entry points: MT940Start on
                ' FortisBankCSV.Processor, Start on the same class, or Start on
                ' FortisBankASC.ProcessorTab.
                If sFormat = g_FIXED_MT940 Then
                    Dim proc As FortisBankCSV.Processor = Nothing
                    proc = New FortisBankCSV.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.MT940Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                ElseIf sFormat = g_FIXED_TAB Then
                    Dim proc As FortisBankCSV.Processor = Nothing
                    proc = New FortisBankCSV.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                ElseIf sFormat = g_FIXED_ASCII Then
                    Dim proc As FortisBankASC.ProcessorTab = Nothing
                    proc = New FortisBankASC.ProcessorTab(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

#Region " SNS "
            Case g_sSNS.ToLower
                If sFormat = g_SNS_MT940 Then
                    Dim proc As SNS_MT940.Processor = Nothing
                    proc = New SNS_MT940.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                ElseIf sFormat = g_COMMA_SEPARATED_VALUES Then
                    Dim proc As SNSCSV.ProcessorCSV = Nothing
                    proc = New SNSCSV.ProcessorCSV(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

#Region " VANLANSCHOT "
            Case g_sVANLANSCHOT.ToLower
                If sFormat = g_MT940 Then
                    Dim proc As VanLanschotMT940.Processor = Nothing
                    proc = New VanLanschotMT940.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

#Region " RABOBANK "
            Case g_sRABOBANK.ToLower
                If sFormat = g_FIXED_COLUMN_ASC Then
                    Dim proc As RaboBankASC.Processor = Nothing
                    proc = New RaboBankASC.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                ElseIf sFormat = g_COMMA_SEPARATED_VALUES Then
                    Dim proc As RaboBankCSV.Processor = Nothing
                    proc = New RaboBankCSV.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                ElseIf sFormat = g_RABOBANKINTERNETBANKING Then
                    Dim proc As RaboBankASCII.Processor = Nothing
                    proc = New RaboBankASCII.Processor(mGeneralPatterns, mSpecificPatterns, mPrivateAccounts, mBankFile, mOutputFile, mLines86)
                    AddHandler proc.OcrLibBankInfo, AddressOf Me.OnBankInfo
                    proc.Start(bankSearchFormats, bUseMatching)
                    bProcessed = True
                End If
#End Region

        End Select

        Return bProcessed
    End Function

    ''' <summary>
    ''' Re-raises a processor's bank-account question to OcrLibBank subscribers, with this Manager
    ''' as sender. The fresh args are built from ActionType, BankAccount, FirmId and IsCredit only,
    ''' so HasInvoice, HasFirm, FirstBankAccount and LedgerCode start from the args constructor's
    ''' values. The copy-back then replaces the processor's own values for those fields with
    ''' whatever the handlers left.
    ''' </summary>
    Public Sub OnBankInfo(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)
        Dim newEventArgs As New OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)
        Call OnOcrLibBank(newEventArgs)

        ' The processor still holds e, not newEventArgs, so without these assignments it would see
        ' none of the handlers' answers.
        e.ActionType = newEventArgs.ActionType
        e.FirmId = newEventArgs.FirmId
        e.HasInvoice = newEventArgs.HasInvoice
        e.HasFirm = newEventArgs.HasFirm
        e.BankAccount = newEventArgs.BankAccount
        e.FirstBankAccount = newEventArgs.FirstBankAccount
        e.LedgerCode = newEventArgs.LedgerCode
        e.IsCredit = newEventArgs.IsCredit
    End Sub

#End Region

#End Region

#Region " Check Functions "

    ''' <summary>
    ''' True only when all three collections are set; Lines86 and the paths are not checked. For
    ''' example, setting PrivateAccounts to Nothing makes ProcessFile return False.
    ''' </summary>
    Private Function CheckObject() As Boolean
        Dim bGeneralPatterns As Boolean = (mGeneralPatterns Is Nothing) = False
        Dim bSpecificPatterns As Boolean = (mSpecificPatterns Is Nothing) = False
        Dim bPrivateAccounts As Boolean = (mPrivateAccounts Is Nothing) = False

        If bGeneralPatterns Then
            If bSpecificPatterns Then
                Return bPrivateAccounts
            End If
        End If

        Return False
    End Function

#End Region

#Region " Shared Functions "

    ''' <summary>
    ''' Scores how much of a string looks numeric. Spaces, apostrophes, commas and periods are
    ''' removed; then each digit counts, and so does a minus sign in the first or last position. The
    ''' count is divided by the remaining length, multiplied by 100, rounded to two decimals away
    ''' from zero and compared with _perc. For "12-3A", 3 of 5 characters count (the minus sits in
    ''' the middle), giving 60.00, so _perc 60 returns True and 61 returns False.
    ''' </summary>
    Friend Shared Function IsNumeric(ByVal _valnbr As String, ByVal _perc As Integer) As Boolean
        _valnbr = _valnbr.Replace(" ", "")
        _valnbr = _valnbr.Replace("'", "")
        _valnbr = _valnbr.Replace(",", "")
        _valnbr = _valnbr.Replace(".", "")
        _valnbr = _valnbr.Trim()

        ' A string made only of separators, such as " , . ", is empty at this point and returns
        ' False before the division, which avoids dividing by zero.
        If _valnbr.Length = 0 Then Return False

        Dim counter As Integer = 0
        For i As Integer = 0 To _valnbr.Length - 1  'scrollt alle tekens van invoernummer langs  
            If _valnbr(i) = "-"c AndAlso (i = 0 OrElse i = _valnbr.Length - 1) Then counter += 1 : Continue For
            If Char.IsDigit(_valnbr(i)) OrElse _valnbr(i) = "."c OrElse _valnbr(i) = ","c Then counter += 1
        Next i

        ' For "-1.234,5" the stripped "-12345" scores 6 of 6, giving 100.00.
        Dim percentage As Decimal = Math.Round((System.Convert.ToDecimal(counter) / System.Convert.ToDecimal(_valnbr.Length)) * New Decimal(100), 2, System.MidpointRounding.AwayFromZero)

        Return (percentage >= _perc)
    End Function

    ''' <summary>
    ''' Collapses each run of spaces to one space. It loops because a single Replace pass only
    ''' halves a run: four spaces become two, then one. Tabs and other whitespace are kept. A
    ''' Nothing argument throws NullReferenceException at IndexOf.
    ''' </summary>
    Friend Shared Function TrimSpaces(ByVal sText As String) As String
        Dim sReturn As String = sText

        While (sReturn.IndexOf("  ") <> -1)
            sReturn = sReturn.Replace("  ", " ")
        End While

        Return sReturn
    End Function


#End Region

End Class
End Namespace

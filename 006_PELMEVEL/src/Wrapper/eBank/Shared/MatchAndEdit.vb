' Edits the remark text of bank-statement transactions and records one Line86 per remark. Process
' flattens the parsed name/value tree into remark entries, each tied to the latest header before
' it. It then sends each entry to MatchCredit or MatchDebet, depending on the value of the
' configured credit field. Both routines run an own-account check and a firm lookup, then try
' account-specific patterns and then general patterns, inserting ledger codes and pattern text
' into the remark. Lookups of firms, invoices and ledgers go out through the OcrLibBankAccount
' event, and the results are read back from the event args right after raising. Option Compare
' Text makes =, <> and Like ignore case here, while String methods such as Replace, Contains and
' IndexOf stay case-sensitive.
Option Compare Text
Option Explicit On
Option Strict Off

Imports System.Text.RegularExpressions
Imports PELMEVEL.Wrapper.eBank.Shared.NVP
Imports PELMEVEL.Wrapper.eBank.Shared.MatchAndEditConfig
Imports PELMEVEL.Engine
Imports PELMEVEL.InvoiceLib

Namespace Wrapper.eBank.Shared

Public Class MatchAndEditProcessor
    ' variables for lines 61,86
    Private mBankSearchFormats As OcrLibGlobals ' used to detect numbers in name lines
    ''' <summary>
    ''' Account-specific patterns, tried before the general ones; the first whose Like pattern
    ''' matches the remark is applied.
    ''' </summary>
    Private mGeneralPatterns As PatternCollection
    ''' <summary>
    ''' General patterns, tried only when no earlier step set found.
    ''' </summary>
    Private mSpecificPatterns As PatternCollection
    ''' <summary>
    ''' Own accounts: used to pick a ledger for the header's account and to spot remarks whose
    ''' account is one of these.
    ''' </summary>
    Private mPrivateAccounts As PrivateAccountCollection
    ''' <summary>
    ''' Receives one Line86 per processed remark entry, in processing order.
    ''' </summary>
    Private mLines86 As Line86Collection
    ''' <summary>
    ''' Bundles the credit field name, the value that marks a credit and the standard ledger used
    ''' when nothing matches.
    ''' </summary>
    Private mCreditConfig As CreditConfiguration
    ''' <summary>
    ''' Name of the child NVP whose text is matched against patterns and edited in place.
    ''' </summary>
    Private mPatternNVPName As String

    ' events
    Friend Event OcrLibBankAccount As OcrLibBankAccountEventHandler

    ''' <summary>
    ''' Callers read HasInvoice, HasFirm, FirmId, LedgerCode and the bank accounts from e right
    ''' after this call, so a handler must fill them before it returns. With no handler attached, e
    ''' keeps the values it was constructed with.
    ''' </summary>
    Friend Sub OnOcrLibBankAccount(ByVal e As OcrLibBankAccountEventArgs)
        RaiseEvent OcrLibBankAccount(Me, e)
    End Sub

    ''' <summary>
    ''' Leaves every field Nothing; Process and the match routines depend on the fields that the
    ''' other constructor sets.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores the lookup data as given and builds the credit settings from the four strings;
    ''' Process later appends to lines86.
    ''' </summary>
    Public Sub New(ByVal bankSearchFormats As OcrLibGlobals, _
                    ByVal generalPatterns As PatternCollection, _
                    ByVal specificPatterns As PatternCollection, _
                    ByVal privateAccounts As PrivateAccountCollection, _
                    ByRef lines86 As Line86Collection, _
                    ByVal nvpGroupingName As String, _
                    ByVal creditNVPName As String, _
                    ByVal creditValue As String, _
                    ByVal standardAccount As String, _
                    ByVal patternNVPName As String)

        mBankSearchFormats = bankSearchFormats
        mGeneralPatterns = generalPatterns
        mSpecificPatterns = specificPatterns
        mPrivateAccounts = privateAccounts
        mLines86 = lines86
        mCreditConfig = New CreditConfiguration(nvpGroupingName, creditNVPName, creditValue, standardAccount)
        mPatternNVPName = patternNVPName
    End Sub


    ''' <summary>
    ''' Flattens the tree into the list of remark entries, each with Parent set to the most recent
    ''' header. Example: children [header A, remarks R1(x, y), header B, remarks R2(z)] give x and y
    ''' with Parent A, and z with Parent B. Entries met before any header get Parent Nothing, and
    ''' the match routines then skip the owner-account step.
    ''' </summary>
    Private Function AssembleTransaction(ByVal nameValueList As List(Of NameValuePair)) As List(Of NameValuePair)
        Dim mainNameValuePair As NameValuePair
        Dim detailNameValuePair As NameValuePair
        Dim transaction As New List(Of NameValuePair)
        Dim lastMainNameValuePair As NameValuePair = Nothing

        For Each mainNameValuePair In nameValueList
            For Each detailNameValuePair In mainNameValuePair.NameValueTypes
                If detailNameValuePair.Name.Equals(Line61.GROUPING_NAME_TRANSACTION_HEADER) Then
                    ' The Equals test only avoids reassigning the same header; either way the
                    ' variable ends up holding the latest header, and it carries over from one
                    ' main NVP to the next.
                    If detailNameValuePair.Equals(lastMainNameValuePair) = False Then
                        lastMainNameValuePair = detailNameValuePair
                    End If

                ElseIf detailNameValuePair.Name.Equals(Line86.GROUPING_NAME_TRANSACTION_REMARKS) Then
                    ' add the nvp for nvp forms with multiple general code
                    For Each transactionNameValuePair As NameValuePair In detailNameValuePair.NameValueTypes
                        ' The match routines parse the owner account from this header's value.
                        transactionNameValuePair.Parent = lastMainNameValuePair
                        transaction.Add(transactionNameValuePair)
                    Next
                End If
            Next
        Next
        Return transaction
    End Function

    ''' <summary>
    ''' For each remark entry, Process builds a fresh Line86, looks for a third-party account and an
    ''' invoice, and runs the credit or debit matcher. It may then request a ledger suggestion
    ''' before appending the Line86. nvp is changed in place, because the matchers edit the Value of
    ''' a child inside this tree.
    ''' </summary>
    Public Sub Process(ByRef nvp As NameValuePair)
        Dim transactions As List(Of NameValuePair)
        Dim transactionLine As NameValuePair
        Dim currentLine86 As Line86
        Dim accountCreditDebit As List(Of NameValuePair)
        Dim accountCreditDebitNVP As NameValuePair
        Dim accountNumber As String

        transactions = AssembleTransaction(nvp.NameValueTypes)

        ' variables for :86: details
        For Each transactionLine In transactions
            ' The text fields start as empty strings, so fields that no pattern writes hold ""
            ' afterwards.
            currentLine86 = New Line86()
            currentLine86.Pattern = ""
            currentLine86.ReplaceWith = ""
            currentLine86.AddLeft = ""
            currentLine86.AddRight = ""
            currentLine86.FirmAddLeft = ""

            accountCreditDebit = Nothing
            accountCreditDebitNVP = Nothing
            accountNumber = ""

            ' Only an entry with exactly two children supplies LineInfo, taken from the second
            ' child with every ':86:' removed. With any other count, no account is read and no
            ' invoice check is made at this point.
            If transactionLine.NameValueTypes.Count = 2 Then
                currentLine86.LineInfo = transactionLine.NameValueTypes(1).Value.Replace(":86:", "")
                currentLine86.ThirdPartyAccount = ""

                ' The account is read from the first two words of the remark; a non-empty result
                ' becomes ThirdPartyAccount and is checked for an existing invoice.
                accountNumber = GetAccountNumber(currentLine86.LineInfo)
                If accountNumber.Trim <> "" Then
                    currentLine86.ThirdPartyAccount = accountNumber
                    Dim eBankArgs As New OcrLibBankAccountEventArgs("HasInvoice", accountNumber, -1, False)
                    OnOcrLibBankAccount(eBankArgs)
                    currentLine86.hasInvoiceInDB = eBankArgs.HasInvoice
                End If
            End If

            ' The search runs through shared members of NameValuePair: reset, search the entry's
            ' children by name, then read the first hit. The first result is indexed without a
            ' check, so every entry must have a child with the credit field name.
            NameValuePair.ResetSearch()
            NameValuePair.FindNameValuePair(mCreditConfig.CreditNVPName, transactionLine.NameValueTypes)
            accountCreditDebit = NameValuePair.NameValuePairsFound
            accountCreditDebitNVP = accountCreditDebit(0)
            ' Under Option Compare Text this = ignores case; any other value, empty included,
            ' takes the debit path.
            If accountCreditDebitNVP.Value = mCreditConfig.CreditValue Then
                MatchCredit(transactionLine, currentLine86)
            Else ' may need to add pattern voor debet.
                MatchDebet(transactionLine, currentLine86)
            End If

            ' add suggestions to the ledger code
            If currentLine86.hasInvoiceInDB = False Then
                ' A ledger suggestion is asked for only when no invoice was found and
                ' AccountTypeUsed is not 1. The account comes from the edited LineInfoAfter, so
                ' text that the matcher inserted after the fourth character can fall within the
                ' two words read.
                If currentLine86.AccountTypeUsed <> 1 Then ' also add if issued by own account when creditnummer
                    accountNumber = GetAccountNumber(currentLine86.LineInfoAfter)
                    If accountNumber.Trim <> "" Then
                        Dim eBankArgs As New OcrLibBankAccountEventArgs("AddLedgerSuggestion", accountNumber, currentLine86.FirmId, currentLine86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs)
                    End If
                End If
            End If

            ' Each entry yields exactly one Line86, added even when nothing matched.
            mLines86.Add(currentLine86)
        Next
    End Sub

    ''' <summary>
    ''' Returns a normalized bank account from the start of sLineInfo, or "". CR becomes a space and
    ''' LF is dropped. The first iWordCnt space-separated words go to ContainsFormat with the bank
    ''' search formats. Spaces, '-', '.', ',' and '/' are then removed, the text is lower-cased and
    ''' every 'bg' is dropped. Example: a result 'BG 12.34-5' becomes 'bg12345' and then '12345',
    ''' five characters, so it is returned. Any result under three characters yields "".
    ''' </summary>
    Private Function GetAccountNumber(ByVal sLineInfo As String, Optional ByVal iWordCnt As Integer = 2) As String
        Dim sTmpLine As String = ""
        Dim lWordCnt As Integer = 0
        Dim sWord As String
        Dim vWords() As String
        Dim sAccNr As String
        For i As Integer = 0 To 4
            sLineInfo = sLineInfo.Replace(Chr(13), " ")
        Next
        ' Splitting on a single space keeps empty words, and they count toward the limit: 'A  B'
        ' gives 'A', '' and 'B', so only 'A' and the empty word are taken.
        vWords = sLineInfo.Split(New Char() {" "c})
        For Each sWord In vWords
            lWordCnt = lWordCnt + 1
            sTmpLine = sTmpLine & sWord.Replace(Chr(10), "") & " "
            If lWordCnt = iWordCnt Then ' alleen 2 woorden nodig
                Exit For
            End If
        Next
        Dim oDetail As New [Lib].OcrFieldMgr
        ' Only the first words are passed on, so an account that appears later in the text is not
        ' found.
        sAccNr = oDetail.ContainsFormat(mBankSearchFormats, sTmpLine, OcrLibGlobals.BankFields_GROUP, 0, Nothing, False)
        sAccNr = sAccNr.Replace(" ", "")
        sAccNr = sAccNr.Replace("-", "")
        sAccNr = sAccNr.Replace(".", "")
        sAccNr = sAccNr.Replace(",", "")
        sAccNr = sAccNr.Replace("/", "")
        ' ToLower also affects any letters in the account, so callers always receive it in lower
        ' case.
        sAccNr = sAccNr.ToLower.Replace("bg", "") ' bg = bank giro code
        ' Spaces are already gone, so Trim changes nothing here. Callers that test for more than
        ' three characters exclude results of exactly three.
        If sAccNr.Trim.Length >= 3 Then ' smaller are not used anymore
            Return sAccNr
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the position in sText just after the account, matched with dots ignored and
    ''' without regard to case, or -1 when the account does not occur.
    ''' </summary>
    Private Function IndexAfterAccount(ByVal sText As String, ByVal sAccount As String) As Integer
        ' The match is found in a copy without dots and then mapped back: the original is walked,
        ' counting non-dot characters until the count reaches the end of the match. Example: sText
        ' '12.34 AB' and sAccount '1234' give index 0 and target 4; the fourth non-dot character,
        ' '4', sits at position 4, so 5 is returned.
        Dim index As Integer = sText.Replace(".", "").IndexOf(sAccount, StringComparison.OrdinalIgnoreCase)
        ' An empty account returns -1 instead of matching at the start of the text.
        If index = -1 OrElse sAccount.Length = 0 Then Return -1
        Dim target As Integer = index + sAccount.Length
        Dim count As Integer = 0
        For i As Integer = 0 To sText.Length - 1
            If sText(i) <> "."c Then
                count += 1
                If count = target Then Return i + 1
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Edits the remark of a credit transaction and fills line86. The own-account check and the
    ''' firm lookup always run, and either can set found. Once found is set, the specific patterns,
    ''' the general patterns and the standard-ledger fallback are skipped; otherwise they are tried
    ''' in that order. PatternUsed becomes 1 for an own account, 2 for a specific pattern and 3 for
    ''' a general one. The edited text ends up both in the pattern child's Value and in
    ''' line86.LineInfoAfter.
    ''' </summary>
    Private Sub MatchCredit(ByVal transactionLine As NameValuePair, ByRef line86 As Line86)
        Dim oDetail As New [Lib].OcrFieldMgr
        Dim patternNVP As NameValuePair
        Dim found As Boolean = False
        ' Match Pattern
        Dim matched As Boolean = False
        Dim rekening As String = ""
        Dim ownerAccNr As String = ""
        ' Starts as the configured standard account; a private account that matches the owner
        ' replaces it with '=' followed by its ledger.
        Dim standardLedger As String = mCreditConfig.StandardAccount ' standaardrekening

        ' -----------------------------------------
        ' Begin match and edit pattern for credit
        ' -----------------------------------------
        If Not transactionLine.Parent Is Nothing Then
            line86.IsCredit = True
            ' The owner account is the header text after its last ':', with '/' removed; with no
            ' ':' the whole value is used. OwnerAccount keeps the other separators, which are
            ' stripped only from the local copy.
            ownerAccNr = transactionLine.Parent.Value.Substring(transactionLine.Parent.Value.LastIndexOf(":"c) + 1).Replace("/", "")
            line86.OwnerAccount = ownerAccNr
            ownerAccNr = ownerAccNr.Replace(" ", "")
            ownerAccNr = ownerAccNr.Replace("-", "")
            ownerAccNr = ownerAccNr.Replace(".", "")
            ownerAccNr = ownerAccNr.Replace(",", "")
            ownerAccNr = ownerAccNr.Replace("/", "")
            ' The first private account whose raw text contains the stripped owner account and
            ' whose ledger is longer than one character wins. An empty owner account is contained
            ' in every string, so it selects the first account with such a ledger.
            For Each account As PrivateAccount In mPrivateAccounts
                If account.Account.Contains(ownerAccNr) AndAlso account.Ledger.Length > 1 Then
                    standardLedger = "=" & account.Ledger
                    Exit For
                End If
            Next
        End If

        ' find the value using the grouping name in the pattern-source
        NameValuePair.ResetSearch()
        NameValuePair.FindNameValuePair(mPatternNVPName, transactionLine.NameValueTypes)
        ' This child's Value is edited in place from here on. The first hit is indexed without a
        ' check, so the entry must contain a child named mPatternNVPName.
        patternNVP = NameValuePair.NameValuePairsFound(0)

        patternNVP.Value = patternNVP.Value.Replace("*", "")

        ' The remark counts as an own-account transfer when its account contains any private
        ' account stripped of separators. A private account that strips to an empty string matches
        ' every remark.
        Dim accountNumber As String = GetAccountNumber(patternNVP.Value)
        For Each account As PrivateAccount In mPrivateAccounts
            rekening = account.Account
            rekening = rekening.Replace(" ", "")
            rekening = rekening.Replace("-", "")
            rekening = rekening.Replace(".", "")
            rekening = rekening.Replace(",", "")
            rekening = rekening.Replace("/", "")
            If accountNumber.Contains(rekening) Then
                matched = True
            End If
        Next

        Dim formerBankAccount As String
        If matched Then ' Eigen rekening pattern
            Trace.WriteLine("MAE: pattern government account found")
            line86.PatternUsed = 1
            ' The interest rule is looked up by the stripped owner account. A returned ledger code
            ' is inserted, padded with spaces, right after the first occurrence of the remark's
            ' account. An occurrence at position 0, or none, leaves the text unchanged.
            Dim eBankArgs As New OcrLibBankAccountEventArgs("SearchInterestRule", ownerAccNr, -1, line86.IsCredit)
            OnOcrLibBankAccount(eBankArgs)
            If eBankArgs.LedgerCode <> "" AndAlso ownerAccNr <> "" Then
                rekening = GetAccountNumber(patternNVP.Value)
                Dim lowestIndex As Integer = patternNVP.Value.IndexOf(rekening)
                If lowestIndex > 0 Then
                    patternNVP.Value = patternNVP.Value.Insert(lowestIndex + rekening.Length, " " & eBankArgs.LedgerCode & " ")
                End If
            End If
            found = True
        End If
        Dim additionalLeft As String = ""

        ' This lookup runs even after an own-account match. It ends the matching only when a firm
        ' exists and no invoice is known for the remark; FirmId is then taken from the handler.
        Dim firmArgs As New OcrLibBankAccountEventArgs("SearchFirm", line86.ThirdPartyAccount, -1, line86.IsCredit)
        OnOcrLibBankAccount(firmArgs)
        line86.HasFirmInDB = firmArgs.HasFirm
        If line86.HasFirmInDB AndAlso Not line86.hasInvoiceInDB Then
            line86.FirmId = firmArgs.FirmId
            found = True
        End If

        'Rekening specifiek
        If found = False Then
            For Each pattern As Patterns In mSpecificPatterns
                ' Like follows Option Compare Text, so patterns match without regard to case; the
                ' first matching pattern is applied and the loop ends.
                If patternNVP.Value Like pattern.Pattern Then
                    found = True
                    Dim addFirmAddLeft As Boolean = True
                    formerBankAccount = ""
                    patternNVP.Value = patternNVP.Value.ToUpper
                    ' With useFirmBankAccount, the pattern's firm is looked up by the third-party
                    ' account. For a known firm whose first bank account differs from its current
                    ' one, that first account and AddLeft are inserted after the fourth character.
                    ' This replaces the usual AddLeft and AddRight handling below.
                    If pattern.useFirmBankAccount Then
                        Dim eBankArgs As New OcrLibBankAccountEventArgs("SearchFirm", line86.ThirdPartyAccount, pattern.FirmId, line86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs)
                        line86.HasFirmInDB = eBankArgs.HasFirm
                        If line86.HasFirmInDB Then
                            line86.FirmId = pattern.FirmId
                            formerBankAccount = eBankArgs.FirstBankAccount
                            If formerBankAccount <> "" Then
                                If formerBankAccount <> eBankArgs.BankAccount Then
                                    ' Insert at position 4 needs the remark to be at least four
                                    ' characters long.
                                    patternNVP.Value = patternNVP.Value.Insert(4, formerBankAccount & " " & pattern.AddLeft & " ")
                                    addFirmAddLeft = False
                                End If
                            End If
                        Else
                            ' For an unknown firm, the free ledger for the pattern's firm is kept
                            ' in additionalLeft behind the '[vrij_grb]' tag. Without a third-party
                            ' account, the returned first bank account and AddLeft go in after the
                            ' fourth character instead.
                            eBankArgs = New OcrLibBankAccountEventArgs("SearchFreeLedger", line86.ThirdPartyAccount, pattern.FirmId, line86.IsCredit)
                            OnOcrLibBankAccount(eBankArgs)

                            additionalLeft = "[vrij_grb]" & eBankArgs.LedgerCode.Trim
                            If line86.ThirdPartyAccount = "" Then
                                formerBankAccount = eBankArgs.FirstBankAccount
                                patternNVP.Value = patternNVP.Value.Insert(4, formerBankAccount & " " & pattern.AddLeft & " ")
                                addFirmAddLeft = False
                            End If

                        End If
                    End If

                    If pattern.ReplaceWith <> "" Then
                        ' String.Replace is case-sensitive and the remark is now upper case, so
                        ' the section is upper-cased as well; every occurrence is replaced.
                        patternNVP.Value = patternNVP.Value.Replace(pattern.SectionToReplace.ToUpper, pattern.ReplaceWith.ToUpper)
                    End If
                    If addFirmAddLeft Then
                        If pattern.AddLeft <> "" Then
                            If line86.ThirdPartyAccount <> "" Then
                                ' AddLeft goes right after the third-party account, with dots
                                ' ignored, and then additionalLeft goes after the fourth
                                ' character. Inserting at the later position first keeps the
                                ' computed index valid. If the account is not found, neither is
                                ' inserted. Example: 'ABCD 12.34 X' with account '1234' gives
                                ' index 10, and AddLeft 'K' makes 'ABCD 12.34 K  X'.
                                Dim lowestIndex As Integer = IndexAfterAccount(patternNVP.Value, line86.ThirdPartyAccount)
                                If lowestIndex <> -1 Then
                                    patternNVP.Value = patternNVP.Value.Insert(lowestIndex, " " & pattern.AddLeft.ToUpper & " ")
                                    patternNVP.Value = patternNVP.Value.Insert(4, additionalLeft & " ")
                                End If
                            Else
                                ' Without a third-party account, AddLeft goes after the fourth
                                ' character and additionalLeft is not used.
                                patternNVP.Value = patternNVP.Value.Insert(4, pattern.AddLeft.ToUpper & " ")
                            End If
                        End If
                        If pattern.AddRight <> "" Then
                            patternNVP.Value = patternNVP.Value.Insert(patternNVP.Value.Length, " " & pattern.AddRight.ToUpper)
                        End If
                    End If

                    line86.PatternUsed = 2

                    line86.Pattern = If(pattern.Pattern Is Nothing, "", pattern.Pattern)
                    line86.ReplaceWith = If(pattern.ReplaceWith Is Nothing, "", pattern.ReplaceWith)
                    line86.AddLeft = If(pattern.AddLeft Is Nothing, "", pattern.AddLeft)
                    line86.AddRight = If(pattern.AddRight Is Nothing, "", pattern.AddRight)
                    ' The pattern's firm is stored even when the firm lookup above failed.
                    line86.FirmId = pattern.FirmId
                    line86.FirmAddLeft = formerBankAccount
                    ' The account is read again from the original LineInfo, not from the edited
                    ' text. Only an account longer than three characters triggers SearchInvoice
                    ' for the pattern's firm, and the answer overwrites hasInvoiceInDB.
                    rekening = GetAccountNumber(line86.LineInfo)
                    rekening = rekening.Replace(" ", "")
                    rekening = rekening.Replace("-", "")
                    rekening = rekening.Replace(".", "")
                    rekening = rekening.Replace(",", "")
                    rekening = rekening.Replace("/", "")
                    If rekening.Trim.Length > 3 Then
                        Dim eBankArgs2 As New OcrLibBankAccountEventArgs("SearchInvoice", rekening, pattern.FirmId, line86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs2)
                        line86.hasInvoiceInDB = eBankArgs2.HasInvoice
                    End If
                    Exit For
                End If
            Next
        End If

        'Globale patterns
        If found = False Then
            ' Mirrors the specific-pattern step exactly; only the PatternUsed value recorded, 3,
            ' differs.
            For Each pattern As Patterns In mGeneralPatterns
                If patternNVP.Value Like pattern.Pattern Then
                    found = True
                    Dim addFirmAddLeft As Boolean = True
                    formerBankAccount = ""
                    patternNVP.Value = patternNVP.Value.ToUpper
                    If pattern.useFirmBankAccount Then
                        Dim eBankArgs As New OcrLibBankAccountEventArgs("SearchFirm", line86.ThirdPartyAccount, pattern.FirmId, line86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs)
                        line86.HasFirmInDB = eBankArgs.HasFirm
                        If line86.HasFirmInDB Then
                            line86.FirmId = pattern.FirmId
                            formerBankAccount = eBankArgs.FirstBankAccount
                            If formerBankAccount <> "" Then
                                If formerBankAccount <> eBankArgs.BankAccount Then
                                    patternNVP.Value = patternNVP.Value.Insert(4, formerBankAccount & " " & pattern.AddLeft & " ")
                                    addFirmAddLeft = False
                                End If
                            End If
                        Else
                            eBankArgs = New OcrLibBankAccountEventArgs("SearchFreeLedger", line86.ThirdPartyAccount, pattern.FirmId, line86.IsCredit)
                            OnOcrLibBankAccount(eBankArgs)

                            additionalLeft = "[vrij_grb]" & eBankArgs.LedgerCode.Trim
                            If line86.ThirdPartyAccount = "" Then
                                formerBankAccount = eBankArgs.FirstBankAccount
                                patternNVP.Value = patternNVP.Value.Insert(4, formerBankAccount & " " & pattern.AddLeft & " ")
                                addFirmAddLeft = False
                            End If

                        End If
                    End If

                    If pattern.ReplaceWith <> "" Then
                        patternNVP.Value = patternNVP.Value.Replace(pattern.SectionToReplace.ToUpper, pattern.ReplaceWith.ToUpper)
                    End If
                    If addFirmAddLeft Then
                        If pattern.AddLeft <> "" Then
                            If line86.ThirdPartyAccount <> "" Then
                                Dim lowestIndex As Integer = IndexAfterAccount(patternNVP.Value, line86.ThirdPartyAccount)
                                If lowestIndex <> -1 Then
                                    patternNVP.Value = patternNVP.Value.Insert(lowestIndex, " " & pattern.AddLeft.ToUpper & " ")
                                    patternNVP.Value = patternNVP.Value.Insert(4, additionalLeft & " ")
                                End If
                            Else
                                patternNVP.Value = patternNVP.Value.Insert(4, pattern.AddLeft.ToUpper & " ")
                            End If
                        End If
                        If pattern.AddRight <> "" Then
                            patternNVP.Value = patternNVP.Value.Insert(patternNVP.Value.Length, " " & pattern.AddRight.ToUpper)
                        End If
                    End If

                    line86.PatternUsed = 3
                    line86.Pattern = If(pattern.Pattern Is Nothing, "", pattern.Pattern)
                    line86.ReplaceWith = If(pattern.ReplaceWith Is Nothing, "", pattern.ReplaceWith)
                    line86.AddLeft = If(pattern.AddLeft Is Nothing, "", pattern.AddLeft)
                    line86.AddRight = If(pattern.AddRight Is Nothing, "", pattern.AddRight)
                    line86.FirmId = pattern.FirmId
                    line86.FirmAddLeft = formerBankAccount
                    rekening = GetAccountNumber(line86.LineInfo)
                    rekening = rekening.Replace(" ", "")
                    rekening = rekening.Replace("-", "")
                    rekening = rekening.Replace(".", "")
                    rekening = rekening.Replace(",", "")
                    rekening = rekening.Replace("/", "")
                    If rekening.Trim.Length > 3 Then
                        Dim eBankArgs2 As New OcrLibBankAccountEventArgs("SearchInvoice", rekening, pattern.FirmId, line86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs2)
                        line86.hasInvoiceInDB = eBankArgs2.HasInvoice
                    End If
                    Exit For
                End If
            Next
        End If

        ' find firm otherwise
        If found = False Then
            ' When no step matched, the firm flag is refreshed and the standard ledger, or the
            ' owner's '=' ledger, is inserted after the fourth character unless the text already
            ' contains it. Contains is case-sensitive, and an empty ledger counts as contained, so
            ' nothing is added in that case. FallBackLedger receives the ledger without '='.
            Dim eBankArgs As New OcrLibBankAccountEventArgs("SearchFirm", line86.ThirdPartyAccount, -1, line86.IsCredit)
            OnOcrLibBankAccount(eBankArgs)
            line86.HasFirmInDB = eBankArgs.HasFirm

            ' no recognised pattern! add standard ledger
            If patternNVP.Value.Contains(standardLedger) = False Then
                line86.ReplaceWith = standardLedger
                patternNVP.Value = patternNVP.Value.Insert(4, standardLedger & " ")
                eBankArgs = New OcrLibBankAccountEventArgs("FallBackLedger", standardLedger.Replace("=", ""), -1, line86.IsCredit)
                OnOcrLibBankAccount(eBankArgs)
            End If
        End If
        ' CRs are removed only from this stored copy; the pattern child's Value keeps them.
        line86.LineInfoAfter = patternNVP.Value.Replace(vbCr, "")
    End Sub

    ''' <summary>
    ''' Debit counterpart of MatchCredit, with the same order of steps and the same PatternUsed
    ''' values. It sets IsCredit to False, and when nothing matches it only refreshes the firm flag;
    ''' no standard ledger is added.
    ''' </summary>
    Private Sub MatchDebet(ByVal transactionLine As NameValuePair, ByRef line86 As Line86)
        Dim oDetail As New [Lib].OcrFieldMgr
        Dim patternNVP As NameValuePair
        Dim found As Boolean = False
        ' Match Pattern
        Dim matched As Boolean = False
        Dim rekening As String = ""
        Dim ownerAccNr As String = ""
        Dim standardLedger As String = mCreditConfig.StandardAccount

        ' -----------------------------------------
        ' Begin match and edit pattern for debet
        ' -----------------------------------------
        If Not transactionLine.Parent Is Nothing Then
            line86.IsCredit = False
            ownerAccNr = transactionLine.Parent.Value.Substring(transactionLine.Parent.Value.LastIndexOf(":"c) + 1).Replace("/", "")
            line86.OwnerAccount = ownerAccNr
            ownerAccNr = ownerAccNr.Replace(" ", "")
            ownerAccNr = ownerAccNr.Replace("-", "")
            ownerAccNr = ownerAccNr.Replace(".", "")
            ownerAccNr = ownerAccNr.Replace(",", "")
            ownerAccNr = ownerAccNr.Replace("/", "")
            For Each account As PrivateAccount In mPrivateAccounts
                If account.Account.Contains(ownerAccNr) AndAlso account.Ledger.Length > 1 Then
                    standardLedger = "=" & account.Ledger
                    Exit For
                End If
            Next
        End If

        ' find the value using the grouping name in the pattern-source
        NameValuePair.ResetSearch()
        NameValuePair.FindNameValuePair(mPatternNVPName, transactionLine.NameValueTypes)
        patternNVP = NameValuePair.NameValuePairsFound(0)

        patternNVP.Value = patternNVP.Value.Replace("*", "")

        Dim accountNumber As String = GetAccountNumber(patternNVP.Value)
        For Each account As PrivateAccount In mPrivateAccounts
            rekening = account.Account
            rekening = rekening.Replace(" ", "")
            rekening = rekening.Replace("-", "")
            rekening = rekening.Replace(".", "")
            rekening = rekening.Replace(",", "")
            rekening = rekening.Replace("/", "")
            If accountNumber.Contains(rekening) Then
                matched = True
            End If
        Next

        Dim formerBankAccount As String
        If matched Then ' Eigen rekening pattern
            Trace.WriteLine("MAE: pattern government account found")
            line86.PatternUsed = 1
            Dim eBankArgs As New OcrLibBankAccountEventArgs("SearchInterestRule", ownerAccNr, -1, line86.IsCredit)
            OnOcrLibBankAccount(eBankArgs)
            If eBankArgs.LedgerCode <> "" AndAlso ownerAccNr <> "" Then
                rekening = GetAccountNumber(patternNVP.Value)
                Dim lowestIndex As Integer = patternNVP.Value.IndexOf(rekening)
                If lowestIndex > 0 Then
                    patternNVP.Value = patternNVP.Value.Insert(lowestIndex + rekening.Length, " " & eBankArgs.LedgerCode & " ")
                End If
            End If
            found = True
        End If

        Dim additionalLeft As String = ""

        Dim firmArgs As New OcrLibBankAccountEventArgs("SearchFirm", line86.ThirdPartyAccount, -1, line86.IsCredit)
        OnOcrLibBankAccount(firmArgs)
        line86.HasFirmInDB = firmArgs.HasFirm
        If line86.HasFirmInDB AndAlso Not line86.hasInvoiceInDB Then
            line86.FirmId = firmArgs.FirmId
            found = True
        End If

        ' specific
        If found = False Then
            For Each pattern As Patterns In mSpecificPatterns
                If patternNVP.Value Like pattern.Pattern Then
                    found = True
                    Dim addFirmAddLeft As Boolean = True
                    formerBankAccount = ""
                    patternNVP.Value = patternNVP.Value.ToUpper
                    If pattern.useFirmBankAccount Then
                        Dim eBankArgs As New OcrLibBankAccountEventArgs("SearchFirm", line86.ThirdPartyAccount, pattern.FirmId, line86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs)
                        line86.HasFirmInDB = eBankArgs.HasFirm
                        If line86.HasFirmInDB Then
                            line86.FirmId = pattern.FirmId
                            formerBankAccount = eBankArgs.FirstBankAccount
                            If formerBankAccount <> "" Then
                                If formerBankAccount <> eBankArgs.BankAccount Then
                                    patternNVP.Value = patternNVP.Value.Insert(4, formerBankAccount & " " & pattern.AddLeft & " ")
                                    addFirmAddLeft = False
                                End If
                            End If
                        Else
                            eBankArgs = New OcrLibBankAccountEventArgs("SearchFreeLedger", line86.ThirdPartyAccount, pattern.FirmId, line86.IsCredit)
                            OnOcrLibBankAccount(eBankArgs)

                            additionalLeft = "[vrij_grb]" & eBankArgs.LedgerCode.Trim
                            If line86.ThirdPartyAccount = "" Then
                                formerBankAccount = eBankArgs.FirstBankAccount
                                patternNVP.Value = patternNVP.Value.Insert(4, formerBankAccount & " " & pattern.AddLeft & " ")
                                addFirmAddLeft = False
                            End If

                        End If
                    End If

                    If pattern.ReplaceWith <> "" Then
                        patternNVP.Value = patternNVP.Value.Replace(pattern.SectionToReplace.ToUpper, pattern.ReplaceWith.ToUpper)
                    End If

                    If addFirmAddLeft Then
                        If pattern.AddLeft <> "" Then
                            If line86.ThirdPartyAccount <> "" Then
                                Dim lowestIndex As Integer = IndexAfterAccount(patternNVP.Value, line86.ThirdPartyAccount)
                                If lowestIndex <> -1 Then
                                    patternNVP.Value = patternNVP.Value.Insert(lowestIndex, " " & pattern.AddLeft.ToUpper & " ")
                                    patternNVP.Value = patternNVP.Value.Insert(4, additionalLeft & " ")
                                End If
                            Else
                                patternNVP.Value = patternNVP.Value.Insert(4, pattern.AddLeft.ToUpper & " ")
                            End If
                        End If
                        If pattern.AddRight <> "" Then
                            patternNVP.Value = patternNVP.Value.Insert(patternNVP.Value.Length, " " & pattern.AddRight.ToUpper)
                        End If
                    End If

                    line86.PatternUsed = 2

                    line86.Pattern = If(pattern.Pattern Is Nothing, "", pattern.Pattern)
                    line86.ReplaceWith = If(pattern.ReplaceWith Is Nothing, "", pattern.ReplaceWith)
                    line86.AddLeft = If(pattern.AddLeft Is Nothing, "", pattern.AddLeft)
                    line86.AddRight = If(pattern.AddRight Is Nothing, "", pattern.AddRight)
                    ' Unlike MatchCredit, this step does not copy the pattern's FirmId;
                    ' line86.FirmId is set only when the pattern's firm lookup succeeded.
                    line86.FirmAddLeft = formerBankAccount
                    rekening = GetAccountNumber(line86.LineInfo)
                    rekening = rekening.Replace(" ", "")
                    rekening = rekening.Replace("-", "")
                    rekening = rekening.Replace(".", "")
                    rekening = rekening.Replace(",", "")
                    rekening = rekening.Replace("/", "")
                    If rekening.Trim.Length > 3 Then
                        Dim eBankArgs2 As New OcrLibBankAccountEventArgs("SearchInvoice", rekening, pattern.FirmId, line86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs2)
                        line86.hasInvoiceInDB = eBankArgs2.HasInvoice
                    End If
                    Exit For
                End If
            Next
        End If

        ' general
        If found = False Then
            ' Mirrors the specific-pattern step for the general list, recording PatternUsed 3.
            For Each pattern As Patterns In mGeneralPatterns
                If patternNVP.Value Like pattern.Pattern Then
                    found = True
                    Dim addFirmAddLeft As Boolean = True
                    formerBankAccount = ""
                    patternNVP.Value = patternNVP.Value.ToUpper
                    If pattern.useFirmBankAccount Then
                        Dim eBankArgs As New OcrLibBankAccountEventArgs("SearchFirm", line86.ThirdPartyAccount, pattern.FirmId, line86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs)
                        line86.HasFirmInDB = eBankArgs.HasFirm
                        If line86.HasFirmInDB Then
                            line86.FirmId = pattern.FirmId
                            formerBankAccount = eBankArgs.FirstBankAccount
                            If formerBankAccount <> "" Then
                                If formerBankAccount <> eBankArgs.BankAccount Then
                                    patternNVP.Value = patternNVP.Value.Insert(4, formerBankAccount & " " & pattern.AddLeft & " ")
                                    addFirmAddLeft = False
                                End If
                            End If
                        Else
                            eBankArgs = New OcrLibBankAccountEventArgs("SearchFreeLedger", line86.ThirdPartyAccount, pattern.FirmId, line86.IsCredit)
                            OnOcrLibBankAccount(eBankArgs)

                            additionalLeft = "[vrij_grb]" & eBankArgs.LedgerCode.Trim
                            If line86.ThirdPartyAccount = "" Then
                                formerBankAccount = eBankArgs.FirstBankAccount
                                patternNVP.Value = patternNVP.Value.Insert(4, formerBankAccount & " " & pattern.AddLeft & " ")
                                addFirmAddLeft = False
                            End If

                        End If
                    End If

                    If pattern.ReplaceWith <> "" Then
                        patternNVP.Value = patternNVP.Value.Replace(pattern.SectionToReplace.ToUpper, pattern.ReplaceWith.ToUpper)
                    End If

                    If addFirmAddLeft Then
                        If pattern.AddLeft <> "" Then
                            If line86.ThirdPartyAccount <> "" Then
                                Dim lowestIndex As Integer = IndexAfterAccount(patternNVP.Value, line86.ThirdPartyAccount)
                                If lowestIndex <> -1 Then
                                    patternNVP.Value = patternNVP.Value.Insert(lowestIndex, " " & pattern.AddLeft.ToUpper & " ")
                                    patternNVP.Value = patternNVP.Value.Insert(4, additionalLeft & " ")
                                End If
                            Else
                                patternNVP.Value = patternNVP.Value.Insert(4, pattern.AddLeft.ToUpper & " ")
                            End If
                        End If
                        If pattern.AddRight <> "" Then
                            patternNVP.Value = patternNVP.Value.Insert(patternNVP.Value.Length, " " & pattern.AddRight.ToUpper)
                        End If
                    End If

                    line86.PatternUsed = 3

                    line86.Pattern = If(pattern.Pattern Is Nothing, "", pattern.Pattern)
                    line86.ReplaceWith = If(pattern.ReplaceWith Is Nothing, "", pattern.ReplaceWith)
                    line86.AddLeft = If(pattern.AddLeft Is Nothing, "", pattern.AddLeft)
                    line86.AddRight = If(pattern.AddRight Is Nothing, "", pattern.AddRight)

                    ' As in the specific step, FirmId is not taken from the pattern here.
                    line86.FirmAddLeft = formerBankAccount
                    rekening = GetAccountNumber(line86.LineInfo)
                    rekening = rekening.Replace(" ", "")
                    rekening = rekening.Replace("-", "")
                    rekening = rekening.Replace(".", "")
                    rekening = rekening.Replace(",", "")
                    rekening = rekening.Replace("/", "")
                    If rekening.Trim.Length > 3 Then
                        Dim eBankArgs2 As New OcrLibBankAccountEventArgs("SearchInvoice", rekening, pattern.FirmId, line86.IsCredit)
                        OnOcrLibBankAccount(eBankArgs2)
                        line86.hasInvoiceInDB = eBankArgs2.HasInvoice
                    End If
                    Exit For
                End If
            Next
        End If

        ' find firm otherwise
        If found = False Then
            Dim eBankArgs As New OcrLibBankAccountEventArgs("SearchFirm", line86.ThirdPartyAccount, -1, line86.IsCredit)
            OnOcrLibBankAccount(eBankArgs)
            line86.HasFirmInDB = eBankArgs.HasFirm
        End If
        line86.LineInfoAfter = patternNVP.Value.Replace(vbCr, "")
    End Sub

End Class

''' <summary>
''' Holds one line of text, fixed at construction and exposed read-only through Text.
''' </summary>
Public Class HeaderLine
    Private mLine As String

    Public ReadOnly Property Text() As String
        Get
            Return mLine
        End Get
    End Property

    Public Sub New(ByVal line As String)
        mLine = line
    End Sub
End Class

''' <summary>
''' Same shape as HeaderLine: keeps one line of text that cannot change after construction.
''' </summary>
Public Class TrailerLine
    Private mLine As String

    Public ReadOnly Property Text() As String
        Get
            Return mLine
        End Get
    End Property

    Public Sub New(ByVal line As String)
        mLine = line
    End Sub
End Class

End Namespace

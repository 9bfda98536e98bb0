' Turns a bank statement XML file into a tagged statement file with MT940 header lines. Start
' deserializes the XML into a BankStatement held in _bankStatement and builds a name-value tree in
' mMainNVP: an account header, the opening balance, one record per statement line, and the closing
' balance. It then runs the base class's TransformNVP, runs MatchAndEdit only for a non-conversion
' run, and writes the file. OnBankAccount passes the base class's account lookups out through the
' OcrLibBankInfo event and copies the handler's answers back.
Option Strict Off
Option Explicit On
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Config.Paths
Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.Wrapper.eBank.Shared.NVP
Imports PELMEVEL.Engine.Import.eBank

Namespace Engine.eBank.DalmerenScanXML
  Public Class Processor
    Inherits MT940ProcessorBase

    ''' <summary>
    ''' Set only by ConvertXMLToNVP. SaveNewMT940File reads BICCode from it, so saving before a
    ''' conversion fails with a null reference.
    ''' </summary>
    Private _bankStatement As Engine.DocEngine.Classes.BankStatement

    Public Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, ByVal privateAccounts As PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Line86Collection)
      MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
    End Sub

    Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler

    Friend Sub OnOcrLibBankInfo(ByVal e As OcrLibBankAccountEventArgs)
      RaiseEvent OcrLibBankInfo(Me, e)
    End Sub

    ''' <summary>
    ''' The order is required: the conversion fills mMainNVP and _bankStatement, TransformNVP works
    ''' on that tree, and saving reads both. When bConvertFile is True, matching is skipped and the
    ''' file is only converted.
    ''' </summary>
    Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)
      ConvertXMLToNVP(bankSearchFormats)

      TransformNVP()

      If Not bConvertFile Then
        MatchAndEdit(bankSearchFormats)
      End If

      SaveNewMT940File()
    End Sub

    ''' <summary>
    ''' The handler gets a fresh argument object built from only four of e's values. Afterwards
    ''' every value the handler may have set is copied back into e, so the base class's caller sees
    ''' the lookup results.
    ''' </summary>
    Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)
      Dim ocrLibEvent As New OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)

      OnOcrLibBankInfo(ocrLibEvent)

      e.ActionType = ocrLibEvent.ActionType
      e.FirmId = ocrLibEvent.FirmId
      e.HasInvoice = ocrLibEvent.HasInvoice
      e.HasFirm = ocrLibEvent.HasFirm
      e.BankAccount = ocrLibEvent.BankAccount
      e.FirstBankAccount = ocrLibEvent.FirstBankAccount
      e.LedgerCode = ocrLibEvent.LedgerCode
      e.IsCredit = ocrLibEvent.IsCredit
    End Sub

#Region "Private functions"
    ''' <summary>
    ''' Writes three header lines around the start marker, with the BIC code before and after it,
    ''' then hands them to the base overload that writes the tree.
    ''' </summary>
    Private Overloads Sub SaveNewMT940File()
      Dim headerLines As List(Of HeaderLine)

      headerLines = New List(Of HeaderLine)
      headerLines.Add(New HeaderLine(_bankStatement.BICCode))
      headerLines.Add(New HeaderLine(STR_START_MT940))
      headerLines.Add(New HeaderLine(_bankStatement.BICCode))

      SaveNewMT940File(headerLines)
    End Sub

    ''' <summary>
    ''' Joins the four named fields under each STR_62-level group of mMainNVP into STR_11. With an
    ''' empty separator and an empty fixed ending, the values are placed directly against each
    ''' other.
    ''' </summary>
    Private Sub StatementLineCombiner()
      Dim lineCombiner As Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer = Nothing
      Dim config As Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration = Nothing

      config = New Wrapper.eBank.Shared.ConcatenatorProcessor.Configuration()
      config.GroupingLevel = STR_62
      config.Name = STR_11
      config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(STR_ENTRY_DATE_FIELD_NAME))
      config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(STR_TRANSACTION_AMOUNT_INFO_FIELD_NAME))
      config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(STR_ORIGINAL_TRANSACTION_AMOUNT_INFO_FIELD_NAME))
      config.Fields.Add(New Wrapper.eBank.Shared.ConcatenatorProcessor.Field(STR_EXTRA_ORGINAL_AMOUNT_DETAIL_INFO_FIELD_NAME))

      lineCombiner = New Wrapper.eBank.Shared.ConcatenatorProcessor.ConcatenatorTransformer(mMainNVP, config)
      lineCombiner.FixedEnding = STR_EMPTY
      lineCombiner.Seperator = ""
      lineCombiner.Process()
    End Sub

    ''' <summary>
    ''' Strips every comma and dot, so "1.234,56" becomes "123456". An empty input, or Nothing
    ''' (which VB treats as equal to ""), returns "".
    ''' </summary>
    Private Function RemoveDotAndComma(ByVal value As String) As String
      Dim valueWithoutDotAndComma As String = ""

      If value <> "" Then
        valueWithoutDotAndComma = value.Replace(",", "")
        valueWithoutDotAndComma = valueWithoutDotAndComma.Replace(".", "")
      End If

      Return valueWithoutDotAndComma
    End Function

    ''' <summary>
    ''' Order: tag, sign letter, date parts, currency, amount. A negative PreviousBalance gives "D",
    ''' and zero or positive gives "C". The amount is absolute with its dot turned into a comma, so
    ''' -1234.50 is written as "D…1234,50" when the culture prints a dot.
    ''' </summary>
    Private Function GetOpeningBalance(ByVal bankStatement As Engine.DocEngine.Classes.BankStatement) As String
      Dim balanceInfo As New System.Text.StringBuilder
      Dim amountValue As Decimal

      balanceInfo.Append(STR_60F)
      If bankStatement.PreviousBalance < 0 Then
        balanceInfo.Append("D")
      Else
        balanceInfo.Append("C")
      End If
      balanceInfo.Append(String.Format(STR_DATE_FORMAT, bankStatement.DateOfStatement))
      balanceInfo.Append(String.Format(STR_MONTH_FORMAT, bankStatement.DateOfStatement))
      balanceInfo.Append(String.Format(STR_YEAR_FORMAT, bankStatement.DateOfStatement))
      balanceInfo.Append(STR_EUR)

      amountValue = Math.Abs(bankStatement.PreviousBalance)
      balanceInfo.Append(amountValue.ToString.Replace(".", ","))

      Return balanceInfo.ToString
    End Function

    ''' <summary>
    ''' Same layout as the opening balance, but uses NewBalance and the closing tag. The date still
    ''' comes from DateOfStatement.
    ''' </summary>
    Private Function GetClosingBalance(ByVal bankStatement As Engine.DocEngine.Classes.BankStatement) As String
      Dim balanceInfo As New System.Text.StringBuilder
      Dim amountValue As Decimal

      balanceInfo.Append(STR_62F)
      If bankStatement.NewBalance < 0 Then
        balanceInfo.Append("D")
      Else
        balanceInfo.Append("C")
      End If
      balanceInfo.Append(String.Format(STR_DATE_FORMAT, bankStatement.DateOfStatement))
      balanceInfo.Append(String.Format(STR_MONTH_FORMAT, bankStatement.DateOfStatement))
      balanceInfo.Append(String.Format(STR_YEAR_FORMAT, bankStatement.DateOfStatement))
      balanceInfo.Append(STR_EUR)

      amountValue = Math.Abs(bankStatement.NewBalance)
      balanceInfo.Append(amountValue.ToString.Replace(".", ","))

      Return balanceInfo.ToString
    End Function

    ''' <summary>
    ''' Unlike the balances, the date comes before the sign letter, and the letter follows IsDebit,
    ''' not the sign of Amount. An Amount of -25.5 with IsDebit True gives the date, then "D25,5",
    ''' then STR_E.
    ''' </summary>
    Private Function GetTransactionInfo(ByVal bankStatementLine As Engine.DocEngine.Classes.BankStatementLine) As String
      Dim transactionInfo As New System.Text.StringBuilder(STR_61)
      Dim amountValue As Decimal

      transactionInfo.Append(String.Format(STR_DATE_FORMAT, bankStatementLine.TransactionDate))
      transactionInfo.Append(String.Format(STR_MONTH_FORMAT, bankStatementLine.TransactionDate))
      transactionInfo.Append(String.Format(STR_YEAR_FORMAT, bankStatementLine.TransactionDate))
      If bankStatementLine.IsDebit Then
        transactionInfo.Append("D")
      Else
        transactionInfo.Append("C")
      End If
      amountValue = Math.Abs(bankStatementLine.Amount)
      transactionInfo.Append(amountValue.ToString.Replace(".", ","))
      transactionInfo.Append(STR_E)

      Return transactionInfo.ToString
    End Function

    ''' <summary>
    ''' Deserializes mInputFile and builds a new mMainNVP on every call. Any earlier tree and
    ''' statement are replaced.
    ''' </summary>
    Private Sub ConvertXMLToNVP(ByVal bankSearchFormats As OcrLibGlobals)
      Dim ocrMgr As New PELMEVEL.Lib.OcrFieldMgr
      Dim accountsNVP As NameValuePair = Nothing
      Dim accountNVP As NameValuePair = Nothing

      ' load the xml file and parse it into a bank statement object
      _bankStatement = CType(PELMEVEL.Xml.XmlUtil.XmlToFromFile(mInputFile, GetType(Engine.DocEngine.Classes.BankStatement)), Engine.DocEngine.Classes.BankStatement)

      mMainNVP = New NameValuePair(STR_ROOT)

      accountsNVP = New NameValuePair(STR_59)
      accountNVP = New NameValuePair(STR_4)

      accountNVP.Value = STR_BELFIUS + _bankStatement.BankName
      accountsNVP.Add(accountNVP)

      accountNVP = New NameValuePair(STR_AFSCHRIFTNUMMERS)
      accountNVP.Value = STR_REK + RemoveDotAndComma(_bankStatement.AccountNumber)
      accountsNVP.Add(accountNVP)

      accountNVP = New NameValuePair(STR_UITMAAKDATUM)
      accountNVP.Value = STR_60M
      accountsNVP.Add(accountNVP)

      accountNVP = New NameValuePair(STR_AANTBLZN)
      accountNVP.Value = GetOpeningBalance(_bankStatement)
      accountsNVP.Add(accountNVP)

      ' One node named STR_61 collects every line record. It is added only after the loop, so the
      ' records sit between the opening and closing balances.
      accountNVP = New NameValuePair()
      accountNVP.Name = STR_61
      For index As Integer = 0 To _bankStatement.BankStatementLine.Count - 1
        Dim line As Engine.DocEngine.Classes.BankStatementLine = CType(_bankStatement.BankStatementLine(index), Engine.DocEngine.Classes.BankStatementLine)
        ' A description that matches the keywords yields two records for one line. Both are built
        ' from the same line object, and its Amount is overwritten each time, so _bankStatement
        ' keeps the last value written.
        If ocrMgr.ContainsKeywords(line.Description.ToLower, STR_INDEX_OF_ORIGINAL_AMOUNT_DETAILS_KEYWORDS, 100) Then
          Dim indexOfFirstSpaceAfterKeyword As Integer
          Dim amountInfoFromDescription As String
          Dim amountInfoFromDescriptionArray() As String

          ' The substring starts four characters past the start of the first STR_GBP occurrence in
          ' the lower-cased description.
          indexOfFirstSpaceAfterKeyword = line.Description.ToLower.IndexOf(STR_GBP) + 4
          amountInfoFromDescription = line.Description.ToLower.Substring(indexOfFirstSpaceAfterKeyword).Replace(STR_NAME_INDICATION, " ").Replace(STR_NUMBER_MODIFIER, " ")
          While amountInfoFromDescription.IndexOf(STR_EUR) <> -1
            amountInfoFromDescription = amountInfoFromDescription.Replace(STR_NUMBER_INDICATION, " ")
          End While
          ' The tokens are expected in this order: index 0 is the first amount, 1 is a sign
          ' marker, and 2 is the second amount. Fewer than three tokens throws
          ' IndexOutOfRangeException.
          amountInfoFromDescriptionArray = amountInfoFromDescription.Split(New Char() {" "c})

          line.Amount = ocrMgr.GetDecimalValue(amountInfoFromDescriptionArray(0))
          UpdateBankLine(bankSearchFormats, line, accountNVP)

          line.Amount = ocrMgr.GetDecimalValue(amountInfoFromDescriptionArray(2).Replace(STR_EUR_IN_NEW_TRANSACATION_LINE, ""))
          ' The colon is stripped and the comparison ignores case. ":c" and "C" both negate the
          ' second amount.
          If amountInfoFromDescriptionArray(1).Replace(":", "").ToUpper = "C" Then
            line.Amount = -1D * line.Amount
          End If
          UpdateBankLine(bankSearchFormats, line, accountNVP)
        Else
          UpdateBankLine(bankSearchFormats, line, accountNVP)
        End If
      Next
      accountsNVP.Add(accountNVP)


      accountNVP = New NameValuePair(STR_62F)
      accountNVP.Value = GetClosingBalance(_bankStatement)
      accountsNVP.Add(accountNVP)

      mMainNVP.Add(accountsNVP)
    End Sub

    ''' <summary>
    ''' Appends one record to mRecordsNVP. The record holds the transaction text and a STR_86 detail
    ''' whose value is the normalized account number found in the description, followed by the
    ''' description itself.
    ''' </summary>
    Private Sub UpdateBankLine(ByVal bankSearchFormats As OcrLibGlobals, ByVal bankStatementLine As Engine.DocEngine.Classes.BankStatementLine, ByRef mRecordsNVP As NameValuePair)
      Dim ocrMgr As New PELMEVEL.Lib.OcrFieldMgr
      Dim lineNVP As New NameValuePair(STR_02)
      Dim detailNVP As NameValuePair

      detailNVP = New NameValuePair(STR_4)
      detailNVP.Value = GetTransactionInfo(bankStatementLine)
      lineNVP.Add(detailNVP)

      detailNVP = New NameValuePair(STR_86)
      ' If no account format is found, formattedAcctNo is empty and the detail becomes STR_S, a
      ' space, then the description.
      Dim formattedAcctNo As String = ocrMgr.ContainsFormat(bankSearchFormats, bankStatementLine.Description, STR_FORMAT_ACCT, 0, Nothing, False)
      formattedAcctNo = formattedAcctNo.Replace(" ", "")
      formattedAcctNo = formattedAcctNo.Replace("-", "")
      formattedAcctNo = formattedAcctNo.Replace(".", "")
      formattedAcctNo = formattedAcctNo.Replace(",", "")
      formattedAcctNo = formattedAcctNo.Replace("/", "")
      If formattedAcctNo.Length > 0 Then
        ' Every "P" is removed after upper-casing, so the length tests below count digits and
        ' other letters only.
        formattedAcctNo = formattedAcctNo.ToUpper.Replace("P", "")
        ' A number of up to 7 characters is zero-padded to 11 and prefixed with STR_P. For
        ' example, "123-4567" becomes "1234567", then "00001234567" with the prefix. Lengths 8 to
        ' 10 are padded without the prefix, and 11 or more stay as they are.
        If formattedAcctNo.Length <= 7 Then
          Dim extraNullPart As String = ""
          Dim extraNullPartLength As Integer = 11 - formattedAcctNo.Length
          Dim index As Integer = 0
          While index < extraNullPartLength
            extraNullPart = extraNullPart + "0"
            index = index + 1
          End While
          formattedAcctNo = STR_P + extraNullPart + formattedAcctNo
        ElseIf formattedAcctNo.Length < 11 Then
          Dim extraNullPart As String = ""
          Dim extraNullPartLength As Integer = 11 - formattedAcctNo.Length
          Dim index As Integer = 0
          While index < extraNullPartLength
            extraNullPart = extraNullPart + "0"
            index = index + 1
          End While
          formattedAcctNo = extraNullPart + formattedAcctNo
        End If
      End If
      detailNVP.Value = STR_S + formattedAcctNo + " " + bankStatementLine.Description
      lineNVP.Add(detailNVP)

      mRecordsNVP.Add(lineNVP)
    End Sub
#End Region
  End Class
End Namespace

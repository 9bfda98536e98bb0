' Converts a Van Lanschot export into MT940. ReadVanLanschotFile reads the whole input and walks
' its rows with a two-mode scan: known row prefixes start a record, and the rows that follow are
' folded into it. The rebuilt text is then appended to mTemporaryFile. The inherited reader parses
' that file as "vanlanschot" MT940 and transforms it, matches it unless only converting, and the
' save adds three header lines. Bank account lookups from the base class reach OcrLibBankInfo
' listeners on a copy of the arguments, whose results are copied back.
Imports PELMEVEL.Wrapper.eBank.[Shared].StringProcessors
Imports PELMEVEL.Engine.Import.eBank
Imports PELMEVEL.Wrapper.eBank.[Shared]
Imports System.IO
Imports PELMEVEL.InvoiceLib
Imports System.Text
Imports PELMEVEL.My.Resources
Imports System.Text.RegularExpressions

Namespace Engine.eBank.VanLanschotMT940
    Friend Class Processor
        Inherits MT940ProcessorBase

        ''' <summary>
        ''' Raised through OnOcrLibBankInfo with the copied arguments built in OnBankAccount.
        ''' </summary>
        Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler

        ''' <summary>
        ''' lines86 is ByRef and is passed on to the base, which may replace the caller's
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, ByVal privateAccounts As PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Line86Collection)
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
        End Sub

        Friend Overloads Sub OnOcrLibBankInfo(ByVal e As OcrLibBankAccountEventArgs)
            RaiseEvent OcrLibBankInfo(Me, e)
        End Sub

        ''' <summary>
        ''' Starts the Van Lanschot MT940 iteration.
        ''' </summary>
        Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)
            ' Must run first, because it writes mTemporaryFile, which StartMT940Reader then reads.
            ' When bConvertFile is True, MatchAndEdit is skipped and bankSearchFormats is not
            ' used.
            ReadVanLanschotFile()
            StartMT940Reader("vanlanschot", mTemporaryFile)
            TransformMT940ToNVP()
            TransformNVP()
            If Not bConvertFile Then
                MatchAndEdit(bankSearchFormats)
            End If
            SaveNewMT940File()
        End Sub

        Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs)
            Dim eArgs As New OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)
            OnOcrLibBankInfo(eArgs)
            ' Eight values are copied back. The four that were not passed in (HasInvoice, HasFirm,
            ' FirstBankAccount and LedgerCode) overwrite whatever e held before.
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
        ''' Adding header lines and footer text.
        ''' </summary>
        Private Overloads Sub SaveNewMT940File()
            Dim HeadersList As New List(Of HeaderLine)
            HeadersList.Add(New HeaderLine(VanLanschot_Header_3))
            HeadersList.Add(New HeaderLine(VanLanschot_Header_4))
            HeadersList.Add(New HeaderLine(VanLanschot_Header_5))
            SaveNewMT940File(HeadersList)
        End Sub

        ''' <summary>
        ''' Rewriting the Van Lanschot file into the format that the MT940 / NVP library is used to.
        ''' </summary>
        Private Sub ReadVanLanschotFile()
            ' The whole file is loaded at once and decoded with Encoding.Default; closing the
            ' reader also closes the FileStream.
            Dim oFs As New FileStream(mInputFile, FileMode.Open, FileAccess.Read)
            Dim oRs As New StreamReader(oFs, System.Text.Encoding.Default)
            Dim strFile As String = oRs.ReadToEnd
            oRs.Close()
            ' RemoveEmptyEntries drops empty rows between separators, but rows that hold only
            ' spaces survive and are filtered out by the length test below.
            Dim marrRows() As String = strFile.Split(New String() {VanLanschot_NewLine}, StringSplitOptions.RemoveEmptyEntries)
            ' blnAddLine is the scan mode. True means the next row should start a record; False
            ' means rows are appended to the current record until a closing row or an
            ' attribute-code row ends it.
            Dim blnAddLine As Boolean = True
            Dim intRow As Integer
            Dim strNewFile As String = ""
            For intRow = 0 To marrRows.Length - 1
                ' Rows of three characters or fewer after trimming are skipped. Every row that
                ' passes is at least four characters long untrimmed, so the Substring(0, 4) prefix
                ' checks cannot fail; the five-character checks carry their own length guard.
                If marrRows(intRow).Trim.Length > 3 Then
                    If blnAddLine = True Then
                        'Searching for rows which create a new line.
                        If marrRows(intRow).Substring(0, 4) = VanLanschot_TransactionCodeKey Then
                            ' The separator goes only between records, so the output does not
                            ' begin with one. The row's own text is not copied here, only the
                            ' unknown-code key.
                            strNewFile += IIf(strNewFile <> "", VanLanschot_TransactionCode, "")
                            strNewFile += VanLanschot_TransactionCodeUnknown_Key
                        ElseIf marrRows(intRow).Substring(0, 4) = VanLanschot_AttributeTypeKey Then
                            strNewFile += VanLanschot_AttributeType_MT940Tag & marrRows(intRow).TrimEnd(CChar(" ")).Replace(VanLanschot_ColumnTitle_CounterAccountdetails, "").TrimSpaces
                        ElseIf marrRows(intRow).Substring(0, 4) = VanLanschot_TransactionValueDateKey Then
                            strNewFile += VanLanschot_TransactionValueDate & marrRows(intRow).TrimEnd(CChar(" ")).TrimSpaces
                            ' Skips the two rows after a value-date row; with the loop increment,
                            ' the next row examined is three rows further on.
                            intRow += 2
                        ElseIf marrRows(intRow).Length >= 5 AndAlso Regex.Match(marrRows(intRow).Substring(0, 5), VanLanschot_RecordClosing_StartPattern).Success Then
                            strNewFile += VanLanschot_RecordClosing_MT940Tag & marrRows(intRow).TrimEnd(CChar(" ")).TrimSpaces
                        Else
                            'Found unwanted data between lines. We have to ignore those lines.
                            blnAddLine = False
                        End If
                    End If
                    ' Also reached for the row that just switched the mode, so an unrecognised row
                    ' is handled as continuation data in the same pass.
                    If blnAddLine = False Then
                        'Searching for remaining rows within a line.
                        If marrRows(intRow).Substring(0, 4) = VanLanschot_AttributeCodeKey Then
                            'No more data in the rows, so we can start a new line now.
                            blnAddLine = True
                            ' Steps back so the next iteration handles this attribute-code row
                            ' again, now in start-of-record mode.
                            intRow -= 1
                        ElseIf marrRows(intRow).Length >= 5 AndAlso Regex.Match(marrRows(intRow).Substring(0, 5), VanLanschot_RecordClosing_EndPattern).Success Then
                            ' A closing row ends the record and returns the scan to
                            ' start-of-record mode.
                            strNewFile += VanLanschot_RecordClosing_End & marrRows(intRow).TrimEnd(CChar(" ")).TrimSpaces
                            blnAddLine = True
                        Else
                            Dim strLine As String = ""
                            If marrRows(intRow).Substring(0, 4) = VanLanschot_AttributeValueInitialKey Then
                                strLine = marrRows(intRow)
                                Dim strgetal1, strgetal2 As String
                                ' Keeps the first 16 characters and strips leading zeros from the
                                ' rest. For example, a remainder of 000000012345 becomes 12345,
                                ' because i reaches 7 at the first non-zero digit. If the first 12
                                ' characters of the remainder are all zeros, it is kept unchanged.
                                ' Replace removes every occurrence of the 16-character prefix, not
                                ' only the leading one.
                                strgetal1 = strLine.Substring(0, 16)
                                strgetal2 = marrRows(intRow).Replace(strgetal1, "")
                                For i As Integer = 0 To 11
                                    If strgetal2.Substring(i, 1) <> "0" Then
                                        strgetal2 = strgetal2.Substring(i)
                                        Exit For
                                    End If
                                Next
                                strLine = strgetal1.Trim & strgetal2.Trim

                                strNewFile += VanLanschot_AttributeValue & strLine.TrimEnd(CChar(" ")).TrimSpaces
                            ElseIf marrRows(intRow).Substring(0, 4) = VanLanschot_AttributeIdentificationKey Then
                                Dim _rowstring As String
                                Dim strTemp As String
                                Dim intTemp As Integer
                                Dim strCounterAccountDate As String
                                Dim intPos As Integer = 0

                                ' Consumes this row and the next five, or fewer at the end of the
                                ' array, whatever their prefix. It removes the known label texts
                                ' from each row and appends each cleaned row to strLine after a
                                ' space.
                                intPos = intRow
                                While intPos < intRow + 6
                                    If intPos = marrRows.Length Then Exit While
                                    _rowstring = marrRows(intPos).Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_Invoice, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_NewYear, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_AccountNumber, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_BBAN, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_CorrectiveBooking, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_GeneralJournal, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_IncorrectDataEntry, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_OtherTransfer, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_PaymentTakeOver, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_Undefined, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_VanLanschot, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_Postal, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_IBANCodeKey, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_Date, "").Trim
                                    _rowstring = _rowstring.Replace(VanLanschot_Attribute_BIC, "").Trim
                                    intTemp = _rowstring.IndexOf(VanLanschot_Attribute_Date)
                                    If intTemp <> -1 AndAlso _rowstring.Length > 13 Then
                                        strTemp = _rowstring.Substring(intTemp + 3, 10)
                                        _rowstring = _rowstring.Substring(13)
                                        If (strTemp.Substring(0, 1)).ToUpper = "P" Then
                                            strCounterAccountDate = "110" & strTemp.Substring(1, 9)
                                            strTemp = ""
                                            For i As Integer = 0 To 10
                                                If strCounterAccountDate.Substring(i, 1) <> "0" Then

                                                    strTemp += strCounterAccountDate.Substring(i)
                                                    Exit For
                                                Else
                                                    strTemp += " "
                                                End If
                                            Next

                                            strTemp = VanLanschot_AttributeDate & strTemp

                                        ElseIf Manager.IsNumeric(strTemp, 100) AndAlso strTemp.Length = 10 Then
                                            'De selectie alleen laten spelen als er 10 characters zijn.
                                            strTemp = strTemp.Substring(0, 3) & "." & strTemp.Substring(3, 2) & "." & strTemp.Substring(5, 2) & "." & strTemp.Substring(7, 3)
                                        ElseIf Manager.IsNumeric(strTemp, 100) AndAlso strTemp.Length = 9 Then
                                            strTemp = strTemp.Substring(0, 2) & "." & strTemp.Substring(2, 2) & "." & strTemp.Substring(4, 2) & "." & strTemp.Substring(6, 3)
                                        Else
                                            strTemp = ""
                                        End If
                                        strLine = strLine.Replace(VanLanschot_AttributeIdentification, VanLanschot_AttributeDate & strTemp)
                                        strLine = strLine & " " & _rowstring.TrimEnd(CChar(" ")).TrimSpaces
                                    Else
                                        strLine = strLine.Replace(VanLanschot_AttributeIdentification, VanLanschot_AttributeValueInitial)
                                        strLine = strLine & " " & _rowstring.TrimEnd(CChar(" ")).TrimSpaces
                                    End If
                                    intPos += 1
                                End While

                                strLine = RemoveLettersBeforeLessThanSymbol(strLine)
                                strNewFile += VanLanschot_AttributeIdentification & strLine.TrimStart(CChar(" ")).TrimSpaces
                                ' Resumes the main loop after the last row consumed above.
                                intRow = intPos - 1
                            Else
                                ' Leftover rows that start with a colon are dropped; all other
                                ' rows are appended to the current record after a space.
                                If marrRows(intRow).Substring(0, 1) <> ":" Then
                                    'Also add other data of that row thats not MT940 format.
                                    strNewFile += " " & marrRows(intRow).TrimEnd(CChar(" ")).TrimSpaces
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Opened in append mode, so text already in mTemporaryFile is kept and the new records
            ' follow it. This StreamWriter writes UTF-8, while the input was read with
            ' Encoding.Default.
            Dim oWrite As New StreamWriter(mTemporaryFile, True)
            oWrite.Write(strNewFile)
            oWrite.Close()
        End Sub

        ''' <summary>
        ''' Rewrites each VanLanschot_RegexPattern match as its first two characters separated by a
        ''' space, so a match xy becomes x y; any further characters of a match are dropped. Matches
        ''' are collected from the original value, and each Replace with count 1 rewrites the first
        ''' match still present in the result. Every match must be at least two characters long, or
        ''' marrNewValues(1) is out of range.
        ''' </summary>
        Private Function RemoveLettersBeforeLessThanSymbol(ByVal value As String) As String
            Dim marrNewValues As Char() = Nothing
            Dim RegexObj As New Regex(VanLanschot_RegexPattern, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Dim strReturnText As String = value
            Dim strTemp As String = value
            Dim matches As MatchCollection = RegexObj.Matches(strTemp)
            For Each Match As Match In matches
                marrNewValues = Match.Value.ToCharArray

                strReturnText = RegexObj.Replace(strReturnText, marrNewValues(0).ToString & " " & marrNewValues(1).ToString, 1)
            Next
            Return strReturnText
        End Function
    End Class
End Namespace

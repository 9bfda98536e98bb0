' Converts a bank statement text export into MT940 text and then runs it through the MT940
' pipeline inherited from MT940ProcessorBase. ReadFortisFile rewrites the raw lines into tagged
' records and appends them to mTemporaryFile. StartMT940Reader then reads that same file, so the
' two must run in that order. The name-value transforms follow, matching runs only when not just
' converting, and the final save passes three header lines to the base writer. Bank-account
' lookups that the base raises through OnBankAccount are relayed to OcrLibBankInfo subscribers,
' and their answers are copied back.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Wrapper.eBank.Shared
Imports PELMEVEL.Wrapper.eBank.Shared.LineIdentifier
Namespace Engine.eBank.FortisBankSTA
Public Class Processor
    Inherits PELMEVEL.Engine.Import.eBank.MT940ProcessorBase

#Region "Constructors"

    ''' <summary>
    ''' Every argument goes straight to the base constructor; the fields this class reads later,
    ''' such as mInputFile and mTemporaryFile, are inherited from it.
    ''' </summary>
    Public Sub New( _
        ByVal generalPatterns As PELMEVEL.Wrapper.eBank.Shared.PatternCollection, _
        ByVal specificPatterns As PELMEVEL.Wrapper.eBank.Shared.PatternCollection, _
        ByVal privateAccounts As PELMEVEL.Wrapper.eBank.Shared.PrivateAccountCollection, _
        ByVal inputFile As String, _
        ByVal outputFile As String, _
        ByRef lines86 As PELMEVEL.Wrapper.eBank.Shared.Line86Collection)
        MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
    End Sub

#End Region

#Region "Basic processing"

    Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler

    Friend Sub OnOcrLibBankInfo(ByVal e As PELMEVEL.InvoiceLib.OcrLibBankAccountEventArgs)
        RaiseEvent OcrLibBankInfo(Me, e)
    End Sub

#End Region

#Region "Main function within this class"

    ''' <summary>
    ''' The steps depend on each other: the temporary file must exist before the reader opens it,
    ''' and each transform works on the previous step's output. Passing True for bConvertFile skips
    ''' only MatchAndEdit.
    ''' </summary>
    Public Sub Start(ByVal bankSearchFormats As PELMEVEL.Engine.OcrLibGlobals, ByVal bConvertFile As Boolean)
        ReadFortisFile()
        StartMT940Reader("fortis", mTemporaryFile)
        TransformMT940ToNVP()
        TransformNVP()
        If Not bConvertFile Then
            MatchAndEdit(bankSearchFormats)
        End If
        SaveNewMT940File()
    End Sub

    ''' <summary>
    ''' Copies four inputs into fresh args, raises the event, then copies eight values back.
    ''' HasInvoice, HasFirm, FirstBankAccount and LedgerCode on e are overwritten with whatever args
    ''' holds afterwards, even when no handler set them.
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
    ''' <summary>
    ''' The parameterless overload fixes the header set (TYPE_1, TYPE_3, TYPE_4, in that order) and
    ''' delegates the writing to the base overload that takes a header list.
    ''' </summary>
    Private Overloads Sub SaveNewMT940File()
        Dim lHeaders As New List(Of PELMEVEL.Wrapper.eBank.Shared.HeaderLine)
        lHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(INVOICE_ADMIN_TYPE_1))
        lHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(INVOICE_ADMIN_TYPE_3))
        lHeaders.Add(New PELMEVEL.Wrapper.eBank.Shared.HeaderLine(INVOICE_ADMIN_TYPE_4))
        SaveNewMT940File(lHeaders)
    End Sub

    Private Sub ReadFortisFile()
        'Read original file into a string
        Dim fs As New IO.FileStream(mInputFile, IO.FileMode.Open, IO.FileAccess.Read)
        ' Encoding.Default means the file is decoded with the machine's current ANSI code page,
        ' not UTF-8.
        Dim stream As New IO.StreamReader(fs, System.Text.Encoding.Default)
        Dim mOutputText As String

        mOutputText = stream.ReadToEnd
        stream.Close()

        Dim allLines As String()
        ' RemoveEmptyEntries drops blank lines, so indexes count only non-empty lines; a bare LF
        ' without CR stays inside a line.
        allLines = mOutputText.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        Dim bIsProcessing As Boolean
        Dim i As Integer
        ' While bIsProcessing is True, the client-info block rules below are tried first. It
        ' starts True and is set True again after each BNP line.
        bIsProcessing = True
        mOutputText = ""

        ' Starting at 1 and stopping at Length - 2 skips the first and last non-empty lines; with
        ' fewer than three lines nothing is written.
        For i = 1 To allLines.Length - 2
            ' Lines with three or fewer non-blank characters are ignored. This also guarantees at
            ' least four characters for the Substring(0, 4) checks below.
            If allLines(i).Trim.Length > 3 Then
                If bIsProcessing Then
                    ' A client-info line opens a new ":86:" record. A CRLF separates it from
                    ' earlier output, but not when it is the first record.
                    If allLines(i).Substring(0, 4) = INVOICE_ADMIN_TYPE_CLIENTINFO Then
                        If mOutputText <> "" Then
                            mOutputText = mOutputText & vbCrLf
                        End If
                        mOutputText = mOutputText & ":86:"
                        Continue For
                    ElseIf allLines(i).Substring(0, 4) = INVOICE_ADMIN_TYPE_FIZ1 Then
                        mOutputText = mOutputText & " " & Manager.TrimSpaces(allLines(i).Replace("/CNTP/", ""))
                        Continue For
                    ElseIf allLines(i).Length > 4 AndAlso allLines(i).Substring(0, 5) = INVOICE_ADMIN_TYPE_DEB Then
                        mOutputText = mOutputText & " " & Manager.TrimSpaces(allLines(i).TrimEnd(" "c).Replace(INVOICE_ADMIN_TYPE_PVAN, INVOICE_ADMIN_TYPE_VOOR))
                        Continue For
                    ElseIf allLines(i).Substring(0, 4) = INVOICE_ADMIN_TYPE_REF1 OrElse allLines(i).Substring(0, 4) = INVOICE_ADMIN_TYPE_RF Then
                        mOutputText = mOutputText & " " & Manager.TrimSpaces(allLines(i).Replace(INVOICE_ADMIN_TYPE_REF1, INVOICE_ADMIN_TYPE_REF))
                        Continue For
                    Else
                        ' Any other line closes the block and, in this same pass, falls through to
                        ' the general handling below.
                        bIsProcessing = False
                    End If
                End If
                If allLines(i).Substring(0, 4) = INVOICE_ADMIN_TYPE_BNP1 OrElse allLines(i).Substring(0, 4) = INVOICE_ADMIN_TYPE_BNP2 Then
                    mOutputText = mOutputText & " " & Manager.TrimSpaces(allLines(i).Replace(INVOICE_ADMIN_TYPE_BIC1, INVOICE_ADMIN_TYPE_BIC2))

                    bIsProcessing = True
                ElseIf allLines(i).Length > 14 AndAlso allLines(i).Substring(0, 4) = INVOICE_ADMIN_TYPE_TRN Then
                    Dim temp As String = ""
                    Dim line As String = allLines(i).Substring(14).Replace(INVOICE_ADMIN_TYPE_SLASH, "")
                    Dim account As String = allLines(i).Substring(4, 10)
                    ' When Manager.IsNumeric rejects the ten characters, everything after the
                    ' four-character prefix is kept, without leading spaces.
                    If Not Manager.IsNumeric(account, 100) Then
                        temp = allLines(i).Substring(4).TrimStart(" "c)
                    Else
                        Dim straccount As String
                        Dim n As Integer

                        ' Each leading "0" of straccount becomes a space, and copying of the
                        ' remainder starts at the first non-zero character; at most eleven
                        ' positions are examined.
                        If account.Substring(0, 2).ToUpper = INVOICE_ADMIN_TYPE_GIR Then
                            straccount = INVOICE_ADMIN_TYPE_ZERO & account.Substring(1, 9)
                            account = ""
                            For n = 0 To 11 - 1
                                If straccount.Substring(n, 1) <> "0" Then
                                    account = account & straccount.Substring(n)
                                    Exit For
                                Else
                                    account = account & " "
                                End If
                            Next n
                            temp = INVOICE_ADMIN_TYPE_POST & account & " " & line

                        ElseIf account.Length = 10 Then
                            temp = account.Substring(0, 3) & "." & account.Substring(3, 2) & "." & account.Substring(5, 2) & "." & account.Substring(7, 3) & " " & line.TrimStart(" "c)
                        ElseIf account.Length = 9 Then
                            temp = account.Substring(0, 2) & "." & account.Substring(2, 2) & "." & account.Substring(4, 2) & "." & account.Substring(6, 3) & " " & line.TrimStart(" "c)
                        End If
                    End If
                    ' The four-character prefix is kept ahead of the rebuilt text, and LIJN marks
                    ' the line as its own entry.
                    mOutputText = mOutputText & INVOICE_ADMIN_TYPE_LIJN & Manager.TrimSpaces(allLines(i).Substring(0, 4) & temp.TrimEnd(" "c))
                ElseIf allLines(i).Substring(0, 1) = ":" Then
                    mOutputText = mOutputText & INVOICE_ADMIN_TYPE_NIEUW & Manager.TrimSpaces(allLines(i).TrimEnd(" "c))
                Else
                    mOutputText = mOutputText & " " & Manager.TrimSpaces(allLines(i).TrimEnd(" "c))
                End If
            End If
        Next

        ' True opens the file in append mode, so an existing temporary file keeps its content and
        ' this text is added after it.
        Dim writer As New IO.StreamWriter(mTemporaryFile, True)
        writer.Write(mOutputText)
        writer.Close()
    End Sub

#End Region


End Class
End Namespace

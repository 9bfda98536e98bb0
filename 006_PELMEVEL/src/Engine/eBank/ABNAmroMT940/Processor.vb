' Processes ABN AMRO MT940 statements on top of MT940ProcessorBase. Start runs a fixed pipeline:
' read with the "abnamro" reader, transform to NVP, transform the NVP, optionally match against
' bank search formats, then write a new MT940 file. Bank-account questions from the base arrive at
' OnBankAccount and are re-raised to outside handlers as OcrLibBankInfo.
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Engine.Import.eBank
Imports PELMEVEL.Wrapper.eBank.Shared

Namespace Engine.eBank.ABNAmroMT940
	Public Class Processor
		Inherits MT940ProcessorBase

		Public Event OcrLibBankInfo As OcrLibBankAccountEventHandler

		Public Sub New(ByVal generalPatterns As PatternCollection, ByVal specificPatterns As PatternCollection, ByVal privateAccounts As PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Line86Collection)
			MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
		End Sub

		Friend Overloads Sub OnOcrLibBankInfo(ByVal e As OcrLibBankAccountEventArgs)
			RaiseEvent OcrLibBankInfo(Me, e)
		End Sub

		''' <summary>
		''' With bConvertFile True, matching is skipped and the statement is only converted and
		''' saved.
		''' </summary>
		Public Sub Start(ByVal bankSearchFormats As OcrLibGlobals, ByVal bConvertFile As Boolean)
			StartMT940Reader("abnamro")
			TransformMT940ToNVP()
			TransformNVP()
			If bConvertFile = False Then
				MatchAndEdit(bankSearchFormats)
			End If
			SaveNewMT940File()
		End Sub


		''' <summary>
		''' Handlers get a copy built from four of e's values. Every result is then copied back, so
		''' fields a handler leaves alone still overwrite e, taking the copy's initial values.
		''' </summary>
		Public Overrides Sub OnBankAccount(ByVal sender As Object, ByVal e As OcrLibBankAccountEventArgs)
			Dim BankAccountEventArgs As New OcrLibBankAccountEventArgs(e.ActionType, e.BankAccount, e.FirmId, e.IsCredit)

			OnOcrLibBankInfo(BankAccountEventArgs)
			e.ActionType = BankAccountEventArgs.ActionType
			e.FirmId = BankAccountEventArgs.FirmId
			e.HasInvoice = BankAccountEventArgs.HasInvoice
			e.HasFirm = BankAccountEventArgs.HasFirm
			e.BankAccount = BankAccountEventArgs.BankAccount
			e.FirstBankAccount = BankAccountEventArgs.FirstBankAccount
			e.LedgerCode = BankAccountEventArgs.LedgerCode
			e.IsCredit = BankAccountEventArgs.IsCredit
		End Sub
		Private Overloads Sub SaveNewMT940File()
			Dim lines As New List(Of HeaderLine)
			' The bank's header: BIC, message type, BIC.
			lines.Add(New HeaderLine("ABNANL2A"))
			lines.Add(New HeaderLine("940"))
			lines.Add(New HeaderLine("ABNANL2A"))
			SaveNewMT940File(lines)
		End Sub
	End Class
End Namespace

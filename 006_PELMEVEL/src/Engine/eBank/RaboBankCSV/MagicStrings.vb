Namespace Engine.eBank.RaboBankCSV

    ''' <summary>
    ''' Names of the Rabobank CSV processing. The read fields take the names the shared CSV reader
    ''' maps (entrydate, amount, indication, ownaccountnumber, currency, description) in the order
    ''' this processor indexes them; every grouping is one statement record.
    ''' </summary>
    Friend NotInheritable Class MagicStrings
        ' Reading
        Friend Const Rabo_Identification As String = "rabobank"
        Friend Const RaboStatement As String = "RABOCSV"
        Friend Const Statement As String = RaboStatement
        Friend Const RaboStatementAccountnummer As String = "entrydate"
        Friend Const RaboStatementAfschriftnummer As String = "amount"
        Friend Const RaboStatementValutadatum As String = "indication"
        Friend Const RaboStatementBedrag As String = "ownaccountnumber"
        Friend Const RaboSchuldCredit As String = "currency"
        Friend Const Omschrijving As String = "description"
        Friend Const RaboStatementDescription As String = Omschrijving
        Friend Const RaboStatementDate As String = "valuedate"
        Friend Const RaboStatementValueDate As String = "valuedate"

        ' Built lines (per record)
        Friend Const MT940 As String = ":61:"
        Friend Const MTHeader As String = "header"
        Friend Const MT49 As String = RaboStatement
        Friend Const MT61 As String = RaboStatement
        Friend Const MT20 As String = "mt20"
        Friend Const MT20_TransactionReference As String = ":20:"
        Friend Const MT25 As String = RaboStatement
        Friend Const MT25_AccountNumber As String = ":25:"
        Friend Const MT25_BankCode As String = "tag20"
        Friend Const MT25_BankCodeValue As String = ":20:RABOBANK"
        Friend Const MT28C As String = RaboStatement
        Friend Const MT28C_SequenceNumber As String = "tag28"
        Friend Const MT28C_SequenceNumberValue As String = ":28C:1"
        Friend Const MT60F_OpeningBalance As String = "mt60f"
        Friend Const MT60F_OpeningBalanceStart As String = ":60F:"
        Friend Const MT60F_OpeningBalanceEnd As String = ""
        Friend Const MT62F_OpeningBalance As String = "mt62f"
        Friend Const MT62F_OpeningBalanceStart As String = ":62F:"
        Friend Const MT62F_OpeningBalanceEnd As String = ""
        Friend Const MT86 As String = "tag20"
        Friend Const MT82 As String = "tag28"
        Friend Const MT83 As String = "header"
        Friend Const MT84 As String = "description"
        Friend Const MT85 As String = "tag28"
        Friend Const MT64 As String = "tag28"
        Friend Const MT65 As String = ":65:"
    End Class

End Namespace

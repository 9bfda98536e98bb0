Namespace Engine.eBank.RaboBankCSV

    ''' <summary>
    ''' Names of the Rabobank CSV processing. The read fields take the names the shared CSV reader
    ''' maps (entrydate, amount, indication, ownaccountnumber, description); the date is read twice, so
    ''' the first field (cut to YYMMDD) is the one the statement line finds. Every grouping is one
    ''' statement record, and only the record's first value under its own name (the statement line)
    ''' can be reached by that name. The temporary file's lines per record: the statement line
    ''' (before the first tag), the :20: line and the :25: line with the own account, ":28C:1" and
    ''' ":61:" followed by the statement line, ":86:" followed by the description (a line without a
    ''' tag joins the tag line above it in the MT940 reader), the :86: tag once more (left out by the
    ''' reader) and the :62F: closing balance.
    ''' </summary>
    Friend NotInheritable Class MagicStrings
        ' Reading
        Friend Const Rabo_Identification As String = "rabobank"
        Friend Const RaboStatement As String = "RABOCSV"
        Friend Const Statement As String = RaboStatement
        Friend Const RaboStatementAccountnummer As String = "entrydate"
        Friend Const RaboStatementAfschriftnummer As String = "entrydate"
        Friend Const RaboStatementValutadatum As String = "indication"
        Friend Const RaboStatementBedrag As String = "amount"
        Friend Const RaboSchuldCredit As String = "ownaccountnumber"
        Friend Const Omschrijving As String = "description"
        Friend Const RaboStatementDescription As String = "amount"
        Friend Const RaboStatementDate As String = "valuedate"
        Friend Const RaboStatementValueDate As String = "indication"

        ' Built lines (per record)
        Friend Const MT940 As String = ":20:RABOBANK" & vbCrLf & ":25:"
        Friend Const MTHeader As String = "header"
        Friend Const MT49 As String = RaboStatement
        Friend Const MT61 As String = RaboStatement
        Friend Const MT20 As String = "mt20"
        Friend Const MT20_TransactionReference As String = ":20:"
        Friend Const MT25 As String = RaboStatement
        Friend Const MT25_AccountNumber As String = ":25:"
        Friend Const MT25_BankCode As String = "tag86"
        Friend Const MT25_BankCodeValue As String = ":28C:1" & vbCrLf & ":61:"
        Friend Const MT28C As String = RaboStatement
        Friend Const MT28C_SequenceNumber As String = "tag62"
        Friend Const MT28C_SequenceNumberValue As String = ":86:"
        ' The names of the balance groups are also the header lines of the converted file (BIC, 940,
        ' BIC); the export holds no balance records.
        Friend Const MT60F_OpeningBalance As String = "RABONL2U"
        Friend Const MT60F_OpeningBalanceStart As String = ":60F:"
        Friend Const MT60F_OpeningBalanceEnd As String = ""
        Friend Const MT62F_OpeningBalance As String = "940"
        Friend Const MT62F_OpeningBalanceStart As String = ":62F:"
        Friend Const MT62F_OpeningBalanceEnd As String = ""
        Friend Const MT86 As String = MTHeader
        Friend Const MT82 As String = MT25_BankCode
        Friend Const MT83 As String = RaboStatement
        Friend Const MT84 As String = MT28C_SequenceNumber
        Friend Const MT85 As String = Omschrijving
        Friend Const MT64 As String = MT28C_SequenceNumber
        Friend Const MT65 As String = "RABONL2U"
        Friend Const MT62F_Closing As String = ":62F:C000000EUR0,00"
    End Class

End Namespace

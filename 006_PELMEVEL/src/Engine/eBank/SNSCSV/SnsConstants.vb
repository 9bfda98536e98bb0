Namespace Engine.eBank.SNSCSV

    ''' <summary>
    ''' Names of the SNS CSV processing: the read fields take the names the shared SNS reader maps
    ''' (description, accountnumber, currency, amount, indication, entrydate); every grouping is one
    ''' transaction record; the built lines carry the MT940 tags of the temporary MT940 file.
    ''' </summary>
    Friend Module SnsConstants
        ''' <summary>
        ''' Module members are reachable without the module name anywhere in this namespace, which
        ''' is how the classes below use SnsRecord bare; a member of the same name inside a class
        ''' takes precedence within that class.
        ''' </summary>
        Friend Const SnsPattern As String = ""
        Friend Const SnsID As String = "sns"
        Friend Const SnsRecord As String = "SNSCSV"
        ''' <summary>
        ''' Each Initial* constant holds the reader's field name given here: InitialVolgnummer is
        ''' "currency" and InitialOmschrijving is "entrydate", so look fields up by these values.
        ''' </summary>
        Friend Const InitialRecord86_1 As String = "description"
        Friend Const InitialRekeningnummer As String = "accountnumber"
        Friend Const InitialVolgnummer As String = "currency"
        Friend Const InitialRecord61 As String = "amount"
        Friend Const InitialRecord86_2 As String = "indication"
        Friend Const InitialOmschrijving As String = "entrydate"
        Friend Const vSNS_Giro As String = "GIRO "
        ''' <summary>
        ''' The same three header texts recur in SnsMT940.Header1 to Header3 and in
        ''' SNS_MT940.CommonConstants; they are separate constants, so changing one set leaves the
        ''' others as they are.
        ''' </summary>
        Friend Const Sns_Header_4 As String = "SNS"
        Friend Const Sns_Header_5 As String = "940"
        Friend Const Sns_Header_6 As String = "SNS"
    End Module

    Friend NotInheritable Class SnsFieldnames
        ''' <summary>
        ''' Several names share one text (Account with "description", CreditAmount, DebetAmount and
        ''' MT940AccountNumberEnd with "amount", Date and MT940AccountNumber with "entrydate"), so a
        ''' lookup by any of them reaches the same field; giving one a new text splits them.
        ''' </summary>
        Friend Const Account As String = "description"
        Friend Const Account25 As String = "account25"
        Friend Const BeginBalance As String = "statementline"
        Friend Const BeginBalanceMT940 As String = "beginbalancemt940"
        Friend Const CreditAmount As String = "amount"
        Friend Const [Date] As String = "entrydate"
        Friend Const DateConversion As String = "valuedate"
        Friend Const DebetAmount As String = "amount"
        Friend Const DescriptionConversion As String = "description86"
        ''' <summary>
        ''' EndBalance and DescriptionConversion both hold "description86"; SnsMT940's end lines
        ''' point at EndBalanceMT940 and MT940SourceLine, not at this name.
        ''' </summary>
        Friend Const EndBalance As String = "description86"
        Friend Const EndBalanceMT940 As String = "endbalancemt940"
        Friend Const Header As String = "header"
        Friend Const Indication As String = "indication"
        Friend Const MT940AccountNumber As String = "entrydate"
        Friend Const MT940AccountNumberEnd As String = "amount"
        Friend Const MT940AccountStatement As String = "statementline"
        Friend Const MT940SourceLine As String = "sourceline"
        Friend Const OmschrijvingConversion As String = "indication"
        Friend Const Pagenumber As String = "pagenumber"
        ' No field of the export holds a statement reference: :20: gets the fixed text only.
        Friend Const Reference As String = "statementreference"
        Friend Const ReferenceMT940 As String = "reference"
        Friend Const Relationship As String = "accountnumber"
        Friend Const RelationshipMT940 As String = "relationship"
    End Class

    Friend NotInheritable Class SnsFieldcategories
        ''' <summary>
        ''' Every category is SnsRecord, "SNSCSV"; SnsGroupings.ConcatenateAccountToDescription
        ''' spells the same text as a literal instead of referring to SnsRecord, so a change to
        ''' SnsRecord does not reach it.
        ''' </summary>
        Friend Const Account25 As String = SnsRecord
        Friend Const BeginBalance As String = SnsRecord
        Friend Const EndBalance As String = SnsRecord
        Friend Const Generate As String = SnsRecord
        Friend Const Header As String = SnsRecord
        Friend Const InitialOmschrijving As String = SnsRecord
        Friend Const MT940LineDetails As String = SnsRecord
        Friend Const OmschrijvingConversion As String = SnsRecord
        Friend Const Pagenumber As String = SnsRecord
        Friend Const Reference As String = SnsRecord
        Friend Const Relationship As String = SnsRecord
    End Class

    Friend NotInheritable Class SnsGroupings
        Friend Const ConcatenateAccountToDescription As String = "SNSCSV"
        Friend Const StatementLineCombiner As String = "NTRFNONREF"
    End Class

    Friend NotInheritable Class SnsMT940
        Friend Const Reference As String = ":20:SNS"
        Friend Const Relationship As String = ":25:"
        Friend Const Indication As String = ":28C:1"
        ''' <summary>
        ''' The whole line is a fixed text; no value from the export goes into it.
        ''' </summary>
        Friend Const SourceLineStart As String = ":62F:C000000EUR0,00"
        Friend Const IndicationBeginBalance As String = ":61:"
        Friend Const BeginBalanceEnd As String = ""
        Friend Const IndicationEndBalance As String = ":86:"
        Friend Const EndBalanceEnd As String = ""
        Friend Const Header1 As String = "SNS"
        Friend Const Header2 As String = "940"
        Friend Const Header3 As String = "SNS"
        ''' <summary>
        ''' These refer to SnsFieldnames, so giving a field there a new text changes the matching
        ''' line slot here as well.
        ''' </summary>
        Friend Const OriginalReferenceLine As String = SnsFieldnames.ReferenceMT940
        Friend Const OriginalRelationshipLine As String = SnsFieldnames.RelationshipMT940
        Friend Const Account25 As String = SnsFieldnames.Account25
        Friend Const Pagenumber As String = SnsFieldnames.Pagenumber
        ' The statement line, its remark and the closing line, in the order they are written.
        Friend Const BeginBalance As String = SnsFieldnames.BeginBalanceMT940
        Friend Const AccountStatementLine As String = SnsFieldnames.EndBalanceMT940
        Friend Const EndBalance As String = SnsFieldnames.MT940SourceLine
    End Class

End Namespace

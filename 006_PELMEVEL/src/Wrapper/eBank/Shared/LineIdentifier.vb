Namespace Wrapper.eBank.Shared

    ''' <summary>
    ''' Line keys and names of the Fortis STA and PostBank CSV conversions. The STA keys are the
    ''' first characters of an export line (tags and /XXX/ sub-fields of the :86: block); the
    ''' PostBank names take the names the shared CSV reader maps (entrydate, description1, amount,
    ''' ownaccountnumber, indication); every grouping is one transaction record, and a built line
    ''' that carries the record's own name is the one a later step reads or writes.
    ''' </summary>
    Public NotInheritable Class LineIdentifier
        ' Fortis STA: header lines of the converted file
        Public Const INVOICE_ADMIN_TYPE_1 As String = "MT940"
        Public Const INVOICE_ADMIN_TYPE_2 As String = "MT940"
        Public Const INVOICE_ADMIN_TYPE_3 As String = "940"
        Public Const INVOICE_ADMIN_TYPE_4 As String = "MT940"
        ' Fortis STA: keys of the export lines
        Public Const INVOICE_ADMIN_TYPE_CLIENTINFO As String = ":86:"
        Public Const INVOICE_ADMIN_TYPE_FIZ1 As String = "/CNT"
        Public Const INVOICE_ADMIN_TYPE_DEB As String = "/NAME"
        Public Const INVOICE_ADMIN_TYPE_PVAN As String = "/NAME/"
        Public Const INVOICE_ADMIN_TYPE_VOOR As String = "NAAM "
        Public Const INVOICE_ADMIN_TYPE_REF1 As String = "/REM"
        Public Const INVOICE_ADMIN_TYPE_RF As String = "/RF/"
        Public Const INVOICE_ADMIN_TYPE_REF As String = "OMSCHR"
        Public Const INVOICE_ADMIN_TYPE_BNP1 As String = "/BIC"
        Public Const INVOICE_ADMIN_TYPE_BNP2 As String = "BIC:"
        Public Const INVOICE_ADMIN_TYPE_BIC1 As String = "/BIC/"
        Public Const INVOICE_ADMIN_TYPE_BIC2 As String = "BIC "
        Public Const INVOICE_ADMIN_TYPE_TRN As String = "TRN "
        Public Const INVOICE_ADMIN_TYPE_SLASH As String = "/"
        Public Const INVOICE_ADMIN_TYPE_GIR As String = "99"
        Public Const INVOICE_ADMIN_TYPE_ZERO As String = "0"
        Public Const INVOICE_ADMIN_TYPE_POST As String = "GIRO"
        Public Const INVOICE_ADMIN_TYPE_LIJN As String = vbCrLf & ":86:"
        Public Const INVOICE_ADMIN_TYPE_NIEUW As String = vbCrLf

        ' PostBank CSV: read fields
        Public Const CONFIG_POSTBANK_ASC_Identification As String = "POSTBANK"
        Public Const NVP_POSTBANK_ASC_RECORD As String = "postbankrecord"
        Public Const NVP_POSTBANK_ASC_DATUM As String = "entrydate"
        Public Const NVP_POSTBANK_ASC_TEXT As String = "description1"
        Public Const NVP_POSTBANK_ASC_AUFTRAGSGEBER_EMPFANGER As String = "0-1-2-3-4-5"
        Public Const NVP_POSTBANK_ASC_KONTO As String = "amount"
        Public Const NVP_POSTBANK_ASC_BLZ As String = "ownaccountnumber"
        Public Const NVP_POSTBANK_ASC_BETRAG As String = "indication"
        Public Const NVP_FIELD_DESC As String = "POSTCSV"
        Public Const NVP_POSTBANK_ASC_GIR As String = "ownaccountnumber"
        Public Const NVP_POSTBANK_ASC_GIR_GROUP As String = NVP_POSTBANK_ASC_RECORD
        Public Const NVP_POSTBANK_ASC_GIR_FULL As String = "GIRO "
        Public Const POSTBANK_ASC_FIRST_WORD_ENDING As String = "valuedate"
        ' PostBank CSV: groupings (each record) and built lines
        ' The temporary file's lines per record: the description (before the first tag), the :20: and
        ' :25: tags followed by the own account, ":61:" followed by the statement line (a line without a tag joins
        ' the tag line above it in the MT940 reader), the :86: line built from the description (the
        ' record's first value under the record's own name) and the :62F: closing balance.
        Public Const NVP_POSTBANK_ASC_GROUP As String = NVP_POSTBANK_ASC_RECORD
        Public Const NVP_XLS_VALUE_DATE As String = NVP_POSTBANK_ASC_RECORD
        Public Const NVP_XLS_COMBINED_INFO As String = NVP_POSTBANK_ASC_RECORD
        Public Const NVP_XLS_BANK_NAME As String = NVP_POSTBANK_ASC_RECORD
        Public Const NVP_XLS_ORGINAL_INFO As String = "originalinfo"
        Public Const NVP_XLS_INFO As String = NVP_POSTBANK_ASC_RECORD
        Public Const NVP_SL As String = NVP_POSTBANK_ASC_RECORD
        Public Const NVP_POSTBANK_ASC_FULL_INFO As String = NVP_POSTBANK_ASC_RECORD
        Public Const INVOICE_ADMIN_VALUE_DATE As String = "valuedate"
        Public Const INVOICE_ADMIN_ORIGINAL_SL As String = "statementline"
        Public Const INVOICE_ADMIN_CD As String = "entrydate"
        Public Const INVOICE_ADMIN_AMOUNT As String = "indication"
        Public Const INVOICE_ADMIN_L3 As String = "amount"
        Public Const CONFIG_ING_ASC_PATTERN_CHAR As String = "NTRF"
        Public Const NVP_SL61 As String = NVP_POSTBANK_ASC_BLZ
        Public Const INVOICE_ADMIN_LED_CODE As String = "tag86"
        Public Const NVP_XLS_LED_CODE As String = ":86:"
        Public Const NVP_SL86 As String = "tag61"
        Public Const NVP_SL86_STARTER As String = ":61:"
        Public Const NVP_SL20 As String = NVP_POSTBANK_ASC_RECORD
        Public Const NVP_SL21 As String = "tag20"
        Public Const NVP_STATEMENT_LINE As String = "tag20"
        Public Const NVP_STATEMENT_LINE_FIX_TAG As String = ":20:POSTBANK" & vbCrLf & ":25:"
        Public Const NVP_STATEMENT_REFERENCE As String = "tag25"
        Public Const NVP_XLS_BANK_REF As String = ":25:POSTBANK"
        Public Const NVP_SL62F As String = INVOICE_ADMIN_ORIGINAL_SL
        Public Const NVP_SL60F As String = "tag62"
        Public Const NVP_SL_STARTER As String = ""
        Public Const NVP_SL_ENDER As String = ""
        Public Const NVP_SI As String = "tag62"
        Public Const NVP_SI_STARTER As String = ":62F:C000000EUR0,00"
        Public Const NVP_SI_ENDER As String = ""
    End Class

End Namespace

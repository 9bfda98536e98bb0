Imports PELMEVEL.Wrapper.eBank.Shared

Namespace Config

    ''' <summary>
    ''' Names and texts of the Dalmeren scan XML conversion: the tree it builds follows the MT940
    ''' reader's names (so the :61: lines are split and matched like a read MT940 file), the line
    ''' texts follow the MT940 layout (:61: value date YYMMDD, mark, amount with decimal comma, type).
    ''' </summary>
    Friend NotInheritable Class Paths
        ' Tree
        Friend Const STR_ROOT As String = "dalmeren"
        Friend Const STR_59 As String = MT940Constants.RECORD
        Friend Const STR_4 As String = MT940Constants.ROW_61_NAME
        Friend Const STR_61 As String = ":61:"
        Friend Const STR_02 As String = MT940Constants.REPEATOR_PARENT_WITH_REMARKS_NAME_CHILD
        Friend Const STR_86 As String = MT940Constants.ROW_86_NAME
        Friend Const STR_AFSCHRIFTNUMMERS As String = "afschriftnummers"
        Friend Const STR_UITMAAKDATUM As String = "uitmaakdatum"
        Friend Const STR_AANTBLZN As String = "aantblzn"
        Friend Const STR_62 As String = MT940Constants.ROW_62_NAME
        Friend Const STR_11 As String = "11"
        Friend Const STR_ENTRY_DATE_FIELD_NAME As String = "entrydate"
        Friend Const STR_TRANSACTION_AMOUNT_INFO_FIELD_NAME As String = "transactionamount"
        Friend Const STR_ORIGINAL_TRANSACTION_AMOUNT_INFO_FIELD_NAME As String = "originalamount"
        Friend Const STR_EXTRA_ORGINAL_AMOUNT_DETAIL_INFO_FIELD_NAME As String = "extraamount"
        Friend Const STR_EMPTY As String = ""

        ' Line texts
        Friend Const STR_START_MT940 As String = "940"
        Friend Const STR_BELFIUS As String = ":20:"
        Friend Const STR_REK As String = ":25:"
        Friend Const STR_60M As String = ":28C:1"
        Friend Const STR_60F As String = ":60F:"
        Friend Const STR_62F As String = ":62F:"
        Friend Const STR_S As String = ":86:"
        Friend Const STR_P As String = "P"
        Friend Const STR_E As String = "NTRF"
        Friend Const STR_EUR As String = "EUR"
        ' MT940 dates are YYMMDD: year, month and day, appended in that order.
        Friend Const STR_DATE_FORMAT As String = "{0:yy}"
        Friend Const STR_MONTH_FORMAT As String = "{0:MM}"
        Friend Const STR_YEAR_FORMAT As String = "{0:dd}"

        ' Foreign-currency remarks ("... GBP 12,50 C: 14,60 EUR ...")
        Friend Const STR_INDEX_OF_ORIGINAL_AMOUNT_DETAILS_KEYWORDS As String = "gbp"
        Friend Const STR_GBP As String = "gbp"
        Friend Const STR_NAME_INDICATION As String = "/"
        Friend Const STR_NUMBER_MODIFIER As String = "x"
        Friend Const STR_NUMBER_INDICATION As String = "eur"
        Friend Const STR_EUR_IN_NEW_TRANSACATION_LINE As String = "eur"

        ' Search-format field name of bank account numbers
        Friend Const STR_FORMAT_ACCT As String = Wrapper.OcrWrapperGlobals.BankFields_GROUP
    End Class

End Namespace

' Stand-in (PELMEVEL.Wrapper): the bank and format names of OcrWrapperGlobals that 006's eBank.Manager
' compares with, and the search-format field name under which bank account numbers are looked up.
' Written from the callers in 006_PELMEVEL/src/Engine/eBank and Wrapper/eBank/Shared.
Namespace Wrapper

    Partial Public Class OcrWrapperGlobals
        ' Banks (Manager compares them case-insensitively)
        Public Const g_sABNAMRO As String = "ABNAMRO"
        Public Const g_sING As String = "ING"
        Public Const g_sDALMEREN As String = "Dalmeren"
        Public Const g_sPOSTBANK As String = "PostBank"
        Public Const g_sCENE As String = "CenE"
        Public Const g_sFORTIS As String = "Fortis"
        Public Const g_sFORTISCSV As String = "FortisCSV"
        Public Const g_sSNS As String = "SNS"
        Public Const g_sVANLANSCHOT As String = "VanLanschot"
        Public Const g_sRABOBANK As String = "Rabobank"

        ' Formats (Manager compares them exactly)
        Public Const g_MT940 As String = "MT940"
        Public Const g_INGMT940 As String = "ING MT940"
        Public Const g_SNS_MT940 As String = "SNS MT940"
        Public Const g_FIXED_MT940 As String = "FIXED MT940"
        Public Const g_FIXED_COLUMN_ASC As String = "ASC"
        Public Const g_FIXED_COLUMN_TAB As String = "TAB"
        Public Const g_FIXED_TAB As String = "FIXED TAB"
        Public Const g_FIXED_ASCII As String = "FIXED ASCII"
        Public Const g_FIXED_STA As String = "STA"
        Public Const g_COMMA_SEPARATED_VALUES As String = "CSV"
        Public Const g_RABOBANKINTERNETBANKING As String = "RABO INTERNETBANKING"

        ' Search-format field name (TSearchFormat rows) of bank account numbers
        Public Const BankFields_GROUP As String = "bankaccount"
    End Class

End Namespace

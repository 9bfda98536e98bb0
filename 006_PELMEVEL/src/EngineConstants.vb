Imports PELMEVEL.InvoiceLib
' Names the engine files compare with and write, written from their callers: values are the names
' themselves (field, column and table names of the templates and result tables) unless the caller shows
' otherwise.
Friend Module EngineConstants
    ' Data type names in the FieldDataType columns of TTemplateField.xml.
    Friend Const PELMEVEL_INV_FLD_DT_TEXT As String = "Text"
    ''' <summary>
    ''' Matched against stored text, so spelling and case count: = under the default Option Compare
    ''' Binary and String.Equals are both case-sensitive.
    ''' </summary>
    Friend Const PELMEVEL_INV_FLD_DT_DATETIME As String = "DateTime"
    Friend Const PELMEVEL_INV_FLD_DT_CURRENCY As String = "Currency"
    ''' <summary>
    ''' The decimal type is stored as "Float" in these template files, whereas
    ''' OcrLibGlobals.kDecimalDataTypeName of the document templates is "Decimal"; a type read from
    ''' one template kind will not equal the other kind's constant.
    ''' </summary>
    Friend Const PELMEVEL_INV_FLD_DT_DECIMAL As String = "Float"
    Friend Const PELMEVEL_INV_FLD_DT_IMAGE As String = "Image"
    Friend Const PELMEVEL_INV_FLD_DT_MULTILINE_TEXT As String = "MultiLineText"
    Friend Const PELMEVEL_INV_FLD_DT_NUMERIC As String = "Numeric"

    ''' <summary>
    ''' Bank names as texts; BankDocType below numbers the same banks, but its member names differ
    ''' for three of them (SocGen, BelfiusBank, ING_COM), so [Enum].Parse of SociétéGénérale,
    ''' Belfius or ING_Commercial finds no member.
    ''' </summary>
    Friend Const ABNAMRO As String = "ABNAMRO"
    Friend Const Amount_Debit_Credit As String = "AMOUNT_DEBIT_CREDIT"
    Friend Const Belfius As String = "Belfius"
    Friend Const BNPPARIBAS As String = "BNPPARIBAS"
    Friend Const Bpost As String = "Bpost"
    Friend Const C_End_RefPoint_Words As String = "C_End_RefPoint_Words"
    ''' <summary>
    ''' vbFormFeed is one control character, so splitting a text on it yields one part per page, and
    ''' a text without it stays one part.
    ''' </summary>
    Friend Const C_NewPageString As String = vbFormFeed
    Friend Const C_Start_RefPoint_Words As String = "C_Start_RefPoint_Words"
    Friend Const C_SuffixCalcField As String = "C_SuffixCalcField"
    Friend Const C_SuffixedCalc As String = "C_SuffixedCalc"
    Friend Const CBC As String = "CBC"
    Friend Const Credit As String = "CREDIT"
    Friend Const CST_ACCOUNTNUMBER_TEXT As String = "CST_ACCOUNTNUMBER_TEXT"
    ''' <summary>
    ''' In a custom date format "/" is the culture's date separator, not a literal: under nl-NL
    ''' these give dashes and under en-US slashes, and CST_DATE_FORMAT_FR and CST_DATE_FORMAT_OCR
    ''' behave the same; only a quoted '/' stays a slash.
    ''' </summary>
    Friend Const CST_DATE_FORMAT As String = "{0:dd/MM/yyyy}"
    Friend Const CST_DATE_FORMAT_FR As String = "{0:dd/MM/yyyy}"
    ''' <summary>
    ''' Here "." and "-" are literal characters, so these two keep their separator under any
    ''' culture; only / and : stand for culture separators.
    ''' </summary>
    Friend Const CST_DATE_FORMAT_GER As String = "{0:dd.MM.yyyy}"
    Friend Const CST_DATE_FORMAT_NL As String = "{0:dd-MM-yyyy}"
    Friend Const CST_DATE_FORMAT_OCR As String = "{0:dd/MM/yyyy}"
    Friend Const CST_DUE_DATE_TEXT As String = "CST_DUE_DATE_TEXT"
    Friend Const CST_INTERNET_ADDRESS_TEXT As String = "CST_INTERNET_ADDRESS_TEXT"
    ''' <summary>
    ''' CST_INVOICE_DATE_TEXT and CST_VAT_NUMBER_TEXT hold lowercase phrases rather than their
    ''' names, like strINVOICE_NUMBER_TEXT further down; they equal SearchNames.InvoiceDate,
    ''' SearchNames.VatNumber and SearchNames.InvoiceNumber.
    ''' </summary>
    Friend Const CST_INVOICE_DATE_TEXT As String = "invoice date"
    Friend Const CST_INVOICE_REFERENCE_TEXT As String = "CST_INVOICE_REFERENCE_TEXT"
    Friend Const CST_KVK_NUMBER_TEXT As String = "CST_KVK_NUMBER_TEXT"
    Friend Const CST_PHONEFAX_TEXT As String = "CST_PHONEFAX_TEXT"
    ''' <summary>
    ''' A phrase with spaces and capitals; as a search text it matches only that exact casing unless
    ''' the search ignores case.
    ''' </summary>
    Friend Const CST_TEXT_QUERY_FORM As String = "Invoice Transfer Form"
    Friend Const CST_VAT_NUMBER_TEXT As String = "vat number"
    ''' <summary>
    ''' Anchored at both ends, so the whole text must be the date: one or two digits, a separator
    ''' from - / or ., one or two digits, another separator, then two to four digits. The separators
    ''' need not match and three-digit years pass: "12-3.456" matches, while "12-3-2" (one final
    ''' digit) does not.
    ''' </summary>
    Friend Const datePattern As String = "^\d{1,2}[-/.]\d{1,2}[-/.]\d{2,4}$"
    ''' <summary>
    ''' Unanchored and case-sensitive unless the caller asks otherwise: it finds "dagafschrift" or
    ''' "dag   afschrift" (any whitespace, even a line break) anywhere inside a longer text, but not
    ''' "Dag afschrift".
    ''' </summary>
    Friend Const dayBankStatement As String = "dag\s*afschrift"
    Friend Const Debit As String = "DEBIT"
    ''' <summary>
    ''' A file search pattern; with a three-letter extension, .NET's Directory.GetFiles also returns
    ''' files whose extension only begins with "xml", such as ".xmlx".
    ''' </summary>
    Friend Const defaultFile As String = "*.xml"
    Friend Const DESCRIPTION As String = "DESCRIPTION"
    ''' <summary>
    ''' Unlike the DOCUMENT_UNKNOWN_FIRM_* constants below, which hold their own names, this one
    ''' holds a numeric text; compared as a string it equals "-1" exactly and nothing else, not "
    ''' -1" and not the number.
    ''' </summary>
    Friend Const DOCUMENT_UNKNOWN_FIRM As String = "-1"
    Friend Const DOCUMENT_UNKNOWN_FIRM_ACCOUNT As String = "DOCUMENT_UNKNOWN_FIRM_ACCOUNT"
    Friend Const DOCUMENT_UNKNOWN_FIRM_INTERNET As String = "DOCUMENT_UNKNOWN_FIRM_INTERNET"
    Friend Const DOCUMENT_UNKNOWN_FIRM_KVK As String = "DOCUMENT_UNKNOWN_FIRM_KVK"
    Friend Const DOCUMENT_UNKNOWN_FIRM_PHONE As String = "DOCUMENT_UNKNOWN_FIRM_PHONE"
    Friend Const DOCUMENT_UNKNOWN_FIRMNAME As String = "DOCUMENT_UNKNOWN_FIRMNAME"
    ''' <summary>
    ''' Folder names with a slash at both ends: a file name can be appended directly, and the
    ''' leading slash makes the part rooted, so Path.Combine(base, it) returns the part alone and
    ''' drops base; StandardScanDirectory, FiltervrijeScanDirectory and LogsFolder follow the same
    ''' rule.
    ''' </summary>
    Friend Const EnhancedScanDirectory As String = "/enhanced/"
    Friend Const fActionComparFreeform As String = "fActionComparFreeform"
    Friend Const fActionTotalsSuspected As String = "fActionTotalsSuspected"
    Friend Const FiltervrijeScanDirectory As String = "/filtervrij/"
    ''' <summary>
    ''' FIRM_FIELD_* texts are display names, most with spaces; five equal OcrFieldNames values
    ''' (Invoice Date, Due Date, Invoice Number, Payment Reference, VATNumber), so a field stored
    ''' under one is found with the other.
    ''' </summary>
    Friend Const FIRM_FIELD_ACCOUNTNUMBER As String = "AccountNumber"
    Friend Const FIRM_FIELD_DUEDATE As String = "Due Date"
    Friend Const FIRM_FIELD_INTERNETADDRESS As String = "Internet Address"
    Friend Const FIRM_FIELD_INVOICE_NUMBER As String = "Invoice Number"
    Friend Const FIRM_FIELD_INVOICEDATE As String = "Invoice Date"
    Friend Const FIRM_FIELD_KVK_NUMBER As String = "Kvk Number"
    Friend Const FIRM_FIELD_PAYMENT_REFERENCE As String = "Payment Reference"
    Friend Const FIRM_FIELD_PHONE As String = "Phone"
    Friend Const FIRM_FIELD_VATNUMBER As String = "VATNumber"
    Friend Const fTotalNetto As String = "fTotalNetto"
    Friend Const fXMLTotaalRegel As String = "fXMLTotaalRegel"
    Friend Const fXMLTotalExclVAT As String = "fXMLTotalExclVAT"
    ''' <summary>
    ''' The INFO_FIELD_* texts differ from their member names; the list columns end in "List"
    ''' (AccountList, InternetList, KvkList, PhoneList, VatNumberList), while FirmID, FirmName and
    ''' OwnerID equal OcrFieldNames' FIRM_ID, FIRM_NAME and OWNER_ID.
    ''' </summary>
    Friend Const INFO_FIELD_AccountNumber As String = "AccountList"
    Friend Const INFO_FIELD_FIRMID As String = "FirmID"
    Friend Const INFO_FIELD_FIRMNAME As String = "FirmName"
    Friend Const INFO_FIELD_INTERNETADDRESS As String = "InternetList"
    Friend Const INFO_FIELD_KVK_NUMBER As String = "KvkList"
    Friend Const INFO_FIELD_OWNERID As String = "OwnerID"
    Friend Const INFO_FIELD_Phone As String = "PhoneList"
    Friend Const INFO_FIELD_VATNumber As String = "VatNumberList"
    Friend Const ING As String = "ING"
    Friend Const ING_Commercial As String = "ING_Commercial"
    Friend Const KBC As String = "KBC"
    ''' <summary>
    ''' Matches only a text made of zeros from start to end, such as "0" or "000"; "0012" does not
    ''' match, and an empty text fails because + needs at least one zero.
    ''' </summary>
    Friend Const leadingZeros As String = "^0+$"
    Friend Const LogsFolder As String = "/Logs/"
    Friend Const MASC As String = "MASC"
    Friend Const Operation_Date As String = "Operation_Date"
    Friend Const Outstanding_Balance As String = "Outstanding_Balance"
    ''' <summary>
    ''' The invoice template columns mirror OcrLibGlobals' document template columns with "Invoice"
    ''' where those have "Doc": InvoiceDisplayName against DocDisplayName, InvoiceTableColumnName
    ''' against DocTableColumnName.
    ''' </summary>
    Friend Const PELMEVEL_INV_TEMP_DB_FLD_NAME As String = "InvoiceDbFieldName"
    Friend Const PELMEVEL_INV_TEMP_DB_TABLE_COL_NAME As String = "InvoiceTableDbColumnFieldName"
    Friend Const PELMEVEL_INV_TEMP_DB_TABLE_NAME As String = "InvoiceDbTableName"
    Friend Const PELMEVEL_INV_TEMP_TABLE_DB_TABLE_NAME As String = "InvoiceTableDbTableName"
    Friend Const PELMEVEL_INV_TEMP_DOCUMENT_TABLE As String = "InvoiceHeader"
    Friend Const PELMEVEL_INV_TEMP_DOCUMENT_TABLE_LINE As String = "InvoiceLines"
    Friend Const PELMEVEL_INV_TEMP_FLD_COL_DISPLAY_NAME As String = "InvoiceDisplayName"
    Friend Const PELMEVEL_INV_TEMP_FLD_COL_NAME As String = "InvoiceFieldName"
    ''' <summary>
    ''' These four equal OcrLibGlobals' names (FieldDataType, IconIndice, KeyFieldFlag,
    ''' SearchKeyWordFlag), and TableIconIndice below does too, so for these columns one name serves
    ''' both template kinds.
    ''' </summary>
    Friend Const PELMEVEL_INV_TEMP_FLD_DATATYPE As String = "FieldDataType"
    Friend Const PELMEVEL_INV_TEMP_FLD_ICON As String = "IconIndice"
    Friend Const PELMEVEL_INV_TEMP_FLD_IMAGE As String = "Image"
    Friend Const PELMEVEL_INV_TEMP_FLD_KEY As String = "KeyFieldFlag"
    Friend Const PELMEVEL_INV_TEMP_FLD_SEARCH_KEYWORD As String = "SearchKeyWordFlag"
    Friend Const PELMEVEL_INV_TEMP_TABLE_COL_ANCHOR As String = "InvoiceTableAnchorColumn"
    ''' <summary>
    ''' Table columns store their data type under InvoiceFieldDataType, not under the FieldDataType
    ''' of the field rows.
    ''' </summary>
    Friend Const PELMEVEL_INV_TEMP_TABLE_COL_DATATYPE As String = "InvoiceFieldDataType"
    Friend Const PELMEVEL_INV_TEMP_TABLE_COL_DISPLAY_NAME As String = "InvoiceTableColumnDisplayName"
    Friend Const PELMEVEL_INV_TEMP_TABLE_COL_ICON As String = "TableIconIndice"
    Friend Const PELMEVEL_INV_TEMP_TABLE_COL_NAME As String = "InvoiceTableColumnName"
    Friend Const ProcessCalcFreeForm As String = "ProcessCalcFreeForm"
    Friend Const ProcessRemovePages As String = "ProcessRemovePages"
    Friend Const Rabo As String = "Rabo"
    Friend Const ReferencepointName As String = "Rectangle"
    ''' <summary>
    ''' No trailing slash, unlike the scan folders above: appending a file name needs a "/" in
    ''' between, as in ResultTableDLLPath &amp; "/" &amp; name.
    ''' </summary>
    Friend Const ResultTableDLLPath As String = "/ResultTables"
    ''' <summary>
    ''' A three-character separator: split with the String-array overload of Split or with
    ''' Strings.Split so "###" is taken whole; splitting on the character '#' leaves two empty parts
    ''' between every pair of values.
    ''' </summary>
    Friend Const ResultTableInfoSep As String = "###"
    Friend Const s0 As String = "0"
    Friend Const s2 As String = "2"
    Friend Const s5 As String = "5"
    Friend Const s9 As String = "9"
    Friend Const s_Dash As String = "-"
    Friend Const s_Dot As String = "."
    Friend Const s_Empty As String = ""
    Friend Const s_One As String = "1"
    Friend Const s_SemiLn As String = ";"
    Friend Const s_Slash As String = "/"
    Friend Const s_Space As String = " "
    ''' <summary>
    ''' A backslash is no escape character in VB, so this literal is exactly one backslash.
    ''' </summary>
    Friend Const sBack_Slach As String = "\"
    ''' <summary>
    ''' sCapV and sV hold "V"; sCapW, sW and sVV all hold one "W"; sCapX and sX hold "X". Names with
    ''' the same text compare equal, so either name of a pair gives the same result.
    ''' </summary>
    Friend Const sCapV As String = "V"
    Friend Const sCapW As String = "W"
    Friend Const sCapX As String = "X"
    Friend Const sCorrected1 As String = "sCorrected1"
    Friend Const sCorrected2 As String = "sCorrected2"
    Friend Const sCorrected3 As String = "sCorrected3"
    Friend Const sCorrected4 As String = "sCorrected4"
    Friend Const sF As String = "F"
    Friend Const sg As String = "g"
    Friend Const sI As String = "I"
    Friend Const sL As String = "L"
    Friend Const sMisread1 As String = "sMisread1"
    Friend Const sMisread2 As String = "sMisread2"
    Friend Const sMisread3 As String = "sMisread3"
    Friend Const sMisread4 As String = "sMisread4"
    ''' <summary>
    ''' sO is the capital letter O, while sO_i, sZERO and s0 hold the digit zero; they look alike in
    ''' many fonts but never compare equal, so keep each one where it is used.
    ''' </summary>
    Friend Const sO As String = "O"
    Friend Const sO_i As String = "0"
    ''' <summary>
    ''' The text contains é: the file's encoding must keep it, and an é read from elsewhere in
    ''' decomposed form (e plus a combining accent) differs from this one under ordinal comparison.
    ''' </summary>
    Friend Const SociétéGénérale As String = "SociétéGénérale"
    Friend Const ss As String = "s"
    Friend Const sSlash As String = "/"
    Friend Const st As String = "t"
    Friend Const StandardScanDirectory As String = "/standard/"
    Friend Const STR_FIELDS_TREE_NODE As String = "STR_FIELDS_TREE_NODE"
    Friend Const STR_IMAGES_TREE_NODE As String = "STR_IMAGES_TREE_NODE"
    Friend Const STR_TABLES_TREE_NODE As String = "STR_TABLES_TREE_NODE"
    Friend Const STR_TEMPLATE_TREE_NODE As String = "STR_TEMPLATE_TREE_NODE"
    Friend Const strINVOICE_NUMBER_TEXT As String = "invoice number"
    Friend Const sU As String = "U"
    Friend Const sV As String = "V"
    Friend Const sVV As String = "W"
    Friend Const sW As String = "W"
    Friend Const sX As String = "X"
    Friend Const sY As String = "Y"
    Friend Const sz As String = "z"
    Friend Const sZERO As String = "0"
    ''' <summary>
    ''' Both hold "TRANSACTIONDATE", so either name reaches the same column or key.
    ''' </summary>
    Friend Const Transaction_Date As String = "TRANSACTIONDATE"
    Friend Const TRANSACTIONDATE As String = "TRANSACTIONDATE"
    ''' <summary>
    ''' A lone slash; put in front of a relative part, it makes that part a rooted path.
    ''' </summary>
    Friend Const UniversalStartupPath As String = "/"
    ''' <summary>
    ''' No trailing slash, like ResultTableDLLPath, so a separator is needed before anything
    ''' appended.
    ''' </summary>
    Friend Const UsersPath As String = "/Users"
    Friend Const Value_Date As String = "Value_Date"
    ''' <summary>
    ''' A composite format for String.Format; with a date argument it yields the four-digit year.
    ''' </summary>
    Friend Const yearFormat As String = "{0:yyyy}"
End Module

''' <summary>
''' Numbered from 1, so an unset BankDocType variable holds 0, which has no member name and prints
''' as "0"; CType(2, BankDocType) is ING.
''' </summary>
Friend Enum BankDocType
    ABNAMRO = 1
    ING = 2
    Rabo = 3
    BNPPARIBAS = 4
    SocGen = 5
    Bpost = 6
    CBC = 7
    BelfiusBank = 8
    ING_COM = 9
    KBC = 10
End Enum

''' <summary>
''' Lowercase key text; = under Option Compare Binary is case-sensitive, so "HasOneWord" would not
''' match it.
''' </summary>
Friend NotInheritable Class BD_TBL_SEARCH_KEYWORDS_ELEMENTS
    Friend Const strHASONEWORD As String = "hasoneword"
End Class

''' <summary>
''' Takes its number from CalcNumberField.FldType.Amount in InvoiceLib, so a renumbering there
''' follows on rebuild; the two enums stay distinct types and need a cast to compare.
''' </summary>
Friend Enum CalcNumberFieldType
    AmountField = CalcNumberField.FldType.Amount
End Enum

Friend NotInheritable Class ClientFolderConstants
    Friend Const ClientPrefix As String = "Client"
    ''' <summary>
    ''' ClientPrefix carries no separator of its own; this separator is a forward slash, which
    ''' Windows file APIs accept in place of a backslash.
    ''' </summary>
    Friend Const ClientPathSeperator As String = "/"
    Friend Const ClientTemplateConfigFolder As String = "Config"
End Class

Friend NotInheritable Class CMN
    ''' <summary>
    ''' Kept as text with a dot: parsed with CultureInfo.InvariantCulture it reads as 0.05, but
    ''' under nl-NL (DateCultureName below) the dot is a group separator and Double.Parse gives 5.
    ''' </summary>
    Friend Const D_MAX_ROUNDUP As String = "0.05"
End Class

Friend NotInheritable Class ConstsInvoice
    ''' <summary>
    ''' The first four texts are display names with spaces: TotalWithoutVAT, TotalVat, VATPercentage
    ''' and TotalWithVAT equal FieldNames' TotalAmountWithoutVAT, TotalVAT, VATPercentage and
    ''' TotalAmount, TotalDiscount equals FieldNames.TotalDiscount, and the rest hold their own
    ''' names.
    ''' </summary>
    Friend Const TotalWithoutVAT As String = "Total Amount (VAT excl.)"
    Friend Const TotalVat As String = "Total VAT"
    Friend Const VATPercentage As String = "VAT Percentage"
    Friend Const TotalWithVAT As String = "Total Amount"
    Friend Const TotalVATByPerc As String = "TotalVATByPerc"
    Friend Const TotalDiscountHasKeyWords As String = "TotalDiscountHasKeyWords"
    Friend Const DiscPerc As String = "DiscPerc"
    Friend Const NegSubTotal As String = "NegSubTotal"
    Friend Const NegSubTotalWithoutVAT As String = "NegSubTotalWithoutVAT"
    Friend Const NegSubDisc As String = "NegSubDisc"
    Friend Const SubPerc As String = "SubPerc"
    Friend Const SubTotalVat As String = "SubTotalVat"
    Friend Const SubTotalWithVat As String = "SubTotalWithVat"
    Friend Const TotalIncVatByPercZero As String = "TotalIncVatByPercZero"
    Friend Const NegTotalWithVat As String = "NegTotalWithVat"
    Friend Const TotalWithVATByPerc As String = "TotalWithVATByPerc"
    Friend Const VATPercByPerc As String = "VATPercByPerc"
    Friend Const SuspectTotalVATByPerc As String = "SuspectTotalVATByPerc"
    Friend Const SuspectTotalWithVATByPerc As String = "SuspectTotalWithVATByPerc"
    Friend Const SuspectVATPercByPerc As String = "SuspectVATPercByPerc"
    Friend Const SuspectTotalWithoutVatByTotal As String = "SuspectTotalWithoutVatByTotal"
    Friend Const SuspectTotalVatByTotal As String = "SuspectTotalVatByTotal"
    Friend Const NegTotalLine As String = "NegTotalLine"
    Friend Const SuspectVATPercByTotal As String = "SuspectVATPercByTotal"
    Friend Const SuspectTotalVATByAmount As String = "SuspectTotalVATByAmount"
    Friend Const SuspectTotalWithoutVATByPercAmount As String = "SuspectTotalWithoutVATByPercAmount"
    Friend Const SuspectVatRateSubTotal As String = "SuspectVatRateSubTotal"
    Friend Const SuspectVATPercByPercAmount As String = "SuspectVATPercByPercAmount"
    Friend Const TotalWithoutVatByPercTotal As String = "TotalWithoutVatByPercTotal"
    Friend Const TotalPercByPercTotal As String = "TotalPercByPercTotal"
    Friend Const TotalDiscount As String = "Total Discount"
    Friend Const NegTotalDisc As String = "NegTotalDisc"
    Friend Const TotalWithoutVatByPercTax As String = "TotalWithoutVatByPercTax"
    Friend Const TotalPercByPercTax As String = "TotalPercByPercTax"
    Friend Const StickyTotalVatByPerc As String = "StickyTotalVatByPerc"
    Friend Const StickyTotalWithVATByPerc As String = "StickyTotalWithVATByPerc"
    Friend Const NegSubTotalVat As String = "NegSubTotalVat"
    Friend Const NegSubTotalWithoutVATDisc As String = "NegSubTotalWithoutVATDisc"
    Friend Const NegDiscNotInclInNegSubTotal As String = "NegDiscNotInclInNegSubTotal"
    Friend Const TotWithVatHasKeWords As String = "TotWithVatHasKeWords"
    Friend Const TotLinItemHasKeWords As String = "TotLinItemHasKeWords"
    Friend Const TotDiscHasKeWords As String = "TotDiscHasKeWords"
    Friend Const VerifyTotWithVatHasKeWords As String = "VerifyTotWithVatHasKeWords"
    Friend Const VerifyTotLinItemHasKeWords As String = "VerifyTotLinItemHasKeWords"
    Friend Const VerifyTotDiscHasKeWords As String = "VerifyTotDiscHasKeWords"
End Class

Friend NotInheritable Class DbFields
    ''' <summary>
    ''' Holds the same column texts as the top-level DocumentDb below, plus TableDbName and
    ''' Document_ImageFilePath; inside DbFields a bare DocumentDb means this nested class, elsewhere
    ''' the top-level one.
    ''' </summary>
    Friend NotInheritable Class DocumentDb
        Friend Const TableDbName As String = "Document"
        Friend Const DocumentType As String = "DocumentType"
        Friend Const DocumentDate As String = "DocumentDate"
        Friend Const DueDate As String = "DueDate"
        Friend Const DocumentDetails As String = "DocumentDetails"
        Friend Const DocumentPONumber As String = "DocumentPONumber"
        Friend Const DocumentTerms As String = "DocumentTerms"
        Friend Const DocumentShipDate As String = "DocumentShipDate"
        Friend Const DocumentShipVia As String = "DocumentShipVia"
        Friend Const Document_ImageFilePath As String = "Document_ImageFilePath"
    End Class
    ''' <summary>
    ''' The full text has its own table, "DocumentFullText", apart from the "Document" table of the
    ''' nested DocumentDb.
    ''' </summary>
    Friend NotInheritable Class DocumentFullTextString
        Friend Const DocumentTable As String = "DocumentFullText"
        Friend Const DocumentField As String = "FullText"
    End Class
    Friend NotInheritable Class DocumentItemDb
        Friend Const TableDbName As String = "DocumentItem"
        Friend Const ItemNumber As String = "ItemNumber"
        Friend Const ItemText As String = "ItemText"
        Friend Const ItemQuantity As String = "ItemQuantity"
        Friend Const ItemPrice As String = "ItemPrice"
    End Class
End Class

''' <summary>
''' Adds SearchString, which DbFields.DocumentDb lacks, and has no table name member.
''' </summary>
Friend NotInheritable Class DocumentDb
    Friend Const SearchString As String = "SearchString"
    Friend Const DocumentType As String = "DocumentType"
    Friend Const DocumentDate As String = "DocumentDate"
    Friend Const DueDate As String = "DueDate"
    Friend Const DocumentDetails As String = "DocumentDetails"
    Friend Const DocumentPONumber As String = "DocumentPONumber"
    Friend Const DocumentTerms As String = "DocumentTerms"
    Friend Const DocumentShipDate As String = "DocumentShipDate"
    Friend Const DocumentShipVia As String = "DocumentShipVia"
End Class

''' <summary>
''' Numbered from 1; an unset value is 0 and matches neither event.
''' </summary>
Friend Enum DocumentEventType
    Image = 1
    ImageDone = 2
End Enum

Friend NotInheritable Class DocumentFieldName
    Friend Const sQuantity As String = "sQuantity"
    Friend Const sReceiverQuantity As String = "sReceiverQuantity"
    Friend Const sPercent As String = "sPercent"
    Friend Const sTotal As String = "sTotal"
    Friend Const sQty2 As String = "sQty2"
    Friend Const sDicount2 As String = "sDicount2"
    Friend Const Sqty2_2 As String = "Sqty2_2"
    Friend Const sDicount As String = "sDicount"
    Friend Const sQty2_3 As String = "sQty2_3"
    Friend Const sDicount2_1 As String = "sDicount2_1"
    Friend Const sUnitPrice As String = "sUnitPrice"
    Friend Const sPrice As String = "sPrice"
    Friend Const sTotal2 As String = "sTotal2"
    Friend Const sTotal_1 As String = "sTotal_1"
    Friend Const sTotal_2 As String = "sTotal_2"
    Friend Const sNetWorth As String = "sNetWorth"
    Friend Const sSource As String = "sSource"
    Friend Const sName As String = "sName"
    Friend Const sUnit As String = "sUnit"
End Class


''' <summary>
''' WordColumn is plural ("Words") and LanguageColumn singular; DataTable column lookup by name
''' ignores case but not the missing or extra s.
''' </summary>
Friend NotInheritable Class DocumentLanguagesDS
    Friend Const WordColumn As String = "Words"
    Friend Const LanguageColumn As String = "Language"
End Class

''' <summary>
''' Values rise in the listed order from Start (1) to Finished (10), so comparing two steps
''' numerically follows this order; every member has an explicit number, so a new step needs one
''' too, and an unset value is 0, before Start.
''' </summary>
Friend Enum eProcessing
    Start = 1
    InvoiceFirm = 2
    Template = 3
    InvoiceTemplate = 4
    Tables = 5
    Field = 6
    AllreadyFound = 7
    AddedLayout = 8
    ExtractFile = 9
    Finished = 10
End Enum

Friend NotInheritable Class FieldConstants
    Friend Const m_sTableName As String = "m_sTableName"
    Friend Const m_sFactorName As String = "m_sFactorName"
    Friend Const m_sTotalName As String = "m_sTotalName"
    Friend Const m_sTotalVATName As String = "m_sTotalVATName"
    Friend Const m_sTotalExclName As String = "m_sTotalExclName"
    Friend Const m_sVATPercName As String = "m_sVATPercName"
    Friend Const m_sVATCodeName As String = "m_sVATCodeName"
    Friend Const m_sQtyName As String = "m_sQtyName"
    Friend Const m_sPriceName As String = "m_sPriceName"
End Class

Friend NotInheritable Class FieldDef
    Friend Const VAT_PROCENT As String = "VAT_PROCENT"
    Friend Const VAT_AMOUNT As String = "VAT_AMOUNT"
    Friend Const VAT As String = "VAT"
    Friend Const TOTAL_VAT As String = "TOTAL_VAT"
    Friend Const VAT_DIFF As String = "VAT_DIFF"
    Friend Const VAT_AMOUNT_DIFF As String = "VAT_AMOUNT_DIFF"
    Friend Const VAT_VAT_DIFF As String = "VAT_VAT_DIFF"
    Friend Const PRECENT As String = "PRECENT"
    Friend Const AMOUNT As String = "AMOUNT"
    Friend Const DISCOUNT As String = "DISCOUNT"
    Friend Const TOTAL_WO_VAT As String = "TOTAL_WO_VAT"
    Friend Const AMOUNT_CALC As String = "AMOUNT_CALC"
    Friend Const OVRIG_PROC As String = "OVRIG_PROC"
    Friend Const BELOPP As String = "BELOPP"
    Friend Const REST_AMOUNT As String = "REST_AMOUNT"
    Friend Const AMOUNT_TOT_VAT As String = "AMOUNT_TOT_VAT"
    Friend Const TOTAL_WO_VAT_VAT_PERC As String = "TOTAL_WO_VAT_VAT_PERC"
    Friend Const OVRIG_AVRUNDNING As String = "OVRIG_AVRUNDNING"
End Class

Friend NotInheritable Class FieldNames
    Friend Const ColumnField1 As String = "ColumnField1"
    Friend Const ColumnField2 As String = "ColumnField2"
    Friend Const ColumnField3 As String = "ColumnField3"
    Friend Const ColumnField4 As String = "ColumnField4"
    ''' <summary>
    ''' Each line name ends in a space, so a number followed by LinePostfix rebuilds it: 2 &amp;
    ''' LinePostfix gives "2: Line ", the same text as Line2Name.
    ''' </summary>
    Friend Const Line1Name As String = "1: Line "
    Friend Const Line2Name As String = "2: Line "
    Friend Const Line3Name As String = "3: Line "
    Friend Const Line4Name As String = "4: Line "
    Friend Const TotalVAT As String = "Total VAT"
    Friend Const TotalDeposit As String = "Total Deposit"
    Friend Const TotalDiscount As String = "Total Discount"
    Friend Const TotalAmountWithoutVAT As String = "Total Amount (VAT excl.)"
    ''' <summary>
    ''' The Line* texts below are LinePostfix followed by the total names of this class: 2 &amp;
    ''' LineTotalVAT and Line2Name &amp; TotalVAT both give "2: Line Total VAT", and
    ''' LineVATPercentage, LineTotalAmountWithoutVAT and LineTotalAmount follow the same rule.
    ''' </summary>
    Friend Const LinePostfix As String = ": Line "
    Friend Const LineVATPercentage As String = ": Line VAT Percentage"
    Friend Const LineTotalVAT As String = ": Line Total VAT"
    Friend Const LineTotalAmountWithoutVAT As String = ": Line Total Amount (VAT excl.)"
    Friend Const LineTotalAmount As String = ": Line Total Amount"
    Friend Const VATPercentage As String = "VAT Percentage"
    Friend Const TotalAmount As String = "Total Amount"
    Friend Const DocumentTableItemNumber As String = "DocumentTableItemNumber"
    Friend Const DocumentTableDescription As String = "DocumentTableDescription"
    Friend Const DocumentTableDetails As String = "DocumentTableDetails"
    Friend Const DocumentTableQuantity As String = "DocumentTableQuantity"
    Friend Const DocumentTableUnitPrice As String = "DocumentTableUnitPrice"
End Class

Friend NotInheritable Class FieldsTreeViewProperties
    ''' <summary>
    ''' The same text as sTreeNodeText in TableTreeViewProperties and TemplateTreeViewProperties:
    ''' three names, one value.
    ''' </summary>
    Friend Const sTreeNodeText As String = "sTreeNodeText"
End Class

Friend NotInheritable Class InvoiceTableField
    Friend Const Tax As String = "Tax"
    Friend Const SKU As String = "SKU"
    Friend Const UnitPrice As String = "UnitPrice"
    Friend Const Amount As String = "Amount"
    Friend Const UOM As String = "UOM"
    Friend Const Description As String = "Description"
    Friend Const LineTaxStatus As String = "LineTaxStatus"
    Friend Const CustomerPONo As String = "CustomerPONo"
    Friend Const Project As String = "Project"
    Friend Const LimitCd As String = "LimitCd"
    Friend Const CustomerPNo As String = "CustomerPNo"
    Friend Const FullPrice As String = "FullPrice"
    Friend Const GrossTotal As String = "GrossTotal"
    Friend Const LnItemNum As String = "LnItemNum"
    Friend Const QtyOrdered As String = "QtyOrdered"
    Friend Const QtyShipped As String = "QtyShipped"
    Friend Const TotalQty As String = "TotalQty"
    Friend Const TotalAmounts As String = "TotalAmounts"
    Friend Const TotalPrices As String = "TotalPrices"
    Friend Const ItemID As String = "ItemID"
    Friend Const ProjID As String = "ProjID"
    Friend Const OrderID As String = "OrderID"
    Friend Const Qty As String = "Qty"
    Friend Const AmountNA As String = "AmountNA"
    Friend Const Rate As String = "Rate"
    Friend Const Value As String = "Value"
    Friend Const RetPrice As String = "RetPrice"
    Friend Const NDC_UPC As String = "NDC_UPC"
    Friend Const TaxType As String = "TaxType"
    Friend Const GrossAmount As String = "GrossAmount"
    Friend Const TaxCode As String = "TaxCode"
    Friend Const TaxStatus As String = "TaxStatus"
    Friend Const TaxAmount As String = "TaxAmount"
End Class

Friend NotInheritable Class LanguageStr
    ''' <summary>
    ''' Culture names in language-region form; CultureInfo builds its date and number formats from
    ''' the region as well as the language.
    ''' </summary>
    Friend Const beNL As String = "nl-BE"
    Friend Const beEN As String = "en-BE"
End Class

Friend Enum LISTOCRPROCESSSTEPS
    ''' <summary>
    ''' The only member, numbered 1; 0 is no named step.
    ''' </summary>
    ENGINE_INIT = 1
End Enum

Friend NotInheritable Class ltConstantsCalcNumber
    ''' <summary>
    ''' A one-digit text compared as a string, so "01" does not equal it.
    ''' </summary>
    Friend Const rcDayMonthYearOne As String = "1"
End Class

''' <summary>
''' Four numbered VAT slots per group plus a TOTAL entry; each text is the constant's own name.
''' </summary>
Friend NotInheritable Class mlDefines
    Friend Const FLD_TOTAL_AMOUNT As String = "FLD_TOTAL_AMOUNT"
    Friend Const FLD_TOTAL_AMOUNT_EXCL As String = "FLD_TOTAL_AMOUNT_EXCL"
    Friend Const FLD_TOTAL_AMOUNT_EXCL_GUESS As String = "FLD_TOTAL_AMOUNT_EXCL_GUESS"
    Friend Const FLD_LINE_TOTAL As String = "FLD_LINE_TOTAL"
    Friend Const FLD_LINE_VATCODE As String = "FLD_LINE_VATCODE"
    Friend Const FLD_TOTAL_PER_VAT1 As String = "FLD_TOTAL_PER_VAT1"
    Friend Const FLD_TOTAL_PER_VAT2 As String = "FLD_TOTAL_PER_VAT2"
    Friend Const FLD_TOTAL_PER_VAT3 As String = "FLD_TOTAL_PER_VAT3"
    Friend Const FLD_TOTAL_PER_VAT4 As String = "FLD_TOTAL_PER_VAT4"
    Friend Const FLD_TOTAL_PER_VAT_TOTAL As String = "FLD_TOTAL_PER_VAT_TOTAL"
    Friend Const FLD_TOTAL_PER_VAT1_INCL As String = "FLD_TOTAL_PER_VAT1_INCL"
    Friend Const FLD_TOTAL_PER_VAT2_INCL As String = "FLD_TOTAL_PER_VAT2_INCL"
    Friend Const FLD_TOTAL_PER_VAT3_INCL As String = "FLD_TOTAL_PER_VAT3_INCL"
    Friend Const FLD_TOTAL_PER_VAT4_INCL As String = "FLD_TOTAL_PER_VAT4_INCL"
    Friend Const FLD_TOTAL_PER_VAT_TOTAL_INCL As String = "FLD_TOTAL_PER_VAT_TOTAL_INCL"
    Friend Const FLD_VAT_PERC1 As String = "FLD_VAT_PERC1"
    Friend Const FLD_VAT_PERC2 As String = "FLD_VAT_PERC2"
    Friend Const FLD_VAT_PERC3 As String = "FLD_VAT_PERC3"
    Friend Const FLD_VAT_PERC4 As String = "FLD_VAT_PERC4"
    Friend Const FLD_VAT_PERC_TOTAL As String = "FLD_VAT_PERC_TOTAL"
End Class

Friend NotInheritable Class OcrConst
    Friend Const TARGET_FIRMID As String = "TARGET_FIRMID"
    Friend Const EMPTY_ORGANIZATION_ID As String = "EMPTY_ORGANIZATION_ID"
    Friend Const TARGET_COMPANY_FIRMID As String = "TARGET_COMPANY_FIRMID"
    Friend Const UNKNOWN_FIRMNAME As String = "UNKNOWN_FIRMNAME"
    ''' <summary>
    ''' As a prefix this matches both http and https addresses, since both begin with these four
    ''' letters.
    ''' </summary>
    Friend Const http As String = "http"
    ''' <summary>
    ''' Here "-" is a literal, so each DATEFORMAT* text except DATEFORMATENGLISH gives day, month
    ''' and four-digit year with dashes under any culture; DATEFORMATENGLISH puts the month first
    ''' and, through "/", takes the culture's date separator.
    ''' </summary>
    Friend Const DATEFORMAT As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATENGLISH As String = "{0:MM/dd/yyyy}"
    Friend Const DATEFORMATDMP As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATDMPDUEDATE As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATONLYINVOICEDATE As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATONLYDUEDATE As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATONLYINVOICEDATENONE As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATONLYDUEDATEONLY_NONE As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATCONVERTINVOICE As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATCONVERTDUE As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFORMATCONVERTDUENOTGT As String = "{0:dd-MM-yyyy}"
    Friend Const DATEFILL As String = "DATEFILL"
    ''' <summary>
    ''' Lowercase keys; INVOICENUMBER here is "invoicenumber" without a space, so it does not equal
    ''' OcrFieldNames.INVOICENUMBER ("Invoice Number").
    ''' </summary>
    Friend Const INVOICEORDERNUMBER As String = "invoiceordernumber"
    Friend Const NUMMER As String = "nummer"
    Friend Const INVOICENUMBER As String = "invoicenumber"
    Friend Const NO As String = "no"
    Friend Const endYear As String = "endYear"
    Friend Const ASCII_OFF As Integer = 0
End Class

Friend NotInheritable Class OcrErrorTexts
    ''' <summary>
    ''' These texts can be passed to SRM.GetString below as resource names.
    ''' </summary>
    Friend Const LicenseNotActivated As String = "LicenseNotActivated"
    Friend Const TemplateEditorLog As String = "TemplateEditorLog"
    Friend Const Initialize As String = "Initialize"
    Friend Const PathTempFolder As String = "PathTempFolder"
    Friend Const Paths As String = "Paths"
    Friend Const EmptyPath As String = "EmptyPath"
    Friend Const Exception As String = "Exception"
    Friend Const PathApp As String = "PathApp"
    Friend Const InvalidPath As String = "InvalidPath"
    Friend Const EmptyDBPath As String = "EmptyDBPath"
    Friend Const PathDB As String = "PathDB"
    Friend Const InvalidDBPath As String = "InvalidDBPath"
    Friend Const EmptyTempPath As String = "EmptyTempPath"
    Friend Const PathTemp As String = "PathTemp"
    Friend Const InvalidTempPath As String = "InvalidTempPath"
    Friend Const Success As String = "Success"
End Class

''' <summary>
''' OWNER_ID, FIRM_ID and FIRM_NAME equal the INFO_FIELD_* texts of EngineConstants, and
''' INVOICEDATE, DUEDATE, INVOICENUMBER, PAYMENT_REF and VATNUMBER equal the FIRM_FIELD_* texts, so
''' a value stored under one is found with the other.
''' </summary>
Friend NotInheritable Class OcrFieldNames
    Friend Const OWNER_ID As String = "OwnerID"
    Friend Const FIRM_SUPPLIERID_VAT_RESULT As String = "FIRM_SUPPLIERID_VAT_RESULT"
    Friend Const FIRM_SUPPLIERID_ACCOUNT_RESULT As String = "FIRM_SUPPLIERID_ACCOUNT_RESULT"
    Friend Const FIRM_SUPPLIERID_PHONE_RESULT As String = "FIRM_SUPPLIERID_PHONE_RESULT"
    Friend Const FIRM_SUPPLIERID_KVK_RESULT As String = "FIRM_SUPPLIERID_KVK_RESULT"
    Friend Const FIRM_SUPPLIERID_INTERNET_RESULT As String = "FIRM_SUPPLIERID_INTERNET_RESULT"
    Friend Const FIRM_SUPPLIERID_CUSTOMER_RESULT As String = "FIRM_SUPPLIERID_CUSTOMER_RESULT"
    Friend Const FIRM_ID As String = "FirmID"
    Friend Const FIRM_NAME As String = "FirmName"
    Friend Const VATNUMBER As String = "VATNumber"
    Friend Const OtherVatNumbers As String = "OtherVatNumbers"
    Friend Const OtherPhoneNumbers As String = "OtherPhoneNumbers"
    Friend Const OtherClearingNumbers As String = "OtherClearingNumbers"
    Friend Const OtherAccountNumbers As String = "OtherAccountNumbers"
    Friend Const OtherCustomerNumbers As String = "OtherCustomerNumbers"
    Friend Const OtherKvkNumbers As String = "OtherKvkNumbers"
    Friend Const OtherInternetAddress As String = "OtherInternetAddress"
    Friend Const COMPANY_WEB_INFO As String = "COMPANY_WEB_INFO"
    Friend Const RECOGNIZED_VALUE As String = "RecognizedValue"
    Friend Const RECOGNIZED_TYPE As String = "RecognizedType"
    Friend Const ALL_SUPPLIER_IDS As String = "ALL_SUPPLIER_IDS"
    Friend Const COUNT_FIRMS As String = "CountFirms"
    Friend Const OWNER_NAME As String = "OWNER_NAME"
    Friend Const Owner_VATNUMBER As String = "Owner VATNumber"
    Friend Const FROM_NAME As String = "FROM_NAME"
    Friend Const FROM_KVK As String = "FROM_KVK"
    Friend Const FROM_INTERNET As String = "FROM_INTERNET"
    Friend Const FROM_VATNUMBER As String = "FROM_VATNUMBER"
    Friend Const FROM_PHONE As String = "FROM_PHONE"
    Friend Const FROM_ACCOUNTNUMBER As String = "FROM_ACCOUNTNUMBER"
    Friend Const FROM_CLEARINGNUMBER As String = "FROM_CLEARINGNUMBER"
    Friend Const INVOICEDATE As String = "Invoice Date"
    Friend Const DUEDATE As String = "Due Date"
    Friend Const INVOICEDATE_ENGLISH_LANG As String = "INVOICEDATE_ENGLISH_LANG"
    Friend Const DUEDATE_ENGLISH_LANG As String = "DUEDATE_ENGLISH_LANG"
    Friend Const INVOICEDATE_ENGLISH_LANG_CONVERT As String = "INVOICEDATE_ENGLISH_LANG_CONVERT"
    Friend Const DUEDATE_ENGLISH_LANG_CONVERT As String = "DUEDATE_ENGLISH_LANG_CONVERT"
    Friend Const INVOICEDATE_DMP As String = "INVOICEDATE_DMP"
    Friend Const DUEDATE_DMP As String = "DUEDATE_DMP"
    Friend Const INVOICEDATE_ONLY As String = "INVOICEDATE_ONLY"
    Friend Const DUEDATE_ONLY As String = "DUEDATE_ONLY"
    Friend Const INVOICEDATE_ONLY_NONE As String = "INVOICEDATE_ONLY_NONE"
    Friend Const DUEDATE_ONLY_NONE As String = "DUEDATE_ONLY_NONE"
    Friend Const INVOICEDATE_CONVERT As String = "INVOICEDATE_CONVERT"
    Friend Const DUEDATE_CONVERT As String = "DUEDATE_CONVERT"
    Friend Const INVOICEDATE_NOTGT As String = "INVOICEDATE_NOTGT"
    Friend Const ISINVOICE As String = "IsInvoice"
    Friend Const INVOICENUMBER As String = "Invoice Number"
    Friend Const INVOICEPONUMBER As String = "Invoice PO Number"
    Friend Const INVOICEORDERNUMBER As String = "Invoice Order Number"
    Friend Const INVOICE_CUSTOMER_NUMBER As String = "Invoice Customer Number"
    ''' <summary>
    ''' CREDIT equals EngineConstants.Credit; SearchNames.credit is lowercase and compares unequal
    ''' to it.
    ''' </summary>
    Friend Const CREDIT As String = "CREDIT"
    Friend Const INVOICE As String = "INVOICE"
    Friend Const INOICE_DELIVERY_NOTE As String = "Invoice DeliveryNote"
    Friend Const ANALYTICAL_NUMBER As String = "Analytical Number"
    Friend Const REFERENCE As String = "Reference"
    Friend Const REFERENCE2 As String = "Reference2"
    Friend Const DEPOSIT As String = "Deposit"
    Friend Const DEPOSITBACK As String = "DepositBack"
    Friend Const POINTS As String = "Points"
    Friend Const INOICECURRENCY As String = "Invoice Currency"
    Friend Const PAYMENT_REF As String = "Payment Reference"
    Friend Const TRANSFERCURRENCYLIST As String = "Invoice Transfer CurrencyList"
    Friend Const INVOICETYPE As String = "InvoiceType"
    ''' <summary>
    ''' The KV_* texts are their own names, while the matching fields above hold display texts, so
    ''' the two sets never equal each other.
    ''' </summary>
    Friend Const KV_INVOICENUMBER As String = "KV_INVOICENUMBER"
    Friend Const KV_INVOICEPONUMBER As String = "KV_INVOICEPONUMBER"
    Friend Const KV_INVOICEORDERNUMBER As String = "KV_INVOICEORDERNUMBER"
    Friend Const KV_INVOICE_ORDER_NUMBER_YEAR As String = "KV_INVOICE_ORDER_NUMBER_YEAR"
    Friend Const KV_INVOICE_CUSTOMER_NUMBER As String = "KV_INVOICE_CUSTOMER_NUMBER"
    Friend Const KV_INOICE_DELIVERY_NOTE As String = "KV_INOICE_DELIVERY_NOTE"
    Friend Const KV_ANALYTICAL_NUMBER As String = "KV_ANALYTICAL_NUMBER"
    Friend Const KV_REFERENCE As String = "KV_REFERENCE"
    Friend Const KV_REFERENCE2 As String = "KV_REFERENCE2"
    Friend Const KV_DEPOSIT As String = "KV_DEPOSIT"
    Friend Const KV_DEPOSIT_BACK As String = "KV_DEPOSIT_BACK"
    Friend Const KV_POINTS As String = "KV_POINTS"
    Friend Const KV_INOICECURRENCY As String = "KV_INOICECURRENCY"
    Friend Const KV_PAYMENT_REF As String = "KV_PAYMENT_REF"
    Friend Const FirmIDField As String = "FirmIDField"
    Friend Const InvoiceTypeField As String = "InvoiceTypeField"
    Friend Const DocumentIDField As String = "DocumentIDField"
    Friend Const BccIdHeaderField As String = "BccIdHeaderField"
    Friend Const BccIdField As String = "BccIdField"
    Friend Const VATNumberHeaderField As String = "VATNumberHeaderField"
    Friend Const VATNumberField As String = "VATNumberField"
    Friend Const CreditorAYHeaderField As String = "CreditorAYHeaderField"
    Friend Const CreditorAYField As String = "CreditorAYField"
    Friend Const CreditorAXHeaderField As String = "CreditorAXHeaderField"
    Friend Const CreditorAXField As String = "CreditorAXField"
    Friend Const WorkPeriodEndHeaderField As String = "WorkPeriodEndHeaderField"
    Friend Const WorkPeriodEndField As String = "WorkPeriodEndField"
    Friend Const InvoiceDateHeaderField As String = "InvoiceDateHeaderField"
    Friend Const InvoiceDateField As String = "InvoiceDateField"
    Friend Const TotalAmountHeaderField As String = "TotalAmountHeaderField"
    Friend Const TotalAmountField As String = "TotalAmountField"
    Friend Const BaseHtHeaderField As String = "BaseHtHeaderField"
    Friend Const BaseHtField As String = "BaseHtField"
    Friend Const VATAmountHeaderField As String = "VATAmountHeaderField"
    Friend Const VATAmountField As String = "VATAmountField"
End Class

Friend NotInheritable Class OcrFileNames
    ''' <summary>
    ''' Leading slash and no trailing one, like ResultTableDLLPath: a file name needs a "/" in
    ''' between, and Path.Combine drops the base in front of a rooted part.
    ''' </summary>
    Friend Const FolderTemp As String = "/Temp"
    Friend Const FolderDb As String = "/DB"
End Class

Friend Enum OcrResultFieldEnum
    Invoice_Date = 1
    Expense_Date = 2
    Due_Date = 3
    Start_Date = 4
    End_Date = 5
End Enum

Friend NotInheritable Class PELMEVELDomain
    Friend NotInheritable Class PELMEVELKeySearch
        Friend Const Communication_Detail As String = "Communication_Detail"
        Friend Const End_Table As String = "End_Table"
        Friend Const Net As String = "Net"
        Friend Const Skip_Line As String = "Skip_Line"
    End Class
End Class

Friend NotInheritable Class PgConstants
    ''' <summary>
    ''' Includes the dot, as Path.GetExtension returns it, so the two compare directly; ".TIF"
    ''' differs unless the comparison ignores case, and ".tiff" never matches.
    ''' </summary>
    Friend Const IMAGE_FILE_EXTENSION As String = ".tif"
End Class

Friend NotInheritable Class ResultField
    Friend Const _TotalDescription As String = "_TotalDescription"
    ''' <summary>
    ''' TotalAmount and _TotalAmount differ only by the underscore, as do TotalDiscount and
    ''' _TotalDiscount and TotalDescription and _TotalDescription, so pick by the exact text.
    ''' </summary>
    Friend Const TotalAmount As String = "TotalAmount"
    Friend Const _TotalQuantity As String = "_TotalQuantity"
    Friend Const _TotalAmountExclVat As String = "_TotalAmountExclVat"
    Friend Const _TotalPriceExclVAT As String = "_TotalPriceExclVAT"
    Friend Const _TotalUnitDisc As String = "_TotalUnitDisc"
    Friend Const TotalDescription As String = "TotalDescription"
    Friend Const TotalBrLabel As String = "TotalBrLabel"
    Friend Const TotalAmountVATExcl As String = "TotalAmountVATExcl"
    Friend Const TotalVATPercentage As String = "TotalVATPercentage"
    Friend Const TotalDiscount As String = "TotalDiscount"
    Friend Const _TotalArticleNr As String = "_TotalArticleNr"
    Friend Const _TotalAmount As String = "_TotalAmount"
    Friend Const _TotalDiscount As String = "_TotalDiscount"
    Friend Const IsSuspect As String = "IsSuspect"
    Friend Const PageNumber As String = "PageNumber"
    Friend Const Name As String = "Name"
    Friend Const Value As String = "Value"
    Friend Const DataType As String = "DataType"
    Friend Const OCRSuspectPercentage As String = "OCRSuspectPercentage"
    Friend Const ResultRectangle As String = "ResultRectangle"
End Class

Friend Enum ResultFieldType
    ''' <summary>
    ''' A separate enum from ResultTableRowType, although both name 1 TableDump; comparing one with
    ''' the other needs a cast to Integer.
    ''' </summary>
    TableDump = 1
End Enum

' Column names of a template's result table, as the template run looks them up (QuantityCol, PriceCol, SumCol, VATCol).
Friend NotInheritable Class ResultTableColumnSpec
    ''' <summary>
    ''' ProductDescription is "DescriptionCol", without the Product prefix of the id column; the
    ''' texts are not built from the member names.
    ''' </summary>
    Friend Const ProductId As String = "ProductIdCol"
    Friend Const ProductDescription As String = "DescriptionCol"
    Friend Const ProductQuantity As String = "QuantityCol"
    Friend Const ProductPrice As String = "PriceCol"
    Friend Const ProductVat As String = "VATCol"
    Friend Const ProductSum As String = "SumCol"
    Friend Const ProductVatPercentage As String = "VATPercentageCol"
End Class

Friend Enum ResultTableRowType
    TableDump = 1
End Enum

Friend NotInheritable Class SearchNames
    Friend Const Bv As String = "Bv"
    Friend Const Nv As String = "Nv"
    Friend Const Sa As String = "Sa"
    ''' <summary>
    ''' Brackets escape the VB keyword As; the text is "As".
    ''' </summary>
    Friend Const [As] As String = "As"
    Friend Const Ab As String = "Ab"
    Friend Const Ag As String = "Ag"
    Friend Const Ltd As String = "Ltd"
    Friend Const Inc As String = "Inc"
    Friend Const Gmbh As String = "Gmbh"
    Friend Const NOTKeyword As String = "NOTKeyword"
    Friend Const Invoice As String = "Invoice"
    Friend Const DueDate As String = "DueDate"
    Friend Const Phone As String = "Phone"
    ''' <summary>
    ''' VatNumber and AccountNumber hold lowercase words with spaces rather than their names, as do
    ''' InvoiceDate, InvoiceNumber, InvoicePONumber, OrderNumber and CustomerNumber below.
    ''' </summary>
    Friend Const VatNumber As String = "vat number"
    Friend Const AccountNumber As String = "account number"
    Friend Const CustomerNr As String = "CustomerNr"
    Friend Const ClearingNumber As String = "ClearingNumber"
    Friend Const SpecialKeywords As String = "SpecialKeywords"
    Friend Const InvoiceDate As String = "invoice date"
    Friend Const InternetAddress As String = "InternetAddress"
    Friend Const KvKNumber As String = "KvKNumber"
    Friend Const DMPFormat As String = "DMPFormat"
    Friend Const Order As String = "Order"
    ''' <summary>
    ''' Texts keep their mixed capitals ("ordeR2", "cusTomer1", "referencE"); ordinal and Binary
    ''' comparisons are case-sensitive, so each one must be written exactly.
    ''' </summary>
    Friend Const ordeR2 As String = "ordeR2"
    Friend Const ordeR1 As String = "ordeR1"
    Friend Const ordeR5 As String = "ordeR5"
    Friend Const ordeR6 As String = "ordeR6"
    Friend Const credit As String = "credit"
    Friend Const InvoiceNumber As String = "invoice number"
    Friend Const Factuurnummer As String = "Factuurnummer"
    Friend Const FACTNR As String = "FACTNR"
    Friend Const NR As String = "NR"
    Friend Const INV As String = "INV"
    Friend Const NO1 As String = "NO1"
    Friend Const Number As String = "Number"
    Friend Const No2 As String = "No2"
    Friend Const abcYear As String = "abcYear"
    Friend Const year As String = "year"
    Friend Const AlphabetNumeric As String = "AlphabetNumeric"
    Friend Const abcDigit As String = "abcDigit"
    Friend Const NumConNum As String = "NumConNum"
    Friend Const digeCon As String = "digeCon"
    Friend Const AlphAlph As String = "AlphAlph"
    Friend Const dgeNum As String = "dgeNum"
    Friend Const NumConYear As String = "NumConYear"
    Friend Const dgeSpaceNum As String = "dgeSpaceNum"
    Friend Const strAs As String = "strAs"
    Friend Const strAs2 As String = "strAs2"
    Friend Const strAs3 As String = "strAs3"
    Friend Const strAs4 As String = "strAs4"
    Friend Const dgeNum1 As String = "dgeNum1"
    Friend Const dgeNum2 As String = "dgeNum2"
    Friend Const MemoP As String = "MemoP"
    Friend Const MemoSeparator As String = "MemoSeparator"
    Friend Const InvoicePONumber As String = "invoice po number"
    Friend Const OrderNumber As String = "order number"
    Friend Const CustomerNumber As String = "customer number"
    Friend Const CustomerNo As String = "CustomerNo"
    Friend Const cusTomer2 As String = "cusTomer2"
    Friend Const cusTomer1 As String = "cusTomer1"
    Friend Const cusTomer5 As String = "cusTomer5"
    Friend Const cusTomer6 As String = "cusTomer6"
    Friend Const strAsNum As String = "strAsNum"
    Friend Const InvoiceCurrency As String = "InvoiceCurrency"
    Friend Const annNOt As String = "annNOt"
    Friend Const paymenTCurrency As String = "paymenTCurrency"
    Friend Const referencE As String = "referencE"
    Friend Const referencE2 As String = "referencE2"
    Friend Const AnalyticalCode As String = "AnalyticalCode"
    Friend Const deposiT As String = "deposiT"
    Friend Const refunD As String = "refunD"
    Friend Const AantAl As String = "AantAl"
    Friend Const credit2 As String = "credit2"
    Friend Const invoicE2 As String = "invoicE2"
    Friend Const zipeCode As String = "zipeCode"
End Class

Friend NotInheritable Class SRM
    ''' <summary>Message text of a resource name (the name itself while the resources hold none).</summary>
    Friend Shared Function GetString(ByVal sName As String) As String
        ' ResourceManager.GetString returns Nothing for an unknown name, and If(sText, sName) then
        ' gives the name; a Nothing sName throws ArgumentNullException inside GetString, and with
        ' My.Resources.Culture unset the current UI culture is used.
        Dim sText As String = My.Resources.ResourceManager.GetString(sName, My.Resources.Culture)
        Return If(sText, sName)
    End Function
End Class

Friend NotInheritable Class StaticResources
    Friend Const strInfo As String = "strInfo"
End Class

Friend NotInheritable Class StringConstants
    Friend Const Empty As String = ""
End Class

Friend NotInheritable Class StringResources
    ''' <summary>
    ''' Culture names for CultureInfo: nl-NL reads dates day first with "-" as separator and en-US
    ''' month first with "/", so the same digits parsed under each can give different dates or fail.
    ''' </summary>
    Friend Const DateCultureName As String = "nl-NL"
    Friend Const ReverseDateCultureName As String = "en-US"
    ''' <summary>
    ''' Each suffix is a single space, so appending one separates words; all twelve LineSuffix
    ''' constants hold the same text.
    ''' </summary>
    Friend Const KeywordLineSuffix As String = " "
    Friend Const BlockGapSuffix As String = " "
    Friend Const LineSuffix1 As String = " "
    Friend Const LineSuffix2 As String = " "
    Friend Const LineSuffix3 As String = " "
    Friend Const LineSuffix4 As String = " "
    Friend Const LineSuffix5 As String = " "
    Friend Const LineSuffix6 As String = " "
    Friend Const LineSuffix7 As String = " "
    Friend Const LineSuffix8 As String = " "
    Friend Const LineSuffix9 As String = " "
    Friend Const LineSuffix10 As String = " "
    Friend Const LineSuffix11 As String = " "
    Friend Const LineSuffix12 As String = " "
End Class

Friend NotInheritable Class SysMessages
    Friend Const RowNameMsg As String = "RowNameMsg"
End Class

Friend NotInheritable Class TableTreeViewProperties
    Friend Const sTreeNodeText As String = "sTreeNodeText"
    Friend Const sImageNodeText As String = "sImageNodeText"
End Class

Friend NotInheritable Class TemplateTreeViewProperties
    Friend Const sTreeNodeText As String = "sTreeNodeText"
End Class

Friend NotInheritable Class Translation
    ''' <summary>
    ''' Lowercase keys; InvoiceDate equals SearchNames.InvoiceDate and CST_INVOICE_DATE_TEXT, all
    ''' "invoice date".
    ''' </summary>
    Friend Const InvoiceDate As String = "invoice date"
    Friend Const TypeVAT As String = "typevat"
    Friend Const Deposit As String = "deposit"
    Friend Const DepositNo As String = "depositno"
    Friend Const DepositYes As String = "deposityes"
End Class

Friend NotInheritable Class ValidationColumn
    Friend Const Quantity As String = "Quantity"
    Friend Const PriceExcl As String = "PriceExcl"
    Friend Const Article As String = "Article"
    Friend Const DiscountPercentage As String = "DiscountPercentage"
    Friend Const VatPercentage As String = "VatPercentage"
    Friend Const VatCode As String = "VatCode"
    Friend Const Counter As String = "Counter"
    ''' <summary>
    ''' Brackets escape the VB keyword Date; the text stays "Date".
    ''' </summary>
    Friend Const [Date] As String = "Date"
    Friend Const Numeric As String = "Numeric"
    Friend Const Currency As String = "Currency"
    Friend Const CanBeQuantity As String = "CanBeQuantity"
    Friend Const Unknown As String = "Unknown"
End Class

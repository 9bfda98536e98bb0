Namespace WebScan.Lib
    ''' <summary>
    ''' Column names of the TTemplateFields tables (InvoiceField and InvoiceTableColumn) and the
    ''' header, line and image names of the invoice and document trainers.
    ''' </summary>
    Public NotInheritable Class TemplateFieldConstants
        ''' <summary>
        ''' The FIELD_ names are columns of the InvoiceField table and the TABLE_ names below are
        ''' columns of the InvoiceTableColumn table; no column name appears in both groups.
        ''' </summary>
        Public Const FIELD_DISPLAY_NAME As String = "InvoiceDisplayName"
        Public Const FIELD_NAME As String = "InvoiceFieldName"
        Public Const FIELD_SELECTED_DB_FIELD As String = "InvoiceDbFieldName"
        Public Const FIELD_SELECTED_TABLE As String = "InvoiceDbTableName"
        Public Const FIELD_DB_DATA_TYPE As String = "FieldDataType"
        Public Const FIELD_SEARCH_KEYWORDS As String = "SearchKeyWordFlag"
        Public Const FIELD_ICON_INDEX As String = "IconIndice"
        Public Const FIELD_IS_KEY_FIELD As String = "KeyFieldFlag"

        Public Const TABLE_COLUMN_DISPLAY_NAME As String = "InvoiceTableColumnDisplayName"
        Public Const TABLE_COLUMN_NAME As String = "InvoiceTableColumnName"
        Public Const TABLE_DB_COLUMN_NAME As String = "InvoiceTableDbColumnFieldName"
        Public Const TABLE_DB_TABLE_NAME As String = "InvoiceTableDbTableName"
        ''' <summary>
        ''' The data type column is named differently in the two tables, "InvoiceFieldDataType" here
        ''' and "FieldDataType" for fields, so the constant must be chosen by the table being read.
        ''' </summary>
        Public Const TABLE_DATA_TYPE As String = "InvoiceFieldDataType"
        Public Const TABLE_ICON_INDEX As String = "TableIconIndice"
        Public Const TABLE_IS_ICON As String = "InvoiceTableAnchorColumn"

        ''' <summary>
        ''' Both image display names and DBFieldConstants.DATATYPE_IMAGE are the same text "Image",
        ''' so a string comparison cannot tell an image field's display name from the data type
        ''' name.
        ''' </summary>
        Public Const INVOICE_HEADER_TABLE As String = "InvoiceHeader"
        Public Const INVOICE_LINE_TABLE As String = "InvoiceLines"
        Public Const INVOICE_IMAGE_FIELD_DISPLAY_NAME As String = "Image"
        Public Const DOCUMENT_HEADER_TABLE As String = "DocumentHeader"
        Public Const DOCUMENT_LINE_TABLE As String = "DocumentLines"
        Public Const DOCUMENT_IMAGE_FIELD_DISPLAY_NAME As String = "Image"
    End Class

    ''' <summary>
    ''' The data type names stored in the FieldDataType columns of TTemplateField.xml.
    ''' </summary>
    Public NotInheritable Class DBFieldConstants
        Public Const DATATYPE_TEXT As String = "Text"
        Public Const DATATYPE_DATETIME As String = "DateTime"
        Public Const DATATYPE_CURRENCY As String = "Currency"
        Public Const DATATYPE_FLOAT As String = "Float"
        Public Const DATATYPE_IMAGE As String = "Image"
        Public Const DATATYPE_MULTILINETEXT As String = "MultiLineText"
        Public Const DATATYPE_NUMERIC As String = "Numeric"
        ''' <summary>
        ''' A second spelling of DATATYPE_NUMERIC with the same value, so code using either name
        ''' compares equal to a stored "Numeric".
        ''' </summary>
        Public Const DATATTYPE_NUMERIC As String = DATATYPE_NUMERIC
    End Class
End Namespace

Namespace Engine
    Partial Public Class OcrLibGlobals
        ' Column names of the document template tables (TDocTemplateFields: DocField, DocTableColumn).
        Public ReadOnly kDisplayNameColName As String = "DocDisplayName"
        ''' <summary>
        ''' Public ReadOnly instance fields, not Const or Shared: code needs an OcrLibGlobals object
        ''' to read them, and they cannot appear where a constant expression is required, such as an
        ''' attribute argument or another Const.
        ''' </summary>
        Public ReadOnly kFieldNameColName As String = "DocFieldName"
        Public ReadOnly kDatabaseFieldNameColName As String = "DocDbFieldName"
        Public ReadOnly kDatabaseTableNameColName As String = "DocDbTableName"
        Public ReadOnly kDataTypeColName As String = "FieldDataType"
        Public ReadOnly kSearchKeywordColName As String = "SearchKeyWordFlag"
        Public ReadOnly kIconIndexColName As String = "IconIndice"
        Public ReadOnly kKeyFieldColName As String = "KeyFieldFlag"
        Public ReadOnly kTableDisplayNameColName As String = "DocTableColumnDisplayName"
        Public ReadOnly kTableColumnNameColName As String = "DocTableColumnName"
        ''' <summary>
        ''' Table columns keep their data type under "DocFieldDataType", not under the field rows'
        ''' "FieldDataType" (kDataTypeColName); reading one table with the other's name finds no
        ''' column.
        ''' </summary>
        Public ReadOnly kTableDataTypeColName As String = "DocFieldDataType"
        Public ReadOnly kTableIconIndexColName As String = "TableIconIndice"
        Public ReadOnly kTableAnchorColumnColName As String = "DocTableAnchorColumn"
        ' Data type names stored in the FieldDataType columns (the OcrFieldDataType names).
        Public ReadOnly kTextDataTypeName As String = "Text"
        Public ReadOnly kMultiLineTextDataTypeName As String = "MultiLineText"
        Public ReadOnly kNumericDataTypeName As String = "Numeric"
        Public ReadOnly kDateTimeDataTypeName As String = "DateTime"
        Public ReadOnly kCurrencyDataTypeName As String = "Currency"
        ''' <summary>
        ''' Decimal fields are named "Decimal" here, while EngineConstants' invoice template list
        ''' uses "Float", so the two name sets agree on the other six types only.
        ''' </summary>
        Public ReadOnly kDecimalDataTypeName As String = "Decimal"
        Public ReadOnly kImageDataTypeName As String = "Image"
    End Class
End Namespace

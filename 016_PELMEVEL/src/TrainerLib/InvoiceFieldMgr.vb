' Loads invoice field definitions at run time from the template field and table-column data that
' OcrFieldMgr exposes as shared members, fills shared parallel arrays from those rows, and builds
' one TrainerField per header row and one TrainerColumn per column row. The constructor runs
' Initialize, which re-dimensions the shared arrays each time, so every new instance replaces the
' array contents that other instances and shared callers read. Name and index lookups then answer
' from those arrays, from the built Fields and Table, or from string collections copied from the
' arrays. CleanupField is a shared helper that normalizes OCR text for a few named fields.
' TrainerField is the per-field object these managers build and hand out through Fields.
Imports PELMEVEL.WebScan.Lib
Imports PELMEVEL.WebScan.TemplateManagement
Imports System.Collections.Specialized

Namespace TrainerLib

    Public Class InvoiceFieldMgr
#Region "Invoice Contractor Header Fields Declarations"
        ''' <summary>
        ''' Nothing until the first instance runs Initialize, which sizes and fills this array and
        ''' its siblings from the loaded rows.
        ''' </summary>
        Friend Shared InvoiceDisplayNames() As String

        ''' <summary>Field names/ID's aligning with Display names index</summary>
        Friend Shared InvoiceFieldNames() As String
        Friend Shared InvoiceDbFieldNames() As String
        Friend Shared InvoiceDbTableNames() As String
        Friend Shared FieldTypes() As OcrFieldType
        Friend Shared FieldDataTypes() As OcrFieldDataType
        Friend Shared SearchKeyWordFlags() As Boolean
        Friend Shared IconIndices() As Integer
        Friend Shared KeyFieldFlags() As Boolean
#End Region

#Region "Invoice Contractor Table Fields Config"
        Friend Shared InvoiceTableColumnDisplayNames As String()
        Friend Shared InvoiceTableColumnNames As String()
        Friend Shared InvoiceTableDbColumnFieldNames As String()
        Friend Shared InvoiceTableDbTableNames As String()
        Friend Shared TableFieldTypes As OcrFieldType()
        Friend Shared InvoiceFieldDataTypes As OcrFieldDataType()
        Friend Shared TableIconIndices As Integer()
        Friend Shared InvoiceTableAnchorColumns As Boolean()
#End Region

#Region "Invoice Contractor Variables Declarations"

        Private _headerTable As String
        Private _lineTable As String
        Private TrainerFields As TrainerFieldCollection
        Private InvoiceDisplayNameStrColl As StringCollection
        Private InvoiceFieldNameStrColl As StringCollection
        Private InvoiceTableDisplayNameStrColl As StringCollection
        Private InvoiceTableNameStrColl As StringCollection
        Private _InvoiceImageFieldDisplayName As String
        Private _table As TrainerTable
        ''' <summary>
        ''' Fixed positions exposed by properties below; Initialize never recomputes them from the
        ''' loaded rows, so they point at the intended fields only when rows arrive in the expected
        ''' order.
        ''' </summary>
        Private FloatingFieldIdx As Integer = 12
        Private PayReferenceFieldIdx As Integer = 25
        Private StartLineTotalIdx As Integer = 13
        ''' <summary>
        ''' The starting value is replaced by the row count in Initialize.
        ''' </summary>
        Private _fieldCount As Integer = 31
        Private _tableColumnCount As Integer = 7
#End Region

#Region "Invoice Contractor Constructors"

        Public Sub New()
            Initialize()
        End Sub

#End Region

#Region "Private Functions"
        ''' <summary>
        ''' Initializes the InvoiceFieldMgr class
        ''' </summary>
        Private Sub Initialize()
            Dim objFldMgr As New OcrFieldMgr
            ' An empty filter, no sort and CurrentRows give every current row in the source's own
            ' order, and that row order becomes the index order of every array below.
            Dim vwFields As New DataView(PELMEVEL.WebScan.Lib.OcrFieldMgr.TemplateFieldDS, "", Nothing, DataViewRowState.CurrentRows)
            _headerTable = TemplateFieldConstants.INVOICE_HEADER_TABLE
            _lineTable = TemplateFieldConstants.INVOICE_LINE_TABLE
            _InvoiceImageFieldDisplayName = TemplateFieldConstants.INVOICE_IMAGE_FIELD_DISPLAY_NAME
            ' The count drives both the ReDim sizes and the later build loop. With zero rows,
            ' ReDim to -1 yields empty arrays and no fields are built.
            _fieldCount = vwFields.Count

            ' ReDim without Preserve replaces the shared array, discarding whatever an earlier
            ' instance loaded.
            ReDim InvoiceDisplayNames(vwFields.Count - 1)
            ReDim InvoiceFieldNames(vwFields.Count - 1)
            ReDim InvoiceDbFieldNames(vwFields.Count - 1)
            ReDim InvoiceDbTableNames(vwFields.Count - 1)
            ReDim FieldTypes(vwFields.Count - 1)
            ReDim FieldDataTypes(vwFields.Count - 1)
            ReDim SearchKeyWordFlags(vwFields.Count - 1)
            ReDim IconIndices(vwFields.Count - 1)
            ReDim KeyFieldFlags(vwFields.Count - 1)
            For x As Integer = 0 To vwFields.Count - 1
                ' ToString turns a DBNull cell into an empty string, so missing text columns
                ' become "" rather than throwing.
                InvoiceDisplayNames(x) = vwFields.Item(x).Row(TemplateFieldConstants.FIELD_DISPLAY_NAME).ToString
                InvoiceFieldNames(x) = vwFields.Item(x).Row(TemplateFieldConstants.FIELD_NAME).ToString
                InvoiceDbFieldNames(x) = vwFields.Item(x).Row(TemplateFieldConstants.FIELD_SELECTED_DB_FIELD).ToString
                InvoiceDbTableNames(x) = vwFields.Item(x).Row(TemplateFieldConstants.FIELD_SELECTED_TABLE).ToString
                FieldTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField
                ' Maps the stored type text to an OcrFieldDataType; for example, text equal to
                ' DATATYPE_CURRENCY gives Currency. Text matching no case leaves the element at
                ' the enum's default value.
                Select Case vwFields.Item(x).Row(TemplateFieldConstants.FIELD_DB_DATA_TYPE).ToString
                    Case DBFieldConstants.DATATYPE_TEXT
                        FieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text
                    Case DBFieldConstants.DATATYPE_DATETIME
                        FieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.DateTime
                    Case DBFieldConstants.DATATYPE_CURRENCY
                        FieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Currency
                    Case DBFieldConstants.DATATYPE_FLOAT
                        FieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Decimal
                    Case DBFieldConstants.DATATYPE_IMAGE
                        FieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Image
                    Case DBFieldConstants.DATATYPE_MULTILINETEXT
                        FieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.MultiLineText
                    Case DBFieldConstants.DATATYPE_NUMERIC
                        FieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Numeric
                End Select

                ' Assigns the cell object to a Boolean by implicit conversion; a DBNull cell
                ' throws InvalidCastException and stops construction.
                SearchKeyWordFlags(x) = vwFields.Item(x).Row(TemplateFieldConstants.FIELD_SEARCH_KEYWORDS)
                ' Integer.Parse throws FormatException on empty or non-integer text, including a
                ' DBNull cell, which ToString turns into "".
                IconIndices(x) = Integer.Parse(vwFields.Item(x).Row(TemplateFieldConstants.FIELD_ICON_INDEX).ToString)
                KeyFieldFlags(x) = vwFields.Item(x).Row(TemplateFieldConstants.FIELD_IS_KEY_FIELD)
            Next x

            ' Column rows are read the same way, and their order becomes the column index order.
            Dim vwTableColumns As New DataView(PELMEVEL.WebScan.Lib.OcrFieldMgr.TemplateTableColumnDS, "", Nothing, DataViewRowState.CurrentRows)
            ' Replaces the starting column count so the column arrays and the table loop match the
            ' row count.
            _tableColumnCount = vwTableColumns.Count
            ReDim InvoiceTableColumnDisplayNames(vwTableColumns.Count - 1)
            ReDim InvoiceTableColumnNames(vwTableColumns.Count - 1)
            ReDim InvoiceTableDbColumnFieldNames(vwTableColumns.Count - 1)
            ReDim InvoiceTableDbTableNames(vwTableColumns.Count - 1)
            ReDim TableFieldTypes(vwTableColumns.Count - 1)
            ReDim InvoiceFieldDataTypes(vwTableColumns.Count - 1)
            ReDim InvoiceTableAnchorColumns(vwTableColumns.Count - 1)
            ReDim TableIconIndices(vwTableColumns.Count - 1)


            For x As Integer = 0 To vwTableColumns.Count - 1
                InvoiceTableColumnDisplayNames(x) = vwTableColumns.Item(x).Row(TemplateFieldConstants.TABLE_COLUMN_DISPLAY_NAME).ToString
                InvoiceTableColumnNames(x) = vwTableColumns.Item(x).Row(TemplateFieldConstants.TABLE_COLUMN_NAME).ToString
                InvoiceTableDbColumnFieldNames(x) = vwTableColumns.Item(x).Row(TemplateFieldConstants.TABLE_DB_COLUMN_NAME).ToString
                InvoiceTableDbTableNames(x) = vwTableColumns.Item(x).Row(TemplateFieldConstants.TABLE_DB_TABLE_NAME).ToString
                TableFieldTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldType.TableField
                ' Same type-text mapping as for header fields; unmatched text leaves the default
                ' enum value.
                Select Case vwTableColumns.Item(x).Row(TemplateFieldConstants.TABLE_DATA_TYPE).ToString
                    Case DBFieldConstants.DATATYPE_TEXT
                        InvoiceFieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text
                    Case DBFieldConstants.DATATYPE_DATETIME
                        InvoiceFieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.DateTime
                    Case DBFieldConstants.DATATYPE_CURRENCY
                        InvoiceFieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Currency
                    Case DBFieldConstants.DATATYPE_FLOAT
                        InvoiceFieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Decimal
                    Case DBFieldConstants.DATATYPE_IMAGE
                        InvoiceFieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Image
                    Case DBFieldConstants.DATATYPE_MULTILINETEXT
                        InvoiceFieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.MultiLineText
                    Case DBFieldConstants.DATATTYPE_NUMERIC
                        InvoiceFieldDataTypes(x) = PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Numeric
                End Select
                TableIconIndices(x) = Integer.Parse(vwTableColumns.Item(x).Row(TemplateFieldConstants.TABLE_ICON_INDEX).ToString)
                ' The anchor flag is read from the TABLE_IS_ICON column and converted to Boolean
                ' the same way as the keyword flag.
                InvoiceTableAnchorColumns(x) = vwTableColumns.Item(x).Row(TemplateFieldConstants.TABLE_IS_ICON)
            Next x

            ' Built only after the arrays are filled, so the collections hold the names just
            ' loaded, in the same order.
            InvoiceDisplayNameStrColl = New StringCollection
            InvoiceDisplayNameStrColl.AddRange(InvoiceDisplayNames)
            InvoiceFieldNameStrColl = New StringCollection
            InvoiceFieldNameStrColl.AddRange(InvoiceFieldNames)
            InvoiceTableDisplayNameStrColl = New StringCollection
            InvoiceTableDisplayNameStrColl.AddRange(InvoiceTableColumnDisplayNames)
            InvoiceTableNameStrColl = New StringCollection
            InvoiceTableNameStrColl.AddRange(InvoiceTableColumnNames)

            TrainerFields = New TrainerFieldCollection()
            Dim fld As TrainerField
            ' _fieldCount now equals the array length, so each loaded field gets one
            ' TrainerField, in the same order.
            For x As Integer = 0 To _fieldCount - 1
                fld = New TrainerField()
                fld.ID = InvoiceFieldNames(x)
                fld.DisplayName = InvoiceDisplayNames(x)
                fld.Name = InvoiceFieldNames(x)
                fld.DbFieldName = InvoiceDbFieldNames(x)
                fld.DbTableName = InvoiceDbTableNames(x)

                fld.FieldType = FieldTypes(x)
                fld.FieldDataType = FieldDataTypes(x)
                fld.IconIndex = IconIndices(x)

                fld.KeywordIndex = SearchKeyWordFlags(x)

                TrainerFields.Add(fld)
            Next x

            ' One TrainerColumn per column row, in row order, which GetInvoiceTableColumnIndex
            ' relies on.
            _table = New TrainerTable()
            For x As Integer = 0 To _tableColumnCount - 1
                Dim tableCol As TrainerColumn = New TrainerColumn()
                tableCol.ID = InvoiceTableColumnNames(x)
                tableCol.DisplayName = InvoiceTableColumnDisplayNames(x)
                tableCol.Name = InvoiceTableColumnNames(x)
                tableCol.FieldType = TableFieldTypes(x)
                tableCol.FieldDataType = InvoiceFieldDataTypes(x)
                tableCol.IconIndex = TableIconIndices(x)
                tableCol.DbFieldName = InvoiceTableDbColumnFieldNames(x)
                tableCol.DbTableName = InvoiceTableDbTableNames(x)
                tableCol.IsAnchor = InvoiceTableAnchorColumns(x)
                _table.Columns.Add(tableCol)
            Next x
        End Sub

#End Region

        ''' <summary>Payment Ref field index</summary>
        Public ReadOnly Property PaymentReferenceFieldIndex() As Integer
            Get
                ' Always returns 25 whatever was loaded, so indexing Fields with it needs at least
                ' 26 loaded fields.
                Return PayReferenceFieldIdx
            End Get
        End Property

        ''' <summary>Total Deposit field index</summary>
        Public ReadOnly Property FloatingFieldIndex() As Integer
            Get
                ' Always returns 12, independent of the loaded rows.
                Return FloatingFieldIdx
            End Get
        End Property

        Friend ReadOnly Property InvoiceFieldCount() As Integer
            Get
                ' After construction, this equals the number of header rows loaded.
                Return _fieldCount
            End Get
        End Property

        ''' <summary>First line total index</summary>
        Public ReadOnly Property StartFieldLineTotalIndex() As Integer
            Get
                ' Always returns 13, independent of the loaded rows.
                Return StartLineTotalIdx
            End Get
        End Property

        Public ReadOnly Property Fields() As TrainerFieldCollection
            Get
                Return TrainerFields
            End Get
        End Property

        Public ReadOnly Property Table() As TrainerTable
            Get
                Return _table
            End Get
        End Property


#Region "Public Functions"

        ''' <summary>
        ''' Case-insensitive search over the loaded field names; returns the display name at the
        ''' first matching index, or "UNKNOWN" when nothing matches.
        ''' </summary>
        Public Function GetDisplayName(ByVal sFieldName As String) As String

            For idx As Integer = 0 To InvoiceFieldNameStrColl.Count - 1
                If String.Compare(sFieldName, InvoiceFieldNameStrColl(idx), True) = 0 Then
                    Return InvoiceDisplayNameStrColl(idx)
                End If
            Next

            Return "UNKNOWN"

        End Function

        Public Function GetDisplayName(ByVal idx As Integer) As String
            ' Reads the shared array, so after another instance is constructed it reflects that
            ' instance's load.
            Return InvoiceDisplayNames(idx)
        End Function

        Public Function GetFieldName(ByVal idx As Integer) As String
            Return InvoiceFieldNames(idx)
        End Function

        Public Function GetFieldIndex(ByVal strFieldName As String) As Integer
            ' Delegates to TrainerFieldCollection.GetFieldIndex on this instance's fields.
            Return TrainerFields.GetFieldIndex(strFieldName)
        End Function

        Friend Function GetInvoiceTableColumnName(ByVal idx As Integer) As String
            Return InvoiceTableColumnNames(idx)
        End Function

        Friend Function GetInvoiceTableColumnIndex(ByVal strColumnName As String) As Integer
            ' Delegates to the column collection built in Initialize.
            Return _table.Columns.GetObjectIndex(strColumnName)
        End Function

        Friend Function GetInvoiceHeaderTable() As String
            Return _headerTable
        End Function


        Friend Function GetInvoiceLineTable() As String
            Return _lineTable
        End Function

        Friend Function GetInvoiceImageFieldName() As String
            Return _InvoiceImageFieldDisplayName
        End Function

        Public Function GetDisplayTableName(ByVal sFieldName As String) As String
            ' Walks the column-name collection in step with the display-name collection; both were
            ' filled from arrays sized to the column row count.
            For idx As Integer = 0 To InvoiceTableDisplayNameStrColl.Count - 1
                If String.Compare(sFieldName, InvoiceTableNameStrColl(idx), True) = 0 Then
                    Return InvoiceTableDisplayNameStrColl(idx)
                End If
            Next
            Return "UNKNOWN"
        End Function

        Public Function IsFloatingField(ByVal strField As String) As Boolean
            Select Case strField
                Case "VAT Percentage", "Total Discount", "Total Deposit", "Total VAT", "Total Amount (VAT excl.)", "Total Amount", _
                    "1: Line VAT Percentage", "1: Line Total VAT", "1: Line Total Amount (VAT excl.)", "1: Line Total Amount", _
                    "2: Line VAT Percentage", "2: Line Total VAT", "2: Line Total Amount (VAT excl.)", "2: Line Total Amount", _
                    "3: Line VAT Percentage", "3: Line Total VAT", "3: Line Total Amount (VAT excl.)", "3: Line Total Amount", _
                    "4: Line VAT Percentage", "4: Line Total VAT", "4: Line Total Amount (VAT excl.)", "4: Line Total Amount"
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        Public Function IsAnchorColumn(ByVal strCol As String) As Boolean
            ' Compares case-insensitively against each column ID and returns the first match's
            ' anchor flag, or False when none matches.
            For Each _col As TrainerColumn In _table.Columns
                If String.Compare(strCol, _col.ID, True) = 0 Then
                    Return _col.IsAnchor
                End If
            Next
            Return False
        End Function

#End Region

        ''' <summary>
        ''' Normalizes OCR text by field name. Payment references are reshaped into digit groups,
        ''' invoice and PO numbers and deposits have stray characters removed and must pass a
        ''' numeric or currency check, and other names only lose Chr(127) and apostrophes. A Nothing
        ''' _field throws NullReferenceException on its first Length or Replace.
        ''' </summary>
        Friend Shared Function CleanupField(ByVal _name As String, ByVal _field As String) As String
            Select Case _name
                Case "Payment reference"
                    Dim strField As String = _field
                    ' From the first digit, takes 3 characters, skips one, takes 4, skips one and
                    ' takes 5, joining the groups with "/". For example, "ref 123 4567 89012" has
                    ' its first digit at index 4 and gives "123/4567/89012".
                    For _ff As Integer = 0 To strField.Length - 1
                        If Char.IsDigit(strField.Chars(_ff)) Then
                            ' If the text after the first digit is too short, Substring throws
                            ' ArgumentOutOfRangeException, which is swallowed, so _field keeps its
                            ' original value.
                            Try
                                _field = strField.Substring(_ff, 3) & "/" & strField.Substring(_ff + 4, 4) & "/" & strField.Substring(_ff + 9, 5)
                            Catch
                            End Try
                            Exit For
                        End If
                    Next _ff
                    ' Counts asterisks in the original text; more than one blanks the result,
                    ' whatever the reshaping produced.
                    Dim iCount As Integer = 0
                    For iX As Integer = 0 To strField.Length - 1
                        If strField.Chars(iX) = "*"c Then iCount += 1
                    Next
                    If iCount > 1 Then
                        _field = ""
                    End If

                Case "Invoice number", "Invoice po number"
                    ' Lowercases first, so "Nr." is also removed and the later "o" to "0" mapping
                    ' covers capital O.
                    _field = _field.ToLower.Replace("nr.", "")
                    _field = _field.Replace("~", "")
                    _field = _field.Replace("|", "l")
                    _field = _field.Replace("[", "l")
                    _field = _field.Replace("]", "1")
                    _field = _field.Replace(":", "")
                    _field = _field.Replace("}", "")
                    _field = _field.Replace("{", "")
                    ' The Chr(127)+"/" pair is removed before lone Chr(127), so the slash goes
                    ' with its sign.
                    _field = _field.Replace(Chr(127) & "/", "") 'remove sell sign
                    _field = _field.Replace(Chr(127), "") 'remove sell sign
                    _field = _field.Replace("'", "")
                    _field = _field.Replace("?", "")
                    _field = _field.Replace(";", "")
                    ' The separator stripping and look-alike mapping run only when
                    ' OcrFieldMgr.IsNumeric accepts the text with argument 60; otherwise the
                    ' result is "". Because there is no trim, surrounding spaces survive; for
                    ' example, "Nr. 12.345" becomes " 12345" if accepted.
                    If OcrFieldMgr.IsNumeric(_field, 60) Then
                        _field = _field.Replace(".", "")
                        _field = _field.Replace(",", "")
                        _field = _field.Replace("o", "0")
                        _field = _field.Replace("?", "0")
                        _field = _field.Replace(Chr(127), "11")
                        _field = _field.Replace("$", "3")
                        _field = _field.Replace(")", "")
                        _field = _field.Replace("(", "")
                    Else
                        _field = ""
                    End If
                ' Uses the same character cleanup without lowercasing or removing "nr.". The empty
                ' Then branch keeps the text when OcrFieldMgr.IsCurrency accepts it with argument
                ' 100, and otherwise the text is blanked.
                Case "Deposit", "DepositBack"
                    _field = _field.Replace("?", "")
                    _field = _field.Replace("~", "")
                    _field = _field.Replace("|", "l")
                    _field = _field.Replace("[", "l")
                    _field = _field.Replace(":", "")
                    _field = _field.Replace("}", "")
                    _field = _field.Replace("{", "")
                    _field = _field.Replace(Chr(127), "")
                    _field = _field.Replace("'", "")
                    If OcrFieldMgr.IsCurrency(_field, 100) Then
                    Else
                        _field = ""
                    End If
                Case Else
                    ' Any other field name only loses Chr(127) and apostrophes.
                    _field = _field.Replace(Chr(127), "") 'remove sell sign
                    _field = _field.Replace("'", "")
            End Select
            Return _field
        End Function
    End Class

    ''' <summary>
    ''' Adds a database field and table mapping, field and data types, an icon number and a keyword
    ''' flag to the identity that TrainerObject holds.
    ''' </summary>
    Public Class TrainerField
        Inherits TrainerObject
        Implements ICloneable
        Private _dbFieldName As String
        Private _dbTableName As String
        Private _fieldType As OcrFieldType
        Private _iconIdx As Integer
        Private _bKeyWord As Boolean
        Private _fieldDataType As OcrFieldDataType
        ''' <summary>
        ''' Friend, so only code in this assembly creates blank fields, as the managers' Initialize
        ''' methods do.
        ''' </summary>
        Friend Sub New()
        End Sub
        ''' <summary>
        ''' Copies ID, Name, the database table and field, the field type and the data type from
        ''' fld; passing Nothing throws NullReferenceException.
        ''' </summary>
        Public Sub New(ByVal fld As TrainerField)
            Me.ID = fld.ID
            Me.Name = fld.Name
            _dbTableName = fld.DbTableName
            _dbFieldName = fld.DbFieldName
            _fieldType = fld.FieldType
            _fieldDataType = fld.FieldDataType
        End Sub
        Public Property DbFieldName() As String
            Get
                Return _dbFieldName
            End Get
            Set(ByVal Value As String)
                _dbFieldName = Value
            End Set
        End Property
        Public Property DbTableName() As String
            Get
                Return _dbTableName
            End Get
            Set(ByVal Value As String)
                _dbTableName = Value
            End Set
        End Property
        Public Property FieldType() As OcrFieldType
            Get
                Return _fieldType
            End Get
            Set(ByVal Value As OcrFieldType)
                _fieldType = Value
            End Set
        End Property
        Public Property FieldDataType() As OcrFieldDataType
            Get
                Return _fieldDataType
            End Get
            Set(ByVal Value As OcrFieldDataType)
                _fieldDataType = Value
            End Set
        End Property
        ''' <summary>
        ''' Holds the Boolean flag that the managers copy from SearchKeyWordFlags.
        ''' </summary>
        Public Property KeywordIndex() As Boolean
            Get
                Return _bKeyWord
            End Get
            Set(ByVal Value As Boolean)
                _bKeyWord = Value
            End Set
        End Property
        Public Property IconIndex() As Integer
            Get
                Return _iconIdx
            End Get
            Set(ByVal Value As Integer)
                _iconIdx = Value
            End Set
        End Property

#Region "ICloneable Members"
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            ' MemberwiseClone makes a shallow copy. Every field here and in TrainerObject is a
            ' string, enum, Integer or Boolean, so assigning a property on the clone leaves the
            ' source unchanged.
            Return Me.MemberwiseClone
        End Function

        Public Function Clone() As TrainerField
            ' Typed version of the same shallow copy, so callers need no cast.
            Return DirectCast(Me.MemberwiseClone, TrainerField)
        End Function
#End Region
    End Class


End Namespace

' Builds a fixed trainer field set for documents from parallel shared arrays: thirteen header
' fields and five table columns. The constructor calls Initialize, which turns each array index
' into one TrainerField or TrainerColumn, so the entries at one index in every array describe the
' same field. Lookup methods then answer by name or by index. Some read the arrays directly, some
' read StringCollection copies made in Initialize, and some read the built Fields and Table. The
' arrays are Shared, so every instance reads the same arrays, while each instance builds its own
' collections and field objects.
Imports PELMEVEL.WebScan.Lib
Imports System.Collections.Specialized

Namespace TrainerLib

    Public Class DocumentFieldMgr
#Region "Document Contractor Header Fields Declarations"
        ''' <summary>
        ''' Each header array holds 13 entries, aligned by index. _fieldCount must equal that
        ''' length, or building the fields throws or skips entries.
        ''' </summary>
        Friend Shared DocumentDisplayNames() As String = {"", "", "", "", "", "", "", "", "", "", "", "", ""}

        ''' <summary>Field names/ID's aligning with Display names index</summary>
        Friend Shared DocumentFieldNames() As String = {"", "", "", "", "", "", "", "", "", "", "", "", ""}
        Friend Shared DocumentDbFieldNames() As String = {"", "", "", "", "", "", "", "", "", "", "", "", ""}
        Friend Shared DocumentDbTableNames() As String = {"", "", "", "", "", "", "", "", "", "", "", "", ""}
        ''' <summary>
        ''' Every header entry is IndividualField, which sets header fields apart from the
        ''' TableField columns below.
        ''' </summary>
        Friend Shared FieldTypes() As PELMEVEL.WebScan.TemplateManagement.OcrFieldType = { _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.IndividualField}
        ''' <summary>
        ''' Per-field data type copied into TrainerField.FieldDataType; index 3 is DateTime and the
        ''' others are Text.
        ''' </summary>
        Friend Shared FieldDataTypes() As PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType = { _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.DateTime, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text}
        ''' <summary>
        ''' Copied into TrainerField.KeywordIndex by Initialize; only index 2 is True.
        ''' </summary>
        Friend Shared SearchKeyWordFlags() As Boolean = {False, False, True, False, False, False, False, False, False, False, False, False, False}
        ''' <summary>
        ''' Icon number per header field: index 3, the DateTime entry, uses icon 1 and the rest use
        ''' 0.
        ''' </summary>
        Friend Shared IconIndices() As Integer = {0, 0, 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0}
        Friend Shared KeyFieldFlags() As Boolean = {False, False, True, False, False, False, False, False, False, False, False, False, False}
#End Region

#Region "Document Contractor Table Fields Config"
        ''' <summary>
        ''' Each table column array holds 5 entries, matching _tableColumnCount.
        ''' </summary>
        Friend Shared DocumentTableColumnDisplayNames() As String = {"", "", "", "", ""}
        Friend Shared DocumentTableColumnNames() As String = {"", "", "", "", ""}
        Friend Shared DocumentTableDbColumnFieldNames() As String = {"", "", "", "", ""}
        Friend Shared DocumentTableDbTableNames() As String = {"", "", "", "", ""}
        ''' <summary>
        ''' Every column is typed TableField, which sets table columns apart from the
        ''' IndividualField header entries.
        ''' </summary>
        Friend Shared TableFieldTypes() As PELMEVEL.WebScan.TemplateManagement.OcrFieldType = { _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.TableField, PELMEVEL.WebScan.TemplateManagement.OcrFieldType.TableField, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.TableField, PELMEVEL.WebScan.TemplateManagement.OcrFieldType.TableField, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldType.TableField}
        ''' <summary>
        ''' Data types for the five table columns, all Text; only the table loop in Initialize reads
        ''' this array.
        ''' </summary>
        Friend Shared DocumentFieldDataTypes() As PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType = { _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text, _
            PELMEVEL.WebScan.TemplateManagement.OcrFieldDataType.Text}
        ''' <summary>
        ''' Every table column uses icon 2.
        ''' </summary>
        Friend Shared TableIconIndices() As Integer = {2, 2, 2, 2, 2}
        ''' <summary>
        ''' New Boolean(4) gives upper bound 4, so there are five elements, all False. As a result,
        ''' no column is built as an anchor and IsAnchorColumn returns False for every known column.
        ''' </summary>
        Friend Shared DocumentTableAnchorColumns() As Boolean = New Boolean(4) {}
#End Region

#Region "Document Contractor Variables Declarations"
        Private _headerTable As String
        Private _lineTable As String
        Private TrainerFields As TrainerFieldCollection
        ''' <summary>
        ''' Copies of the name arrays, made once in Initialize, that the name-based lookups search.
        ''' </summary>
        Private DocumentDisplayNameStrColl As StringCollection
        Private DocumentFieldNameStrColl As StringCollection
        Private DocumentTableDisplayNameStrColl As StringCollection
        Private DocumentTableNameStrColl As StringCollection
        Private _DocumentImageFieldDisplayName As String
        Private _table As TrainerTable
        ''' <summary>
        ''' Loop bound for the header build in Initialize; a value above the array length throws
        ''' IndexOutOfRangeException there.
        ''' </summary>
        Private _fieldCount As Integer = 13
        Private _tableColumnCount As Integer = 5
#End Region

#Region "Document Contractor Constructors"
        Public Sub New()
            Initialize()
        End Sub
#End Region

#Region "Private Functions"
        ''' <summary>
        ''' Initializes the DocumentFieldMgr class
        ''' </summary>
        Private Sub Initialize()
            ' Names come from TemplateFieldConstants and are returned unchanged by the Get...Table
            ' and image-field getters.
            _headerTable = TemplateFieldConstants.DOCUMENT_HEADER_TABLE
            _lineTable = TemplateFieldConstants.DOCUMENT_LINE_TABLE
            _DocumentImageFieldDisplayName = TemplateFieldConstants.DOCUMENT_IMAGE_FIELD_DISPLAY_NAME

            ' Each collection is filled in array order, so an index found in the field-name
            ' collection also picks the matching display name.
            DocumentDisplayNameStrColl = New StringCollection
            DocumentDisplayNameStrColl.AddRange(DocumentDisplayNames)
            DocumentFieldNameStrColl = New StringCollection
            DocumentFieldNameStrColl.AddRange(DocumentFieldNames)
            DocumentTableDisplayNameStrColl = New StringCollection
            DocumentTableDisplayNameStrColl.AddRange(DocumentTableColumnDisplayNames)
            DocumentTableNameStrColl = New StringCollection
            DocumentTableNameStrColl.AddRange(DocumentTableColumnNames)

            TrainerFields = New TrainerFieldCollection()
            Dim fld As TrainerField
            For x As Integer = 0 To _fieldCount - 1
                fld = New TrainerField()
                ' ID and Name both take the field name, so lookups by either property use the same
                ' key.
                fld.ID = DocumentFieldNames(x)
                fld.DisplayName = DocumentDisplayNames(x)
                fld.Name = DocumentFieldNames(x)
                fld.DbFieldName = DocumentDbFieldNames(x)
                fld.DbTableName = DocumentDbTableNames(x)

                fld.FieldType = FieldTypes(x)
                fld.FieldDataType = FieldDataTypes(x)
                fld.IconIndex = IconIndices(x)

                fld.KeywordIndex = SearchKeyWordFlags(x)

                TrainerFields.Add(fld)
            Next x

            ' Builds the table columns the same way, one column per index, including the anchor
            ' flag.
            _table = New TrainerTable()
            For x As Integer = 0 To _tableColumnCount - 1
                Dim tableCol As TrainerColumn = New TrainerColumn()
                tableCol.ID = DocumentTableColumnNames(x)
                tableCol.DisplayName = DocumentTableColumnDisplayNames(x)
                tableCol.Name = DocumentTableColumnNames(x)
                tableCol.FieldType = TableFieldTypes(x)
                tableCol.FieldDataType = DocumentFieldDataTypes(x)
                tableCol.IconIndex = TableIconIndices(x)
                tableCol.DbFieldName = DocumentTableDbColumnFieldNames(x)
                tableCol.DbTableName = DocumentTableDbTableNames(x)
                tableCol.IsAnchor = DocumentTableAnchorColumns(x)
                _table.Columns.Add(tableCol)
            Next x

        End Sub
#End Region

        ''' <summary>
        ''' Returns the configured count, not a count taken from Fields.
        ''' </summary>
        Friend ReadOnly Property DocumentFieldCount() As Integer
            Get
                Return _fieldCount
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


#Region "Property Functions"

        ''' <summary>
        ''' Compares case-insensitively (ignoreCase True) and returns the display name at the first
        ''' matching index. For example, "FOO" finds a field named "foo" and returns its display
        ''' name; a name with no match returns "UNKNOWN".
        ''' </summary>
        Public Function GetDisplayName(ByVal sFieldName As String) As String

            For idx As Integer = 0 To DocumentFieldNameStrColl.Count - 1
                If String.Compare(sFieldName, DocumentFieldNameStrColl(idx), True) = 0 Then
                    Return DocumentDisplayNameStrColl(idx)
                End If
            Next

            Return "UNKNOWN"

        End Function

        Public Function GetDisplayName(ByVal idx As Integer) As String
            ' An index outside 0 to 12 throws IndexOutOfRangeException.
            Return DocumentDisplayNames(idx)
        End Function

        Public Function GetFieldName(ByVal idx As Integer) As String
            Return DocumentFieldNames(idx)
        End Function

        Friend Function GetFieldIndex(ByVal strFieldName As String) As Integer
            ' Delegates to TrainerFieldCollection.GetFieldIndex on the fields built in Initialize.
            Return TrainerFields.GetFieldIndex(strFieldName)
        End Function

        Friend Function GetDocumentTableColumnName(ByVal idx As Integer) As String
            Return DocumentTableColumnNames(idx)
        End Function

        Friend Function GetDocumentTableColumnIndex(ByVal strColumnName As String) As Integer
            ' Delegates to the column collection of the table built in Initialize.
            Return _table.Columns.GetObjectIndex(strColumnName)
        End Function

        Friend Function GetDocumentHeaderTable() As String
            Return _headerTable
        End Function


        Friend Function GetDocumentLineTable() As String
            Return _lineTable
        End Function

        Friend Function GetDocumentImageFieldName() As String
            Return _DocumentImageFieldDisplayName
        End Function

        Public Function GetDisplayTableName(ByVal sFieldName As String) As String
            ' The loop is bounded by the display-name collection but compares against the name
            ' collection; both come from five-element arrays, so their lengths agree.
            For idx As Integer = 0 To DocumentTableDisplayNameStrColl.Count - 1
                If String.Compare(sFieldName, DocumentTableNameStrColl(idx), True) = 0 Then
                    Return DocumentTableDisplayNameStrColl(idx)
                End If
            Next
            Return "UNKNOWN"

        End Function

        Public Function IsAnchorColumn(ByVal strCol As String) As Boolean
            ' Compares case-insensitively against each column ID, which Initialize set to the
            ' column name. It returns the first match's anchor flag, and False when no column
            ' matches.
            For Each _col As TrainerColumn In _table.Columns
                If String.Compare(strCol, _col.ID, True) = 0 Then
                    Return _col.IsAnchor
                End If
            Next
            Return False
        End Function

#End Region

    End Class

End Namespace

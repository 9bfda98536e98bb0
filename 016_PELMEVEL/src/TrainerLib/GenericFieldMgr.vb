' Builds a fixed catalogue of nine header fields and five line-table columns for OCR training, and
' answers name lookups against it. The constructor calls Initialize once. Initialize reads the
' header-table, line-table and image-field names from resources and copies the internal and
' display name pairs into string collections. It then creates one TrainerField per header index
' and one TrainerColumn per column index. Every array in a group is read at the same index, so
' position i in each array describes the same field or column. Lookups by name compare ignoring
' case and fall back to "UNKNOWN" or False; lookups by index read the shared arrays directly.
Namespace TrainerLib
'''<summary>
'''  Fields used for training the application for OCR. 
'''</summary>
Public Class GenericFieldMgr

    ''' <summary>
    ''' All setup happens in Initialize. By the time it runs, the instance field initializers have
    ''' already set the field count to 9 and the column count to 5, and these values bound both
    ''' loops.
    ''' </summary>
    Sub New()
        Initialize()
    End Sub
    Private Sub Initialize()
        ' GetDocumentHeaderTable, GetDocumentLineTable and GetDocumentImageFieldName return these
        ' three values unchanged; the resources are read once here, not on each call.
        m_strDocumentHeaderTable = My.Resources.str_document_table
        m_strDocumentLineTable = My.Resources.str_lines_tbl
        m_strImageFieldName = My.Resources.str_image_field


        ' The name collections are filled from the shared arrays at this point. The string-based
        ' lookups later search this copy, while GetDisplayName(idx) and GetFieldName read the
        ' arrays live.
        m_DispNames = New Specialized.StringCollection
        m_DispNames.AddRange(DocumentDisplayNames)
        m_InternalNames = New Specialized.StringCollection
        m_InternalNames.AddRange(DocumentFieldNames)

        m_DispTableColumnNames = New Specialized.StringCollection
        m_DispTableColumnNames.AddRange(DocumentTableColumnDisplayNames)
        m_InternalTableColumnNames = New Specialized.StringCollection
        m_InternalTableColumnNames.AddRange(DocumentTableColumnNames)

        m_FieldCollection = New TrainerFieldCollection
        ' Reads index i from eight parallel arrays. Each must hold at least
        ' m_iNumberOfDocumentFields entries in the same order, or the loop throws
        ' IndexOutOfRangeException. ID and Name both take the internal name.
        For i As Integer = 0 To m_iNumberOfDocumentFields - 1
            Dim fld As New TrainerField
            fld.ID = DocumentFieldNames(i)
            fld.DisplayName = DocumentDisplayNames(i)
            fld.Name = DocumentFieldNames(i)

            fld.DbFieldName = DocumentDbFieldNames(i)
            fld.DbTableName = DocumentDbTableNames(i)
            ' With the arrays as listed, every header field is an IndividualField with icon 0.
            ' Only index 2, the date field, is DateTime; the others are Text.
            fld.FieldType = FieldTypes(i)
            fld.FieldDataType = FieldDataTypes(i)
            fld.IconIndex = IconIndices(i)
            fld.KeywordIndex = SearchKeyWordFlags(i)
            m_FieldCollection.Add(fld)

        Next

        ' init table
        m_Table = New TrainerTable
        ' The same parallel-array rule applies to the eight column arrays, each at least
        ' m_iNumberOfDocumentColumns long. Column data types come from DocumentFieldDataTypes,
        ' which has five entries, one per column.
        For i As Integer = 0 To m_iNumberOfDocumentColumns - 1
            Dim col As New TrainerColumn
            col.ID = DocumentTableColumnNames(i)
            col.DisplayName = DocumentTableColumnDisplayNames(i)
            col.Name = DocumentTableColumnNames(i)

            col.FieldType = TableFieldTypes(i)
            col.FieldDataType = DocumentFieldDataTypes(i)
            col.IconIndex = TableIconIndices(i)
            col.DbFieldName = DocumentTableDbColumnFieldNames(i)
            col.DbTableName = DocumentTableDbTableNames(i)
            col.IsAnchor = DocumentTableAnchorColumns(i)
            m_Table.Columns.Add(col)
        Next
    End Sub

    ''' <summary>
    ''' Returns the configured count, not m_FieldCollection's size, so fields added later through
    ''' Fields are not reflected here.
    ''' </summary>
    Friend ReadOnly Property DocumentFieldCount() As Integer
        Get
            Return m_iNumberOfDocumentFields
        End Get
    End Property
    ''' <summary>
    ''' Fields and Table return the same instances on every call. Changes a caller makes to them
    ''' persist in this manager and are seen by GetFieldIndex, GetDocumentTableColumnIndex and
    ''' IsAnchorColumn.
    ''' </summary>
    Public ReadOnly Property Fields() As TrainerFieldCollection
        Get
            Return m_FieldCollection
        End Get
    End Property
    Public ReadOnly Property Table() As TrainerTable
        Get
            Return m_Table
        End Get
    End Property

    ''' <summary>
    ''' Walks the internal names linearly, comparing with String.Compare ignoring case, and returns
    ''' the display name at the same index. When nothing matches, it returns the literal UNKNOWN.
    ''' </summary>
    Public Function GetDisplayName(ByVal sFieldName As String) As String
        For i As Integer = 0 To m_InternalNames.Count - 1
            If String.Compare(sFieldName, m_InternalNames(i), True) = 0 Then
                Return m_DispNames(i)
            End If
        Next
        Return "UNKNOWN"
    End Function
    ''' <summary>
    ''' The index-based overloads read the shared arrays directly, so an index outside 0..8 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Function GetDisplayName(ByVal idx As Integer) As String
        Return DocumentDisplayNames(idx)
    End Function
    Public Function GetFieldName(ByVal idx As Integer) As String
        Return DocumentFieldNames(idx)
    End Function


    ''' <summary>
    ''' Delegates to the field collection's own lookup; Initialize added the fields in array order,
    ''' so collection order matches the arrays.
    ''' </summary>
    Friend Function GetFieldIndex(ByVal strFieldName As String) As Integer

        Return m_FieldCollection.GetFieldIndex(strFieldName)
    End Function
    ''' <summary>
    ''' Reads the shared column-name array directly, so an index outside 0..4 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Friend Function GetDocumentTableColumnName(ByVal idx As Integer) As String
        Return DocumentTableColumnNames(idx)
    End Function
    Friend Function GetDocumentTableColumnIndex(ByVal strColumnName As String) As Integer
        Return m_Table.Columns.GetObjectIndex(strColumnName)
    End Function
    Friend Function GetDocumentHeaderTable() As String
        Return m_strDocumentHeaderTable
    End Function
    Friend Function GetDocumentLineTable() As String
        Return m_strDocumentLineTable

    End Function
    Friend Function GetDocumentImageFieldName() As String
        Return m_strImageFieldName
    End Function
    ''' <summary>
    ''' Loops to the display-column count but compares against the internal-column collection at the
    ''' same index, so the two collections must stay the same length. Returns UNKNOWN when no
    ''' internal column name matches ignoring case.
    ''' </summary>
    Public Function GetDisplayTableName(ByVal sFieldName As String) As String
        For i As Integer = 0 To m_DispTableColumnNames.Count - 1
            If String.Compare(sFieldName, m_InternalTableColumnNames(i), True) = 0 Then
                Return m_DispTableColumnNames(i)
            End If
        Next
        Return "UNKNOWN"
    End Function
    ''' <summary>
    ''' Matches each column's ID, which Initialize set to the internal column name, ignoring case;
    ''' an unknown name gives False. With DocumentTableAnchorColumns all False, every built column
    ''' reports False unless a caller changes IsAnchor through Table.
    ''' </summary>
    Public Function IsAnchorColumn(ByVal strCol As String) As Boolean
        For Each col As TrainerColumn In m_Table.Columns
            If String.Compare(strCol, col.ID, True) = 0 Then
                Return col.IsAnchor
            End If
        Next
        Return False
    End Function

#Region " Document Fields Naming: "

    ''' <summary>
    ''' The arrays in this region are indexed in parallel: position i of every header array
    ''' describes one field, and position i of every column array describes one column. Reordering
    ''' or resizing one array without the others pairs names with the wrong types and database
    ''' mappings.
    ''' </summary>
    Friend Shared DocumentDisplayNames As String() = _
           {My.Resources.str_invoice_no_display, My.Resources.str_customer_display, _
           My.Resources.str_date_display, My.Resources.str_purchase_order, _
           My.Resources.str_comment_display, My.Resources.str_total_pages_display, My.Resources.fldTotal, _
           My.Resources.fldTax1, My.Resources.fldTax2}
    Friend Shared DocumentFieldNames As String() = _
           {My.Resources.str_invoice_no, My.Resources.str_customer, My.Resources.str_invoice_date, _
           My.Resources.str_purchase_ord, My.Resources.str_comment, My.Resources.str_total_pages, My.Resources.fldTotal, _
           My.Resources.fldTax1, My.Resources.fldTax2}

      Friend Shared DocumentDbFieldNames As String() = _
          {My.Resources.str_invoice_no_db, My.Resources.str_customer_db, My.Resources.str_invoice_date_db, _
           My.Resources.str_purchase_ord_db, My.Resources.str_comment_db, My.Resources.str_total_pages_db, My.Resources.fldTotal, _
           My.Resources.fldTax1, My.Resources.fldTax2}
    ''' <summary>
    ''' Every header field maps to the same str_document_table resource that Initialize stores as
    ''' the header table name.
    ''' </summary>
    Friend Shared DocumentDbTableNames As String() = _
          {My.Resources.str_document_table, My.Resources.str_document_table, My.Resources.str_document_table, _
           My.Resources.str_document_table, My.Resources.str_document_table, My.Resources.str_document_table, My.Resources.str_document_table, My.Resources.str_document_table, My.Resources.str_document_table}
    Friend Shared FieldTypes As WebScan.TemplateManagement.OcrFieldType() = _
          {WebScan.TemplateManagement.OcrFieldType.IndividualField, WebScan.TemplateManagement.OcrFieldType.IndividualField, _
           WebScan.TemplateManagement.OcrFieldType.IndividualField, WebScan.TemplateManagement.OcrFieldType.IndividualField, WebScan.TemplateManagement.OcrFieldType.IndividualField, _
           WebScan.TemplateManagement.OcrFieldType.IndividualField, WebScan.TemplateManagement.OcrFieldType.IndividualField, WebScan.TemplateManagement.OcrFieldType.IndividualField, WebScan.TemplateManagement.OcrFieldType.IndividualField}
    Friend Shared FieldDataTypes As WebScan.TemplateManagement.OcrFieldDataType() = _
      {WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.DateTime, _
       WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text}


    Friend Shared SearchKeyWordFlags As Boolean() = _
   {False, False, False, False, False, False, False, False, False}
    Friend Shared IconIndices As Integer() = _
        {0, 0, 0, 0, 0, 0, 0, 0, 0}

    Friend Shared KeyFieldFlags As Boolean() = _
   {False, False, False, False, False, False, False, False, False}
    Friend Shared DocumentTableColumnDisplayNames As String() = _
         {My.Resources.str_document_table_column_1_display, My.Resources.str_document_table_column_2_display, My.Resources.str_document_table_column_3_display, _
          My.Resources.str_document_table_column_4_display, My.Resources.str_document_table_column_5_display}
    Friend Shared DocumentTableColumnNames As String() = _
          {My.Resources.str_document_table_column_1, My.Resources.str_document_table_column_2, My.Resources.str_document_table_column_3, _
          My.Resources.str_document_table_column_4, My.Resources.str_document_table_column_5}
    Friend Shared DocumentTableDbColumnFieldNames As String() = _
   {My.Resources.str_document_table_column_1_db, My.Resources.str_document_table_column_2_db, My.Resources.str_document_table_column_3_db, _
          My.Resources.str_document_table_column_4_db, My.Resources.str_document_table_column_5_db}
    Friend Shared DocumentTableDbTableNames As String() = _
     {My.Resources.str_document_table_lines, My.Resources.str_document_table_lines, My.Resources.str_document_table_lines, _
          My.Resources.str_document_table_lines, My.Resources.str_document_table_lines}
    Friend Shared TableFieldTypes As WebScan.TemplateManagement.OcrFieldType() = _
          {WebScan.TemplateManagement.OcrFieldType.TableField, WebScan.TemplateManagement.OcrFieldType.TableField, _
           WebScan.TemplateManagement.OcrFieldType.TableField, WebScan.TemplateManagement.OcrFieldType.TableField, WebScan.TemplateManagement.OcrFieldType.TableField}
    Friend Shared DocumentFieldDataTypes As WebScan.TemplateManagement.OcrFieldDataType() = _
      {WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text, WebScan.TemplateManagement.OcrFieldDataType.Text}
    Friend Shared TableIconIndices As Integer() = _
        {2, 2, 2, 2, 2}
    Friend Shared DocumentTableAnchorColumns As Boolean() = _
{False, False, False, False, False}
#End Region

 
    ''' <summary>
    ''' These counts drive the Initialize loops and must not exceed the lengths of the matching
    ''' arrays: 9 header entries and 5 column entries.
    ''' </summary>
    Private m_iNumberOfDocumentFields As Integer = 9
    Private m_iNumberOfDocumentColumns As Integer = 5

    Private m_strDocumentHeaderTable As String
    Private m_strDocumentLineTable As String


    Private m_strImageFieldName As String

    Private m_FieldCollection As TrainerFieldCollection
    Private m_DispNames As Specialized.StringCollection
    Private m_InternalNames As Specialized.StringCollection
    Private m_DispTableColumnNames As Specialized.StringCollection
    Private m_InternalTableColumnNames As Specialized.StringCollection

    Private m_Table As TrainerTable
End Class
End Namespace

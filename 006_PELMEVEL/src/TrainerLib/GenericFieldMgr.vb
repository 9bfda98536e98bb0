' Builds the fixed field layout of a generic document: nine header fields and one line-item table
' of five columns, described by TrainerField and TrainerColumn objects. Each property of a field
' comes from a set of parallel shared arrays, where position i in every array describes the same
' field. The arrays must therefore keep the same order, and their lengths must match the two count
' fields. After construction, the instance answers lookups: display names by system name or index,
' table column names and indices, anchor checks, and the names of the header table, line table and
' image field.
Imports PELMEVEL.Xml
Imports PELMEVEL.Common

Namespace TrainerLib
    Partial Public Class GenericFieldMgr
        ' Result tables of a generic document: the header fields and the lines.
        Friend Const DocumentHeaderTable As String = "DocumentHeader"
        Friend Const DocumentTable As String = "DocumentLine"
        ''' <summary>
        ''' Instance copies of the two constants and of the image field name, returned by the Get
        ''' methods near the end.
        ''' </summary>
        Private m_strDocumentHeaderTable As String
        Private m_strDocumentLineTable As String
        Private m_DocumentFields As TrainerFieldCollection
        ''' <summary>
        ''' StringCollection copies of the shared name arrays, taken in Initialize. The string
        ''' lookups use these copies, while the index lookups read the shared arrays directly, so
        ''' later changes to the shared arrays reach only the index lookups.
        ''' </summary>
        Private m_DocumentDisplayNames As System.Collections.Specialized.StringCollection
        Private m_DocumentFieldNames As System.Collections.Specialized.StringCollection
        Private m_DocumentTableDisplayNames As System.Collections.Specialized.StringCollection
        Private m_DocumentTableFieldNames As System.Collections.Specialized.StringCollection
        Private m_strDocumentImageDbField As String
        ''' <summary>
        ''' Loop bounds for Initialize. They must equal the length of the header arrays (9) and of
        ''' the table arrays (5), or the loops run past the end or skip entries.
        ''' </summary>
        Private m_iDocumentFieldCount As Integer = 9
        Private m_iDocumentTableFieldCount As Integer = 5
        Private m_obDocumentTable As TrainerTable

        Public Sub New()
            Initialize()
        End Sub

        ''' <summary>
        ''' Shared field initializers run before any instance is constructed, so the arrays are
        ''' already filled when they are read here.
        ''' </summary>
        Private Sub Initialize()
            m_strDocumentHeaderTable = GenericFieldMgr.DocumentHeaderTable
            m_strDocumentLineTable = GenericFieldMgr.DocumentTable
            m_strDocumentImageDbField = DbFields.DocumentDb.Document_ImageFilePath

            ' initialize display names
            m_DocumentDisplayNames = New System.Collections.Specialized.StringCollection()
            m_DocumentDisplayNames.AddRange(GenericFieldMgr.DocumentDisplayNames)

            ' initialize field system names
            m_DocumentFieldNames = New System.Collections.Specialized.StringCollection()
            m_DocumentFieldNames.AddRange(GenericFieldMgr.DocumentFieldNames)

            ' initialize table display names
            m_DocumentTableDisplayNames = New System.Collections.Specialized.StringCollection()
            m_DocumentTableDisplayNames.AddRange(GenericFieldMgr.DocumentTableColumnDisplayNames)

            ' initialize table field system names
            m_DocumentTableFieldNames = New System.Collections.Specialized.StringCollection()
            m_DocumentTableFieldNames.AddRange(GenericFieldMgr.DocumentTableColumnNames)

            ' initialize fields
            m_DocumentFields = New TrainerFieldCollection()
            ' Field i takes entry i from each header array. For example, i = 2 gives the
            ' DocumentDate name, Strings.DocumentDateString, column DocumentDb.DocumentDate in
            ' DocumentDb.TableDbName, and data type DateTime, the only header field that is not
            ' Text.
            For i As Integer = 0 To m_iDocumentFieldCount - 1
                Dim field As New TrainerField()
                field.ID = GenericFieldMgr.DocumentFieldNames(i)
                field.DisplayName = GenericFieldMgr.DocumentDisplayNames(i)
                ' ID and Name receive the same system name, so lookups by either one see the same
                ' string.
                field.Name = GenericFieldMgr.DocumentFieldNames(i)
                field.DbFieldName = GenericFieldMgr.DocumentDbFieldNames(i)
                field.DbTableName = GenericFieldMgr.DocumentDbTableNames(i)
                field.FieldType = GenericFieldMgr.FieldTypes(i)
                field.FieldDataType = GenericFieldMgr.FieldDataTypes(i)
                field.IconIndex = GenericFieldMgr.IconIndices(i)
                ' SearchKeyWordFlags has no initializer values, so each field gets False here.
                ' IconIndices is likewise empty, so each header field gets icon 0.
                field.KeywordIndex = GenericFieldMgr.SearchKeyWordFlags(i)
                m_DocumentFields.Add(field)
            Next

            ' initialize tables
            m_obDocumentTable = New TrainerTable()
            ' Columns follow the same pattern with the five table arrays. Each column gets type
            ' TableField, data type Text, icon 2 and the DocumentItemDb table.
            For j As Integer = 0 To m_iDocumentTableFieldCount - 1
                Dim column As New TrainerColumn()
                column.ID = GenericFieldMgr.DocumentTableColumnNames(j)
                column.DisplayName = GenericFieldMgr.DocumentTableColumnDisplayNames(j)
                column.Name = GenericFieldMgr.DocumentTableColumnNames(j)
                column.FieldType = GenericFieldMgr.TableFieldTypes(j)
                column.FieldDataType = GenericFieldMgr.DocumentFieldDataTypes(j)
                column.IconIndex = GenericFieldMgr.TableIconIndices(j)
                column.DbFieldName = GenericFieldMgr.DocumentTableDbColumnFieldNames(j)
                column.DbTableName = GenericFieldMgr.DocumentTableDbTableNames(j)
                ' DocumentTableAnchorColumns holds only default False values, so no column is
                ' built as an anchor.
                column.IsAnchor = GenericFieldMgr.DocumentTableAnchorColumns(j)
                m_obDocumentTable.Columns.Add(column)
            Next

        End Sub

        Friend ReadOnly Property DocumentFieldCount() As Integer
            Get
                Return Me.m_iDocumentFieldCount
            End Get
        End Property

        Public ReadOnly Property Fields() As TrainerFieldCollection
            Get
                Return m_DocumentFields
            End Get
        End Property

        Public ReadOnly Property Table() As TrainerTable
            Get
                Return m_obDocumentTable
            End Get
        End Property

        ''' <summary>
        ''' Order matters: each entry lines up with the same position in DocumentFieldNames,
        ''' DocumentDbFieldNames, DocumentDbTableNames, FieldTypes, FieldDataTypes,
        ''' SearchKeyWordFlags and IconIndices.
        ''' </summary>
        Friend Shared DocumentDisplayNames As String() = _
            New String() {Strings.DocumentSearchString, Strings.DocumentTypeString, _
            Strings.DocumentDateString, Strings.DueDateString, Strings.DocumentDetailsString, _
            Strings.DocumentPONumberString, Strings.DocumentTermsString, Strings.DocumentShipDateString, Strings.DocumentShipViaString}

        Friend Shared DocumentFieldNames As String() = _
            New String() {DocumentDb.SearchString, DocumentDb.DocumentType, _
            DocumentDb.DocumentDate, DocumentDb.DueDate, DocumentDb.DocumentDetails, _
            DocumentDb.DocumentPONumber, DocumentDb.DocumentTerms, DocumentDb.DocumentShipDate, DocumentDb.DocumentShipVia}

        ''' <summary>
        ''' Entry 0, the search string, is the only field stored outside DocumentDb. It maps to the
        ''' field and table of DocumentFullTextString, while the other eight map to
        ''' DocumentDb.TableDbName.
        ''' </summary>
        Friend Shared DocumentDbFieldNames As String() = _
            New String() {DbFields.DocumentFullTextString.DocumentField, _
            DbFields.DocumentDb.DocumentType, DbFields.DocumentDb.DocumentDate, DbFields.DocumentDb.DueDate, _
            DbFields.DocumentDb.DocumentDetails, DbFields.DocumentDb.DocumentPONumber, DbFields.DocumentDb.DocumentTerms, DbFields.DocumentDb.DocumentShipDate, _
            DbFields.DocumentDb.DocumentShipVia}

        Friend Shared DocumentDbTableNames As String() = _
            New String() {DbFields.DocumentFullTextString.DocumentTable, _
            DbFields.DocumentDb.TableDbName, DbFields.DocumentDb.TableDbName, DbFields.DocumentDb.TableDbName, _
            DbFields.DocumentDb.TableDbName, DbFields.DocumentDb.TableDbName, DbFields.DocumentDb.TableDbName, DbFields.DocumentDb.TableDbName, _
            DbFields.DocumentDb.TableDbName}

        Friend Shared FieldTypes As TemplateManagement.OcrFieldType() = _
            New TemplateManagement.OcrFieldType() {TemplateManagement.OcrFieldType.IndividualField, TemplateManagement.OcrFieldType.IndividualField, TemplateManagement.OcrFieldType.IndividualField, _
            TemplateManagement.OcrFieldType.IndividualField, TemplateManagement.OcrFieldType.IndividualField, TemplateManagement.OcrFieldType.IndividualField, TemplateManagement.OcrFieldType.IndividualField, _
            TemplateManagement.OcrFieldType.IndividualField, TemplateManagement.OcrFieldType.IndividualField}

        Friend Shared FieldDataTypes As TemplateManagement.OcrFieldDataType() = _
            New TemplateManagement.OcrFieldDataType() {TemplateManagement.OcrFieldDataType.Text, TemplateManagement.OcrFieldDataType.Text, _
            TemplateManagement.OcrFieldDataType.DateTime, TemplateManagement.OcrFieldDataType.Text, TemplateManagement.OcrFieldDataType.Text, _
            TemplateManagement.OcrFieldDataType.Text, TemplateManagement.OcrFieldDataType.Text, TemplateManagement.OcrFieldDataType.Text, _
            TemplateManagement.OcrFieldDataType.Text}

        ''' <summary>
        ''' New Boolean(8) creates nine elements, indices 0 to 8, one for each header field.
        ''' </summary>
        Friend Shared SearchKeyWordFlags As Boolean() = New Boolean(8) {}

        Friend Shared IconIndices As Integer() = New Integer(8) {}

        Friend Shared KeyFieldFlags As Boolean() = New Boolean(8) {}


        Friend Shared DocumentTableColumnDisplayNames As String() = _
            New String() {Strings.ItemString, Strings.ItemDescriptionString, Strings.DetailsString, _
            Strings.QuantityString, Strings.UnitPriceString}

        Friend Shared DocumentTableColumnNames As String() = _
            New String() {FieldNames.DocumentTableItemNumber, FieldNames.DocumentTableDescription, _
            FieldNames.DocumentTableDetails, FieldNames.DocumentTableQuantity, FieldNames.DocumentTableUnitPrice}

        ''' <summary>
        ''' Positions 1 and 2, description and details, both map to ItemText, so they share one
        ''' database column.
        ''' </summary>
        Friend Shared DocumentTableDbColumnFieldNames As String() = _
            New String() {DbFields.DocumentItemDb.ItemNumber, DbFields.DocumentItemDb.ItemText, _
            DbFields.DocumentItemDb.ItemText, DbFields.DocumentItemDb.ItemQuantity, DbFields.DocumentItemDb.ItemPrice}

        Friend Shared DocumentTableDbTableNames As String() = _
            New String() {DbFields.DocumentItemDb.TableDbName, DbFields.DocumentItemDb.TableDbName, _
            DbFields.DocumentItemDb.TableDbName, DbFields.DocumentItemDb.TableDbName, DbFields.DocumentItemDb.TableDbName}

        Friend Shared TableFieldTypes As TemplateManagement.OcrFieldType() = _
            New TemplateManagement.OcrFieldType() {TemplateManagement.OcrFieldType.TableField, TemplateManagement.OcrFieldType.TableField, _
            TemplateManagement.OcrFieldType.TableField, TemplateManagement.OcrFieldType.TableField, _
            TemplateManagement.OcrFieldType.TableField}

        ''' <summary>
        ''' Initialize reads this array for the five table columns, not for the header fields; every
        ''' entry is Text.
        ''' </summary>
        Friend Shared DocumentFieldDataTypes As TemplateManagement.OcrFieldDataType() = _
            New TemplateManagement.OcrFieldDataType() {TemplateManagement.OcrFieldDataType.Text, TemplateManagement.OcrFieldDataType.Text, _
            TemplateManagement.OcrFieldDataType.Text, TemplateManagement.OcrFieldDataType.Text, TemplateManagement.OcrFieldDataType.Text}

        ''' <summary>
        ''' New Integer(4) sets the upper bound at 4, so the initializer must list exactly five
        ''' values.
        ''' </summary>
        Friend Shared TableIconIndices As Integer() = New Integer(4) {2, 2, 2, 2, 2}

        Friend Shared DocumentTableAnchorColumns As Boolean() = New Boolean(4) {}

        ''' <summary>
        ''' Case-insensitive linear search of the header system names. The position of the match
        ''' selects the display name, and no match returns the literal "UNKNOWN" rather than
        ''' Nothing. For example, a name matching DocumentFieldNames(3) returns
        ''' Strings.DueDateString.
        ''' </summary>
        Public Function GetDisplayName(ByVal sFieldName As String) As String
            For i As Integer = 0 To m_DocumentFieldNames.Count - 1
                If String.Compare(sFieldName, m_DocumentFieldNames(i), True) = 0 Then
                    Return m_DocumentDisplayNames(i)
                End If
            Next
            Return "UNKNOWN"
        End Function

        ''' <summary>
        ''' Reads the shared array directly, so an idx outside 0 to 8 throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Public Function GetDisplayName(ByVal idx As Integer) As String
            Return GenericFieldMgr.DocumentDisplayNames(idx)
        End Function

        Public Function GetFieldName(ByVal idx As Integer) As String
            Return GenericFieldMgr.DocumentFieldNames(idx)
        End Function

        Friend Function GetFieldIndex(ByVal strFieldName As String) As Integer
            Return Me.m_DocumentFields.GetFieldIndex(strFieldName)
        End Function

        ''' <summary>
        ''' Valid indices are 0 to 4; any other value throws IndexOutOfRangeException.
        ''' </summary>
        Friend Function GetDocumentTableColumnName(ByVal idx As Integer) As String
            Return GenericFieldMgr.DocumentTableColumnNames(idx)
        End Function

        Friend Function GetDocumentTableColumnIndex(ByVal strColumnName As String) As Integer
            Return m_obDocumentTable.Columns.GetObjectIndex(strColumnName)
        End Function

        Friend Function GetDocumentHeaderTable() As String
            Return Me.m_strDocumentHeaderTable
        End Function

        Friend Function GetDocumentLineTable() As String
            Return Me.m_strDocumentLineTable
        End Function

        Friend Function GetDocumentImageFieldName() As String
            Return Me.m_strDocumentImageDbField
        End Function

        ''' <summary>
        ''' Performs the same search over the table column names and returns "UNKNOWN" when nothing
        ''' matches. The loop bound is the display-name count, which equals the field-name count of
        ''' five.
        ''' </summary>
        Public Function GetDisplayTableName(ByVal sFieldName As String) As String
            For i As Integer = 0 To m_DocumentTableDisplayNames.Count - 1
                If String.Compare(sFieldName, m_DocumentTableFieldNames(i), True) = 0 Then
                    Return m_DocumentTableDisplayNames(i)
                End If
            Next
            Return "UNKNOWN"
        End Function

        ''' <summary>
        ''' Compares against each column's ID, which Initialize set to the column's system name. No
        ''' column is an anchor and an unknown name also returns False, so the result cannot
        ''' distinguish an unknown column from a non-anchor one.
        ''' </summary>
        Public Function IsAnchorColumn(ByVal strCol As String) As Boolean
            For Each obColumn As TrainerColumn In Me.m_obDocumentTable.Columns
                If String.Compare(strCol, obColumn.ID, True) = 0 Then
                    Return obColumn.IsAnchor
                End If
            Next
            Return False
        End Function

    End Class
End Namespace

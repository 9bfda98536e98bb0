' Loads the document template's header fields and table columns from OcrLibGlobals data and turns
' them into a TrainerFieldCollection and a TrainerTable. Initialize runs once per instance. It
' reads each data view row by row into Shared parallel arrays, where one index means the same
' template row in every array, then copies those arrays into name collections and trainer objects.
' Because the arrays are Shared, each new instance replaces what earlier ones loaded. Index-based
' lookups read the latest load, while name-based lookups use this instance's own copies. Name
' lookups ignore case and return "UNKNOWN" or False when nothing matches.
Option Strict On

Namespace TrainerLib
	Public Class DocumentFieldMgr

#Region "member data"
		''' <summary>
		''' Placeholder counts; Initialize replaces both with the row counts of the two data views.
		''' </summary>
		Private m_iDocumentFieldCount As Integer = 6
		Private m_iDocumentTableFieldCount As Integer = 5
		''' <summary>
		''' Shared parallel arrays for header fields, all sized to the header row count; element i
		''' of each describes the same template row.
		''' </summary>
		Friend Shared DocumentDisplayNames() As String
		Friend Shared DocumentFieldNames() As String
		Friend Shared DocumentDbFieldNames() As String
		Friend Shared DocumentDbTableNames() As String
		Friend Shared FieldTypes() As PELMEVEL.TemplateManagement.OcrFieldType
		Friend Shared FieldDataTypes() As PELMEVEL.TemplateManagement.OcrFieldDataType
		Friend Shared SearchKeyWordFlags() As Boolean
		Friend Shared IconIndices() As Integer
		Friend Shared KeyFieldFlags() As Boolean
		''' <summary>
		''' Shared parallel arrays for table columns, sized to the table column count and indexed
		''' together the same way.
		''' </summary>
		Friend Shared DocumentTableColumnDisplayNames() As String
		Friend Shared DocumentTableColumnNames() As String
		Friend Shared DocumentTableDbColumnFieldNames() As String
		Friend Shared DocumentTableDbTableNames() As String
		Friend Shared TableFieldTypes() As PELMEVEL.TemplateManagement.OcrFieldType
		Friend Shared DocumentFieldDataTypes() As PELMEVEL.TemplateManagement.OcrFieldDataType
		Friend Shared TableIconIndices() As Integer
		Friend Shared DocumentTableAnchorColumns() As Boolean
		Private m_DocumentFields As TrainerFieldCollection
		''' <summary>
		''' Per-instance copies of the display-name and field-name arrays, with display and field
		''' names at matching positions.
		''' </summary>
		Private m_DocumentDisplayNames As Specialized.StringCollection
		Private m_DocumentFieldNames As Specialized.StringCollection
		Private m_DocumentTableDisplayNames As Specialized.StringCollection
		Private m_DocumentTableFieldNames As Specialized.StringCollection
		Private m_strDocumentHeaderTable As String
		Private m_strDocumentLineTable As String
		Private m_strDocumentImageDbField As String
		Private m_obDocumentTable As TrainerTable

#End Region

#Region "construction logic"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' Constructor logic
		''' </summary>
		''' ----------------------------------------------------------------------------
		Public Sub New()
			Initialize()
		End Sub 'New

		''' ----------------------------------------------------------------------------
		''' <summary>
		''' initialize the nuts and bolts
		''' </summary>
		''' ----------------------------------------------------------------------------
		Private Sub Initialize()
			' Both data views below are built from this globals object's tables, after this load
			' call.
			Dim globals As New PELMEVEL.Engine.OcrLibGlobals(False)
			globals.LoadDocTemplateField(Nothing, Nothing)

			' Empty row filter, no sort and CurrentRows give every non-deleted row in table order,
			' so array positions follow the table's row order.
			Dim dvFields As New DataView(globals.DocTemplateFieldDS, "", Nothing, DataViewRowState.CurrentRows)
			Dim i As Integer
			Dim dataType As String
			m_strDocumentHeaderTable = "DocumentHeader"
			m_strDocumentLineTable = "DocumentLine"
			m_strDocumentImageDbField = "Image"

			' show all fields being tracked in the db
			m_iDocumentFieldCount = dvFields.Count
			' ReDim to Count - 1 gives zero-length arrays when the view is empty. The loops then
			' do nothing and the field collection stays empty.
			ReDim DocumentDisplayNames(dvFields.Count - 1)
			ReDim DocumentFieldNames(dvFields.Count - 1)
			ReDim DocumentDbFieldNames(dvFields.Count - 1)
			ReDim DocumentDbTableNames(dvFields.Count - 1)
			ReDim FieldTypes(dvFields.Count - 1)
			ReDim FieldDataTypes(dvFields.Count - 1)
			ReDim SearchKeyWordFlags(dvFields.Count - 1)
			ReDim IconIndices(dvFields.Count - 1)
			ReDim KeyFieldFlags(dvFields.Count - 1)
			For i = 0 To dvFields.Count - 1
				DocumentDisplayNames(i) = dvFields(i).Row(globals.kDisplayNameColName).ToString
				DocumentFieldNames(i) = dvFields(i).Row(globals.kFieldNameColName).ToString
				DocumentDbFieldNames(i) = dvFields(i).Row(globals.kDatabaseFieldNameColName).ToString
				DocumentDbTableNames(i) = dvFields(i).Row(globals.kDatabaseTableNameColName).ToString
				' Every header entry is an individual field; the table columns below get
				' TableField.
				FieldTypes(i) = PELMEVEL.TemplateManagement.OcrFieldType.IndividualField
				dataType = dvFields(i).Row(globals.kDataTypeColName).ToString
				' A data type string that matches none of the cases leaves the element at the
				' enum's zero value.
				Select Case dataType
					Case globals.kTextDataTypeName
						FieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Text
					Case globals.kMultiLineTextDataTypeName
						FieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.MultiLineText
					Case globals.kNumericDataTypeName
						FieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Numeric
					Case globals.kDateTimeDataTypeName
						FieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.DateTime
					Case globals.kCurrencyDataTypeName
						FieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Currency
					Case globals.kDecimalDataTypeName
						FieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Decimal
					Case globals.kImageDataTypeName
						FieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Image
				End Select
				' CBool and Integer.Parse expect filled columns. A DBNull flag throws
				' InvalidCastException, and a DBNull icon index (text "") throws FormatException.
				SearchKeyWordFlags(i) = CBool(dvFields(i).Row(globals.kSearchKeywordColName))
				IconIndices(i) = Integer.Parse(dvFields(i).Row(globals.kIconIndexColName).ToString)
				KeyFieldFlags(i) = CBool(dvFields(i).Row(globals.kKeyFieldColName))
			Next

			' Same pass for table columns. It uses the kTable column-name constants, except for
			' the database field and table name columns, which share the header constants.
			Dim dvTableColumns As New DataView(globals.DocTemplateTableColumnDS, "", Nothing, DataViewRowState.CurrentRows)
			m_iDocumentTableFieldCount = dvTableColumns.Count
			ReDim DocumentTableColumnDisplayNames(dvTableColumns.Count - 1)
			ReDim DocumentTableColumnNames(dvTableColumns.Count - 1)
			ReDim DocumentTableDbColumnFieldNames(dvTableColumns.Count - 1)
			ReDim DocumentTableDbTableNames(dvTableColumns.Count - 1)
			ReDim TableFieldTypes(dvTableColumns.Count - 1)
			ReDim DocumentFieldDataTypes(dvTableColumns.Count - 1)
			ReDim TableIconIndices(dvTableColumns.Count - 1)
			ReDim DocumentTableAnchorColumns(dvTableColumns.Count - 1)
			For i = 0 To dvTableColumns.Count - 1
				DocumentTableColumnDisplayNames(i) = dvTableColumns(i).Row(globals.kTableDisplayNameColName).ToString
				DocumentTableColumnNames(i) = dvTableColumns(i).Row(globals.kTableColumnNameColName).ToString
				DocumentTableDbColumnFieldNames(i) = dvTableColumns(i).Row(globals.kDatabaseFieldNameColName).ToString
				DocumentTableDbTableNames(i) = dvTableColumns(i).Row(globals.kDatabaseTableNameColName).ToString
				TableFieldTypes(i) = PELMEVEL.TemplateManagement.OcrFieldType.TableField
				dataType = dvTableColumns(i).Row(globals.kTableDataTypeColName).ToString
				Select Case dataType
					Case globals.kTextDataTypeName
						DocumentFieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Text
					Case globals.kMultiLineTextDataTypeName
						DocumentFieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.MultiLineText
					Case globals.kNumericDataTypeName
						DocumentFieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Numeric
					Case globals.kDateTimeDataTypeName
						DocumentFieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.DateTime
					Case globals.kCurrencyDataTypeName
						DocumentFieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Currency
					Case globals.kDecimalDataTypeName
						DocumentFieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Decimal
					Case globals.kImageDataTypeName
						DocumentFieldDataTypes(i) = PELMEVEL.TemplateManagement.OcrFieldDataType.Image
				End Select
				TableIconIndices(i) = Integer.Parse(dvTableColumns(i).Row(globals.kTableIconIndexColName).ToString)
				DocumentTableAnchorColumns(i) = CBool(dvTableColumns(i).Row(globals.kTableAnchorColumnColName))
			Next
			' AddRange copies the strings, so these collections keep this instance's names even
			' after another instance re-dimensions the Shared arrays.
			m_DocumentDisplayNames = New Specialized.StringCollection
			m_DocumentDisplayNames.AddRange(DocumentDisplayNames)
			m_DocumentFieldNames = New Specialized.StringCollection
			m_DocumentFieldNames.AddRange(DocumentFieldNames)
			m_DocumentTableDisplayNames = New Specialized.StringCollection
			m_DocumentTableDisplayNames.AddRange(DocumentTableColumnDisplayNames)
			m_DocumentTableFieldNames = New Specialized.StringCollection
			m_DocumentTableFieldNames.AddRange(DocumentTableColumnNames)

			' Builds one TrainerField per header row, with ID and Name both set to the field name.
			m_DocumentFields = New TrainerFieldCollection
			Dim obField As TrainerField
			For i = 0 To m_iDocumentFieldCount - 1
				obField = New TrainerField
				obField.ID = DocumentFieldNames(i)
				obField.DisplayName = DocumentDisplayNames(i)
				obField.Name = DocumentFieldNames(i)
				obField.DbFieldName = DocumentDbFieldNames(i)
				obField.DbTableName = DocumentDbTableNames(i)
				obField.FieldType = FieldTypes(i)
				obField.FieldDataType = FieldDataTypes(i)
				obField.IconIndex = IconIndices(i)
				obField.KeywordIndex = SearchKeyWordFlags(i)
				m_DocumentFields.Add(obField)
			Next

			' Column IDs are the column names; IsAnchorColumn matches on these IDs.
			m_obDocumentTable = New TrainerTable
			Dim obColumn As TrainerColumn
			For i = 0 To m_iDocumentTableFieldCount - 1
				obColumn = New TrainerColumn
				obColumn.ID = DocumentTableColumnNames(i)
				obColumn.DisplayName = DocumentTableColumnDisplayNames(i)
				obColumn.Name = DocumentTableColumnNames(i)
				obColumn.FieldType = TableFieldTypes(i)
				obColumn.FieldDataType = DocumentFieldDataTypes(i)
				obColumn.IconIndex = TableIconIndices(i)
				obColumn.DbFieldName = DocumentTableDbColumnFieldNames(i)
				obColumn.DbTableName = DocumentTableDbTableNames(i)
				obColumn.IsAnchor = DocumentTableAnchorColumns(i)
				m_obDocumentTable.Columns.Add(obColumn)
			Next
		End Sub
#End Region			'construction logic

#Region "private properties"

		''' <summary>
		''' Equals the header row count read by this instance's Initialize.
		''' </summary>
		Friend ReadOnly Property DocumentFieldCount() As Integer
			Get
				Return m_iDocumentFieldCount
			End Get
		End Property
#End Region		'private properties

#Region "public properties"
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
#End Region		'public properties

#Region "public methods"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' for given field name, return its display name
		''' </summary>
		''' <param name="sFieldName">name of the field</param>
		''' <returns>display name</returns>
		''' ----------------------------------------------------------------------------
		Public Function GetDisplayName(ByVal sFieldName As String) As String
			' Linear scan ignoring case: with "Total" stored at position 2, "TOTAL" returns the
			' display name at position 2. The scan stops at the first match, so of two names
			' differing only in case the earlier one wins.
			For i As Integer = 0 To m_DocumentFieldNames.Count - 1
				If String.Compare(sFieldName, m_DocumentFieldNames(i), True) = 0 Then
					Return m_DocumentDisplayNames(i)
				End If
			Next
			Return "UNKNOWN"
		End Function

		''' <summary>
		''' Reads the Shared array, so it reflects the most recent instance's load. An index outside
		''' 0 to count - 1 throws IndexOutOfRangeException.
		''' </summary>
		Public Function GetDisplayName(ByVal idx As Integer) As String
			Return DocumentDisplayNames(idx)
		End Function

		Public Function GetFieldName(ByVal idx As Integer) As String
			Return DocumentFieldNames(idx)
		End Function
#End Region			'public methods

#Region "internal methods"
		''' <summary>
		''' Delegates to the field collection, searching this instance's TrainerField objects rather
		''' than the Shared arrays.
		''' </summary>
		Friend Function GetFieldIndex(ByVal strFieldName As String) As Integer
			Return m_DocumentFields.GetFieldIndex(strFieldName)
		End Function
		Friend Function GetDocumentTableColumnName(ByVal idx As Integer) As String
			Return DocumentTableColumnNames(idx)
		End Function

		Friend Function GetDocumentTableColumnIndex(ByVal strColumnName As String) As Integer
			Return m_obDocumentTable.Columns.GetObjectIndex(strColumnName)
		End Function

		''' <summary>
		''' These three names are fixed in Initialize, not read from the template data.
		''' </summary>
		Friend Function GetDocumentHeaderTable() As String
			Return m_strDocumentHeaderTable
		End Function
		Friend Function GetDocumentLineTable() As String
			Return m_strDocumentLineTable
		End Function
		Friend Function GetDocumentImageFieldName() As String
			Return m_strDocumentImageDbField
		End Function
		''' <summary>
		''' The loop runs over the display-name count but indexes the field-name collection. Both
		''' come from arrays of the same length, so the positions line up.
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
		''' Compares against column IDs ignoring case. An unknown column gives False, the same as a
		''' non-anchor column.
		''' </summary>
		Public Function IsAnchorColumn(ByVal strCol As String) As Boolean
			For Each obColumn As TrainerColumn In m_obDocumentTable.Columns
				If String.Compare(strCol, obColumn.ID, True) = 0 Then
					Return obColumn.IsAnchor
				End If
			Next
			Return False
		End Function
#End Region		'internal methods

	End Class
End Namespace

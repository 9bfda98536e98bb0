' Holds the working sets of regions currently marked while a template is trained: table, column,
' field and image regions, plus one current table, a fields manager and the data-type name table.
' The constructor creates the four region collections once and exposes them read-only, so callers
' change them in place rather than replacing them. ClearCurrentMarkedRegions empties all four
' together. The LoadTemplate...FromDocument overloads copy regions out of an OcrTemplateDocument,
' either into a collection the caller passes or into this object's own sets. None of them clears
' the target first, so loading twice appends again unless the target collection's Add refuses the
' repeat.
Namespace WebScan.Lib.Controls
	Public Class TrainerFieldMgr
		''' <summary>
		''' This field is Friend, so code in the same assembly can replace the current table
		''' directly as well as through CurrentMarkedTable. It starts as a new empty table rather
		''' than Nothing.
		''' </summary>
		Friend m_obCurMarkedTable As New WebScan.TemplateManagement.OcrTemplateTable
		Dim m_objCurMarkedColumns As WebScan.TemplateManagement.OcrTemplateColumnRegionCollection
		Dim m_objCurMarkedTables As WebScan.TemplateManagement.OcrTemplateTableRegionCollection
		Dim m_objCurMarkedFields As WebScan.TemplateManagement.OcrTemplateFieldRegionCollection
		Dim m_objCurMarkedImages As WebScan.TemplateManagement.OcrTemplateImageRegionCollection
		Dim m_obFieldsMgr As New PELMEVEL.WebScan.TemplateManagement.OcrTemplateFieldsMgr
		Dim m_fldDataTypeNames As New FieldDataTypeNames
		''' <summary>
		''' The constructor does not set this, so it stays Nothing until FieldIconImageList is
		''' assigned.
		''' </summary>
		Dim m_objFieldIconImageList As System.Windows.Forms.ImageList
		Public Sub New()
			m_objCurMarkedColumns = New WebScan.TemplateManagement.OcrTemplateColumnRegionCollection
			m_objCurMarkedTables = New WebScan.TemplateManagement.OcrTemplateTableRegionCollection
			m_objCurMarkedFields = New WebScan.TemplateManagement.OcrTemplateFieldRegionCollection
			m_objCurMarkedImages = New WebScan.TemplateManagement.OcrTemplateImageRegionCollection
		End Sub
		Public ReadOnly Property TemplateFieldsMgr() As WebScan.TemplateManagement.OcrTemplateFieldsMgr
			Get
				Return m_obFieldsMgr
			End Get
		End Property
		Public Property FieldIconImageList() As System.Windows.Forms.ImageList
			Get
				Return m_objFieldIconImageList
			End Get
			Set(ByVal Value As System.Windows.Forms.ImageList)
				m_objFieldIconImageList = Value
			End Set
		End Property
		Public ReadOnly Property DataTypeNames() As FieldDataTypeNames
			Get
				Return m_fldDataTypeNames
			End Get
		End Property

		Public ReadOnly Property CurrentMarkedColumns() As WebScan.TemplateManagement.OcrTemplateColumnRegionCollection
			Get
				Return m_objCurMarkedColumns
			End Get
		End Property

		Public ReadOnly Property CurrentMarkedFields() As WebScan.TemplateManagement.OcrTemplateFieldRegionCollection
			Get
				Return m_objCurMarkedFields
			End Get
		End Property
		Public ReadOnly Property CurrentMarkedTables() As WebScan.TemplateManagement.OcrTemplateTableRegionCollection
			Get
				Return m_objCurMarkedTables
			End Get
		End Property

		Public ReadOnly Property CurrentMarkedImages() As WebScan.TemplateManagement.OcrTemplateImageRegionCollection
			Get
				Return m_objCurMarkedImages
			End Get
		End Property

		Public Property CurrentMarkedTable() As WebScan.TemplateManagement.OcrTemplateTable
			Get
				Return m_obCurMarkedTable
			End Get
			Set(ByVal Value As WebScan.TemplateManagement.OcrTemplateTable)
				m_obCurMarkedTable = Value
			End Set
		End Property

		''' <summary>
		''' Leaves CurrentMarkedTable, the fields manager and the image list untouched.
		''' </summary>
		Public Sub ClearCurrentMarkedRegions()
			m_objCurMarkedTables.Clear()
			m_objCurMarkedColumns.Clear()
			m_objCurMarkedFields.Clear()
			m_objCurMarkedImages.Clear()
		End Sub

		''' <summary>
		''' A Nothing document is ignored. Otherwise obFields must not be Nothing, because each
		''' region of the document is added to it in document order.
		''' </summary>
		Public Sub LoadTemplateFieldsFromDocument(ByVal obFields As PELMEVEL.WebScan.TemplateManagement.OcrTemplateFieldRegionCollection, ByVal obDoc As PELMEVEL.WebScan.TemplateManagement.OcrTemplateDocument)
			If obDoc Is Nothing Then Exit Sub
			Dim obFieldRgn As PELMEVEL.WebScan.TemplateManagement.OcrTemplateFieldRegion
			For Each obFieldRgn In obDoc.FieldRegions
				obFields.Add(obFieldRgn)
			Next
		End Sub
		''' <summary>
		''' Same as the overload above, but the target is this object's own marked-field set.
		''' </summary>
		Public Sub LoadTemplateFieldsFromDocument(ByVal obDoc As PELMEVEL.WebScan.TemplateManagement.OcrTemplateDocument)
			If obDoc Is Nothing Then Exit Sub
			Dim obFieldRgn As PELMEVEL.WebScan.TemplateManagement.OcrTemplateFieldRegion
			For Each obFieldRgn In obDoc.FieldRegions
				m_objCurMarkedFields.Add(obFieldRgn)
			Next
		End Sub

		''' <summary>
		''' Copies only the table regions. Their column regions are not added anywhere.
		''' </summary>
		Public Sub LoadTemplateTablesFromDocument(ByVal obTables As PELMEVEL.WebScan.TemplateManagement.OcrTemplateTableRegionCollection, ByVal obDoc As PELMEVEL.WebScan.TemplateManagement.OcrTemplateDocument)
			If obDoc Is Nothing Then Exit Sub
			Dim obTableRgn As PELMEVEL.WebScan.TemplateManagement.OcrTemplateTableRegion
			For Each obTableRgn In obDoc.TableRegions
				obTables.Add(obTableRgn)
			Next
		End Sub
		''' <summary>
		''' After each table is added, its column regions are appended to the marked-column set. The
		''' column set therefore holds the columns of every loaded table, grouped table by table in
		''' load order.
		''' </summary>
		Public Sub LoadTemplateTablesFromDocument(ByVal obDoc As PELMEVEL.WebScan.TemplateManagement.OcrTemplateDocument)
			If obDoc Is Nothing Then Exit Sub
			Dim obTableRgn As PELMEVEL.WebScan.TemplateManagement.OcrTemplateTableRegion
			For Each obTableRgn In obDoc.TableRegions
				m_objCurMarkedTables.Add(obTableRgn)
				Dim obColRgn As PELMEVEL.WebScan.TemplateManagement.OcrTemplateColumnRegion
				For Each obColRgn In obTableRgn.ColumnRegions
					m_objCurMarkedColumns.Add(obColRgn)
				Next
			Next
		End Sub

	End Class
End Namespace

' Builds a typed search-format data set, either by reading an XML file or by converting the rows
' of a generic DataTable, and then loads rows from a search-format table into a
' Dictionary_SearchFormat held in Collection. A caller first constructs the object to fill
' tSearchDS, then calls FillDictionary to keep only one language plus "All", or FillGrpDictionary
' to keep every row. Each fill call replaces Collection, so only the most recent fill is kept. In
' group-only conversion, every row is labelled "All" and the row's Sort text becomes its format.
Imports PELMEVEL
Imports System.ComponentModel


Namespace Global.Dictionary.SearchFormat

	''' -----------------------------------------------------------------------------
	''' Project	 : PELMEVEL.Engine
	''' Class	 : TSearchFormatDS
	''' -----------------------------------------------------------------------------
	Public Class TSearchFormatDS
		Inherits Component

		''' -----------------------------------------------------------------------------
		''' <summary>
		''' Dictionary Search data set.
		''' </summary>
		''' -----------------------------------------------------------------------------
		Public tSearchDS As PELMEVEL.Engine.InvEngine.DB.TSearchFormat

		''' <summary>
		''' Stays Nothing until FillDictionary or FillGrpDictionary runs, and each of those calls
		''' assigns a fresh instance.
		''' </summary>
		Public Collection As Dictionary_SearchFormat

		''' -----------------------------------------------------------------------------
		''' <summary>
		''' Underlying design-time container.
		''' </summary>
		''' -----------------------------------------------------------------------------
		Private components As System.ComponentModel.IContainer

		''' -----------------------------------------------------------------------------
		''' <summary>
		''' Cleans up any resources being used.
		''' </summary>
		''' -----------------------------------------------------------------------------
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
			MyBase.Dispose(disposing)
		End Sub

		''' -----------------------------------------------------------------------------
		''' <summary>
		''' Required by the Component Designer
		''' </summary>
		''' -----------------------------------------------------------------------------
		Private Sub InitializeComponent()
			tSearchDS = New PELMEVEL.Engine.InvEngine.DB.TSearchFormat()
			CType(tSearchDS, System.ComponentModel.ISupportInitialize).BeginInit()
			' 
			' tSearchDS
			' 
			tSearchDS.DataSetName = "tSearchDS"
			tSearchDS.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
			CType(tSearchDS, System.ComponentModel.ISupportInitialize).EndInit()

		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="T:Dictionary.SearchFormat.TSearchFormatDS" /> class.
		''' </summary>
		''' <param name="sXmlFile"></param>
		Public Sub New(ByVal sXmlFile As String)
			InitializeComponent()
			' ReadXml must come after InitializeComponent, because tSearchDS is Nothing until that
			' call creates it.
			tSearchDS.ReadXml(sXmlFile)
		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="T:Dictionary.SearchFormat.TSearchFormatDS" /> class.
		''' </summary>
		Public Sub New(ByVal dtFile As System.Data.DataTable)
			' With bGrpOnly False, every column is copied from its same-named source column.
			_SearchFormatDS(dtFile, False)
		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="TSearchFormatDS">TSearchFormatDS</see>
		''' class.
		''' </summary>
		Public Sub New(ByVal dtFile As System.Data.DataTable, ByVal bGrpOnly As Boolean)
			_SearchFormatDS(dtFile, bGrpOnly)
		End Sub

		''' <summary>
		''' In group-only mode most values come from Sort. For example, Sort "'AB'" gives Language
		''' "All", Format "'AB'", Length 2, IsNumeric False, Words 1 and Sort "". The "All" language
		''' lets FillDictionary accept such rows for any language.
		''' </summary>
		Private Sub _SearchFormatDS(ByVal dtFile As System.Data.DataTable, ByVal bGrpOnly As Boolean)
			InitializeComponent()
			Dim db As New PELMEVEL.Util.DbUtil

			tSearchDS = New PELMEVEL.Engine.InvEngine.DB.TSearchFormat
			Dim strSort As String

			Dim row As System.Data.DataRow
			Dim rBarcode As PELMEVEL.Engine.InvEngine.DB.TSearchFormat.TSearchFormatRow

			For Each row In dtFile.Rows

				Try
					' Sort is read before the new row is built because, in group-only mode, both
					' Format and Length are taken from it.
					strSort = db.GetValueString(row("Sort"))
					rBarcode = tSearchDS._TSearchFormat.NewTSearchFormatRow
					rBarcode.Language = If(Not bGrpOnly, db.GetValueString(row("Language")), "All")
					rBarcode.FieldName = db.GetValueString(row("FieldName"))
					rBarcode.Format = If(Not bGrpOnly, db.GetValueString(row("Format")), strSort)
					rBarcode.Type = db.GetValueInt(row("Type"))
					' Single quotes are removed before counting, so "'12'" yields a length of 2.
					rBarcode.Length = If(Not bGrpOnly, db.GetValueInt(row("Length")), strSort.Replace("'", "").Length())
					rBarcode.IsNumeric = If(Not bGrpOnly, db.GetValueBoolean(row("IsNumeric")), False)
					rBarcode.Words = If(Not bGrpOnly, db.GetValueInt(row("Words")), 1)
					rBarcode.Sort = If(Not bGrpOnly, strSort, "")
					tSearchDS._TSearchFormat.Rows.Add(rBarcode)

				Catch ex As Exception
					' A row that throws, for example because a column is missing, is traced and is
					' not added, and the loop goes on with the next row.
					System.Diagnostics.Trace.WriteLine(ex.Message, "Error")

				End Try

			Next

		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="TSearchFormatDS">TSearchFormatDS</see>
		''' class.
		''' </summary>
		Public Sub New(ByVal container As System.ComponentModel.IContainer)
			' Required for Windows.Forms Class Composition Designer support
			container.Add(Me)

			InitializeComponent()
		End Sub

		''' <summary>
		''' Copies a <see cref="T:System.Data.DataRowCollection" /> into another.
		''' </summary>
		''' <param name="source">The source <see cref="T:System.Data.DataRowCollection" /></param>
		''' <param name="target">The target <see cref="T:System.Data.DataRowCollection" /></param>
		Public Shared Sub CopyRows(ByVal source As System.Data.DataRowCollection, ByVal target As System.Data.DataRowCollection)

			If source Is Nothing Then
				Throw New ArgumentNullException("source")
			End If

			If target Is Nothing Then
				Throw New ArgumentNullException("target")
			End If

			Dim row As System.Data.DataRow
			For Each row In source
				' Add with an object array creates a new row in the target from the values alone,
				' so the source and target columns must be in the same order.
				target.Add(CType(row.ItemArray.Clone(), Object()))
			Next row

		End Sub

		''' <summary>
		''' Every row is added whatever its Language, with the field name lowercased. CByte throws
		''' OverflowException when Type is outside 0 to 255.
		''' </summary>
		Public Sub FillGrpDictionary(ByVal table As PELMEVEL.Engine.InvEngine.DB.TSearchFormat.TSearchFormatDataTable)

			Collection = New Dictionary_SearchFormat()
			Dim row As PELMEVEL.Engine.InvEngine.DB.TSearchFormat.TSearchFormatRow
			For Each row In table
				Collection.Add(row.Length, CType(CByte(row.Type), Types), _
						row.Words, row.FieldName.ToLower, row.Format, row.IsNumeric, row.Sort)
			Next row
		End Sub

		''' <summary>
		''' Keeps only rows whose Language matches "All" or sLanguage, ignoring case.
		''' </summary>
		Public Sub FillDictionary(ByVal sLanguage As String, ByVal table As PELMEVEL.Engine.InvEngine.DB.TSearchFormat.TSearchFormatDataTable)
			Collection = New Dictionary_SearchFormat()
			Dim sLanguageList As New ArrayList

			sLanguageList.Add("All")
			sLanguageList.Add(sLanguage)

			Dim row As PELMEVEL.Engine.InvEngine.DB.TSearchFormat.TSearchFormatRow
			For Each row In table
				If Not row.Language Is Nothing AndAlso HasLanguage(sLanguageList, row.Language) Then
					Collection.Add(row.Length, CType(CByte(row.Type), Types), _
										row.Words, row.FieldName.ToLower, row.Format, row.IsNumeric, row.Sort)
				End If
			Next row
		End Sub

		''' <summary>
		''' Compares the lowercased forms, so "EN" matches "en".
		''' </summary>
		Private Function HasLanguage(ByVal sLangList As ArrayList, ByVal sFndLang As String) As Boolean
			For Each sLng As String In sLangList
				If sLng.ToLower = sFndLang.ToLower Then
					Return True
				End If
			Next

			Return False
		End Function
	End Class

End Namespace

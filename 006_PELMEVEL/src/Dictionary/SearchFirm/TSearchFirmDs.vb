' Holds firm search records in a typed dataset wrapped in a component, and can turn those records
' into a Dictionary_SearchFirm collection. Each constructor runs InitializeComponent first, which
' creates tSearchDS. The data then comes from an XML file, from selected columns of a DataTable,
' or from nowhere for the designer. FillDictionary is a separate call that reads whichever table
' it is given and rebuilds Collection. CopyRows is a standalone shared helper.
Imports PELMEVEL
Imports PELMEVEL.Engine.InvEngine.DB

Namespace Global.Dictionary.SearchFirm
	Public Class TSearchFirmDS
		Inherits System.ComponentModel.Component

		'Usual Dispose function pattern for component

		Private components As System.ComponentModel.IContainer

		''' <summary>
		''' Owned components are disposed only on an explicit Dispose (disposing True), not during
		''' finalization.
		''' </summary>
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If

			MyBase.Dispose(disposing)
		End Sub

		Private Sub InitializeComponent()
			Me.tSearchDS = New PELMEVEL.Engine.InvEngine.DB.TSearchFirm
			CType(Me.tSearchDS, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.tSearchDS.DataSetName = "TSearchFirmDS"
			Me.tSearchDS.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
			CType(Me.tSearchDS, System.ComponentModel.ISupportInitialize).EndInit()
		End Sub

		Public Sub New(ByVal sXmlFile As String)
			MyBase.New()

			'This call is required by the Component Designer.
			InitializeComponent()

			' Reads into the dataset InitializeComponent just built, so its typed tables define
			' which XML elements map to columns.
			Me.tSearchDS.ReadXml(sXmlFile)
		End Sub
		Public Sub New(ByVal dtFile As DataTable)
			MyBase.New()

			'This call is required by the Component Designer.
			InitializeComponent()


			Dim dbutil As New PELMEVEL.Util.DbUtil
			' Swaps in a fresh TSearchFirm, so rows land in this instance rather than the one
			' InitializeComponent configured.
			tSearchDS = New TSearchFirm

			For Each dr As DataRow In dtFile.Rows
				' Each row is guarded on its own: a missing column or a failed conversion traces
				' the message and skips that row, and the rest still load.
				Try
					' Columns not assigned below, such as the format and keyword fields, keep
					' whatever the new row starts with.
					Dim t As TSearchFirm.TSearchFirmRow = tSearchDS._TSearchFirm.NewTSearchFirmRow
					t.firm_accountnumber = dbutil.GetValueString(dr.Item("firm_accountnumber"))
					t.firm_telephone = dbutil.GetValueString(dr.Item("firm_telephone"))
					t.firm_vatnumber = dbutil.GetValueString(dr.Item("firm_vatnumber"))
					t.firm_kvknumber = dbutil.GetValueString(dr.Item("firm_kvknumber"))
					t.firm_Internet = dbutil.GetValueString(dr.Item("firm_Internet"))
					t.firm_special = dbutil.GetValueString(dr.Item("firm_special"))
					t.firm_name = dbutil.GetValueString(dr.Item("firm_name"))
					t.firm_template_xml = dbutil.GetValueString(dr.Item("firm_template_xml"))
					' Stored as an integer here and cast to the Types enum later in
					' FillDictionary.
					t.Type = dbutil.GetValueInt(dr.Item("Type"))
					tSearchDS._TSearchFirm.Rows.Add(t)
				Catch ex As Exception
					Trace.WriteLine(ex.Message, "Error")
				End Try
			Next
		End Sub
		''' <summary>
		''' Registering with the container makes this component disposed when the container is.
		''' </summary>
		Public Sub New(ByVal container As System.ComponentModel.IContainer)
			MyBase.New()

			'Required for Windows.Forms Class Composition Designer support
			container.Add(Me)

			InitializeComponent()
		End Sub

		''' <summary>
		''' Adds one target row per source row from a copy of its value array, so values map to
		''' target columns by position and the column layouts must line up.
		''' </summary>
		Public Shared Sub CopyRows(ByVal source As DataRowCollection, ByVal target As DataRowCollection)
			If source Is Nothing Then
				Throw New ArgumentNullException("source")
			End If

			If target Is Nothing Then
				Throw New ArgumentNullException("target")
			End If

			For Each row As DataRow In source
				target.Add(CType(row.ItemArray.Clone, Object()))
			Next
		End Sub

		Public tSearchDS As TSearchFirm
		Public Collection As Dictionary_SearchFirm

		''' <summary>
		''' Replaces Collection on every call, dropping earlier entries, and adds one entry per row
		''' with the Id passed as text.
		''' </summary>
		Public Sub FillDictionary(ByVal table As TSearchFirm.TSearchFirmDataTable)
			Collection = New Dictionary_SearchFirm

			For Each row As TSearchFirm.TSearchFirmRow In table
				Collection.Add(CType(row.Type, Types), _
							   row.Id.ToString, _
							   row.firm_accountnumber, _
							   row.firm_telephone, _
							   row.firm_vatnumber, _
							   row.firm_kvknumber, _
							   row.firm_Internet, _
							   row.firm_special, _
							   row.firm_name, _
							   row.firm_template_xml, _
							   row.firm_vatpercentage, _
				row.firm_format_Reference, _
				row.firm_format_Reference2, _
				row.firm_format_Analytical_Number, _
				row.firm_format_InvoiceNumber, _
				row.firm_format_InvoicePONumber, _
				row.firm_format_InvoiceOrderNumber, _
				row.firm_format_InvoiceCustomerNumber, _
				row.firm_format_PaymentReference, _
				row.firm_keyword_Reference, _
				row.firm_keyword_Reference2, _
				row.firm_keyword_Analytical_Number, _
				row.firm_keyword_InvoiceNumber, _
				row.firm_keyword_InvoicePONumber, _
				row.firm_keyword_InvoiceOrderNumber, _
				row.firm_keyword_InvoiceCustomerNumber, _
				row.firm_keyword_InvoiceCurrency, _
				row.firm_keyword_InvoiceDeliveryNote, _
				row.firm_keyword_InvoiceDate, _
				row.firm_keyword_DueDate, _
				row.firm_keyword_PaymentReference, _
				row.firm_keyword_Deposit, _
				row.firm_keyword_DepositBack, _
				row.firm_keyword_Points)

			Next
		End Sub
	End Class
End Namespace

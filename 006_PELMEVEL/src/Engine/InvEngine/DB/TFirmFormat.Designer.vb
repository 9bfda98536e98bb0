Option Strict Off
Option Explicit On

Namespace Engine.InvEngine.DB
'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("TFirmFormat"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class TFirmFormat
    Inherits Global.System.Data.DataSet
    
    Private tableTFirmFormat As TFirmFormatDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("TFirmFormat")) Is Nothing) Then
                MyBase.Tables.Add(New TFirmFormatDataTable(ds.Tables("TFirmFormat")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _TFirmFormat() As TFirmFormatDataTable
        Get
            Return Me.tableTFirmFormat
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As TFirmFormat = CType(MyBase.Clone,TFirmFormat)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("TFirmFormat")) Is Nothing) Then
                MyBase.Tables.Add(New TFirmFormatDataTable(ds.Tables("TFirmFormat")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableTFirmFormat = CType(MyBase.Tables("TFirmFormat"),TFirmFormatDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTFirmFormat) Is Nothing) Then
                Me.tableTFirmFormat.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "TFirmFormat"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TFirmFormat.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableTFirmFormat = New TFirmFormatDataTable()
        MyBase.Tables.Add(Me.tableTFirmFormat)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_TFirmFormat() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As TFirmFormat = New TFirmFormat()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Delegate Sub TFirmFormatRowChangeEventHandler(ByVal sender As Object, ByVal e As TFirmFormatRowChangeEvent)
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class TFirmFormatRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As TFirmFormatRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As TFirmFormatRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As TFirmFormatRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class TFirmFormatDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnID As Global.System.Data.DataColumn
        
        Private columnfirm_name As Global.System.Data.DataColumn
        
        Private columnExtSupplierId As Global.System.Data.DataColumn
        
        Private columnfirm_template_xml As Global.System.Data.DataColumn
        
        Private columnfirm_vatpercentage As Global.System.Data.DataColumn
        
        Private columnfirm_multiplevatpercentage As Global.System.Data.DataColumn
        
        Private columnfirm_format_Reference As Global.System.Data.DataColumn
        
        Private columnfirm_format_Reference2 As Global.System.Data.DataColumn
        
        Private columnfirm_format_Analytical_Number As Global.System.Data.DataColumn
        
        Private columnfirm_format_InvoiceNumber As Global.System.Data.DataColumn
        
        Private columnfirm_format_InvoicePONumber As Global.System.Data.DataColumn
        
        Private columnfirm_format_InvoiceOrderNumber As Global.System.Data.DataColumn
        
        Private columnfirm_format_InvoiceCustomerNumber As Global.System.Data.DataColumn
        
        Private columnfirm_format_PaymentReference As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_Reference As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_Reference2 As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_Analytical_Number As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_InvoiceNumber As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_InvoicePONumber As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_InvoiceOrderNumber As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_InvoiceCustomerNumber As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_InvoiceCurrency As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_InvoiceDeliveryNote As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_InvoiceDate As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_DueDate As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_PaymentReference As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_Language As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_Deposit As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_DepositBack As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_Points As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_TableLine As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "TFirmFormat"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_nameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_name
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ExtSupplierIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExtSupplierId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_template_xmlColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_template_xml
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_vatpercentageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_vatpercentage
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_multiplevatpercentageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_multiplevatpercentage
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_format_ReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_format_Reference
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_format_Reference2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_format_Reference2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_format_Analytical_NumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_format_Analytical_Number
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_format_InvoiceNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_format_InvoiceNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_format_InvoicePONumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_format_InvoicePONumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_format_InvoiceOrderNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_format_InvoiceOrderNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_format_InvoiceCustomerNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_format_InvoiceCustomerNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_format_PaymentReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_format_PaymentReference
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_ReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_Reference
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_Reference2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_Reference2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_Analytical_NumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_Analytical_Number
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_InvoiceNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_InvoiceNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_InvoicePONumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_InvoicePONumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_InvoiceOrderNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_InvoiceOrderNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_InvoiceCustomerNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_InvoiceCustomerNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_InvoiceCurrencyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_InvoiceCurrency
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_InvoiceDeliveryNoteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_InvoiceDeliveryNote
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_InvoiceDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_InvoiceDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_DueDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_DueDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_PaymentReferenceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_PaymentReference
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_LanguageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_Language
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_DepositColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_Deposit
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_DepositBackColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_DepositBack
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_PointsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_Points
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_keyword_TableLineColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_keyword_TableLine
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As TFirmFormatRow
            Get
                Return CType(Me.Rows(index),TFirmFormatRow)
            End Get
        End Property
        
        Public Event TFirmFormatRowChanging As TFirmFormatRowChangeEventHandler
        
        Public Event TFirmFormatRowChanged As TFirmFormatRowChangeEventHandler
        
        Public Event TFirmFormatRowDeleting As TFirmFormatRowChangeEventHandler
        
        Public Event TFirmFormatRowDeleted As TFirmFormatRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddTFirmFormatRow(ByVal row As TFirmFormatRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddTFirmFormatRow(ByVal firm_name As String, ByVal ExtSupplierId As String, ByVal firm_template_xml As String, ByVal firm_vatpercentage As String, ByVal firm_multiplevatpercentage As Boolean, ByVal firm_format_Reference As String, ByVal firm_format_Reference2 As String, ByVal firm_format_Analytical_Number As String, ByVal firm_format_InvoiceNumber As String, ByVal firm_format_InvoicePONumber As String, ByVal firm_format_InvoiceOrderNumber As String, ByVal firm_format_InvoiceCustomerNumber As String, ByVal firm_format_PaymentReference As String, ByVal firm_keyword_Reference As String, ByVal firm_keyword_Reference2 As String, ByVal firm_keyword_Analytical_Number As String, ByVal firm_keyword_InvoiceNumber As String, ByVal firm_keyword_InvoicePONumber As String, ByVal firm_keyword_InvoiceOrderNumber As String, ByVal firm_keyword_InvoiceCustomerNumber As String, ByVal firm_keyword_InvoiceCurrency As String, ByVal firm_keyword_InvoiceDeliveryNote As String, ByVal firm_keyword_InvoiceDate As String, ByVal firm_keyword_DueDate As String, ByVal firm_keyword_PaymentReference As String, ByVal firm_keyword_Language As String, ByVal firm_keyword_Deposit As String, ByVal firm_keyword_DepositBack As String, ByVal firm_keyword_Points As String, ByVal firm_keyword_TableLine As String) As TFirmFormatRow
            Dim rowTFirmFormatRow As TFirmFormatRow = CType(Me.NewRow,TFirmFormatRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, firm_name, ExtSupplierId, firm_template_xml, firm_vatpercentage, firm_multiplevatpercentage, firm_format_Reference, firm_format_Reference2, firm_format_Analytical_Number, firm_format_InvoiceNumber, firm_format_InvoicePONumber, firm_format_InvoiceOrderNumber, firm_format_InvoiceCustomerNumber, firm_format_PaymentReference, firm_keyword_Reference, firm_keyword_Reference2, firm_keyword_Analytical_Number, firm_keyword_InvoiceNumber, firm_keyword_InvoicePONumber, firm_keyword_InvoiceOrderNumber, firm_keyword_InvoiceCustomerNumber, firm_keyword_InvoiceCurrency, firm_keyword_InvoiceDeliveryNote, firm_keyword_InvoiceDate, firm_keyword_DueDate, firm_keyword_PaymentReference, firm_keyword_Language, firm_keyword_Deposit, firm_keyword_DepositBack, firm_keyword_Points, firm_keyword_TableLine}
            rowTFirmFormatRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowTFirmFormatRow)
            Return rowTFirmFormatRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByID(ByVal ID As Integer) As TFirmFormatRow
            Return CType(Me.Rows.Find(New Object() {ID}),TFirmFormatRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TFirmFormatDataTable = CType(MyBase.Clone,TFirmFormatDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TFirmFormatDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnfirm_name = MyBase.Columns("firm_name")
            Me.columnExtSupplierId = MyBase.Columns("ExtSupplierId")
            Me.columnfirm_template_xml = MyBase.Columns("firm_template_xml")
            Me.columnfirm_vatpercentage = MyBase.Columns("firm_vatpercentage")
            Me.columnfirm_multiplevatpercentage = MyBase.Columns("firm_multiplevatpercentage")
            Me.columnfirm_format_Reference = MyBase.Columns("firm_format_Reference")
            Me.columnfirm_format_Reference2 = MyBase.Columns("firm_format_Reference2")
            Me.columnfirm_format_Analytical_Number = MyBase.Columns("firm_format_Analytical_Number")
            Me.columnfirm_format_InvoiceNumber = MyBase.Columns("firm_format_InvoiceNumber")
            Me.columnfirm_format_InvoicePONumber = MyBase.Columns("firm_format_InvoicePONumber")
            Me.columnfirm_format_InvoiceOrderNumber = MyBase.Columns("firm_format_InvoiceOrderNumber")
            Me.columnfirm_format_InvoiceCustomerNumber = MyBase.Columns("firm_format_InvoiceCustomerNumber")
            Me.columnfirm_format_PaymentReference = MyBase.Columns("firm_format_PaymentReference")
            Me.columnfirm_keyword_Reference = MyBase.Columns("firm_keyword_Reference")
            Me.columnfirm_keyword_Reference2 = MyBase.Columns("firm_keyword_Reference2")
            Me.columnfirm_keyword_Analytical_Number = MyBase.Columns("firm_keyword_Analytical_Number")
            Me.columnfirm_keyword_InvoiceNumber = MyBase.Columns("firm_keyword_InvoiceNumber")
            Me.columnfirm_keyword_InvoicePONumber = MyBase.Columns("firm_keyword_InvoicePONumber")
            Me.columnfirm_keyword_InvoiceOrderNumber = MyBase.Columns("firm_keyword_InvoiceOrderNumber")
            Me.columnfirm_keyword_InvoiceCustomerNumber = MyBase.Columns("firm_keyword_InvoiceCustomerNumber")
            Me.columnfirm_keyword_InvoiceCurrency = MyBase.Columns("firm_keyword_InvoiceCurrency")
            Me.columnfirm_keyword_InvoiceDeliveryNote = MyBase.Columns("firm_keyword_InvoiceDeliveryNote")
            Me.columnfirm_keyword_InvoiceDate = MyBase.Columns("firm_keyword_InvoiceDate")
            Me.columnfirm_keyword_DueDate = MyBase.Columns("firm_keyword_DueDate")
            Me.columnfirm_keyword_PaymentReference = MyBase.Columns("firm_keyword_PaymentReference")
            Me.columnfirm_keyword_Language = MyBase.Columns("firm_keyword_Language")
            Me.columnfirm_keyword_Deposit = MyBase.Columns("firm_keyword_Deposit")
            Me.columnfirm_keyword_DepositBack = MyBase.Columns("firm_keyword_DepositBack")
            Me.columnfirm_keyword_Points = MyBase.Columns("firm_keyword_Points")
            Me.columnfirm_keyword_TableLine = MyBase.Columns("firm_keyword_TableLine")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnfirm_name = New Global.System.Data.DataColumn("firm_name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_name)
            Me.columnExtSupplierId = New Global.System.Data.DataColumn("ExtSupplierId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExtSupplierId)
            Me.columnfirm_template_xml = New Global.System.Data.DataColumn("firm_template_xml", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_template_xml)
            Me.columnfirm_vatpercentage = New Global.System.Data.DataColumn("firm_vatpercentage", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_vatpercentage)
            Me.columnfirm_multiplevatpercentage = New Global.System.Data.DataColumn("firm_multiplevatpercentage", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_multiplevatpercentage)
            Me.columnfirm_format_Reference = New Global.System.Data.DataColumn("firm_format_Reference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_format_Reference)
            Me.columnfirm_format_Reference2 = New Global.System.Data.DataColumn("firm_format_Reference2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_format_Reference2)
            Me.columnfirm_format_Analytical_Number = New Global.System.Data.DataColumn("firm_format_Analytical_Number", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_format_Analytical_Number)
            Me.columnfirm_format_InvoiceNumber = New Global.System.Data.DataColumn("firm_format_InvoiceNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_format_InvoiceNumber)
            Me.columnfirm_format_InvoicePONumber = New Global.System.Data.DataColumn("firm_format_InvoicePONumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_format_InvoicePONumber)
            Me.columnfirm_format_InvoiceOrderNumber = New Global.System.Data.DataColumn("firm_format_InvoiceOrderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_format_InvoiceOrderNumber)
            Me.columnfirm_format_InvoiceCustomerNumber = New Global.System.Data.DataColumn("firm_format_InvoiceCustomerNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_format_InvoiceCustomerNumber)
            Me.columnfirm_format_PaymentReference = New Global.System.Data.DataColumn("firm_format_PaymentReference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_format_PaymentReference)
            Me.columnfirm_keyword_Reference = New Global.System.Data.DataColumn("firm_keyword_Reference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_Reference)
            Me.columnfirm_keyword_Reference2 = New Global.System.Data.DataColumn("firm_keyword_Reference2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_Reference2)
            Me.columnfirm_keyword_Analytical_Number = New Global.System.Data.DataColumn("firm_keyword_Analytical_Number", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_Analytical_Number)
            Me.columnfirm_keyword_InvoiceNumber = New Global.System.Data.DataColumn("firm_keyword_InvoiceNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_InvoiceNumber)
            Me.columnfirm_keyword_InvoicePONumber = New Global.System.Data.DataColumn("firm_keyword_InvoicePONumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_InvoicePONumber)
            Me.columnfirm_keyword_InvoiceOrderNumber = New Global.System.Data.DataColumn("firm_keyword_InvoiceOrderNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_InvoiceOrderNumber)
            Me.columnfirm_keyword_InvoiceCustomerNumber = New Global.System.Data.DataColumn("firm_keyword_InvoiceCustomerNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_InvoiceCustomerNumber)
            Me.columnfirm_keyword_InvoiceCurrency = New Global.System.Data.DataColumn("firm_keyword_InvoiceCurrency", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_InvoiceCurrency)
            Me.columnfirm_keyword_InvoiceDeliveryNote = New Global.System.Data.DataColumn("firm_keyword_InvoiceDeliveryNote", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_InvoiceDeliveryNote)
            Me.columnfirm_keyword_InvoiceDate = New Global.System.Data.DataColumn("firm_keyword_InvoiceDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_InvoiceDate)
            Me.columnfirm_keyword_DueDate = New Global.System.Data.DataColumn("firm_keyword_DueDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_DueDate)
            Me.columnfirm_keyword_PaymentReference = New Global.System.Data.DataColumn("firm_keyword_PaymentReference", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_PaymentReference)
            Me.columnfirm_keyword_Language = New Global.System.Data.DataColumn("firm_keyword_Language", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_Language)
            Me.columnfirm_keyword_Deposit = New Global.System.Data.DataColumn("firm_keyword_Deposit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_Deposit)
            Me.columnfirm_keyword_DepositBack = New Global.System.Data.DataColumn("firm_keyword_DepositBack", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_DepositBack)
            Me.columnfirm_keyword_Points = New Global.System.Data.DataColumn("firm_keyword_Points", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_Points)
            Me.columnfirm_keyword_TableLine = New Global.System.Data.DataColumn("firm_keyword_TableLine", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_TableLine)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint11", New Global.System.Data.DataColumn() {Me.columnID}, true))
            Me.columnID.AutoIncrement = true
            Me.columnID.AllowDBNull = false
            Me.columnID.ReadOnly = true
            Me.columnID.Unique = true
            Me.columnfirm_name.AllowDBNull = false
            Me.columnExtSupplierId.AllowDBNull = false
            Me.columnfirm_template_xml.AllowDBNull = false
            Me.columnfirm_vatpercentage.AllowDBNull = false
            Me.columnfirm_vatpercentage.DefaultValue = CType("",String)
            Me.columnfirm_multiplevatpercentage.DefaultValue = CType(false,Boolean)
            Me.columnfirm_format_Reference.AllowDBNull = false
            Me.columnfirm_format_Reference.DefaultValue = CType("",String)
            Me.columnfirm_format_Reference2.AllowDBNull = false
            Me.columnfirm_format_Reference2.DefaultValue = CType("",String)
            Me.columnfirm_format_Analytical_Number.AllowDBNull = false
            Me.columnfirm_format_Analytical_Number.DefaultValue = CType("",String)
            Me.columnfirm_format_InvoiceNumber.AllowDBNull = false
            Me.columnfirm_format_InvoiceNumber.DefaultValue = CType("",String)
            Me.columnfirm_format_InvoicePONumber.AllowDBNull = false
            Me.columnfirm_format_InvoicePONumber.DefaultValue = CType("",String)
            Me.columnfirm_format_PaymentReference.AllowDBNull = false
            Me.columnfirm_format_PaymentReference.DefaultValue = CType("",String)
            Me.columnfirm_keyword_Reference.AllowDBNull = false
            Me.columnfirm_keyword_Reference.DefaultValue = CType("",String)
            Me.columnfirm_keyword_Reference2.AllowDBNull = false
            Me.columnfirm_keyword_Reference2.DefaultValue = CType("",String)
            Me.columnfirm_keyword_Analytical_Number.AllowDBNull = false
            Me.columnfirm_keyword_Analytical_Number.DefaultValue = CType("",String)
            Me.columnfirm_keyword_InvoiceNumber.AllowDBNull = false
            Me.columnfirm_keyword_InvoiceNumber.DefaultValue = CType("",String)
            Me.columnfirm_keyword_InvoicePONumber.AllowDBNull = false
            Me.columnfirm_keyword_InvoicePONumber.DefaultValue = CType("",String)
            Me.columnfirm_keyword_InvoiceCurrency.AllowDBNull = false
            Me.columnfirm_keyword_InvoiceCurrency.DefaultValue = CType("",String)
            Me.columnfirm_keyword_InvoiceDeliveryNote.AllowDBNull = false
            Me.columnfirm_keyword_InvoiceDeliveryNote.DefaultValue = CType("",String)
            Me.columnfirm_keyword_InvoiceDate.AllowDBNull = false
            Me.columnfirm_keyword_InvoiceDate.DefaultValue = CType("",String)
            Me.columnfirm_keyword_DueDate.AllowDBNull = false
            Me.columnfirm_keyword_DueDate.DefaultValue = CType("",String)
            Me.columnfirm_keyword_PaymentReference.AllowDBNull = false
            Me.columnfirm_keyword_PaymentReference.DefaultValue = CType("",String)
            Me.columnfirm_keyword_Language.AllowDBNull = false
            Me.columnfirm_keyword_Language.DefaultValue = CType("",String)
            Me.columnfirm_keyword_Deposit.AllowDBNull = false
            Me.columnfirm_keyword_Deposit.DefaultValue = CType("",String)
            Me.columnfirm_keyword_DepositBack.AllowDBNull = false
            Me.columnfirm_keyword_DepositBack.DefaultValue = CType("",String)
            Me.columnfirm_keyword_Points.AllowDBNull = false
            Me.columnfirm_keyword_Points.DefaultValue = CType("",String)
            Me.columnfirm_keyword_TableLine.AllowDBNull = false
            Me.columnfirm_keyword_TableLine.DefaultValue = CType("",String)
            Me.ExtendedProperties.Add("Generator_UserTableName", "TFirmFormat")
            Me.ExtendedProperties.Add("Generator_TablePropName", "_TFirmFormat")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewTFirmFormatRow() As TFirmFormatRow
            Return CType(Me.NewRow,TFirmFormatRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TFirmFormatRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TFirmFormatRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TFirmFormatRowChanged(Me, New TFirmFormatRowChangeEvent(CType(e.Row,TFirmFormatRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent TFirmFormatRowChanging(Me, New TFirmFormatRowChangeEvent(CType(e.Row,TFirmFormatRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TFirmFormatRowDeleted(Me, New TFirmFormatRowChangeEvent(CType(e.Row,TFirmFormatRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent TFirmFormatRowDeleting(Me, New TFirmFormatRowChangeEvent(CType(e.Row,TFirmFormatRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveTFirmFormatRow(ByVal row As TFirmFormatRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TFirmFormat = New TFirmFormat()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "TFirmFormatDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class TFirmFormatRow
        Inherits Global.System.Data.DataRow
        
        Private tableTFirmFormat As TFirmFormatDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTFirmFormat = CType(Me.Table,TFirmFormatDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableTFirmFormat.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableTFirmFormat.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_name() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_nameColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_nameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExtSupplierId() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.ExtSupplierIdColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.ExtSupplierIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_template_xml() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_template_xmlColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_template_xmlColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_vatpercentage() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_vatpercentageColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_vatpercentageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_multiplevatpercentage() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableTFirmFormat.firm_multiplevatpercentageColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'firm_multiplevatpercentage' in table 'TFirmFormat' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_multiplevatpercentageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_Reference() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_format_ReferenceColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_format_ReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_Reference2() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_format_Reference2Column),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_format_Reference2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_Analytical_Number() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_format_Analytical_NumberColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_format_Analytical_NumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_InvoiceNumber() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_format_InvoiceNumberColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_format_InvoiceNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_InvoicePONumber() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_format_InvoicePONumberColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_format_InvoicePONumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_InvoiceOrderNumber() As String
            Get
                If Me.Isfirm_format_InvoiceOrderNumberNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableTFirmFormat.firm_format_InvoiceOrderNumberColumn),String)
                End If
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_format_InvoiceOrderNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_InvoiceCustomerNumber() As String
            Get
                If Me.Isfirm_format_InvoiceCustomerNumberNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableTFirmFormat.firm_format_InvoiceCustomerNumberColumn),String)
                End If
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_format_InvoiceCustomerNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_PaymentReference() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_format_PaymentReferenceColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_format_PaymentReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Reference() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_ReferenceColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_ReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Reference2() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_Reference2Column),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_Reference2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Analytical_Number() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_Analytical_NumberColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_Analytical_NumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceNumber() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_InvoiceNumberColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_InvoiceNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoicePONumber() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_InvoicePONumberColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_InvoicePONumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceOrderNumber() As String
            Get
                If Me.Isfirm_keyword_InvoiceOrderNumberNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableTFirmFormat.firm_keyword_InvoiceOrderNumberColumn),String)
                End If
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_InvoiceOrderNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceCustomerNumber() As String
            Get
                If Me.Isfirm_keyword_InvoiceCustomerNumberNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableTFirmFormat.firm_keyword_InvoiceCustomerNumberColumn),String)
                End If
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_InvoiceCustomerNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceCurrency() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_InvoiceCurrencyColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_InvoiceCurrencyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceDeliveryNote() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_InvoiceDeliveryNoteColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_InvoiceDeliveryNoteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceDate() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_InvoiceDateColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_InvoiceDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_DueDate() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_DueDateColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_DueDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_PaymentReference() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_PaymentReferenceColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_PaymentReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Language() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_LanguageColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_LanguageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Deposit() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_DepositColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_DepositColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_DepositBack() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_DepositBackColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_DepositBackColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Points() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_PointsColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_PointsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_TableLine() As String
            Get
                Return CType(Me(Me.tableTFirmFormat.firm_keyword_TableLineColumn),String)
            End Get
            Set
                Me(Me.tableTFirmFormat.firm_keyword_TableLineColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_multiplevatpercentageNull() As Boolean
            Return Me.IsNull(Me.tableTFirmFormat.firm_multiplevatpercentageColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_multiplevatpercentageNull()
            Me(Me.tableTFirmFormat.firm_multiplevatpercentageColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_format_InvoiceOrderNumberNull() As Boolean
            Return Me.IsNull(Me.tableTFirmFormat.firm_format_InvoiceOrderNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_format_InvoiceOrderNumberNull()
            Me(Me.tableTFirmFormat.firm_format_InvoiceOrderNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_format_InvoiceCustomerNumberNull() As Boolean
            Return Me.IsNull(Me.tableTFirmFormat.firm_format_InvoiceCustomerNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_format_InvoiceCustomerNumberNull()
            Me(Me.tableTFirmFormat.firm_format_InvoiceCustomerNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_keyword_InvoiceOrderNumberNull() As Boolean
            Return Me.IsNull(Me.tableTFirmFormat.firm_keyword_InvoiceOrderNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_keyword_InvoiceOrderNumberNull()
            Me(Me.tableTFirmFormat.firm_keyword_InvoiceOrderNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_keyword_InvoiceCustomerNumberNull() As Boolean
            Return Me.IsNull(Me.tableTFirmFormat.firm_keyword_InvoiceCustomerNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_keyword_InvoiceCustomerNumberNull()
            Me(Me.tableTFirmFormat.firm_keyword_InvoiceCustomerNumberColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
End Class
End Namespace

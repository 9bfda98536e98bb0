Namespace Engine.InvEngine.DB
'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("TSearchFirm"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Public Class TSearchFirm
    Inherits Global.System.Data.DataSet
    
    Private tableTSearchFirm As TSearchFirmDataTable
    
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
            If (Not (ds.Tables("TSearchFirm")) Is Nothing) Then
                MyBase.Tables.Add(New TSearchFirmDataTable(ds.Tables("TSearchFirm")))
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
    Public ReadOnly Property _TSearchFirm() As TSearchFirmDataTable
        Get
            Return Me.tableTSearchFirm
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
        Dim cln As TSearchFirm = CType(MyBase.Clone,TSearchFirm)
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
            If (Not (ds.Tables("TSearchFirm")) Is Nothing) Then
                MyBase.Tables.Add(New TSearchFirmDataTable(ds.Tables("TSearchFirm")))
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
        Me.tableTSearchFirm = CType(MyBase.Tables("TSearchFirm"),TSearchFirmDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTSearchFirm) Is Nothing) Then
                Me.tableTSearchFirm.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "TSearchFirm"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TSearchFirm.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableTSearchFirm = New TSearchFirmDataTable()
        MyBase.Tables.Add(Me.tableTSearchFirm)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_TSearchFirm() As Boolean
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
        Dim ds As TSearchFirm = New TSearchFirm()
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
    
    Public Delegate Sub TSearchFirmRowChangeEventHandler(ByVal sender As Object, ByVal e As TSearchFirmRowChangeEvent)
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class TSearchFirmRow
        Inherits Global.System.Data.DataRow
        
        Private tableTSearchFirm As TSearchFirmDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTSearchFirm = CType(Me.Table,TSearchFirmDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Id() As Integer
            Get
                Return CType(Me(Me.tableTSearchFirm.IdColumn),Integer)
            End Get
            Set
                Me(Me.tableTSearchFirm.IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_accountnumber() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_accountnumberColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_accountnumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_telephone() As String
            Get
                Try 
                    Return CType(Me(Me.tableTSearchFirm.firm_telephoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'firm_telephone' in table 'TSearchFirm' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_telephoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_vatnumber() As String
            Get
                Try 
                    Return CType(Me(Me.tableTSearchFirm.firm_vatnumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'firm_vatnumber' in table 'TSearchFirm' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_vatnumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_kvknumber() As String
            Get
                Try 
                    Return CType(Me(Me.tableTSearchFirm.firm_kvknumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'firm_kvknumber' in table 'TSearchFirm' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_kvknumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_Internet() As String
            Get
                Try 
                    Return CType(Me(Me.tableTSearchFirm.firm_InternetColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'firm_Internet' in table 'TSearchFirm' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_InternetColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_special() As String
            Get
                Try 
                    Return CType(Me(Me.tableTSearchFirm.firm_specialColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'firm_special' in table 'TSearchFirm' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_specialColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_name() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_nameColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_nameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_template_xml() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_template_xmlColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_template_xmlColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_vatpercentage() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_vatpercentageColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_vatpercentageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_Reference() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_format_ReferenceColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_format_ReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_Reference2() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_format_Reference2Column),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_format_Reference2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_Analytical_Number() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_format_Analytical_NumberColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_format_Analytical_NumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_InvoiceNumber() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_format_InvoiceNumberColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_format_InvoiceNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_InvoicePONumber() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_format_InvoicePONumberColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_format_InvoicePONumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_InvoiceOrderNumber() As String
            Get
                If Me.Isfirm_format_InvoiceOrderNumberNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableTSearchFirm.firm_format_InvoiceOrderNumberColumn),String)
                End If
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_format_InvoiceOrderNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_InvoiceCustomerNumber() As String
            Get
                If Me.Isfirm_format_InvoiceCustomerNumberNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableTSearchFirm.firm_format_InvoiceCustomerNumberColumn),String)
                End If
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_format_InvoiceCustomerNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_format_PaymentReference() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_format_PaymentReferenceColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_format_PaymentReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Reference() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_ReferenceColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_ReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Reference2() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_Reference2Column),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_Reference2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Analytical_Number() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_Analytical_NumberColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_Analytical_NumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceNumber() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_InvoiceNumberColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_InvoiceNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoicePONumber() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_InvoicePONumberColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_InvoicePONumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceOrderNumber() As String
            Get
                If Me.Isfirm_keyword_InvoiceOrderNumberNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableTSearchFirm.firm_keyword_InvoiceOrderNumberColumn),String)
                End If
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_InvoiceOrderNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceCustomerNumber() As String
            Get
                If Me.Isfirm_keyword_InvoiceCustomerNumberNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableTSearchFirm.firm_keyword_InvoiceCustomerNumberColumn),String)
                End If
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_InvoiceCustomerNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceCurrency() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_InvoiceCurrencyColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_InvoiceCurrencyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceDeliveryNote() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_InvoiceDeliveryNoteColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_InvoiceDeliveryNoteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_InvoiceDate() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_InvoiceDateColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_InvoiceDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_DueDate() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_DueDateColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_DueDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_PaymentReference() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_PaymentReferenceColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_PaymentReferenceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Deposit() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_DepositColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_DepositColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_DepositBack() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_DepositBackColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_DepositBackColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property firm_keyword_Points() As String
            Get
                Return CType(Me(Me.tableTSearchFirm.firm_keyword_PointsColumn),String)
            End Get
            Set
                Me(Me.tableTSearchFirm.firm_keyword_PointsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Type() As Integer
            Get
                Return CType(Me(Me.tableTSearchFirm.TypeColumn),Integer)
            End Get
            Set
                Me(Me.tableTSearchFirm.TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_telephoneNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_telephoneColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_telephoneNull()
            Me(Me.tableTSearchFirm.firm_telephoneColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_vatnumberNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_vatnumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_vatnumberNull()
            Me(Me.tableTSearchFirm.firm_vatnumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_kvknumberNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_kvknumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_kvknumberNull()
            Me(Me.tableTSearchFirm.firm_kvknumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_InternetNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_InternetColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_InternetNull()
            Me(Me.tableTSearchFirm.firm_InternetColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_specialNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_specialColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_specialNull()
            Me(Me.tableTSearchFirm.firm_specialColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_format_InvoiceOrderNumberNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_format_InvoiceOrderNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_format_InvoiceOrderNumberNull()
            Me(Me.tableTSearchFirm.firm_format_InvoiceOrderNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_format_InvoiceCustomerNumberNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_format_InvoiceCustomerNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_format_InvoiceCustomerNumberNull()
            Me(Me.tableTSearchFirm.firm_format_InvoiceCustomerNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_keyword_InvoiceOrderNumberNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_keyword_InvoiceOrderNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_keyword_InvoiceOrderNumberNull()
            Me(Me.tableTSearchFirm.firm_keyword_InvoiceOrderNumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfirm_keyword_InvoiceCustomerNumberNull() As Boolean
            Return Me.IsNull(Me.tableTSearchFirm.firm_keyword_InvoiceCustomerNumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfirm_keyword_InvoiceCustomerNumberNull()
            Me(Me.tableTSearchFirm.firm_keyword_InvoiceCustomerNumberColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class TSearchFirmDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnId As Global.System.Data.DataColumn
        
        Private columnfirm_accountnumber As Global.System.Data.DataColumn
        
        Private columnfirm_telephone As Global.System.Data.DataColumn
        
        Private columnfirm_vatnumber As Global.System.Data.DataColumn
        
        Private columnfirm_kvknumber As Global.System.Data.DataColumn
        
        Private columnfirm_Internet As Global.System.Data.DataColumn
        
        Private columnfirm_special As Global.System.Data.DataColumn
        
        Private columnfirm_name As Global.System.Data.DataColumn
        
        Private columnfirm_template_xml As Global.System.Data.DataColumn
        
        Private columnfirm_vatpercentage As Global.System.Data.DataColumn
        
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
        
        Private columnfirm_keyword_Deposit As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_DepositBack As Global.System.Data.DataColumn
        
        Private columnfirm_keyword_Points As Global.System.Data.DataColumn
        
        Private columnType As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "TSearchFirm"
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
        Public ReadOnly Property IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_accountnumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_accountnumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_telephoneColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_telephone
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_vatnumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_vatnumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_kvknumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_kvknumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_InternetColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_Internet
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_specialColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_special
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property firm_nameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfirm_name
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
        Public ReadOnly Property TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnType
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As TSearchFirmRow
            Get
                Return CType(Me.Rows(index),TSearchFirmRow)
            End Get
        End Property
        
        Public Event TSearchFirmRowChanging As TSearchFirmRowChangeEventHandler
        
        Public Event TSearchFirmRowChanged As TSearchFirmRowChangeEventHandler
        
        Public Event TSearchFirmRowDeleting As TSearchFirmRowChangeEventHandler
        
        Public Event TSearchFirmRowDeleted As TSearchFirmRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddTSearchFirmRow(ByVal row As TSearchFirmRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddTSearchFirmRow( _
                    ByVal firm_accountnumber As String,  _
                    ByVal firm_telephone As String,  _
                    ByVal firm_vatnumber As String,  _
                    ByVal firm_kvknumber As String,  _
                    ByVal firm_Internet As String,  _
                    ByVal firm_special As String,  _
                    ByVal firm_name As String,  _
                    ByVal firm_template_xml As String,  _
                    ByVal firm_vatpercentage As String,  _
                    ByVal firm_format_Reference As String,  _
                    ByVal firm_format_Reference2 As String,  _
                    ByVal firm_format_Analytical_Number As String,  _
                    ByVal firm_format_InvoiceNumber As String,  _
                    ByVal firm_format_InvoicePONumber As String,  _
                    ByVal firm_format_InvoiceOrderNumber As String,  _
                    ByVal firm_format_InvoiceCustomerNumber As String,  _
                    ByVal firm_format_PaymentReference As String,  _
                    ByVal firm_keyword_Reference As String,  _
                    ByVal firm_keyword_Reference2 As String,  _
                    ByVal firm_keyword_Analytical_Number As String,  _
                    ByVal firm_keyword_InvoiceNumber As String,  _
                    ByVal firm_keyword_InvoicePONumber As String,  _
                    ByVal firm_keyword_InvoiceOrderNumber As String,  _
                    ByVal firm_keyword_InvoiceCustomerNumber As String,  _
                    ByVal firm_keyword_InvoiceCurrency As String,  _
                    ByVal firm_keyword_InvoiceDeliveryNote As String,  _
                    ByVal firm_keyword_InvoiceDate As String,  _
                    ByVal firm_keyword_DueDate As String,  _
                    ByVal firm_keyword_PaymentReference As String,  _
                    ByVal firm_keyword_Deposit As String,  _
                    ByVal firm_keyword_DepositBack As String,  _
                    ByVal firm_keyword_Points As String,  _
                    ByVal Type As Integer) As TSearchFirmRow
            Dim rowTSearchFirmRow As TSearchFirmRow = CType(Me.NewRow,TSearchFirmRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, firm_accountnumber, firm_telephone, firm_vatnumber, firm_kvknumber, firm_Internet, firm_special, firm_name, firm_template_xml, firm_vatpercentage, firm_format_Reference, firm_format_Reference2, firm_format_Analytical_Number, firm_format_InvoiceNumber, firm_format_InvoicePONumber, firm_format_InvoiceOrderNumber, firm_format_InvoiceCustomerNumber, firm_format_PaymentReference, firm_keyword_Reference, firm_keyword_Reference2, firm_keyword_Analytical_Number, firm_keyword_InvoiceNumber, firm_keyword_InvoicePONumber, firm_keyword_InvoiceOrderNumber, firm_keyword_InvoiceCustomerNumber, firm_keyword_InvoiceCurrency, firm_keyword_InvoiceDeliveryNote, firm_keyword_InvoiceDate, firm_keyword_DueDate, firm_keyword_PaymentReference, firm_keyword_Deposit, firm_keyword_DepositBack, firm_keyword_Points, Type}
            rowTSearchFirmRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowTSearchFirmRow)
            Return rowTSearchFirmRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindById(ByVal Id As Integer) As TSearchFirmRow
            Return CType(Me.Rows.Find(New Object() {Id}),TSearchFirmRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TSearchFirmDataTable = CType(MyBase.Clone,TSearchFirmDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TSearchFirmDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnId = MyBase.Columns("Id")
            Me.columnfirm_accountnumber = MyBase.Columns("firm_accountnumber")
            Me.columnfirm_telephone = MyBase.Columns("firm_telephone")
            Me.columnfirm_vatnumber = MyBase.Columns("firm_vatnumber")
            Me.columnfirm_kvknumber = MyBase.Columns("firm_kvknumber")
            Me.columnfirm_Internet = MyBase.Columns("firm_Internet")
            Me.columnfirm_special = MyBase.Columns("firm_special")
            Me.columnfirm_name = MyBase.Columns("firm_name")
            Me.columnfirm_template_xml = MyBase.Columns("firm_template_xml")
            Me.columnfirm_vatpercentage = MyBase.Columns("firm_vatpercentage")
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
            Me.columnfirm_keyword_Deposit = MyBase.Columns("firm_keyword_Deposit")
            Me.columnfirm_keyword_DepositBack = MyBase.Columns("firm_keyword_DepositBack")
            Me.columnfirm_keyword_Points = MyBase.Columns("firm_keyword_Points")
            Me.columnType = MyBase.Columns("Type")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnId = New Global.System.Data.DataColumn("Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnId)
            Me.columnfirm_accountnumber = New Global.System.Data.DataColumn("firm_accountnumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_accountnumber)
            Me.columnfirm_telephone = New Global.System.Data.DataColumn("firm_telephone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_telephone)
            Me.columnfirm_vatnumber = New Global.System.Data.DataColumn("firm_vatnumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_vatnumber)
            Me.columnfirm_kvknumber = New Global.System.Data.DataColumn("firm_kvknumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_kvknumber)
            Me.columnfirm_Internet = New Global.System.Data.DataColumn("firm_Internet", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_Internet)
            Me.columnfirm_special = New Global.System.Data.DataColumn("firm_special", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_special)
            Me.columnfirm_name = New Global.System.Data.DataColumn("firm_name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_name)
            Me.columnfirm_template_xml = New Global.System.Data.DataColumn("firm_template_xml", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_template_xml)
            Me.columnfirm_vatpercentage = New Global.System.Data.DataColumn("firm_vatpercentage", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_vatpercentage)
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
            Me.columnfirm_keyword_Deposit = New Global.System.Data.DataColumn("firm_keyword_Deposit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_Deposit)
            Me.columnfirm_keyword_DepositBack = New Global.System.Data.DataColumn("firm_keyword_DepositBack", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_DepositBack)
            Me.columnfirm_keyword_Points = New Global.System.Data.DataColumn("firm_keyword_Points", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfirm_keyword_Points)
            Me.columnType = New Global.System.Data.DataColumn("Type", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnType)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnId}, true))
            Me.columnId.AutoIncrement = true
            Me.columnId.AutoIncrementSeed = 1
            Me.columnId.AllowDBNull = false
            Me.columnId.ReadOnly = true
            Me.columnId.Unique = true
            Me.columnfirm_accountnumber.AllowDBNull = false
            Me.columnfirm_accountnumber.MaxLength = 50
            Me.columnfirm_telephone.MaxLength = 200
            Me.columnfirm_name.AllowDBNull = false
            Me.columnfirm_template_xml.AllowDBNull = false
            Me.columnfirm_vatpercentage.AllowDBNull = false
            Me.columnfirm_vatpercentage.DefaultValue = CType("",String)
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
            Me.columnfirm_keyword_Deposit.AllowDBNull = false
            Me.columnfirm_keyword_Deposit.DefaultValue = CType("",String)
            Me.columnfirm_keyword_DepositBack.AllowDBNull = false
            Me.columnfirm_keyword_DepositBack.DefaultValue = CType("",String)
            Me.columnfirm_keyword_Points.AllowDBNull = false
            Me.columnfirm_keyword_Points.DefaultValue = CType("",String)
            Me.columnType.AllowDBNull = false
            Me.ExtendedProperties.Add("EntrolMainKeyPropertyPath", "Id")
            Me.ExtendedProperties.Add("EntrolCacheKeyPropertyPath", "")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewTSearchFirmRow() As TSearchFirmRow
            Return CType(Me.NewRow,TSearchFirmRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TSearchFirmRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TSearchFirmRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TSearchFirmRowChanged(Me, New TSearchFirmRowChangeEvent(CType(e.Row,TSearchFirmRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent TSearchFirmRowChanging(Me, New TSearchFirmRowChangeEvent(CType(e.Row,TSearchFirmRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TSearchFirmRowDeleted(Me, New TSearchFirmRowChangeEvent(CType(e.Row,TSearchFirmRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent TSearchFirmRowDeleting(Me, New TSearchFirmRowChangeEvent(CType(e.Row,TSearchFirmRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveTSearchFirmRow(ByVal row As TSearchFirmRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TSearchFirm = New TSearchFirm()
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
            attribute2.FixedValue = "TSearchFirmDataTable"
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
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class TSearchFirmRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As TSearchFirmRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As TSearchFirmRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As TSearchFirmRow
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
End Class
End Namespace

Namespace Engine.InvEngine.DB
'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("_SEA_Template"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Public Class _SEA_Template
    Inherits Global.System.Data.DataSet
    
    Private table_Document_Section1 As _Document_Section1DataTable
    
    Private table_Line_Items As _Line_ItemsDataTable
    
    Private table_Quantity As _QuantityDataTable
    
    Private table_Unit_Of_Quantity As _Unit_Of_QuantityDataTable
    
    Private table_Part_Number As _Part_NumberDataTable
    
    Private table_Part_Description As _Part_DescriptionDataTable
    
    Private table_Price_Per_Unit As _Price_Per_UnitDataTable
    
    Private table_Price_Total As _Price_TotalDataTable
    
    Private relation_Document_Section1__Line_Items As Global.System.Data.DataRelation
    
    Private relation_Line_Items__Quantity As Global.System.Data.DataRelation
    
    Private relation_Line_Items__Unit_Of_Quantity As Global.System.Data.DataRelation
    
    Private relation_Line_Items__Part_Number As Global.System.Data.DataRelation
    
    Private relation_Line_Items__Part_Description As Global.System.Data.DataRelation
    
    Private relation_Line_Items__Price_Per_Unit As Global.System.Data.DataRelation
    
    Private relation_Line_Items__Price_Total As Global.System.Data.DataRelation
    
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
            If (Not (ds.Tables("_Document_Section1")) Is Nothing) Then
                MyBase.Tables.Add(New _Document_Section1DataTable(ds.Tables("_Document_Section1")))
            End If
            If (Not (ds.Tables("_Line_Items")) Is Nothing) Then
                MyBase.Tables.Add(New _Line_ItemsDataTable(ds.Tables("_Line_Items")))
            End If
            If (Not (ds.Tables("_Quantity")) Is Nothing) Then
                MyBase.Tables.Add(New _QuantityDataTable(ds.Tables("_Quantity")))
            End If
            If (Not (ds.Tables("_Unit_Of_Quantity")) Is Nothing) Then
                MyBase.Tables.Add(New _Unit_Of_QuantityDataTable(ds.Tables("_Unit_Of_Quantity")))
            End If
            If (Not (ds.Tables("_Part_Number")) Is Nothing) Then
                MyBase.Tables.Add(New _Part_NumberDataTable(ds.Tables("_Part_Number")))
            End If
            If (Not (ds.Tables("_Part_Description")) Is Nothing) Then
                MyBase.Tables.Add(New _Part_DescriptionDataTable(ds.Tables("_Part_Description")))
            End If
            If (Not (ds.Tables("_Price_Per_Unit")) Is Nothing) Then
                MyBase.Tables.Add(New _Price_Per_UnitDataTable(ds.Tables("_Price_Per_Unit")))
            End If
            If (Not (ds.Tables("_Price_Total")) Is Nothing) Then
                MyBase.Tables.Add(New _Price_TotalDataTable(ds.Tables("_Price_Total")))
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
    Public ReadOnly Property _Document_Section1() As _Document_Section1DataTable
        Get
            Return Me.table_Document_Section1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _Line_Items() As _Line_ItemsDataTable
        Get
            Return Me.table_Line_Items
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _Quantity() As _QuantityDataTable
        Get
            Return Me.table_Quantity
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _Unit_Of_Quantity() As _Unit_Of_QuantityDataTable
        Get
            Return Me.table_Unit_Of_Quantity
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _Part_Number() As _Part_NumberDataTable
        Get
            Return Me.table_Part_Number
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _Part_Description() As _Part_DescriptionDataTable
        Get
            Return Me.table_Part_Description
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _Price_Per_Unit() As _Price_Per_UnitDataTable
        Get
            Return Me.table_Price_Per_Unit
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property _Price_Total() As _Price_TotalDataTable
        Get
            Return Me.table_Price_Total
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
        Dim cln As _SEA_Template = CType(MyBase.Clone,_SEA_Template)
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
            If (Not (ds.Tables("_Document_Section1")) Is Nothing) Then
                MyBase.Tables.Add(New _Document_Section1DataTable(ds.Tables("_Document_Section1")))
            End If
            If (Not (ds.Tables("_Line_Items")) Is Nothing) Then
                MyBase.Tables.Add(New _Line_ItemsDataTable(ds.Tables("_Line_Items")))
            End If
            If (Not (ds.Tables("_Quantity")) Is Nothing) Then
                MyBase.Tables.Add(New _QuantityDataTable(ds.Tables("_Quantity")))
            End If
            If (Not (ds.Tables("_Unit_Of_Quantity")) Is Nothing) Then
                MyBase.Tables.Add(New _Unit_Of_QuantityDataTable(ds.Tables("_Unit_Of_Quantity")))
            End If
            If (Not (ds.Tables("_Part_Number")) Is Nothing) Then
                MyBase.Tables.Add(New _Part_NumberDataTable(ds.Tables("_Part_Number")))
            End If
            If (Not (ds.Tables("_Part_Description")) Is Nothing) Then
                MyBase.Tables.Add(New _Part_DescriptionDataTable(ds.Tables("_Part_Description")))
            End If
            If (Not (ds.Tables("_Price_Per_Unit")) Is Nothing) Then
                MyBase.Tables.Add(New _Price_Per_UnitDataTable(ds.Tables("_Price_Per_Unit")))
            End If
            If (Not (ds.Tables("_Price_Total")) Is Nothing) Then
                MyBase.Tables.Add(New _Price_TotalDataTable(ds.Tables("_Price_Total")))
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
        Me.table_Document_Section1 = CType(MyBase.Tables("_Document_Section1"),_Document_Section1DataTable)
        If (initTable = true) Then
            If (Not (Me.table_Document_Section1) Is Nothing) Then
                Me.table_Document_Section1.InitVars
            End If
        End If
        Me.table_Line_Items = CType(MyBase.Tables("_Line_Items"),_Line_ItemsDataTable)
        If (initTable = true) Then
            If (Not (Me.table_Line_Items) Is Nothing) Then
                Me.table_Line_Items.InitVars
            End If
        End If
        Me.table_Quantity = CType(MyBase.Tables("_Quantity"),_QuantityDataTable)
        If (initTable = true) Then
            If (Not (Me.table_Quantity) Is Nothing) Then
                Me.table_Quantity.InitVars
            End If
        End If
        Me.table_Unit_Of_Quantity = CType(MyBase.Tables("_Unit_Of_Quantity"),_Unit_Of_QuantityDataTable)
        If (initTable = true) Then
            If (Not (Me.table_Unit_Of_Quantity) Is Nothing) Then
                Me.table_Unit_Of_Quantity.InitVars
            End If
        End If
        Me.table_Part_Number = CType(MyBase.Tables("_Part_Number"),_Part_NumberDataTable)
        If (initTable = true) Then
            If (Not (Me.table_Part_Number) Is Nothing) Then
                Me.table_Part_Number.InitVars
            End If
        End If
        Me.table_Part_Description = CType(MyBase.Tables("_Part_Description"),_Part_DescriptionDataTable)
        If (initTable = true) Then
            If (Not (Me.table_Part_Description) Is Nothing) Then
                Me.table_Part_Description.InitVars
            End If
        End If
        Me.table_Price_Per_Unit = CType(MyBase.Tables("_Price_Per_Unit"),_Price_Per_UnitDataTable)
        If (initTable = true) Then
            If (Not (Me.table_Price_Per_Unit) Is Nothing) Then
                Me.table_Price_Per_Unit.InitVars
            End If
        End If
        Me.table_Price_Total = CType(MyBase.Tables("_Price_Total"),_Price_TotalDataTable)
        If (initTable = true) Then
            If (Not (Me.table_Price_Total) Is Nothing) Then
                Me.table_Price_Total.InitVars
            End If
        End If
        Me.relation_Document_Section1__Line_Items = Me.Relations("_Document_Section1__Line_Items")
        Me.relation_Line_Items__Quantity = Me.Relations("_Line_Items__Quantity")
        Me.relation_Line_Items__Unit_Of_Quantity = Me.Relations("_Line_Items__Unit_Of_Quantity")
        Me.relation_Line_Items__Part_Number = Me.Relations("_Line_Items__Part_Number")
        Me.relation_Line_Items__Part_Description = Me.Relations("_Line_Items__Part_Description")
        Me.relation_Line_Items__Price_Per_Unit = Me.Relations("_Line_Items__Price_Per_Unit")
        Me.relation_Line_Items__Price_Total = Me.Relations("_Line_Items__Price_Total")
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "_SEA_Template"
        Me.Prefix = ""
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.table_Document_Section1 = New _Document_Section1DataTable()
        MyBase.Tables.Add(Me.table_Document_Section1)
        Me.table_Line_Items = New _Line_ItemsDataTable()
        MyBase.Tables.Add(Me.table_Line_Items)
        Me.table_Quantity = New _QuantityDataTable()
        MyBase.Tables.Add(Me.table_Quantity)
        Me.table_Unit_Of_Quantity = New _Unit_Of_QuantityDataTable()
        MyBase.Tables.Add(Me.table_Unit_Of_Quantity)
        Me.table_Part_Number = New _Part_NumberDataTable()
        MyBase.Tables.Add(Me.table_Part_Number)
        Me.table_Part_Description = New _Part_DescriptionDataTable()
        MyBase.Tables.Add(Me.table_Part_Description)
        Me.table_Price_Per_Unit = New _Price_Per_UnitDataTable()
        MyBase.Tables.Add(Me.table_Price_Per_Unit)
        Me.table_Price_Total = New _Price_TotalDataTable()
        MyBase.Tables.Add(Me.table_Price_Total)
        Dim fkc As Global.System.Data.ForeignKeyConstraint
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Document_Section1_Line_Items", New Global.System.Data.DataColumn() {Me.table_Document_Section1._Document_Section1_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Line_Items._Document_Section1_IdColumn})
        Me.table_Line_Items.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Line_Items_Quantity", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Quantity._Line_Items_IdColumn})
        Me.table_Quantity.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Line_Items_Unit_Of_Quantity", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Unit_Of_Quantity._Line_Items_IdColumn})
        Me.table_Unit_Of_Quantity.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Line_Items_Part_Number", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Part_Number._Line_Items_IdColumn})
        Me.table_Part_Number.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Line_Items_Part_Description", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Part_Description._Line_Items_IdColumn})
        Me.table_Part_Description.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Line_Items_Price_Per_Unit", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Price_Per_Unit._Line_Items_IdColumn})
        Me.table_Price_Per_Unit.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_Line_Items_Price_Total", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Price_Total._Line_Items_IdColumn})
        Me.table_Price_Total.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        Me.relation_Document_Section1__Line_Items = New Global.System.Data.DataRelation("_Document_Section1__Line_Items", New Global.System.Data.DataColumn() {Me.table_Document_Section1._Document_Section1_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Line_Items._Document_Section1_IdColumn}, false)
        Me.relation_Document_Section1__Line_Items.Nested = true
        Me.Relations.Add(Me.relation_Document_Section1__Line_Items)
        Me.relation_Line_Items__Quantity = New Global.System.Data.DataRelation("_Line_Items__Quantity", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Quantity._Line_Items_IdColumn}, false)
        Me.relation_Line_Items__Quantity.Nested = true
        Me.Relations.Add(Me.relation_Line_Items__Quantity)
        Me.relation_Line_Items__Unit_Of_Quantity = New Global.System.Data.DataRelation("_Line_Items__Unit_Of_Quantity", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Unit_Of_Quantity._Line_Items_IdColumn}, false)
        Me.relation_Line_Items__Unit_Of_Quantity.Nested = true
        Me.Relations.Add(Me.relation_Line_Items__Unit_Of_Quantity)
        Me.relation_Line_Items__Part_Number = New Global.System.Data.DataRelation("_Line_Items__Part_Number", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Part_Number._Line_Items_IdColumn}, false)
        Me.relation_Line_Items__Part_Number.Nested = true
        Me.Relations.Add(Me.relation_Line_Items__Part_Number)
        Me.relation_Line_Items__Part_Description = New Global.System.Data.DataRelation("_Line_Items__Part_Description", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Part_Description._Line_Items_IdColumn}, false)
        Me.relation_Line_Items__Part_Description.Nested = true
        Me.Relations.Add(Me.relation_Line_Items__Part_Description)
        Me.relation_Line_Items__Price_Per_Unit = New Global.System.Data.DataRelation("_Line_Items__Price_Per_Unit", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Price_Per_Unit._Line_Items_IdColumn}, false)
        Me.relation_Line_Items__Price_Per_Unit.Nested = true
        Me.Relations.Add(Me.relation_Line_Items__Price_Per_Unit)
        Me.relation_Line_Items__Price_Total = New Global.System.Data.DataRelation("_Line_Items__Price_Total", New Global.System.Data.DataColumn() {Me.table_Line_Items._Line_Items_IdColumn}, New Global.System.Data.DataColumn() {Me.table_Price_Total._Line_Items_IdColumn}, false)
        Me.relation_Line_Items__Price_Total.Nested = true
        Me.Relations.Add(Me.relation_Line_Items__Price_Total)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_Document_Section1() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_Line_Items() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_Quantity() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_Unit_Of_Quantity() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_Part_Number() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_Part_Description() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_Price_Per_Unit() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerialize_Price_Total() As Boolean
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
        Dim ds As _SEA_Template = New _SEA_Template()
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
    
    Public Delegate Sub _Document_Section1RowChangeEventHandler(ByVal sender As Object, ByVal e As _Document_Section1RowChangeEvent)
    
    Public Delegate Sub _Line_ItemsRowChangeEventHandler(ByVal sender As Object, ByVal e As _Line_ItemsRowChangeEvent)
    
    Public Delegate Sub _QuantityRowChangeEventHandler(ByVal sender As Object, ByVal e As _QuantityRowChangeEvent)
    
    Public Delegate Sub _Unit_Of_QuantityRowChangeEventHandler(ByVal sender As Object, ByVal e As _Unit_Of_QuantityRowChangeEvent)
    
    Public Delegate Sub _Part_NumberRowChangeEventHandler(ByVal sender As Object, ByVal e As _Part_NumberRowChangeEvent)
    
    Public Delegate Sub _Part_DescriptionRowChangeEventHandler(ByVal sender As Object, ByVal e As _Part_DescriptionRowChangeEvent)
    
    Public Delegate Sub _Price_Per_UnitRowChangeEventHandler(ByVal sender As Object, ByVal e As _Price_Per_UnitRowChangeEvent)
    
    Public Delegate Sub _Price_TotalRowChangeEventHandler(ByVal sender As Object, ByVal e As _Price_TotalRowChangeEvent)
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Document_Section1RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _Document_Section1Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As _Document_Section1Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As _Document_Section1Row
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
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Line_ItemsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _Line_ItemsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As _Line_ItemsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As _Line_ItemsRow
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
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _QuantityRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _QuantityRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As _QuantityRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As _QuantityRow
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
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Unit_Of_QuantityRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _Unit_Of_QuantityRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As _Unit_Of_QuantityRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As _Unit_Of_QuantityRow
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
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Part_NumberRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _Part_NumberRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As _Part_NumberRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As _Part_NumberRow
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
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Part_DescriptionRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _Part_DescriptionRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As _Part_DescriptionRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As _Part_DescriptionRow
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
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Price_Per_UnitRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _Price_Per_UnitRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As _Price_Per_UnitRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As _Price_Per_UnitRow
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
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Price_TotalRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As _Price_TotalRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As _Price_TotalRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As _Price_TotalRow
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
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Document_Section1DataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private column_Supplier As Global.System.Data.DataColumn
        
        Private column_Document_Type As Global.System.Data.DataColumn
        
        Private column_Number_Of_The_Delivery_Note As Global.System.Data.DataColumn
        
        Private column_Order_Number As Global.System.Data.DataColumn
        
        Private column_Document_Section1_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Document_Section1"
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
        Public ReadOnly Property _SupplierColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Supplier
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Document_TypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Document_Type
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Number_Of_The_Delivery_NoteColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Number_Of_The_Delivery_Note
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Order_NumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Order_Number
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Document_Section1_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Document_Section1_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As _Document_Section1Row
            Get
                Return CType(Me.Rows(index),_Document_Section1Row)
            End Get
        End Property
        
        Public Event _Document_Section1RowChanging As _Document_Section1RowChangeEventHandler
        
        Public Event _Document_Section1RowChanged As _Document_Section1RowChangeEventHandler
        
        Public Event _Document_Section1RowDeleting As _Document_Section1RowChangeEventHandler
        
        Public Event _Document_Section1RowDeleted As _Document_Section1RowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Add_Document_Section1Row(ByVal row As _Document_Section1Row)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Add_Document_Section1Row(ByVal _Supplier As String, ByVal _Document_Type As String, ByVal _Number_Of_The_Delivery_Note As String, ByVal _Order_Number As String) As _Document_Section1Row
            Dim row_Document_Section1Row As _Document_Section1Row = CType(Me.NewRow,_Document_Section1Row)
            Dim columnValuesArray() As Object = New Object() {_Supplier, _Document_Type, _Number_Of_The_Delivery_Note, _Order_Number, Nothing}
            row_Document_Section1Row.ItemArray = columnValuesArray
            Me.Rows.Add(row_Document_Section1Row)
            Return row_Document_Section1Row
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As _Document_Section1DataTable = CType(MyBase.Clone,_Document_Section1DataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New _Document_Section1DataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.column_Supplier = MyBase.Columns("_Supplier")
            Me.column_Document_Type = MyBase.Columns("_Document_Type")
            Me.column_Number_Of_The_Delivery_Note = MyBase.Columns("_Number_Of_The_Delivery_Note")
            Me.column_Order_Number = MyBase.Columns("_Order_Number")
            Me.column_Document_Section1_Id = MyBase.Columns("_Document_Section1_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.column_Supplier = New Global.System.Data.DataColumn("_Supplier", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.column_Supplier)
            Me.column_Document_Type = New Global.System.Data.DataColumn("_Document_Type", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.column_Document_Type)
            Me.column_Number_Of_The_Delivery_Note = New Global.System.Data.DataColumn("_Number_Of_The_Delivery_Note", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.column_Number_Of_The_Delivery_Note)
            Me.column_Order_Number = New Global.System.Data.DataColumn("_Order_Number", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.column_Order_Number)
            Me.column_Document_Section1_Id = New Global.System.Data.DataColumn("_Document_Section1_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Document_Section1_Id)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("_Document_Section1_Constraint1", New Global.System.Data.DataColumn() {Me.column_Document_Section1_Id}, true))
            Me.column_Document_Section1_Id.AutoIncrement = true
            Me.column_Document_Section1_Id.AllowDBNull = false
            Me.column_Document_Section1_Id.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function New_Document_Section1Row() As _Document_Section1Row
            Return CType(Me.NewRow,_Document_Section1Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _Document_Section1Row(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_Document_Section1Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent _Document_Section1RowChanged(Me, New _Document_Section1RowChangeEvent(CType(e.Row,_Document_Section1Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent _Document_Section1RowChanging(Me, New _Document_Section1RowChangeEvent(CType(e.Row,_Document_Section1Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent _Document_Section1RowDeleted(Me, New _Document_Section1RowChangeEvent(CType(e.Row,_Document_Section1Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent _Document_Section1RowDeleting(Me, New _Document_Section1RowChangeEvent(CType(e.Row,_Document_Section1Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Remove_Document_Section1Row(ByVal row As _Document_Section1Row)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As _SEA_Template = New _SEA_Template()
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
            attribute2.FixedValue = "_Document_Section1DataTable"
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
    Public Class _Document_Section1Row
        Inherits Global.System.Data.DataRow
        
        Private table_Document_Section1 As _Document_Section1DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.table_Document_Section1 = CType(Me.Table,_Document_Section1DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Supplier() As String
            Get
                Try 
                    Return CType(Me(Me.table_Document_Section1._SupplierColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Supplier' in table '_Document_Section1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Document_Section1._SupplierColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Document_Type() As String
            Get
                Try 
                    Return CType(Me(Me.table_Document_Section1._Document_TypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Document_Type' in table '_Document_Section1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Document_Section1._Document_TypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Number_Of_The_Delivery_Note() As String
            Get
                Try 
                    Return CType(Me(Me.table_Document_Section1._Number_Of_The_Delivery_NoteColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Number_Of_The_Delivery_Note' in table '_Document_Section1' is " & _
                            "DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Document_Section1._Number_Of_The_Delivery_NoteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Order_Number() As String
            Get
                Try 
                    Return CType(Me(Me.table_Document_Section1._Order_NumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Order_Number' in table '_Document_Section1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Document_Section1._Order_NumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Document_Section1_Id() As Integer
            Get
                Return CType(Me(Me.table_Document_Section1._Document_Section1_IdColumn),Integer)
            End Get
            Set
                Me(Me.table_Document_Section1._Document_Section1_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_SupplierNull() As Boolean
            Return Me.IsNull(Me.table_Document_Section1._SupplierColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_SupplierNull()
            Me(Me.table_Document_Section1._SupplierColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Document_TypeNull() As Boolean
            Return Me.IsNull(Me.table_Document_Section1._Document_TypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Document_TypeNull()
            Me(Me.table_Document_Section1._Document_TypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Number_Of_The_Delivery_NoteNull() As Boolean
            Return Me.IsNull(Me.table_Document_Section1._Number_Of_The_Delivery_NoteColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Number_Of_The_Delivery_NoteNull()
            Me(Me.table_Document_Section1._Number_Of_The_Delivery_NoteColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Order_NumberNull() As Boolean
            Return Me.IsNull(Me.table_Document_Section1._Order_NumberColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Order_NumberNull()
            Me(Me.table_Document_Section1._Order_NumberColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Get_Line_ItemsRows() As _Line_ItemsRow()
            If (Me.Table.ChildRelations("_Document_Section1__Line_Items") Is Nothing) Then
                Return New _Line_ItemsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("_Document_Section1__Line_Items")),_Line_ItemsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Line_ItemsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private column_Line_Items_Id As Global.System.Data.DataColumn
        
        Private column_Document_Section1_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Line_Items"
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
        Public ReadOnly Property _Line_Items_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Line_Items_Id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Document_Section1_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Document_Section1_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As _Line_ItemsRow
            Get
                Return CType(Me.Rows(index),_Line_ItemsRow)
            End Get
        End Property
        
        Public Event _Line_ItemsRowChanging As _Line_ItemsRowChangeEventHandler
        
        Public Event _Line_ItemsRowChanged As _Line_ItemsRowChangeEventHandler
        
        Public Event _Line_ItemsRowDeleting As _Line_ItemsRowChangeEventHandler
        
        Public Event _Line_ItemsRowDeleted As _Line_ItemsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Add_Line_ItemsRow(ByVal row As _Line_ItemsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Add_Line_ItemsRow(ByVal parent_Document_Section1RowBy_Document_Section1__Line_Items As _Document_Section1Row) As _Line_ItemsRow
            Dim row_Line_ItemsRow As _Line_ItemsRow = CType(Me.NewRow,_Line_ItemsRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Nothing}
            If (Not (parent_Document_Section1RowBy_Document_Section1__Line_Items) Is Nothing) Then
                columnValuesArray(1) = parent_Document_Section1RowBy_Document_Section1__Line_Items(4)
            End If
            row_Line_ItemsRow.ItemArray = columnValuesArray
            Me.Rows.Add(row_Line_ItemsRow)
            Return row_Line_ItemsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As _Line_ItemsDataTable = CType(MyBase.Clone,_Line_ItemsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New _Line_ItemsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.column_Line_Items_Id = MyBase.Columns("_Line_Items_Id")
            Me.column_Document_Section1_Id = MyBase.Columns("_Document_Section1_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.column_Line_Items_Id = New Global.System.Data.DataColumn("_Line_Items_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Line_Items_Id)
            Me.column_Document_Section1_Id = New Global.System.Data.DataColumn("_Document_Section1_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Document_Section1_Id)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("_Line_Items_Constraint1", New Global.System.Data.DataColumn() {Me.column_Line_Items_Id}, true))
            Me.column_Line_Items_Id.AutoIncrement = true
            Me.column_Line_Items_Id.AllowDBNull = false
            Me.column_Line_Items_Id.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function New_Line_ItemsRow() As _Line_ItemsRow
            Return CType(Me.NewRow,_Line_ItemsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _Line_ItemsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_Line_ItemsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent _Line_ItemsRowChanged(Me, New _Line_ItemsRowChangeEvent(CType(e.Row,_Line_ItemsRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent _Line_ItemsRowChanging(Me, New _Line_ItemsRowChangeEvent(CType(e.Row,_Line_ItemsRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent _Line_ItemsRowDeleted(Me, New _Line_ItemsRowChangeEvent(CType(e.Row,_Line_ItemsRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent _Line_ItemsRowDeleting(Me, New _Line_ItemsRowChangeEvent(CType(e.Row,_Line_ItemsRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Remove_Line_ItemsRow(ByVal row As _Line_ItemsRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As _SEA_Template = New _SEA_Template()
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
            attribute2.FixedValue = "_Line_ItemsDataTable"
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
    Public Class _Line_ItemsRow
        Inherits Global.System.Data.DataRow
        
        Private table_Line_Items As _Line_ItemsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.table_Line_Items = CType(Me.Table,_Line_ItemsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_Items_Id() As Integer
            Get
                Return CType(Me(Me.table_Line_Items._Line_Items_IdColumn),Integer)
            End Get
            Set
                Me(Me.table_Line_Items._Line_Items_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Document_Section1_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.table_Line_Items._Document_Section1_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Document_Section1_Id' in table '_Line_Items' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Line_Items._Document_Section1_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Document_Section1Row() As _Document_Section1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("_Document_Section1__Line_Items")),_Document_Section1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("_Document_Section1__Line_Items"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Document_Section1_IdNull() As Boolean
            Return Me.IsNull(Me.table_Line_Items._Document_Section1_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Document_Section1_IdNull()
            Me(Me.table_Line_Items._Document_Section1_IdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Get_QuantityRows() As _QuantityRow()
            If (Me.Table.ChildRelations("_Line_Items__Quantity") Is Nothing) Then
                Return New _QuantityRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("_Line_Items__Quantity")),_QuantityRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Get_Unit_Of_QuantityRows() As _Unit_Of_QuantityRow()
            If (Me.Table.ChildRelations("_Line_Items__Unit_Of_Quantity") Is Nothing) Then
                Return New _Unit_Of_QuantityRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("_Line_Items__Unit_Of_Quantity")),_Unit_Of_QuantityRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Get_Part_NumberRows() As _Part_NumberRow()
            If (Me.Table.ChildRelations("_Line_Items__Part_Number") Is Nothing) Then
                Return New _Part_NumberRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("_Line_Items__Part_Number")),_Part_NumberRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Get_Part_DescriptionRows() As _Part_DescriptionRow()
            If (Me.Table.ChildRelations("_Line_Items__Part_Description") Is Nothing) Then
                Return New _Part_DescriptionRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("_Line_Items__Part_Description")),_Part_DescriptionRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Get_Price_Per_UnitRows() As _Price_Per_UnitRow()
            If (Me.Table.ChildRelations("_Line_Items__Price_Per_Unit") Is Nothing) Then
                Return New _Price_Per_UnitRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("_Line_Items__Price_Per_Unit")),_Price_Per_UnitRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Get_Price_TotalRows() As _Price_TotalRow()
            If (Me.Table.ChildRelations("_Line_Items__Price_Total") Is Nothing) Then
                Return New _Price_TotalRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("_Line_Items__Price_Total")),_Price_TotalRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _QuantityDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private column_Quantity_Text As Global.System.Data.DataColumn
        
        Private column_Line_Items_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Quantity"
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
        Public ReadOnly Property _Quantity_TextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Quantity_Text
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Line_Items_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Line_Items_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As _QuantityRow
            Get
                Return CType(Me.Rows(index),_QuantityRow)
            End Get
        End Property
        
        Public Event _QuantityRowChanging As _QuantityRowChangeEventHandler
        
        Public Event _QuantityRowChanged As _QuantityRowChangeEventHandler
        
        Public Event _QuantityRowDeleting As _QuantityRowChangeEventHandler
        
        Public Event _QuantityRowDeleted As _QuantityRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Add_QuantityRow(ByVal row As _QuantityRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Add_QuantityRow(ByVal _Quantity_Text As String, ByVal parent_Line_ItemsRowBy_Line_Items__Quantity As _Line_ItemsRow) As _QuantityRow
            Dim row_QuantityRow As _QuantityRow = CType(Me.NewRow,_QuantityRow)
            Dim columnValuesArray() As Object = New Object() {_Quantity_Text, Nothing}
            If (Not (parent_Line_ItemsRowBy_Line_Items__Quantity) Is Nothing) Then
                columnValuesArray(1) = parent_Line_ItemsRowBy_Line_Items__Quantity(0)
            End If
            row_QuantityRow.ItemArray = columnValuesArray
            Me.Rows.Add(row_QuantityRow)
            Return row_QuantityRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As _QuantityDataTable = CType(MyBase.Clone,_QuantityDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New _QuantityDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.column_Quantity_Text = MyBase.Columns("_Quantity_Text")
            Me.column_Line_Items_Id = MyBase.Columns("_Line_Items_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.column_Quantity_Text = New Global.System.Data.DataColumn("_Quantity_Text", GetType(String), Nothing, Global.System.Data.MappingType.SimpleContent)
            MyBase.Columns.Add(Me.column_Quantity_Text)
            Me.column_Line_Items_Id = New Global.System.Data.DataColumn("_Line_Items_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Line_Items_Id)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function New_QuantityRow() As _QuantityRow
            Return CType(Me.NewRow,_QuantityRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _QuantityRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_QuantityRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent _QuantityRowChanged(Me, New _QuantityRowChangeEvent(CType(e.Row,_QuantityRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent _QuantityRowChanging(Me, New _QuantityRowChangeEvent(CType(e.Row,_QuantityRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent _QuantityRowDeleted(Me, New _QuantityRowChangeEvent(CType(e.Row,_QuantityRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent _QuantityRowDeleting(Me, New _QuantityRowChangeEvent(CType(e.Row,_QuantityRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Remove_QuantityRow(ByVal row As _QuantityRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As _SEA_Template = New _SEA_Template()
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
            attribute2.FixedValue = "_QuantityDataTable"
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
    Public Class _QuantityRow
        Inherits Global.System.Data.DataRow
        
        Private table_Quantity As _QuantityDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.table_Quantity = CType(Me.Table,_QuantityDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Quantity_Text() As String
            Get
                Try 
                    Return CType(Me(Me.table_Quantity._Quantity_TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Quantity_Text' in table '_Quantity' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Quantity._Quantity_TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_Items_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.table_Quantity._Line_Items_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Line_Items_Id' in table '_Quantity' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Quantity._Line_Items_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_ItemsRow() As _Line_ItemsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("_Line_Items__Quantity")),_Line_ItemsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("_Line_Items__Quantity"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Quantity_TextNull() As Boolean
            Return Me.IsNull(Me.table_Quantity._Quantity_TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Quantity_TextNull()
            Me(Me.table_Quantity._Quantity_TextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Line_Items_IdNull() As Boolean
            Return Me.IsNull(Me.table_Quantity._Line_Items_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Line_Items_IdNull()
            Me(Me.table_Quantity._Line_Items_IdColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Unit_Of_QuantityDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private column_Unit_Of_Quantity_Text As Global.System.Data.DataColumn
        
        Private column_Line_Items_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Unit_Of_Quantity"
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
        Public ReadOnly Property _Unit_Of_Quantity_TextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Unit_Of_Quantity_Text
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Line_Items_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Line_Items_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As _Unit_Of_QuantityRow
            Get
                Return CType(Me.Rows(index),_Unit_Of_QuantityRow)
            End Get
        End Property
        
        Public Event _Unit_Of_QuantityRowChanging As _Unit_Of_QuantityRowChangeEventHandler
        
        Public Event _Unit_Of_QuantityRowChanged As _Unit_Of_QuantityRowChangeEventHandler
        
        Public Event _Unit_Of_QuantityRowDeleting As _Unit_Of_QuantityRowChangeEventHandler
        
        Public Event _Unit_Of_QuantityRowDeleted As _Unit_Of_QuantityRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Add_Unit_Of_QuantityRow(ByVal row As _Unit_Of_QuantityRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Add_Unit_Of_QuantityRow(ByVal _Unit_Of_Quantity_Text As String, ByVal parent_Line_ItemsRowBy_Line_Items__Unit_Of_Quantity As _Line_ItemsRow) As _Unit_Of_QuantityRow
            Dim row_Unit_Of_QuantityRow As _Unit_Of_QuantityRow = CType(Me.NewRow,_Unit_Of_QuantityRow)
            Dim columnValuesArray() As Object = New Object() {_Unit_Of_Quantity_Text, Nothing}
            If (Not (parent_Line_ItemsRowBy_Line_Items__Unit_Of_Quantity) Is Nothing) Then
                columnValuesArray(1) = parent_Line_ItemsRowBy_Line_Items__Unit_Of_Quantity(0)
            End If
            row_Unit_Of_QuantityRow.ItemArray = columnValuesArray
            Me.Rows.Add(row_Unit_Of_QuantityRow)
            Return row_Unit_Of_QuantityRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As _Unit_Of_QuantityDataTable = CType(MyBase.Clone,_Unit_Of_QuantityDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New _Unit_Of_QuantityDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.column_Unit_Of_Quantity_Text = MyBase.Columns("_Unit_Of_Quantity_Text")
            Me.column_Line_Items_Id = MyBase.Columns("_Line_Items_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.column_Unit_Of_Quantity_Text = New Global.System.Data.DataColumn("_Unit_Of_Quantity_Text", GetType(String), Nothing, Global.System.Data.MappingType.SimpleContent)
            MyBase.Columns.Add(Me.column_Unit_Of_Quantity_Text)
            Me.column_Line_Items_Id = New Global.System.Data.DataColumn("_Line_Items_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Line_Items_Id)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function New_Unit_Of_QuantityRow() As _Unit_Of_QuantityRow
            Return CType(Me.NewRow,_Unit_Of_QuantityRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _Unit_Of_QuantityRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_Unit_Of_QuantityRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent _Unit_Of_QuantityRowChanged(Me, New _Unit_Of_QuantityRowChangeEvent(CType(e.Row,_Unit_Of_QuantityRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent _Unit_Of_QuantityRowChanging(Me, New _Unit_Of_QuantityRowChangeEvent(CType(e.Row,_Unit_Of_QuantityRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent _Unit_Of_QuantityRowDeleted(Me, New _Unit_Of_QuantityRowChangeEvent(CType(e.Row,_Unit_Of_QuantityRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent _Unit_Of_QuantityRowDeleting(Me, New _Unit_Of_QuantityRowChangeEvent(CType(e.Row,_Unit_Of_QuantityRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Remove_Unit_Of_QuantityRow(ByVal row As _Unit_Of_QuantityRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As _SEA_Template = New _SEA_Template()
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
            attribute2.FixedValue = "_Unit_Of_QuantityDataTable"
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
    Public Class _Unit_Of_QuantityRow
        Inherits Global.System.Data.DataRow
        
        Private table_Unit_Of_Quantity As _Unit_Of_QuantityDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.table_Unit_Of_Quantity = CType(Me.Table,_Unit_Of_QuantityDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Unit_Of_Quantity_Text() As String
            Get
                Try 
                    Return CType(Me(Me.table_Unit_Of_Quantity._Unit_Of_Quantity_TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Unit_Of_Quantity_Text' in table '_Unit_Of_Quantity' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Unit_Of_Quantity._Unit_Of_Quantity_TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_Items_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.table_Unit_Of_Quantity._Line_Items_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Line_Items_Id' in table '_Unit_Of_Quantity' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Unit_Of_Quantity._Line_Items_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_ItemsRow() As _Line_ItemsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("_Line_Items__Unit_Of_Quantity")),_Line_ItemsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("_Line_Items__Unit_Of_Quantity"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Unit_Of_Quantity_TextNull() As Boolean
            Return Me.IsNull(Me.table_Unit_Of_Quantity._Unit_Of_Quantity_TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Unit_Of_Quantity_TextNull()
            Me(Me.table_Unit_Of_Quantity._Unit_Of_Quantity_TextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Line_Items_IdNull() As Boolean
            Return Me.IsNull(Me.table_Unit_Of_Quantity._Line_Items_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Line_Items_IdNull()
            Me(Me.table_Unit_Of_Quantity._Line_Items_IdColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Part_NumberDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private column_Part_Number_Text As Global.System.Data.DataColumn
        
        Private column_Line_Items_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Part_Number"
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
        Public ReadOnly Property _Part_Number_TextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Part_Number_Text
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Line_Items_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Line_Items_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As _Part_NumberRow
            Get
                Return CType(Me.Rows(index),_Part_NumberRow)
            End Get
        End Property
        
        Public Event _Part_NumberRowChanging As _Part_NumberRowChangeEventHandler
        
        Public Event _Part_NumberRowChanged As _Part_NumberRowChangeEventHandler
        
        Public Event _Part_NumberRowDeleting As _Part_NumberRowChangeEventHandler
        
        Public Event _Part_NumberRowDeleted As _Part_NumberRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Add_Part_NumberRow(ByVal row As _Part_NumberRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Add_Part_NumberRow(ByVal _Part_Number_Text As String, ByVal parent_Line_ItemsRowBy_Line_Items__Part_Number As _Line_ItemsRow) As _Part_NumberRow
            Dim row_Part_NumberRow As _Part_NumberRow = CType(Me.NewRow,_Part_NumberRow)
            Dim columnValuesArray() As Object = New Object() {_Part_Number_Text, Nothing}
            If (Not (parent_Line_ItemsRowBy_Line_Items__Part_Number) Is Nothing) Then
                columnValuesArray(1) = parent_Line_ItemsRowBy_Line_Items__Part_Number(0)
            End If
            row_Part_NumberRow.ItemArray = columnValuesArray
            Me.Rows.Add(row_Part_NumberRow)
            Return row_Part_NumberRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As _Part_NumberDataTable = CType(MyBase.Clone,_Part_NumberDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New _Part_NumberDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.column_Part_Number_Text = MyBase.Columns("_Part_Number_Text")
            Me.column_Line_Items_Id = MyBase.Columns("_Line_Items_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.column_Part_Number_Text = New Global.System.Data.DataColumn("_Part_Number_Text", GetType(String), Nothing, Global.System.Data.MappingType.SimpleContent)
            MyBase.Columns.Add(Me.column_Part_Number_Text)
            Me.column_Line_Items_Id = New Global.System.Data.DataColumn("_Line_Items_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Line_Items_Id)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function New_Part_NumberRow() As _Part_NumberRow
            Return CType(Me.NewRow,_Part_NumberRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _Part_NumberRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_Part_NumberRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent _Part_NumberRowChanged(Me, New _Part_NumberRowChangeEvent(CType(e.Row,_Part_NumberRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent _Part_NumberRowChanging(Me, New _Part_NumberRowChangeEvent(CType(e.Row,_Part_NumberRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent _Part_NumberRowDeleted(Me, New _Part_NumberRowChangeEvent(CType(e.Row,_Part_NumberRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent _Part_NumberRowDeleting(Me, New _Part_NumberRowChangeEvent(CType(e.Row,_Part_NumberRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Remove_Part_NumberRow(ByVal row As _Part_NumberRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As _SEA_Template = New _SEA_Template()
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
            attribute2.FixedValue = "_Part_NumberDataTable"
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
    Public Class _Part_NumberRow
        Inherits Global.System.Data.DataRow
        
        Private table_Part_Number As _Part_NumberDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.table_Part_Number = CType(Me.Table,_Part_NumberDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Part_Number_Text() As String
            Get
                Try 
                    Return CType(Me(Me.table_Part_Number._Part_Number_TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Part_Number_Text' in table '_Part_Number' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Part_Number._Part_Number_TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_Items_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.table_Part_Number._Line_Items_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Line_Items_Id' in table '_Part_Number' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Part_Number._Line_Items_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_ItemsRow() As _Line_ItemsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("_Line_Items__Part_Number")),_Line_ItemsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("_Line_Items__Part_Number"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Part_Number_TextNull() As Boolean
            Return Me.IsNull(Me.table_Part_Number._Part_Number_TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Part_Number_TextNull()
            Me(Me.table_Part_Number._Part_Number_TextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Line_Items_IdNull() As Boolean
            Return Me.IsNull(Me.table_Part_Number._Line_Items_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Line_Items_IdNull()
            Me(Me.table_Part_Number._Line_Items_IdColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Part_DescriptionDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private column_Part_Description_Text As Global.System.Data.DataColumn
        
        Private column_Line_Items_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Part_Description"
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
        Public ReadOnly Property _Part_Description_TextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Part_Description_Text
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Line_Items_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Line_Items_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As _Part_DescriptionRow
            Get
                Return CType(Me.Rows(index),_Part_DescriptionRow)
            End Get
        End Property
        
        Public Event _Part_DescriptionRowChanging As _Part_DescriptionRowChangeEventHandler
        
        Public Event _Part_DescriptionRowChanged As _Part_DescriptionRowChangeEventHandler
        
        Public Event _Part_DescriptionRowDeleting As _Part_DescriptionRowChangeEventHandler
        
        Public Event _Part_DescriptionRowDeleted As _Part_DescriptionRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Add_Part_DescriptionRow(ByVal row As _Part_DescriptionRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Add_Part_DescriptionRow(ByVal _Part_Description_Text As String, ByVal parent_Line_ItemsRowBy_Line_Items__Part_Description As _Line_ItemsRow) As _Part_DescriptionRow
            Dim row_Part_DescriptionRow As _Part_DescriptionRow = CType(Me.NewRow,_Part_DescriptionRow)
            Dim columnValuesArray() As Object = New Object() {_Part_Description_Text, Nothing}
            If (Not (parent_Line_ItemsRowBy_Line_Items__Part_Description) Is Nothing) Then
                columnValuesArray(1) = parent_Line_ItemsRowBy_Line_Items__Part_Description(0)
            End If
            row_Part_DescriptionRow.ItemArray = columnValuesArray
            Me.Rows.Add(row_Part_DescriptionRow)
            Return row_Part_DescriptionRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As _Part_DescriptionDataTable = CType(MyBase.Clone,_Part_DescriptionDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New _Part_DescriptionDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.column_Part_Description_Text = MyBase.Columns("_Part_Description_Text")
            Me.column_Line_Items_Id = MyBase.Columns("_Line_Items_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.column_Part_Description_Text = New Global.System.Data.DataColumn("_Part_Description_Text", GetType(String), Nothing, Global.System.Data.MappingType.SimpleContent)
            MyBase.Columns.Add(Me.column_Part_Description_Text)
            Me.column_Line_Items_Id = New Global.System.Data.DataColumn("_Line_Items_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Line_Items_Id)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function New_Part_DescriptionRow() As _Part_DescriptionRow
            Return CType(Me.NewRow,_Part_DescriptionRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _Part_DescriptionRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_Part_DescriptionRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent _Part_DescriptionRowChanged(Me, New _Part_DescriptionRowChangeEvent(CType(e.Row,_Part_DescriptionRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent _Part_DescriptionRowChanging(Me, New _Part_DescriptionRowChangeEvent(CType(e.Row,_Part_DescriptionRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent _Part_DescriptionRowDeleted(Me, New _Part_DescriptionRowChangeEvent(CType(e.Row,_Part_DescriptionRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent _Part_DescriptionRowDeleting(Me, New _Part_DescriptionRowChangeEvent(CType(e.Row,_Part_DescriptionRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Remove_Part_DescriptionRow(ByVal row As _Part_DescriptionRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As _SEA_Template = New _SEA_Template()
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
            attribute2.FixedValue = "_Part_DescriptionDataTable"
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
    Public Class _Part_DescriptionRow
        Inherits Global.System.Data.DataRow
        
        Private table_Part_Description As _Part_DescriptionDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.table_Part_Description = CType(Me.Table,_Part_DescriptionDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Part_Description_Text() As String
            Get
                Try 
                    Return CType(Me(Me.table_Part_Description._Part_Description_TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Part_Description_Text' in table '_Part_Description' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Part_Description._Part_Description_TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_Items_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.table_Part_Description._Line_Items_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Line_Items_Id' in table '_Part_Description' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Part_Description._Line_Items_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_ItemsRow() As _Line_ItemsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("_Line_Items__Part_Description")),_Line_ItemsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("_Line_Items__Part_Description"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Part_Description_TextNull() As Boolean
            Return Me.IsNull(Me.table_Part_Description._Part_Description_TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Part_Description_TextNull()
            Me(Me.table_Part_Description._Part_Description_TextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Line_Items_IdNull() As Boolean
            Return Me.IsNull(Me.table_Part_Description._Line_Items_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Line_Items_IdNull()
            Me(Me.table_Part_Description._Line_Items_IdColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Price_Per_UnitDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private column_Price_Per_Unit_Text As Global.System.Data.DataColumn
        
        Private column_Line_Items_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Price_Per_Unit"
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
        Public ReadOnly Property _Price_Per_Unit_TextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Price_Per_Unit_Text
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Line_Items_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Line_Items_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As _Price_Per_UnitRow
            Get
                Return CType(Me.Rows(index),_Price_Per_UnitRow)
            End Get
        End Property
        
        Public Event _Price_Per_UnitRowChanging As _Price_Per_UnitRowChangeEventHandler
        
        Public Event _Price_Per_UnitRowChanged As _Price_Per_UnitRowChangeEventHandler
        
        Public Event _Price_Per_UnitRowDeleting As _Price_Per_UnitRowChangeEventHandler
        
        Public Event _Price_Per_UnitRowDeleted As _Price_Per_UnitRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Add_Price_Per_UnitRow(ByVal row As _Price_Per_UnitRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Add_Price_Per_UnitRow(ByVal _Price_Per_Unit_Text As String, ByVal parent_Line_ItemsRowBy_Line_Items__Price_Per_Unit As _Line_ItemsRow) As _Price_Per_UnitRow
            Dim row_Price_Per_UnitRow As _Price_Per_UnitRow = CType(Me.NewRow,_Price_Per_UnitRow)
            Dim columnValuesArray() As Object = New Object() {_Price_Per_Unit_Text, Nothing}
            If (Not (parent_Line_ItemsRowBy_Line_Items__Price_Per_Unit) Is Nothing) Then
                columnValuesArray(1) = parent_Line_ItemsRowBy_Line_Items__Price_Per_Unit(0)
            End If
            row_Price_Per_UnitRow.ItemArray = columnValuesArray
            Me.Rows.Add(row_Price_Per_UnitRow)
            Return row_Price_Per_UnitRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As _Price_Per_UnitDataTable = CType(MyBase.Clone,_Price_Per_UnitDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New _Price_Per_UnitDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.column_Price_Per_Unit_Text = MyBase.Columns("_Price_Per_Unit_Text")
            Me.column_Line_Items_Id = MyBase.Columns("_Line_Items_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.column_Price_Per_Unit_Text = New Global.System.Data.DataColumn("_Price_Per_Unit_Text", GetType(String), Nothing, Global.System.Data.MappingType.SimpleContent)
            MyBase.Columns.Add(Me.column_Price_Per_Unit_Text)
            Me.column_Line_Items_Id = New Global.System.Data.DataColumn("_Line_Items_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Line_Items_Id)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function New_Price_Per_UnitRow() As _Price_Per_UnitRow
            Return CType(Me.NewRow,_Price_Per_UnitRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _Price_Per_UnitRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_Price_Per_UnitRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent _Price_Per_UnitRowChanged(Me, New _Price_Per_UnitRowChangeEvent(CType(e.Row,_Price_Per_UnitRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent _Price_Per_UnitRowChanging(Me, New _Price_Per_UnitRowChangeEvent(CType(e.Row,_Price_Per_UnitRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent _Price_Per_UnitRowDeleted(Me, New _Price_Per_UnitRowChangeEvent(CType(e.Row,_Price_Per_UnitRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent _Price_Per_UnitRowDeleting(Me, New _Price_Per_UnitRowChangeEvent(CType(e.Row,_Price_Per_UnitRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Remove_Price_Per_UnitRow(ByVal row As _Price_Per_UnitRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As _SEA_Template = New _SEA_Template()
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
            attribute2.FixedValue = "_Price_Per_UnitDataTable"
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
    Public Class _Price_Per_UnitRow
        Inherits Global.System.Data.DataRow
        
        Private table_Price_Per_Unit As _Price_Per_UnitDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.table_Price_Per_Unit = CType(Me.Table,_Price_Per_UnitDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Price_Per_Unit_Text() As String
            Get
                Try 
                    Return CType(Me(Me.table_Price_Per_Unit._Price_Per_Unit_TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Price_Per_Unit_Text' in table '_Price_Per_Unit' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Price_Per_Unit._Price_Per_Unit_TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_Items_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.table_Price_Per_Unit._Line_Items_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Line_Items_Id' in table '_Price_Per_Unit' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Price_Per_Unit._Line_Items_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_ItemsRow() As _Line_ItemsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("_Line_Items__Price_Per_Unit")),_Line_ItemsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("_Line_Items__Price_Per_Unit"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Price_Per_Unit_TextNull() As Boolean
            Return Me.IsNull(Me.table_Price_Per_Unit._Price_Per_Unit_TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Price_Per_Unit_TextNull()
            Me(Me.table_Price_Per_Unit._Price_Per_Unit_TextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Line_Items_IdNull() As Boolean
            Return Me.IsNull(Me.table_Price_Per_Unit._Line_Items_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Line_Items_IdNull()
            Me(Me.table_Price_Per_Unit._Line_Items_IdColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class _Price_TotalDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private column_Price_Total_Text As Global.System.Data.DataColumn
        
        Private column_Line_Items_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Price_Total"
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
        Public ReadOnly Property _Price_Total_TextColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Price_Total_Text
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property _Line_Items_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Line_Items_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As _Price_TotalRow
            Get
                Return CType(Me.Rows(index),_Price_TotalRow)
            End Get
        End Property
        
        Public Event _Price_TotalRowChanging As _Price_TotalRowChangeEventHandler
        
        Public Event _Price_TotalRowChanged As _Price_TotalRowChangeEventHandler
        
        Public Event _Price_TotalRowDeleting As _Price_TotalRowChangeEventHandler
        
        Public Event _Price_TotalRowDeleted As _Price_TotalRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub Add_Price_TotalRow(ByVal row As _Price_TotalRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function Add_Price_TotalRow(ByVal _Price_Total_Text As String, ByVal parent_Line_ItemsRowBy_Line_Items__Price_Total As _Line_ItemsRow) As _Price_TotalRow
            Dim row_Price_TotalRow As _Price_TotalRow = CType(Me.NewRow,_Price_TotalRow)
            Dim columnValuesArray() As Object = New Object() {_Price_Total_Text, Nothing}
            If (Not (parent_Line_ItemsRowBy_Line_Items__Price_Total) Is Nothing) Then
                columnValuesArray(1) = parent_Line_ItemsRowBy_Line_Items__Price_Total(0)
            End If
            row_Price_TotalRow.ItemArray = columnValuesArray
            Me.Rows.Add(row_Price_TotalRow)
            Return row_Price_TotalRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As _Price_TotalDataTable = CType(MyBase.Clone,_Price_TotalDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New _Price_TotalDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.column_Price_Total_Text = MyBase.Columns("_Price_Total_Text")
            Me.column_Line_Items_Id = MyBase.Columns("_Line_Items_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.column_Price_Total_Text = New Global.System.Data.DataColumn("_Price_Total_Text", GetType(String), Nothing, Global.System.Data.MappingType.SimpleContent)
            MyBase.Columns.Add(Me.column_Price_Total_Text)
            Me.column_Line_Items_Id = New Global.System.Data.DataColumn("_Line_Items_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.column_Line_Items_Id)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function New_Price_TotalRow() As _Price_TotalRow
            Return CType(Me.NewRow,_Price_TotalRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New _Price_TotalRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(_Price_TotalRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent _Price_TotalRowChanged(Me, New _Price_TotalRowChangeEvent(CType(e.Row,_Price_TotalRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent _Price_TotalRowChanging(Me, New _Price_TotalRowChangeEvent(CType(e.Row,_Price_TotalRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent _Price_TotalRowDeleted(Me, New _Price_TotalRowChangeEvent(CType(e.Row,_Price_TotalRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent _Price_TotalRowDeleting(Me, New _Price_TotalRowChangeEvent(CType(e.Row,_Price_TotalRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Remove_Price_TotalRow(ByVal row As _Price_TotalRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As _SEA_Template = New _SEA_Template()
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
            attribute2.FixedValue = "_Price_TotalDataTable"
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
    Public Class _Price_TotalRow
        Inherits Global.System.Data.DataRow
        
        Private table_Price_Total As _Price_TotalDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.table_Price_Total = CType(Me.Table,_Price_TotalDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Price_Total_Text() As String
            Get
                Try 
                    Return CType(Me(Me.table_Price_Total._Price_Total_TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Price_Total_Text' in table '_Price_Total' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Price_Total._Price_Total_TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_Items_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.table_Price_Total._Line_Items_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column '_Line_Items_Id' in table '_Price_Total' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.table_Price_Total._Line_Items_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property _Line_ItemsRow() As _Line_ItemsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("_Line_Items__Price_Total")),_Line_ItemsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("_Line_Items__Price_Total"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Price_Total_TextNull() As Boolean
            Return Me.IsNull(Me.table_Price_Total._Price_Total_TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Price_Total_TextNull()
            Me(Me.table_Price_Total._Price_Total_TextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Is_Line_Items_IdNull() As Boolean
            Return Me.IsNull(Me.table_Price_Total._Line_Items_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Set_Line_Items_IdNull()
            Me(Me.table_Price_Total._Line_Items_IdColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
End Class
End Namespace

' Holds two in-memory tables, DocTableColumn and DocField, in one DataSet. Each table is keyed by
' a unique integer ID and is read and written through typed row objects. The DataSet builds both
' tables in InitClass and keeps direct references to them in fields. InitVars finds those tables
' again by name, and each table finds its columns again by name, whenever the table set is rebuilt
' by deserialization, XML reading, cloning or table removal. Each table creates typed rows through
' NewRowFromBuilder and turns base row events into typed events. The shared-schema methods add
' this DataSet's XML schema to a schema set only when no byte-identical copy is already there.
Namespace Engine.DocEngine.DB
'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("TDocTemplateFields"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class TDocTemplateFields
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached reference to the DocTableColumn table held in Tables. InitClass sets it, and InitVars
    ''' resets it. It is Nothing when deserialized or merged content has no table of that name, or
    ''' after that table is removed.
    ''' </summary>
    Private tableDocTableColumn As DocTableColumnDataTable
    
    ''' <summary>
    ''' Cached reference to the DocField table, kept in step with Tables by InitClass and InitVars
    ''' in the same way as tableDocTableColumn, and Nothing under the same conditions.
    ''' </summary>
    Private tableDocField As DocFieldDataTable
    
    ''' <summary>
    ''' Backing field for SchemaSerializationMode. It starts as IncludeSchema, which makes the
    ''' deserializing constructor and ReadXmlSerializable rebuild the typed tables from the schema
    ''' carried with the data.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        ' One handler watches both the table and relation collections. It is attached only after
        ' InitClass, so the two table additions made there never reach SchemaChanged.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        ' Binary payload: the base has already restored the tables. InitVars(False) only re-points
        ' the two table fields, because each typed table's own deserializing constructor already
        ' binds its columns.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            ' Returning here skips the XML-schema path below. The handlers above are the only
            ' extra setup the binary case needs.
            Return
        End If
        ' In the XML case, the schema travels as one string stored under the key "XmlSchema". Both
        ' branches below parse that string.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With IncludeSchema, the schema is first read into a plain DataSet. Each known table is
        ' then recreated as its typed class, so the typed fields and casts work after loading.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' A typed table is created only when the incoming schema names it. A table absent from
            ' the stream leaves its field Nothing after InitVars.
            If (Not (ds.Tables("DocTableColumn")) Is Nothing) Then
                ' The copy constructor takes over table-level settings such as name, casing,
                ' locale, namespace, prefix and capacity, but no columns. The columns arrive with
                ' the Merge below.
                Me.Tables.Add(New DocTableColumnDataTable(ds.Tables("DocTableColumn")))
            End If
            If (Not (ds.Tables("DocField")) Is Nothing) Then
                Me.Tables.Add(New DocFieldDataTable(ds.Tables("DocField")))
            End If
            ' Dataset-level settings are copied from the parsed schema before the Merge, so the
            ' merged tables follow the incoming casing, locale and constraint settings.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add copies the columns and constraints of the parsed
            ' tables into the empty typed tables, and adds any other table unchanged.
            ' PreserveChanges is False.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' This InitVars call passes True, so each typed table binds its column fields to the
            ' columns that Merge just created.
            Me.InitVars
        Else
            ' In any other mode the schema string is read straight into this DataSet, with no
            ' typed-table step.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is read from info only after the schema exists, because the values need the
        ' columns built above.
        Me.GetSerializationData(info, context)
        ' Handlers are attached last, so the table additions made during reconstruction do not
        ' trigger SchemaChanged.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property DocTableColumn() As DocTableColumnDataTable
        Get
            Return Me.tableDocTableColumn
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property DocField() As DocFieldDataTable
        Get
            Return Me.tableDocField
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
        Dim cln As TDocTemplateFields = CType(MyBase.Clone,TDocTemplateFields)
        cln.InitVars
        ' The mode lives in a private field of this class, so it is copied by hand. Without this
        ' line the clone would keep the IncludeSchema default.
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
            ' Reset clears the tables that InitClass created. Without it, adding a new
            ' DocTableColumn or DocField table would clash with the existing table of the same
            ' name.
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ' Here ReadXml loads schema and rows together, so the Merge below brings the rows into
            ' the typed tables as well as the columns.
            ds.ReadXml(reader)
            If (Not (ds.Tables("DocTableColumn")) Is Nothing) Then
                Me.Tables.Add(New DocTableColumnDataTable(ds.Tables("DocTableColumn")))
            End If
            If (Not (ds.Tables("DocField")) Is Nothing) Then
                Me.Tables.Add(New DocFieldDataTable(ds.Tables("DocField")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' After the Merge, InitVars rebinds the table fields and, through each table's
            ' InitVars, the column fields that the typed accessors read.
            Me.InitVars
        Else
            ' Without an embedded schema, the XML is read into the existing tables. InitVars then
            ' resynchronizes the cached fields with whatever the read produced.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' The writer leaves the stream positioned at its end. Rewinding to 0 is required, or the
        ' reader would see no content.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableDocTableColumn = CType(MyBase.Tables("DocTableColumn"),DocTableColumnDataTable)
        ' The flag lets the binary deserialization path skip column rebinding, which the tables'
        ' own constructors have already done. The Nothing checks keep an absent table from failing
        ' here.
        If (initTable = true) Then
            If (Not (Me.tableDocTableColumn) Is Nothing) Then
                Me.tableDocTableColumn.InitVars
            End If
        End If
        Me.tableDocField = CType(MyBase.Tables("DocField"),DocFieldDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDocField) Is Nothing) Then
                Me.tableDocField.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "TDocTemplateFields"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DS/TDocTemplateFields.xsd"
        ' With EnforceConstraints True, the unique constraint on each table's ID column rejects a
        ' duplicate ID as soon as the row is added.
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' Each table is created and added in turn. The field and the collection then refer to the
        ' same object, which InitVars later relies on when it finds tables by name.
        Me.tableDocTableColumn = New DocTableColumnDataTable()
        MyBase.Tables.Add(Me.tableDocTableColumn)
        Me.tableDocField = New DocFieldDataTable()
        MyBase.Tables.Add(Me.tableDocField)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeDocTableColumn() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeDocField() As Boolean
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
        ' A new instance supplies both the namespace and the schema, so the result never depends
        ' on the data in any live DataSet.
        Dim ds As TDocTemplateFields = New TDocTemplateFields()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Existing schemas for the same target namespace are candidates for a duplicate. If none
        ' exist, control goes straight to xs.Add.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    ' One stream is reused for every candidate. SetLength(0) clears the previous
                    ' candidate's bytes before the next one is written.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Streams of different lengths cannot match, so the byte-by-byte pass is
                    ' skipped for them.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' Each test reads one byte from each stream and stops at the first
                        ' difference or at the end. For two 500-byte schemas that first differ at
                        ' index 36, reading that pair leaves s1 at position 37, not 500, so there
                        ' is no match.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        ' Reaching the end of s1 means every byte matched. The schema is already
                        ' in the set, so only the type is returned and nothing is added.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                ' The Finally block closes both memory streams on every exit, including the early
                ' Return on a match.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when no identical schema was found, even if a different schema with the same
        ' target namespace is already in the set.
        xs.Add(dsSchema)
        Return type
    End Function
    
    ''' <summary>
    ''' Signature of the four typed DocTableColumn row events. The argument pairs the typed row with
    ''' the action that the base table reported.
    ''' </summary>
    Public Delegate Sub DocTableColumnRowChangeEventHandler(ByVal sender As Object, ByVal e As DocTableColumnRowChangeEvent)
    
    ''' <summary>
    ''' Signature of the four typed DocField row events, shaped like the DocTableColumn handler.
    ''' </summary>
    Public Delegate Sub DocFieldRowChangeEventHandler(ByVal sender As Object, ByVal e As DocFieldRowChangeEvent)
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class DocTableColumnRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' The row and action are fixed when the event argument is built. The table's On...
        ''' overrides supply them from the base event data.
        ''' </summary>
        Private eventRow As DocTableColumnRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As DocTableColumnRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As DocTableColumnRow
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
    Public Class DocFieldRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Holds the DocField row that a DocField event refers to. It is set only by the
        ''' constructor below.
        ''' </summary>
        Private eventRow As DocFieldRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As DocFieldRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As DocFieldRow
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
    Public Class DocTableColumnDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Column fields are assigned by InitClass for a new table, or by InitVars when the columns
        ''' came from elsewhere. Every typed row accessor reads its column through one of these
        ''' fields.
        ''' </summary>
        Private columnID As Global.System.Data.DataColumn
        
        Private columnDocTableColumnDisplayName As Global.System.Data.DataColumn
        
        Private columnDocTableColumnName As Global.System.Data.DataColumn
        
        Private columnDocTableDbColumnFieldName As Global.System.Data.DataColumn
        
        Private columnDocTableDbTableName As Global.System.Data.DataColumn
        
        Private columnTableFieldType As Global.System.Data.DataColumn
        
        Private columnDocFieldDataType As Global.System.Data.DataColumn
        
        Private columnTableIconIndice As Global.System.Data.DataColumn
        
        Private columnDocTableAnchorColumn As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "DocTableColumn"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            ' Casing, locale and namespace are copied only when they differ from the owning
            ' DataSet's settings. Otherwise the typed table keeps inheriting them from the DataSet
            ' it joins.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their ToString names, so two CultureInfo objects for the
            ' same culture count as equal.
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
        Public ReadOnly Property DocTableColumnDisplayNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocTableColumnDisplayName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DocTableColumnNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocTableColumnName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DocTableDbColumnFieldNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocTableDbColumnFieldName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DocTableDbTableNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocTableDbTableName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TableFieldTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTableFieldType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DocFieldDataTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocFieldDataType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TableIconIndiceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTableIconIndice
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DocTableAnchorColumnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocTableAnchorColumn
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As DocTableColumnRow
            Get
                Return CType(Me.Rows(index),DocTableColumnRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Raised after the base RowChanging event, for each row about to change in this table.
        ''' </summary>
        Public Event DocTableColumnRowChanging As DocTableColumnRowChangeEventHandler
        
        Public Event DocTableColumnRowChanged As DocTableColumnRowChangeEventHandler
        
        Public Event DocTableColumnRowDeleting As DocTableColumnRowChangeEventHandler
        
        Public Event DocTableColumnRowDeleted As DocTableColumnRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddDocTableColumnRow(ByVal row As DocTableColumnRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddDocTableColumnRow(ByVal ID As Integer, ByVal DocTableColumnDisplayName As String, ByVal DocTableColumnName As String, ByVal DocTableDbColumnFieldName As String, ByVal DocTableDbTableName As String, ByVal TableFieldType As String, ByVal DocFieldDataType As String, ByVal TableIconIndice As Short, ByVal DocTableAnchorColumn As Boolean) As DocTableColumnRow
            Dim rowDocTableColumnRow As DocTableColumnRow = CType(Me.NewRow,DocTableColumnRow)
            ' Example: AddDocTableColumnRow(7, ...) puts 7 into ID and the second argument into
            ' DocTableColumnDisplayName. A second call with ID 7 fails on the unique constraint
            ' while constraints are enforced.
            Dim columnValuesArray() As Object = New Object() {ID, DocTableColumnDisplayName, DocTableColumnName, DocTableDbColumnFieldName, DocTableDbTableName, TableFieldType, DocFieldDataType, TableIconIndice, DocTableAnchorColumn}
            rowDocTableColumnRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowDocTableColumnRow)
            Return rowDocTableColumnRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByID(ByVal ID As Integer) As DocTableColumnRow
            Return CType(Me.Rows.Find(New Object() {ID}),DocTableColumnRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DocTableColumnDataTable = CType(MyBase.Clone,DocTableColumnDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DocTableColumnDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnDocTableColumnDisplayName = MyBase.Columns("DocTableColumnDisplayName")
            Me.columnDocTableColumnName = MyBase.Columns("DocTableColumnName")
            Me.columnDocTableDbColumnFieldName = MyBase.Columns("DocTableDbColumnFieldName")
            Me.columnDocTableDbTableName = MyBase.Columns("DocTableDbTableName")
            Me.columnTableFieldType = MyBase.Columns("TableFieldType")
            Me.columnDocFieldDataType = MyBase.Columns("DocFieldDataType")
            Me.columnTableIconIndice = MyBase.Columns("TableIconIndice")
            Me.columnDocTableAnchorColumn = MyBase.Columns("DocTableAnchorColumn")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnDocTableColumnDisplayName = New Global.System.Data.DataColumn("DocTableColumnDisplayName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocTableColumnDisplayName)
            Me.columnDocTableColumnName = New Global.System.Data.DataColumn("DocTableColumnName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocTableColumnName)
            Me.columnDocTableDbColumnFieldName = New Global.System.Data.DataColumn("DocTableDbColumnFieldName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocTableDbColumnFieldName)
            Me.columnDocTableDbTableName = New Global.System.Data.DataColumn("DocTableDbTableName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocTableDbTableName)
            Me.columnTableFieldType = New Global.System.Data.DataColumn("TableFieldType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTableFieldType)
            Me.columnDocFieldDataType = New Global.System.Data.DataColumn("DocFieldDataType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocFieldDataType)
            Me.columnTableIconIndice = New Global.System.Data.DataColumn("TableIconIndice", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTableIconIndice)
            Me.columnDocTableAnchorColumn = New Global.System.Data.DataColumn("DocTableAnchorColumn", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocTableAnchorColumn)
            ' The True argument makes this unique constraint the primary key. FindByID depends on
            ' that key.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            ' ID is the only column that rejects DBNull. All the other columns accept it, which is
            ' why their typed getters have DBNull handling.
            Me.columnID.AllowDBNull = false
            Me.columnID.Unique = true
            ' Captions are set for six of the nine columns. ID, TableFieldType and TableIconIndice
            ' keep their column names as captions.
            Me.columnDocTableColumnDisplayName.Caption = "DocTableColumn显示名称"
            Me.columnDocTableColumnName.Caption = "DocTableColumn名称"
            Me.columnDocTableDbColumnFieldName.Caption = "DocTableDB列名称"
            Me.columnDocTableDbTableName.Caption = "DocTableDB表名称"
            Me.columnDocFieldDataType.Caption = "DocField数据类型"
            Me.columnDocTableAnchorColumn.Caption = "DocTable关联值"
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewDocTableColumnRow() As DocTableColumnRow
            Return CType(Me.NewRow,DocTableColumnRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DocTableColumnRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DocTableColumnRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent DocTableColumnRowChanged(Me, New DocTableColumnRowChangeEvent(CType(e.Row,DocTableColumnRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent DocTableColumnRowChanging(Me, New DocTableColumnRowChangeEvent(CType(e.Row,DocTableColumnRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent DocTableColumnRowDeleted(Me, New DocTableColumnRowChangeEvent(CType(e.Row,DocTableColumnRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent DocTableColumnRowDeleting(Me, New DocTableColumnRowChangeEvent(CType(e.Row,DocTableColumnRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveDocTableColumnRow(ByVal row As DocTableColumnRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TDocTemplateFields = New TDocTemplateFields()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' A MaxOccurs of Decimal.MaxValue is written as an unbounded number of occurrences.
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
            ' The fixed namespace attribute comes from a new DataSet instance, so it matches the
            ' namespace that InitClass sets.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            ' The fixed tableTypeName attribute names this typed table class.
            attribute2.FixedValue = "DocTableColumnDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            ' The schema added to xs belongs to the whole DataSet, because this table's definition
            ' lives inside it. The duplicate check below is the same as in GetTypedDataSetSchema.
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
                            
                            ' Byte-by-byte comparison that stops at the first byte that differs
                            ' between the two streams.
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
            ' Adds the DataSet schema when no byte-identical copy was found under its target
            ' namespace.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class DocTableColumnRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The owning typed table, captured once at construction. Every accessor takes its
        ''' DataColumn objects from this table, so column rebinding by InitVars must happen before
        ''' the accessors are used.
        ''' </summary>
        Private tableDocTableColumn As DocTableColumnDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDocTableColumn = CType(Me.Table,DocTableColumnDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableDocTableColumn.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableDocTableColumn.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocTableColumnDisplayName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocTableColumn.DocTableColumnDisplayNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocTableColumnDisplayName' in table 'DocTableColumn' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocTableColumn.DocTableColumnDisplayNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocTableColumnName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocTableColumn.DocTableColumnNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocTableColumnName' in table 'DocTableColumn' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocTableColumn.DocTableColumnNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocTableDbColumnFieldName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocTableColumn.DocTableDbColumnFieldNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocTableDbColumnFieldName' in table 'DocTableColumn' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocTableColumn.DocTableDbColumnFieldNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocTableDbTableName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocTableColumn.DocTableDbTableNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocTableDbTableName' in table 'DocTableColumn' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocTableColumn.DocTableDbTableNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TableFieldType() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocTableColumn.TableFieldTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TableFieldType' in table 'DocTableColumn' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocTableColumn.TableFieldTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocFieldDataType() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocTableColumn.DocFieldDataTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocFieldDataType' in table 'DocTableColumn' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocTableColumn.DocFieldDataTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TableIconIndice() As Short
            Get
                Try 
                    Return CType(Me(Me.tableDocTableColumn.TableIconIndiceColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TableIconIndice' in table 'DocTableColumn' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocTableColumn.TableIconIndiceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocTableAnchorColumn() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDocTableColumn.DocTableAnchorColumnColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocTableAnchorColumn' in table 'DocTableColumn' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocTableColumn.DocTableAnchorColumnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocTableColumnDisplayNameNull() As Boolean
            Return Me.IsNull(Me.tableDocTableColumn.DocTableColumnDisplayNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocTableColumnDisplayNameNull()
            Me(Me.tableDocTableColumn.DocTableColumnDisplayNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocTableColumnNameNull() As Boolean
            Return Me.IsNull(Me.tableDocTableColumn.DocTableColumnNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocTableColumnNameNull()
            Me(Me.tableDocTableColumn.DocTableColumnNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocTableDbColumnFieldNameNull() As Boolean
            Return Me.IsNull(Me.tableDocTableColumn.DocTableDbColumnFieldNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocTableDbColumnFieldNameNull()
            Me(Me.tableDocTableColumn.DocTableDbColumnFieldNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocTableDbTableNameNull() As Boolean
            Return Me.IsNull(Me.tableDocTableColumn.DocTableDbTableNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocTableDbTableNameNull()
            Me(Me.tableDocTableColumn.DocTableDbTableNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTableFieldTypeNull() As Boolean
            Return Me.IsNull(Me.tableDocTableColumn.TableFieldTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTableFieldTypeNull()
            Me(Me.tableDocTableColumn.TableFieldTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocFieldDataTypeNull() As Boolean
            Return Me.IsNull(Me.tableDocTableColumn.DocFieldDataTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocFieldDataTypeNull()
            Me(Me.tableDocTableColumn.DocFieldDataTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTableIconIndiceNull() As Boolean
            Return Me.IsNull(Me.tableDocTableColumn.TableIconIndiceColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTableIconIndiceNull()
            Me(Me.tableDocTableColumn.TableIconIndiceColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocTableAnchorColumnNull() As Boolean
            Return Me.IsNull(Me.tableDocTableColumn.DocTableAnchorColumnColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocTableAnchorColumnNull()
            Me(Me.tableDocTableColumn.DocTableAnchorColumnColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class DocFieldDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Column references for the ten DocField columns, filled by InitClass or InitVars.
        ''' DocFieldRow reads all of its values through them.
        ''' </summary>
        Private columnID As Global.System.Data.DataColumn
        
        Private columnDocDisplayName As Global.System.Data.DataColumn
        
        Private columnDocFieldName As Global.System.Data.DataColumn
        
        Private columnDocDbFieldName As Global.System.Data.DataColumn
        
        Private columnDocDbTableName As Global.System.Data.DataColumn
        
        Private columnFieldType As Global.System.Data.DataColumn
        
        Private columnFieldDataType As Global.System.Data.DataColumn
        
        Private columnSearchKeyWordFlag As Global.System.Data.DataColumn
        
        Private columnIconIndice As Global.System.Data.DataColumn
        
        Private columnKeyFieldFlag As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "DocField"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            ' As in the DocTableColumn wrapper, casing, locale and namespace are copied only when
            ' they differ from the owning DataSet, so inherited settings stay inherited.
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
        Public ReadOnly Property DocDisplayNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocDisplayName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DocFieldNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocFieldName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DocDbFieldNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocDbFieldName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DocDbTableNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDocDbTableName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property FieldTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFieldType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property FieldDataTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFieldDataType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SearchKeyWordFlagColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSearchKeyWordFlag
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property IconIndiceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIconIndice
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KeyFieldFlagColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKeyFieldFlag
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As DocFieldRow
            Get
                Return CType(Me.Rows(index),DocFieldRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Typed counterpart of RowChanging for DocField rows, raised after the base event.
        ''' </summary>
        Public Event DocFieldRowChanging As DocFieldRowChangeEventHandler
        
        Public Event DocFieldRowChanged As DocFieldRowChangeEventHandler
        
        Public Event DocFieldRowDeleting As DocFieldRowChangeEventHandler
        
        Public Event DocFieldRowDeleted As DocFieldRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddDocFieldRow(ByVal row As DocFieldRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddDocFieldRow(ByVal ID As Integer, ByVal DocDisplayName As String, ByVal DocFieldName As String, ByVal DocDbFieldName As String, ByVal DocDbTableName As String, ByVal FieldType As String, ByVal FieldDataType As String, ByVal SearchKeyWordFlag As Boolean, ByVal IconIndice As Short, ByVal KeyFieldFlag As Boolean) As DocFieldRow
            Dim rowDocFieldRow As DocFieldRow = CType(Me.NewRow,DocFieldRow)
            ' Example: AddDocFieldRow(3, ..., True, 2, False) sets SearchKeyWordFlag to True,
            ' IconIndice to 2 and KeyFieldFlag to False. Reusing ID 3 breaks the unique
            ' constraint.
            Dim columnValuesArray() As Object = New Object() {ID, DocDisplayName, DocFieldName, DocDbFieldName, DocDbTableName, FieldType, FieldDataType, SearchKeyWordFlag, IconIndice, KeyFieldFlag}
            rowDocFieldRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowDocFieldRow)
            Return rowDocFieldRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByID(ByVal ID As Integer) As DocFieldRow
            Return CType(Me.Rows.Find(New Object() {ID}),DocFieldRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DocFieldDataTable = CType(MyBase.Clone,DocFieldDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DocFieldDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnDocDisplayName = MyBase.Columns("DocDisplayName")
            Me.columnDocFieldName = MyBase.Columns("DocFieldName")
            Me.columnDocDbFieldName = MyBase.Columns("DocDbFieldName")
            Me.columnDocDbTableName = MyBase.Columns("DocDbTableName")
            Me.columnFieldType = MyBase.Columns("FieldType")
            Me.columnFieldDataType = MyBase.Columns("FieldDataType")
            Me.columnSearchKeyWordFlag = MyBase.Columns("SearchKeyWordFlag")
            Me.columnIconIndice = MyBase.Columns("IconIndice")
            Me.columnKeyFieldFlag = MyBase.Columns("KeyFieldFlag")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnID = New Global.System.Data.DataColumn("ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID)
            Me.columnDocDisplayName = New Global.System.Data.DataColumn("DocDisplayName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocDisplayName)
            Me.columnDocFieldName = New Global.System.Data.DataColumn("DocFieldName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocFieldName)
            Me.columnDocDbFieldName = New Global.System.Data.DataColumn("DocDbFieldName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocDbFieldName)
            Me.columnDocDbTableName = New Global.System.Data.DataColumn("DocDbTableName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDocDbTableName)
            Me.columnFieldType = New Global.System.Data.DataColumn("FieldType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFieldType)
            Me.columnFieldDataType = New Global.System.Data.DataColumn("FieldDataType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFieldDataType)
            Me.columnSearchKeyWordFlag = New Global.System.Data.DataColumn("SearchKeyWordFlag", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSearchKeyWordFlag)
            Me.columnIconIndice = New Global.System.Data.DataColumn("IconIndice", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIconIndice)
            Me.columnKeyFieldFlag = New Global.System.Data.DataColumn("KeyFieldFlag", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKeyFieldFlag)
            ' Creates the primary key on ID, which FindByID and the duplicate-ID check both rely
            ' on.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID}, true))
            ' ID must always hold a value. The other nine columns accept DBNull.
            Me.columnID.AllowDBNull = false
            Me.columnID.Unique = true
            ' Captions are set only for the four name columns. The type, flag and icon columns
            ' show their column names.
            Me.columnDocDisplayName.Caption = "DocField显示名称"
            Me.columnDocFieldName.Caption = "DocField名称"
            Me.columnDocDbFieldName.Caption = "DocDB字段名称"
            Me.columnDocDbTableName.Caption = "DocDB表名称"
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewDocFieldRow() As DocFieldRow
            Return CType(Me.NewRow,DocFieldRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DocFieldRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DocFieldRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent DocFieldRowChanged(Me, New DocFieldRowChangeEvent(CType(e.Row,DocFieldRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent DocFieldRowChanging(Me, New DocFieldRowChangeEvent(CType(e.Row,DocFieldRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent DocFieldRowDeleted(Me, New DocFieldRowChangeEvent(CType(e.Row,DocFieldRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent DocFieldRowDeleting(Me, New DocFieldRowChangeEvent(CType(e.Row,DocFieldRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveDocFieldRow(ByVal row As DocFieldRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TDocTemplateFields = New TDocTemplateFields()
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
            ' This fixed attribute identifies the typed table class that the data belongs to.
            attribute2.FixedValue = "DocFieldDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            ' Uses the whole DataSet's schema, since DocField is defined inside it. The set gains
            ' it only when no byte-identical copy exists.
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
                        ' Clears the reused stream before each candidate schema is written into
                        ' it.
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            ' Advances both streams together until the bytes differ or s1 runs
                            ' out. Only a full run counts as a match.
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
            ' Adds the DataSet schema when the comparison found no identical copy.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class DocFieldRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The owning DocFieldDataTable, captured at construction. The accessors read every column
        ''' through it.
        ''' </summary>
        Private tableDocField As DocFieldDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDocField = CType(Me.Table,DocFieldDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableDocField.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableDocField.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocDisplayName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocField.DocDisplayNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocDisplayName' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.DocDisplayNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocFieldName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocField.DocFieldNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocFieldName' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.DocFieldNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocDbFieldName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocField.DocDbFieldNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocDbFieldName' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.DocDbFieldNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DocDbTableName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocField.DocDbTableNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DocDbTableName' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.DocDbTableNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FieldType() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocField.FieldTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FieldType' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.FieldTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FieldDataType() As String
            Get
                Try 
                    Return CType(Me(Me.tableDocField.FieldDataTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FieldDataType' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.FieldDataTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SearchKeyWordFlag() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDocField.SearchKeyWordFlagColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SearchKeyWordFlag' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.SearchKeyWordFlagColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IconIndice() As Short
            Get
                Try 
                    Return CType(Me(Me.tableDocField.IconIndiceColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'IconIndice' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.IconIndiceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KeyFieldFlag() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableDocField.KeyFieldFlagColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'KeyFieldFlag' in table 'DocField' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDocField.KeyFieldFlagColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocDisplayNameNull() As Boolean
            Return Me.IsNull(Me.tableDocField.DocDisplayNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocDisplayNameNull()
            Me(Me.tableDocField.DocDisplayNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocFieldNameNull() As Boolean
            Return Me.IsNull(Me.tableDocField.DocFieldNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocFieldNameNull()
            Me(Me.tableDocField.DocFieldNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocDbFieldNameNull() As Boolean
            Return Me.IsNull(Me.tableDocField.DocDbFieldNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocDbFieldNameNull()
            Me(Me.tableDocField.DocDbFieldNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDocDbTableNameNull() As Boolean
            Return Me.IsNull(Me.tableDocField.DocDbTableNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDocDbTableNameNull()
            Me(Me.tableDocField.DocDbTableNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsFieldTypeNull() As Boolean
            Return Me.IsNull(Me.tableDocField.FieldTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetFieldTypeNull()
            Me(Me.tableDocField.FieldTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsFieldDataTypeNull() As Boolean
            Return Me.IsNull(Me.tableDocField.FieldDataTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetFieldDataTypeNull()
            Me(Me.tableDocField.FieldDataTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSearchKeyWordFlagNull() As Boolean
            Return Me.IsNull(Me.tableDocField.SearchKeyWordFlagColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSearchKeyWordFlagNull()
            Me(Me.tableDocField.SearchKeyWordFlagColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsIconIndiceNull() As Boolean
            Return Me.IsNull(Me.tableDocField.IconIndiceColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetIconIndiceNull()
            Me(Me.tableDocField.IconIndiceColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKeyFieldFlagNull() As Boolean
            Return Me.IsNull(Me.tableDocField.KeyFieldFlagColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKeyFieldFlagNull()
            Me(Me.tableDocField.KeyFieldFlagColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
End Class
End Namespace

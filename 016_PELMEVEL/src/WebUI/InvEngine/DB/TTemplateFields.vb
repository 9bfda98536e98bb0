Imports System.Runtime.Serialization
Imports System.Xml


Namespace WebUI.InvEngine.DB
    
    ''' <summary>
    ''' Holds the InvoiceField and InvoiceTableColumn tables, each keyed by a unique integer ID. The
    ''' typed properties and fields must track the tables registered under those two names.
    ''' </summary>
    <Serializable(),  _
     System.Xml.Serialization.XmlRootAttribute("TTemplateFields"),  _
     System.ComponentModel.ToolboxItem(True),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
    Public Class TTemplateFields
        Inherits DataSet
        
        ''' <summary>
        ''' Cached typed reference to the table named "InvoiceField". InitClass sets it for a new
        ''' dataset. InitVars looks it up again by name after deserialization, XML reading, cloning
        ''' or a table removal. It is Nothing whenever the collection holds no table of that name,
        ''' and the InvoiceField property returns it as it stands.
        ''' </summary>
        Private tableInvoiceField As InvoiceFieldDataTable
        
        ''' <summary>
        ''' Plays the same role for the table named "InvoiceTableColumn". The two fields are bound
        ''' independently, so one can be Nothing while the other is set, for example when an
        ''' incoming schema carries only InvoiceField.
        ''' </summary>
        Private tableInvoiceTableColumn As InvoiceTableColumnDataTable
        
        ''' <summary>
        ''' Backing store for the overridden SchemaSerializationMode property, so any base-class
        ''' code that reads the property gets this value. It starts at IncludeSchema, and InitClass
        ''' assigns IncludeSchema again. Clone copies it across because the base Clone cannot reach
        ''' a private field of this class.
        ''' </summary>
        Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
        
        ''' <summary>
        ''' Builds an empty dataset holding both typed tables, each with its columns and ID key. It
        ''' then subscribes SchemaChanged, so that a later removal of a table or relation rebinds
        ''' the cached table fields. GetTypedDataSetSchema and both GetTypedTableSchema methods
        ''' build an instance through this constructor on every call, just to read its namespace and
        ''' schema.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            ' BeginInit and EndInit bracket the schema setup, so the dataset treats InitClass as
            ' initialization rather than as a series of live edits.
            Me.BeginInit
            Me.InitClass
            ' One delegate instance serves both collections, because SchemaChanged handles table
            ' and relation changes the same way.
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            ' The handler is subscribed after InitClass, so the two Tables.Add calls made there
            ' never reach it.
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Runs when the dataset is rebuilt through ISerializable, and takes one of three routes.
        ''' In the binary format the tables are already restored by the base class, and the
        ''' constructor returns early. XML with IncludeSchema rebuilds the typed tables from the
        ''' schema string. XML with ExcludeSchema reads the schema straight in. Both XML routes then
        ''' load the rows and attach the SchemaChanged handler.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Passing False keeps the base constructor from building the schema itself. The code
            ' below rebuilds it so that the typed table classes end up in the collection rather
            ' than plain DataTable instances.
            MyBase.New(info, context, false)
            ' In the binary format the base constructor has already restored the tables, and each
            ' typed table's own serialization constructor has bound its columns. Only the
            ' dataset's fields are rebound here, and InitVars(False) skips the per-table pass.
            If (Me.IsBinarySerialized(info, context) = true) Then
                Me.InitVars(false)
                ' The handler has to be attached here as well, because the Return below skips the
                ' attachment at the end of the constructor.
                Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
                AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
                AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
                ' The rest of the constructor reads the XML schema string and the XML row data,
                ' which this route does not use.
                Return
            End If
            ' The XML format carries the schema as a string under the "XmlSchema" key. The rows
            ' are read separately, by GetSerializationData below.
            Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)),String)
            ' The mode compared here is the one recorded in the serialization info by the sender,
            ' not this instance's own SchemaSerializationMode field.
            If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
                ' The schema is first read into a throwaway plain DataSet so that each known table
                ' can be wrapped in its typed class before any column exists in this instance.
                Dim ds As DataSet = New DataSet()
                ' The schema text is parsed through an XmlTextReader over a StringReader, so
                ' nothing outside the string is read.
                ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
                ' A table absent from the incoming schema is not added at all, so after
                ' deserialization the InvoiceField or InvoiceTableColumn property can return
                ' Nothing.
                If (Not (ds.Tables("InvoiceField")) Is Nothing) Then
                    ' The wrapper copies only table-level settings, not columns. It must be in the
                    ' collection before Merge, so that Merge fills its columns by name instead of
                    ' adding a second, untyped table with the same name.
                    MyBase.Tables.Add(New InvoiceFieldDataTable(ds.Tables("InvoiceField")))
                End If
                ' Tested separately from InvoiceField, so a schema that carries only one of the
                ' two names produces only that typed table.
                If (Not (ds.Tables("InvoiceTableColumn")) Is Nothing) Then
                    MyBase.Tables.Add(New InvoiceTableColumnDataTable(ds.Tables("InvoiceTableColumn")))
                End If
                ' Dataset-level settings are copied before Merge so that the merged tables take
                ' the incoming name, namespace, locale and case rules.
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                ' EnforceConstraints is taken from the incoming schema too, so whether the ID
                ' unique constraints are checked while rows load follows the sender's setting.
                Me.EnforceConstraints = ds.EnforceConstraints
                ' Here ds holds schema only, so this step adds structure alone: the columns of the
                ' wrapped tables and any further tables from the schema. Rows arrive through
                ' GetSerializationData.
                Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
                ' InitVars must follow Merge. Before it, the typed tables have no columns, and
                ' every column field would be bound to Nothing.
                Me.InitVars
            Else
                ' With ExcludeSchema the schema string is read straight into this instance, and no
                ' typed wrapping takes place on this path.
                Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            End If
            ' Rows are loaded only once the schema is in place, because they are matched against
            ' existing tables and columns.
            Me.GetSerializationData(info, context)
            ' The handlers are attached after all tables have been added. SchemaChanged reacts
            ' only to removals in any case.
            Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            ' MyBase.Tables and Me.Tables are one and the same collection, as are Me.Relations and
            ' MyBase.Relations, because the shadowing properties below return the base
            ' collections.
            AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        End Sub
        
        ''' <summary>
        ''' Returns the cached field instead of looking the table up by name, so it reflects the
        ''' Tables collection as of the last InitClass or InitVars run. A removal triggers that
        ''' rebinding through SchemaChanged; an added table does not.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         System.ComponentModel.Browsable(false),  _
         System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
        Public ReadOnly Property InvoiceField() As InvoiceFieldDataTable
            Get
                Return Me.tableInvoiceField
            End Get
        End Property
        
        ''' <summary>
        ''' Follows the same caching rule as InvoiceField. The value can be Nothing after
        ''' deserialization or XML reading when the source had no InvoiceTableColumn table.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         System.ComponentModel.Browsable(false),  _
         System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
        Public ReadOnly Property InvoiceTableColumn() As InvoiceTableColumnDataTable
            Get
                Return Me.tableInvoiceTableColumn
            End Get
        End Property
        
        ''' <summary>
        ''' Stores and returns the value without any check. Clone copies it to the clone, and
        ''' InitClass resets it to IncludeSchema.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         System.ComponentModel.BrowsableAttribute(true),  _
         System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
        Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
            Get
                Return Me._schemaSerializationMode
            End Get
            Set
                Me._schemaSerializationMode = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to hide it from designer serialization. It returns the
        ''' very same collection, so adding or removing through either reference changes the same
        ''' tables.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public Shadows ReadOnly Property Tables() As DataTableCollection
            Get
                Return MyBase.Tables
            End Get
        End Property
        
        ''' <summary>
        ''' Same arrangement as Tables: the relations are hidden from designer serialization and the
        ''' base collection is returned unchanged. InitClass adds no relations, so the collection
        ''' stays empty unless an incoming schema or a caller adds some.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public Shadows ReadOnly Property Relations() As DataRelationCollection
            Get
                Return MyBase.Relations
            End Get
        End Property
        
        ''' <summary>
        ''' The base class calls this override when it needs the derived schema built. It repeats
        ''' the default constructor's setup but does not subscribe SchemaChanged.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub InitializeDerivedDataSet()
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' The base Clone copies structure, not rows. InitVars then binds the clone's cached table
        ''' and column fields to the tables now in the clone's own collection. The mode is copied
        ''' last, because it lives in a field the base class does not copy.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As DataSet
            Dim cln As TTemplateFields = CType(MyBase.Clone,TTemplateFields)
            cln.InitVars
            cln.SchemaSerializationMode = Me.SchemaSerializationMode
            Return cln
        End Function
        
        ''' <summary>
        ''' Returning False keeps designers from writing out the Tables collection. The typed
        ''' InvoiceField and InvoiceTableColumn properties carry
        ''' DesignerSerializationVisibility.Content instead.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function ShouldSerializeTables() As Boolean
            Return false
        End Function
        
        ''' <summary>
        ''' Designers skip the Relations collection for the same reason, and InitClass defines no
        ''' relations to persist anyway.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function ShouldSerializeRelations() As Boolean
            Return false
        End Function
        
        ''' <summary>
        ''' Called by the base class when the dataset is read as an IXmlSerializable, for example by
        ''' XmlSerializer. The mode is decided from the reader's content. The IncludeSchema route
        ''' replaces the whole schema; the other route keeps the tables this instance already has.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
            If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
                ' Reset drops the tables created by InitClass. Without it, adding the typed
                ' wrappers below would clash with existing tables of the same names and throw
                ' DuplicateNameException.
                Me.Reset
                ' ds is a throwaway DataSet. Only its tables' settings, its dataset-level settings
                ' and its content are carried into this instance.
                Dim ds As DataSet = New DataSet()
                ' Unlike the serialization constructor, ds reads both schema and rows here, so
                ' Merge below brings in the data as well as the structure.
                ds.ReadXml(reader)
                If (Not (ds.Tables("InvoiceField")) Is Nothing) Then
                    ' Same ordering rule as in deserialization: the wrapper goes in first, and
                    ' Merge then fills its columns by name.
                    MyBase.Tables.Add(New InvoiceFieldDataTable(ds.Tables("InvoiceField")))
                End If
                ' As in the serialization constructor, each known table is wrapped only if it is
                ' present, so the typed property for a missing table is Nothing after InitVars.
                If (Not (ds.Tables("InvoiceTableColumn")) Is Nothing) Then
                    MyBase.Tables.Add(New InvoiceTableColumnDataTable(ds.Tables("InvoiceTableColumn")))
                End If
                ' Dataset-level settings are copied before Merge, so the merged structure and rows
                ' take the incoming name, namespace, locale and case rules.
                Me.DataSetName = ds.DataSetName
                Me.Prefix = ds.Prefix
                Me.Namespace = ds.Namespace
                Me.Locale = ds.Locale
                Me.CaseSensitive = ds.CaseSensitive
                Me.EnforceConstraints = ds.EnforceConstraints
                ' Reset left this instance without rows, so every row in ds is added.
                ' MissingSchemaAction.Add fills the wrapped tables' columns and adds any further
                ' table found in ds.
                Me.Merge(ds, false, System.Data.MissingSchemaAction.Add)
                ' Binds the table fields, then the column fields of each wrapped table. Only at
                ' this point do those tables have columns.
                Me.InitVars
            Else
                ' This path reads into the tables that InitClass created. InitVars afterwards
                ' rebinds the column fields to whatever columns those tables hold after reading.
                Me.ReadXml(reader)
                Me.InitVars
            End If
        End Sub
        
        ''' <summary>
        ''' Writes this instance's schema and reads it back as an XmlSchema object. The schema
        ''' providers call it on a fresh instance, so there the result describes the default
        ''' two-table layout.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
            ' The schema goes through a MemoryStream because XmlSchema.Read needs a reader over
            ' the written text.
            Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
            ' The encoding argument is Nothing, so the writer emits UTF-8 and writes no encoding
            ' attribute in the declaration.
            Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
            ' Rewinding is required. Otherwise the reader would start at the end of the stream and
            ' find no schema.
            stream.Position = 0
            ' No validation handler is passed, so an error in the written schema surfaces as an
            ' exception rather than as an event.
            Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
        End Function
        
        ''' <summary>
        ''' Full rebinding: the dataset's table fields, then each present table's column fields. It
        ''' runs after Merge, after ReadXml, in Clone and in SchemaChanged.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Overloads Sub InitVars()
            Me.InitVars(true)
        End Sub
        
        ''' <summary>
        ''' Looks each table up by name. A missing table sets its field to Nothing. A table of that
        ''' name that is a plain DataTable makes the CType throw InvalidCastException.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Overloads Sub InitVars(ByVal initTable As Boolean)
            Me.tableInvoiceField = CType(MyBase.Tables("InvoiceField"),InvoiceFieldDataTable)
            ' With initTable False the per-table column binding is skipped. This is for callers
            ' whose tables have already bound their own columns.
            If (initTable = true) Then
                ' The Nothing check covers a table absent from the collection, for which the
                ' column pass is simply skipped.
                If (Not (Me.tableInvoiceField) Is Nothing) Then
                    Me.tableInvoiceField.InitVars
                End If
            End If
            Me.tableInvoiceTableColumn = CType(MyBase.Tables("InvoiceTableColumn"),InvoiceTableColumnDataTable)
            If (initTable = true) Then
                If (Not (Me.tableInvoiceTableColumn) Is Nothing) Then
                    Me.tableInvoiceTableColumn.InitVars
                End If
            End If
        End Sub
        
        ''' <summary>
        ''' Sets the dataset name, namespace and constraint enforcement, then creates both typed
        ''' tables and adds them in a fixed order. In a newly built dataset, InvoiceField therefore
        ''' sits at index 0 and InvoiceTableColumn at index 1. Adding would throw
        ''' DuplicateNameException if either name were already taken in the collection.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            ' The DataSetName and Namespace set here are what WriteXml and WriteXmlSchema put on
            ' the root element and the schema.
            Me.DataSetName = "TTemplateFields"
            Me.Prefix = ""
            ' The namespace set here is the one reported by GetTypedDataSetSchema and by both
            ' GetTypedTableSchema methods.
            Me.Namespace = "http://www.tempuri.org/TTemplateFields.xsd"
            ' With EnforceConstraints True, the unique ID constraints of both tables are checked
            ' as rows are added or changed. For example, adding a second InvoiceField row with ID
            ' 5 throws ConstraintException.
            Me.EnforceConstraints = true
            Me.SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
            Me.tableInvoiceField = New InvoiceFieldDataTable()
            MyBase.Tables.Add(Me.tableInvoiceField)
            Me.tableInvoiceTableColumn = New InvoiceTableColumnDataTable()
            MyBase.Tables.Add(Me.tableInvoiceTableColumn)
        End Sub
        
        ''' <summary>
        ''' Designers and the property grid find this method by name, through the
        ''' ShouldSerialize&lt;Property&gt; convention. Returning False keeps them from persisting
        ''' the InvoiceField property value.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Function ShouldSerializeInvoiceField() As Boolean
            Return false
        End Function
        
        ''' <summary>
        ''' Same convention, applied to the InvoiceTableColumn property.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Function ShouldSerializeInvoiceTableColumn() As Boolean
            Return false
        End Function
        
        ''' <summary>
        ''' Rebinds on removals only. For example, Tables.Remove("InvoiceTableColumn") fires this
        ''' handler; InitVars then finds no table of that name, and the InvoiceTableColumn property
        ''' returns Nothing. Adds and refreshes do nothing here, so a table added later under one of
        ''' the two names stays unbound until InitVars runs.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
            If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
                Me.InitVars
            End If
        End Sub
        
        ''' <summary>
        ''' XmlSchemaProvider on the class names this method, so it must stay Public Shared under
        ''' this name. It returns a type that accepts any element in the dataset's namespace. It
        ''' also adds the dataset's full schema to xs unless a schema already registered under the
        ''' same target namespace is taken as matching it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            ' A fresh instance is built on each call only to read its namespace and schema.
            Dim ds As TTemplateFields = New TTemplateFields()
            ' The returned type describes the content of the dataset element itself, not the table
            ' rows: a sequence holding one wildcard particle.
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            ' MinOccurs and MaxOccurs keep their default of 1, so the wildcard admits exactly one
            ' element from the dataset namespace.
            Dim any As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any.Namespace = ds.Namespace
            sequence.Items.Add(any)
            type.Particle = sequence
            ' The schema comes from the fresh instance built above. It therefore describes the
            ' default layout of both typed tables, not any instance a caller is holding.
            Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            ' Only schemas already registered under the same target namespace are compared.
            If xs.Contains(dsSchema.TargetNamespace) Then
                ' s1 holds the dataset schema, written once. s2 is refilled with each candidate
                ' from xs in turn.
                Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
                Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
                Try 
                    Dim schema As System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    ' Only schemas registered under the same target namespace are enumerated. The
                    ' first one that passes the comparison ends the search and the method.
                    Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,System.Xml.Schema.XmlSchema)
                        ' s2 is reused for each candidate, so it is truncated first. Otherwise
                        ' bytes left from a longer earlier candidate would remain after the write.
                        s2.SetLength(0)
                        schema.Write(s2)
                        ' Schemas whose serialized lengths differ are never treated as matching.
                        ' Only same-length candidates go through the byte loop.
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            ' Reads one byte from each stream per test. It stops at the end of s1
                            ' or at the first unequal pair. For example, two 5-byte schemas that
                            ' differ at byte index 1 stop with s1 at position 2: there is no
                            ' match, and the next candidate is tried.
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            ' A match is declared only when the reading has reached the end of s1.
                            If (s1.Position = s1.Length) Then
                                ' Returning from inside the Try still runs the Finally, so both
                                ' streams are closed on every exit.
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
            ' Reached when xs holds nothing under this namespace or no candidate matched. The
            ' dataset's schema is then added to the set.
            xs.Add(dsSchema)
            Return type
        End Function
        
        ''' <summary>
        ''' Signature of the four typed row events on InvoiceFieldDataTable.
        ''' </summary>
        Public Delegate Sub InvoiceFieldRowChangeEventHandler(ByVal sender As Object, ByVal e As InvoiceFieldRowChangeEvent)
        
        ''' <summary>
        ''' Signature of the four typed row events on InvoiceTableColumnDataTable. The argument
        ''' carries the row, already cast to InvoiceTableColumnRow, and the DataRowAction of the
        ''' base event.
        ''' </summary>
        Public Delegate Sub InvoiceTableColumnRowChangeEventHandler(ByVal sender As Object, ByVal e As InvoiceTableColumnRowChangeEvent)
        
        ''' <summary>
        ''' Event argument for the typed InvoiceField events. Each of the four On* overrides of
        ''' InvoiceFieldDataTable creates one per notification, from the base event's row and
        ''' action, and exposes both read-only.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
        Public Class InvoiceFieldRowChangeEvent
            Inherits System.EventArgs
            
            Private eventRow As InvoiceFieldRow
            
            Private eventAction As DataRowAction
            
            ''' <summary>
            ''' Stores both values unchanged, with no checks, so Row is whatever the caller passed.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub New(ByVal row As InvoiceFieldRow, ByVal action As DataRowAction)
                MyBase.New
                Me.eventRow = row
                Me.eventAction = action
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property Row() As InvoiceFieldRow
                Get
                    Return Me.eventRow
                End Get
            End Property
            
            ''' <summary>
            ''' Carries the DataRowAction of the base event, for example Add when a new row is
            ''' attached or Change after a value is edited.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property Action() As DataRowAction
                Get
                    Return Me.eventAction
                End Get
            End Property
        End Class
        
        ''' <summary>
        ''' Same shape as InvoiceFieldRowChangeEvent, for rows of InvoiceTableColumnDataTable.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
        Public Class InvoiceTableColumnRowChangeEvent
            Inherits System.EventArgs
            
            Private eventRow As InvoiceTableColumnRow
            
            Private eventAction As DataRowAction
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub New(ByVal row As InvoiceTableColumnRow, ByVal action As DataRowAction)
                MyBase.New
                Me.eventRow = row
                Me.eventAction = action
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property Row() As InvoiceTableColumnRow
                Get
                    Return Me.eventRow
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property Action() As DataRowAction
                Get
                    Return Me.eventAction
                End Get
            End Property
        End Class
        
        ''' <summary>
        ''' Header fields of an invoice, one row per field, with ID as the primary key.
        ''' GetTypedTableSchema must keep the name given in XmlSchemaProvider.
        ''' </summary>
        <System.Serializable(),  _
         System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
         System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
        Public Class InvoiceFieldDataTable
            Inherits DataTable
            Implements System.Collections.IEnumerable
            
            ''' <summary>
            ''' Each column field is set by InitClass for a new table, or looked up by name in
            ''' InitVars. It is Nothing when InitVars finds no column of that name. The row
            ''' accessors pass these fields to the row indexer, which throws ArgumentNullException
            ''' when given Nothing.
            ''' </summary>
            Private columnID As DataColumn
            
            Private columnInvoiceDisplayName As DataColumn
            
            Private columnInvoiceFieldName As DataColumn
            
            Private columnInvoiceDbFieldName As DataColumn
            
            Private columnInvoiceDbTableName As DataColumn
            
            Private columnFieldType As DataColumn
            
            Private columnFieldDataType As DataColumn
            
            ''' <summary>
            ''' Boolean column, in which DBNull is a third state apart from True and False.
            ''' </summary>
            Private columnSearchKeyWordFlag As DataColumn
            
            ''' <summary>
            ''' Int16 column, so its values range from -32768 to 32767.
            ''' </summary>
            Private columnIconIndice As DataColumn
            
            Private columnKeyFieldFlag As DataColumn
            
            ''' <summary>
            ''' Creates an empty table named InvoiceField, with its ten columns and the ID primary
            ''' key. CreateInstance also goes through this constructor.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub New()
                MyBase.New
                ' The name is set before InitClass. The dataset's InitVars and its other lookups
                ' depend on exactly this name.
                Me.TableName = "InvoiceField"
                Me.BeginInit
                Me.InitClass
                Me.EndInit
            End Sub
            
            ''' <summary>
            ''' Builds an empty wrapper from a plain table taken from an incoming schema. It copies
            ''' settings but no columns, rows or constraints; Merge fills the columns afterwards.
            ''' table.DataSet is dereferenced, so the source table must belong to a DataSet.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Friend Sub New(ByVal table As DataTable)
                MyBase.New
                ' Keeps the source table's name, so that Merge matches the wrapper to the incoming
                ' table and fills it.
                Me.TableName = table.TableName
                ' Case, locale and namespace are set only where they differ from the owning
                ' dataset. Values inherited from the dataset thus keep following it instead of
                ' being pinned on the table.
                If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                    Me.CaseSensitive = table.CaseSensitive
                End If
                ' Locales are compared by their culture names, for example "en-US" against
                ' "fr-FR".
                If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                    Me.Locale = table.Locale
                End If
                If (table.Namespace <> table.DataSet.Namespace) Then
                    Me.Namespace = table.Namespace
                End If
                ' Prefix and MinimumCapacity are copied even when they match the dataset, unlike
                ' the three settings above.
                Me.Prefix = table.Prefix
                Me.MinimumCapacity = table.MinimumCapacity
            End Sub
            
            ''' <summary>
            ''' Runs when the table itself is restored through ISerializable, including as part of a
            ''' binary-serialized dataset.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
                MyBase.New(info, context)
                ' The base constructor restores the columns, and InitVars binds the typed fields
                ' to them. Without it, every column accessor would return Nothing.
                Me.InitVars
            End Sub
            
            ''' <summary>
            ''' Returns the Int32 key column, or Nothing if InitVars found no column named ID.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property IDColumn() As DataColumn
                Get
                    Return Me.columnID
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceDisplayNameColumn() As DataColumn
                Get
                    Return Me.columnInvoiceDisplayName
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceFieldNameColumn() As DataColumn
                Get
                    Return Me.columnInvoiceFieldName
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceDbFieldNameColumn() As DataColumn
                Get
                    Return Me.columnInvoiceDbFieldName
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceDbTableNameColumn() As DataColumn
                Get
                    Return Me.columnInvoiceDbTableName
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property FieldTypeColumn() As DataColumn
                Get
                    Return Me.columnFieldType
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property FieldDataTypeColumn() As DataColumn
                Get
                    Return Me.columnFieldDataType
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property SearchKeyWordFlagColumn() As DataColumn
                Get
                    Return Me.columnSearchKeyWordFlag
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property IconIndiceColumn() As DataColumn
                Get
                    Return Me.columnIconIndice
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property KeyFieldFlagColumn() As DataColumn
                Get
                    Return Me.columnKeyFieldFlag
                End Get
            End Property
            
            ''' <summary>
            ''' Same as Rows.Count, so rows marked Deleted but not yet accepted are counted too.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
             System.ComponentModel.Browsable(false)>  _
            Public ReadOnly Property Count() As Integer
                Get
                    Return Me.Rows.Count
                End Get
            End Property
            
            ''' <summary>
            ''' An index outside 0 to Count - 1 throws IndexOutOfRangeException. The cast holds
            ''' because NewRowFromBuilder makes every row an InvoiceFieldRow.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Default ReadOnly Property Item(ByVal index As Integer) As InvoiceFieldRow
                Get
                    Return CType(Me.Rows(index),InvoiceFieldRow)
                End Get
            End Property
            
            ''' <summary>
            ''' The typed events are raised after the matching base DataTable handling, with the row
            ''' already cast to InvoiceFieldRow.
            ''' </summary>
            Public Event InvoiceFieldRowChanging As InvoiceFieldRowChangeEventHandler
            
            Public Event InvoiceFieldRowChanged As InvoiceFieldRowChangeEventHandler
            
            Public Event InvoiceFieldRowDeleting As InvoiceFieldRowChangeEventHandler
            
            Public Event InvoiceFieldRowDeleted As InvoiceFieldRowChangeEventHandler
            
            ''' <summary>
            ''' The row must come from this table, normally through NewInvoiceFieldRow. A row
            ''' already in a table makes Rows.Add throw. With constraints enforced, a duplicate or
            ''' DBNull ID is rejected at this call.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Overloads Sub AddInvoiceFieldRow(ByVal row As InvoiceFieldRow)
                Me.Rows.Add(row)
            End Sub
            
            ''' <summary>
            ''' Builds and attaches a row in one call. The values array follows the column order of
            ''' InitClass, so a new column there needs a matching parameter in the same position.
            ''' For example, AddInvoiceFieldRow(3, ...) puts 3 into ID at index 0 and the last
            ''' argument into KeyFieldFlag at index 9.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Overloads Function AddInvoiceFieldRow(ByVal ID As Integer, ByVal InvoiceDisplayName As String, ByVal InvoiceFieldName As String, ByVal InvoiceDbFieldName As String, ByVal InvoiceDbTableName As String, ByVal FieldType As String, ByVal FieldDataType As String, ByVal SearchKeyWordFlag As Boolean, ByVal IconIndice As Short, ByVal KeyFieldFlag As Boolean) As InvoiceFieldRow
                Dim rowInvoiceFieldRow As InvoiceFieldRow = CType(Me.NewRow,InvoiceFieldRow)
                Dim columnValuesArray() As Object = New Object() {ID, InvoiceDisplayName, InvoiceFieldName, InvoiceDbFieldName, InvoiceDbTableName, FieldType, FieldDataType, SearchKeyWordFlag, IconIndice, KeyFieldFlag}
                ' Values are set while the row is still detached, so constraint checks happen at
                ' the Add below and not here.
                rowInvoiceFieldRow.ItemArray = columnValuesArray
                Me.Rows.Add(rowInvoiceFieldRow)
                Return rowInvoiceFieldRow
            End Function
            
            ''' <summary>
            ''' Rows.Find searches the primary key set in InitClass and returns Nothing when no row
            ''' has the given ID. A table with no primary key makes it throw
            ''' MissingPrimaryKeyException.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function FindByID(ByVal ID As Integer) As InvoiceFieldRow
                Return CType(Me.Rows.Find(New Object() {ID}),InvoiceFieldRow)
            End Function
            
            ''' <summary>
            ''' Enumerates Rows, so each item is an InvoiceFieldRow typed as Object. A For Each
            ''' whose loop variable is an InvoiceFieldRow casts each item.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Overrides Function Clone() As DataTable
                ' Rebinds the column fields to the clone's own columns.
                Dim cln As InvoiceFieldDataTable = CType(MyBase.Clone,InvoiceFieldDataTable)
                cln.InitVars
                Return cln
            End Function
            
            ''' <summary>
            ''' The base class calls this whenever it needs a new empty table of this type, for
            ''' example during Clone, so that copies stay typed.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Function CreateInstance() As DataTable
                Return New InvoiceFieldDataTable()
            End Function
            
            ''' <summary>
            ''' Binds each column field by name. A missing column leaves its field Nothing instead
            ''' of throwing, so the failure comes later, in the accessor that uses it.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Friend Sub InitVars()
                Me.columnID = MyBase.Columns("ID")
                Me.columnInvoiceDisplayName = MyBase.Columns("InvoiceDisplayName")
                Me.columnInvoiceFieldName = MyBase.Columns("InvoiceFieldName")
                Me.columnInvoiceDbFieldName = MyBase.Columns("InvoiceDbFieldName")
                Me.columnInvoiceDbTableName = MyBase.Columns("InvoiceDbTableName")
                Me.columnFieldType = MyBase.Columns("FieldType")
                Me.columnFieldDataType = MyBase.Columns("FieldDataType")
                Me.columnSearchKeyWordFlag = MyBase.Columns("SearchKeyWordFlag")
                Me.columnIconIndice = MyBase.Columns("IconIndice")
                Me.columnKeyFieldFlag = MyBase.Columns("KeyFieldFlag")
            End Sub
            
            ''' <summary>
            ''' The column order here fixes the positions that ItemArray uses in AddInvoiceFieldRow.
            ''' No DefaultValue is set, so every column of a new row starts as DBNull.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Private Sub InitClass()
                ' MappingType.Element writes each column value as a child element of the row
                ' element in XML.
                Me.columnID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnID)
                Me.columnInvoiceDisplayName = New DataColumn("InvoiceDisplayName", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceDisplayName)
                Me.columnInvoiceFieldName = New DataColumn("InvoiceFieldName", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceFieldName)
                Me.columnInvoiceDbFieldName = New DataColumn("InvoiceDbFieldName", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceDbFieldName)
                Me.columnInvoiceDbTableName = New DataColumn("InvoiceDbTableName", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceDbTableName)
                Me.columnFieldType = New DataColumn("FieldType", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnFieldType)
                Me.columnFieldDataType = New DataColumn("FieldDataType", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnFieldDataType)
                Me.columnSearchKeyWordFlag = New DataColumn("SearchKeyWordFlag", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnSearchKeyWordFlag)
                Me.columnIconIndice = New DataColumn("IconIndice", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnIconIndice)
                Me.columnKeyFieldFlag = New DataColumn("KeyFieldFlag", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnKeyFieldFlag)
                ' The True argument makes this constraint the primary key, which FindByID depends
                ' on. ID is also non-null and unique; every other column accepts DBNull.
                Me.Constraints.Add(New UniqueConstraint("Constraint1", New DataColumn() {Me.columnID}, true))
                Me.columnID.AllowDBNull = false
                Me.columnID.Unique = true
            End Sub
            
            ''' <summary>
            ''' Returns a detached row, which joins the table only through AddInvoiceFieldRow or
            ''' Rows.Add. Its ID starts as DBNull and the ID column rejects DBNull, so ID must be
            ''' set before the row is added.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function NewInvoiceFieldRow() As InvoiceFieldRow
                Return CType(Me.NewRow,InvoiceFieldRow)
            End Function
            
            ''' <summary>
            ''' The base class calls this for every new row. This makes all rows of the table
            ''' InvoiceFieldRow instances, which Item, FindByID and the event casts rely on.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New InvoiceFieldRow(builder)
            End Function
            
            ''' <summary>
            ''' Reports the row type to the base class, which uses it when it creates arrays of
            ''' rows.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Function GetRowType() As System.Type
                Return GetType(InvoiceFieldRow)
            End Function
            
            ''' <summary>
            ''' RaiseEvent does nothing when no handler is attached, so the typed events cost
            ''' nothing for callers who use only the base events.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanged(e)
                ' e.Row is cast without a check; NewRowFromBuilder guarantees its type.
                RaiseEvent InvoiceFieldRowChanged(Me, New InvoiceFieldRowChangeEvent(CType(e.Row,InvoiceFieldRow), e.Action))
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanging(e)
                RaiseEvent InvoiceFieldRowChanging(Me, New InvoiceFieldRowChangeEvent(CType(e.Row,InvoiceFieldRow), e.Action))
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleted(e)
                RaiseEvent InvoiceFieldRowDeleted(Me, New InvoiceFieldRowChangeEvent(CType(e.Row,InvoiceFieldRow), e.Action))
            End Sub
            
            ''' <summary>
            ''' Deleting fires while the row's current values can still be read. By the time Deleted
            ''' fires, the row is already deleted, and reading it through the typed properties can
            ''' throw.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleting(e)
                RaiseEvent InvoiceFieldRowDeleting(Me, New InvoiceFieldRowChangeEvent(CType(e.Row,InvoiceFieldRow), e.Action))
            End Sub
            
            ''' <summary>
            ''' Rows.Remove takes the row out at once, so it does not show up as a deletion in
            ''' GetChanges. Calling Delete on the row is what keeps the deletion pending until it is
            ''' accepted.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub RemoveInvoiceFieldRow(ByVal row As InvoiceFieldRow)
                Me.Rows.Remove(row)
            End Sub
            
            ''' <summary>
            ''' XmlSchemaProvider on the class names this method. A table element is described as an
            ''' optional inline XML schema followed by one DiffGram element, both processed laxly.
            ''' Fixed attributes name the dataset namespace and the typed table class.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
                Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
                Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
                ' A fresh dataset is built on each call, only to read its namespace and default
                ' schema.
                Dim ds As TTemplateFields = New TTemplateFields()
                Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
                ' The first wildcard accepts elements in the XML Schema namespace, so an inline
                ' schema may come before the data.
                any1.Namespace = "http://www.w3.org/2001/XMLSchema"
                ' MinOccurs 0 with unbounded MaxOccurs lets the inline schema be omitted or
                ' repeated.
                any1.MinOccurs = New Decimal(0)
                any1.MaxOccurs = Decimal.MaxValue
                ' Lax processing validates wildcard content only where a matching declaration is
                ' known, and accepts it otherwise.
                any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
                sequence.Items.Add(any1)
                Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
                ' The second wildcard accepts the element in the DiffGram namespace, the format
                ' DataSet uses to carry rows together with their change state.
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
                ' any2 keeps the default MaxOccurs of 1, so with MinOccurs 1 the DiffGram element
                ' must occur exactly once.
                any2.MinOccurs = New Decimal(1)
                any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
                sequence.Items.Add(any2)
                Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
                ' The fixed "namespace" and "tableTypeName" attributes tie this element to the
                ' dataset's namespace and to the InvoiceFieldDataTable class.
                attribute1.Name = "namespace"
                attribute1.FixedValue = ds.Namespace
                type.Attributes.Add(attribute1)
                Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
                attribute2.Name = "tableTypeName"
                attribute2.FixedValue = "InvoiceFieldDataTable"
                type.Attributes.Add(attribute2)
                ' The sequence is attached once both wildcards are in it. Their order puts the
                ' inline schema before the DiffGram.
                type.Particle = sequence
                ' From here on, the check-then-add of the dataset schema works as in
                ' GetTypedDataSetSchema.
                Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
                If xs.Contains(dsSchema.TargetNamespace) Then
                    Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
                    Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
                    Try 
                        Dim schema As System.Xml.Schema.XmlSchema = Nothing
                        dsSchema.Write(s1)
                        Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                        Do While schemas.MoveNext
                            schema = CType(schemas.Current,System.Xml.Schema.XmlSchema)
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
        
        ''' <summary>
        ''' Typed row over InvoiceFieldDataTable. Every property reads or writes through the column
        ''' fields of the owning table, so the row relies on that table's InitClass or InitVars
        ''' having bound them.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
        Public Class InvoiceFieldRow
            Inherits DataRow
            
            ''' <summary>
            ''' The owning table, cast once at construction. Every accessor and every Is...Null and
            ''' Set...Null method goes through it.
            ''' </summary>
            Private tableInvoiceField As InvoiceFieldDataTable
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
                Me.tableInvoiceField = CType(Me.Table,InvoiceFieldDataTable)
            End Sub
            
            ''' <summary>
            ''' The ID getter has no StrongTypingException wrapper, so a DBNull or wrongly typed
            ''' value surfaces as a plain InvalidCastException.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property ID() As Integer
                Get
                    Return CType(Me(Me.tableInvoiceField.IDColumn),Integer)
                End Get
                Set
                    ' Once the row is attached and constraints are enforced, setting an ID already
                    ' held by another row throws ConstraintException, and the row keeps its old
                    ' ID.
                    Me(Me.tableInvoiceField.IDColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceDisplayName() As String
                Get
                    ' Reading DBNull throws StrongTypingException wrapping the
                    ' InvalidCastException. Call IsInvoiceDisplayNameNull first when the value may
                    ' be unset. The other nullable accessors below follow the same rule.
                    Try 
                        Return CType(Me(Me.tableInvoiceField.InvoiceDisplayNameColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceDisplayName' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceField.InvoiceDisplayNameColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceFieldName() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceField.InvoiceFieldNameColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceFieldName' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceField.InvoiceFieldNameColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceDbFieldName() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceField.InvoiceDbFieldNameColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceDbFieldName' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceField.InvoiceDbFieldNameColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceDbTableName() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceField.InvoiceDbTableNameColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceDbTableName' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceField.InvoiceDbTableNameColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property FieldType() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceField.FieldTypeColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'FieldType' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceField.FieldTypeColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property FieldDataType() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceField.FieldDataTypeColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'FieldDataType' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceField.FieldDataTypeColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property SearchKeyWordFlag() As Boolean
                Get
                    ' A DBNull flag throws rather than reading as False.
                    Try 
                        Return CType(Me(Me.tableInvoiceField.SearchKeyWordFlagColumn),Boolean)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'SearchKeyWordFlag' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceField.SearchKeyWordFlagColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property IconIndice() As Short
                Get
                    ' A DBNull value throws rather than reading as 0.
                    Try 
                        Return CType(Me(Me.tableInvoiceField.IconIndiceColumn),Short)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'IconIndice' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    ' The setter takes a Short, so a value such as 40000 cannot reach it without
                    ' failing first in the caller's conversion.
                    Me(Me.tableInvoiceField.IconIndiceColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property KeyFieldFlag() As Boolean
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceField.KeyFieldFlagColumn),Boolean)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'KeyFieldFlag' in table 'InvoiceField' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceField.KeyFieldFlagColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceDisplayNameNull() As Boolean
                ' IsNull checks this column on this row. Calling it before the getter avoids the
                ' StrongTypingException, for example: If Not row.IsInvoiceDisplayNameNull() Then
                ' name = row.InvoiceDisplayName.
                Return Me.IsNull(Me.tableInvoiceField.InvoiceDisplayNameColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceDisplayNameNull()
                ' After this, the getter throws until a value is assigned again.
                Me(Me.tableInvoiceField.InvoiceDisplayNameColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceFieldNameNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceField.InvoiceFieldNameColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceFieldNameNull()
                Me(Me.tableInvoiceField.InvoiceFieldNameColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceDbFieldNameNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceField.InvoiceDbFieldNameColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceDbFieldNameNull()
                Me(Me.tableInvoiceField.InvoiceDbFieldNameColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceDbTableNameNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceField.InvoiceDbTableNameColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceDbTableNameNull()
                Me(Me.tableInvoiceField.InvoiceDbTableNameColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsFieldTypeNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceField.FieldTypeColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetFieldTypeNull()
                Me(Me.tableInvoiceField.FieldTypeColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsFieldDataTypeNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceField.FieldDataTypeColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetFieldDataTypeNull()
                Me(Me.tableInvoiceField.FieldDataTypeColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsSearchKeyWordFlagNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceField.SearchKeyWordFlagColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetSearchKeyWordFlagNull()
                Me(Me.tableInvoiceField.SearchKeyWordFlagColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsIconIndiceNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceField.IconIndiceColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetIconIndiceNull()
                Me(Me.tableInvoiceField.IconIndiceColumn) = System.Convert.DBNull
            End Sub
            
            ''' <summary>
            ''' IsKeyFieldFlagNull tells an unset flag apart from False, which the getter cannot do
            ''' because it throws on DBNull.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsKeyFieldFlagNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceField.KeyFieldFlagColumn)
            End Function
            
            ''' <summary>
            ''' Writing DBNull is allowed here because, of this table's columns, only ID has
            ''' AllowDBNull set to False.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetKeyFieldFlagNull()
                Me(Me.tableInvoiceField.KeyFieldFlagColumn) = System.Convert.DBNull
            End Sub
        End Class
        
        ''' <summary>
        ''' Holds one row per entry, keyed by ID as the primary key. No DataRelation links it to
        ''' InvoiceField in this dataset. GetTypedTableSchema must keep the name given in
        ''' XmlSchemaProvider.
        ''' </summary>
        <System.Serializable(),  _
         System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
         System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
        Public Class InvoiceTableColumnDataTable
            Inherits DataTable
            Implements System.Collections.IEnumerable
            
            Private columnID As DataColumn
            
            Private columnInvoiceTableColumnDisplayName As DataColumn
            
            Private columnInvoiceTableColumnName As DataColumn
            
            Private columnInvoiceTableDbColumnFieldName As DataColumn
            
            Private columnInvoiceTableDbTableName As DataColumn
            
            Private columnTableFieldType As DataColumn
            
            Private columnInvoiceFieldDataType As DataColumn
            
            ''' <summary>
            ''' Int16 column, holding values from -32768 to 32767.
            ''' </summary>
            Private columnTableIconIndice As DataColumn
            
            ''' <summary>
            ''' Boolean column, in which DBNull is a third state next to True and False.
            ''' </summary>
            Private columnInvoiceTableAnchorColumn As DataColumn
            
            ''' <summary>
            ''' Creates an empty table named InvoiceTableColumn, with nine columns and the ID
            ''' primary key. The name set first is the one the dataset's InitVars looks up.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub New()
                MyBase.New
                Me.TableName = "InvoiceTableColumn"
                Me.BeginInit
                Me.InitClass
                Me.EndInit
            End Sub
            
            ''' <summary>
            ''' Empty wrapper that copies only table-level settings from a plain table; Merge fills
            ''' its columns later. Case, locale and namespace are pinned only where they differ from
            ''' the source table's dataset. That dataset must exist, because table.DataSet is
            ''' dereferenced.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Friend Sub New(ByVal table As DataTable)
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
                ' Prefix and MinimumCapacity are copied whether or not they differ.
                Me.Prefix = table.Prefix
                Me.MinimumCapacity = table.MinimumCapacity
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
                MyBase.New(info, context)
                ' Binds the typed fields to the columns restored by the base constructor.
                Me.InitVars
            End Sub
            
            ''' <summary>
            ''' Int32 key column, or Nothing if InitVars found no column named ID.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property IDColumn() As DataColumn
                Get
                    Return Me.columnID
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceTableColumnDisplayNameColumn() As DataColumn
                Get
                    Return Me.columnInvoiceTableColumnDisplayName
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceTableColumnNameColumn() As DataColumn
                Get
                    Return Me.columnInvoiceTableColumnName
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceTableDbColumnFieldNameColumn() As DataColumn
                Get
                    Return Me.columnInvoiceTableDbColumnFieldName
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceTableDbTableNameColumn() As DataColumn
                Get
                    Return Me.columnInvoiceTableDbTableName
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property TableFieldTypeColumn() As DataColumn
                Get
                    Return Me.columnTableFieldType
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceFieldDataTypeColumn() As DataColumn
                Get
                    Return Me.columnInvoiceFieldDataType
                End Get
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property TableIconIndiceColumn() As DataColumn
                Get
                    Return Me.columnTableIconIndice
                End Get
            End Property
            
            ''' <summary>
            ''' Accessor for the Boolean column; Nothing when InitVars found no column of that name.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public ReadOnly Property InvoiceTableAnchorColumnColumn() As DataColumn
                Get
                    Return Me.columnInvoiceTableAnchorColumn
                End Get
            End Property
            
            ''' <summary>
            ''' Rows.Count, which includes rows marked Deleted and not yet accepted.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
             System.ComponentModel.Browsable(false)>  _
            Public ReadOnly Property Count() As Integer
                Get
                    Return Me.Rows.Count
                End Get
            End Property
            
            ''' <summary>
            ''' An out-of-range index throws IndexOutOfRangeException from Rows. The cast holds
            ''' because every row is built by NewRowFromBuilder.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Default ReadOnly Property Item(ByVal index As Integer) As InvoiceTableColumnRow
                Get
                    Return CType(Me.Rows(index),InvoiceTableColumnRow)
                End Get
            End Property
            
            ''' <summary>
            ''' Raised by the four On* overrides below, each one after the matching base handling.
            ''' </summary>
            Public Event InvoiceTableColumnRowChanging As InvoiceTableColumnRowChangeEventHandler
            
            Public Event InvoiceTableColumnRowChanged As InvoiceTableColumnRowChangeEventHandler
            
            Public Event InvoiceTableColumnRowDeleting As InvoiceTableColumnRowChangeEventHandler
            
            Public Event InvoiceTableColumnRowDeleted As InvoiceTableColumnRowChangeEventHandler
            
            ''' <summary>
            ''' The row must come from this table and must not be attached already. With constraints
            ''' enforced, a duplicate ID is rejected at this call.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Overloads Sub AddInvoiceTableColumnRow(ByVal row As InvoiceTableColumnRow)
                Me.Rows.Add(row)
            End Sub
            
            ''' <summary>
            ''' Values are placed by position, following the nine-column order of InitClass. For
            ''' example, the TableIconIndice argument lands at index 7 and InvoiceTableAnchorColumn
            ''' at index 8.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Overloads Function AddInvoiceTableColumnRow(ByVal ID As Integer, ByVal InvoiceTableColumnDisplayName As String, ByVal InvoiceTableColumnName As String, ByVal InvoiceTableDbColumnFieldName As String, ByVal InvoiceTableDbTableName As String, ByVal TableFieldType As String, ByVal InvoiceFieldDataType As String, ByVal TableIconIndice As Short, ByVal InvoiceTableAnchorColumn As Boolean) As InvoiceTableColumnRow
                Dim rowInvoiceTableColumnRow As InvoiceTableColumnRow = CType(Me.NewRow,InvoiceTableColumnRow)
                Dim columnValuesArray() As Object = New Object() {ID, InvoiceTableColumnDisplayName, InvoiceTableColumnName, InvoiceTableDbColumnFieldName, InvoiceTableDbTableName, TableFieldType, InvoiceFieldDataType, TableIconIndice, InvoiceTableAnchorColumn}
                rowInvoiceTableColumnRow.ItemArray = columnValuesArray
                Me.Rows.Add(rowInvoiceTableColumnRow)
                Return rowInvoiceTableColumnRow
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function FindByID(ByVal ID As Integer) As InvoiceTableColumnRow
                ' Searches the primary key set in InitClass. Returns Nothing when no row has the
                ' given ID.
                Return CType(Me.Rows.Find(New Object() {ID}),InvoiceTableColumnRow)
            End Function
            
            ''' <summary>
            ''' Enumerates Rows, so each item is an InvoiceTableColumnRow typed as Object.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
                Return Me.Rows.GetEnumerator
            End Function
            
            ''' <summary>
            ''' The base Clone copies structure only, not rows. InitVars then binds the clone's
            ''' column fields to its own columns.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Overrides Function Clone() As DataTable
                Dim cln As InvoiceTableColumnDataTable = CType(MyBase.Clone,InvoiceTableColumnDataTable)
                cln.InitVars
                Return cln
            End Function
            
            ''' <summary>
            ''' Keeps tables that the base class creates, for example in Clone, of this typed class.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Function CreateInstance() As DataTable
                Return New InvoiceTableColumnDataTable()
            End Function
            
            ''' <summary>
            ''' Binds each column field by name. A column missing from the table leaves its field
            ''' Nothing.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Friend Sub InitVars()
                Me.columnID = MyBase.Columns("ID")
                Me.columnInvoiceTableColumnDisplayName = MyBase.Columns("InvoiceTableColumnDisplayName")
                Me.columnInvoiceTableColumnName = MyBase.Columns("InvoiceTableColumnName")
                Me.columnInvoiceTableDbColumnFieldName = MyBase.Columns("InvoiceTableDbColumnFieldName")
                Me.columnInvoiceTableDbTableName = MyBase.Columns("InvoiceTableDbTableName")
                Me.columnTableFieldType = MyBase.Columns("TableFieldType")
                Me.columnInvoiceFieldDataType = MyBase.Columns("InvoiceFieldDataType")
                Me.columnTableIconIndice = MyBase.Columns("TableIconIndice")
                Me.columnInvoiceTableAnchorColumn = MyBase.Columns("InvoiceTableAnchorColumn")
            End Sub
            
            ''' <summary>
            ''' The column order here fixes the ItemArray positions that AddInvoiceTableColumnRow
            ''' uses. No default values are set, so every column of a new row starts as DBNull.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Private Sub InitClass()
                Me.columnID = New DataColumn("ID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnID)
                Me.columnInvoiceTableColumnDisplayName = New DataColumn("InvoiceTableColumnDisplayName", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceTableColumnDisplayName)
                Me.columnInvoiceTableColumnName = New DataColumn("InvoiceTableColumnName", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceTableColumnName)
                Me.columnInvoiceTableDbColumnFieldName = New DataColumn("InvoiceTableDbColumnFieldName", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceTableDbColumnFieldName)
                Me.columnInvoiceTableDbTableName = New DataColumn("InvoiceTableDbTableName", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceTableDbTableName)
                Me.columnTableFieldType = New DataColumn("TableFieldType", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnTableFieldType)
                Me.columnInvoiceFieldDataType = New DataColumn("InvoiceFieldDataType", GetType(System.String), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceFieldDataType)
                Me.columnTableIconIndice = New DataColumn("TableIconIndice", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnTableIconIndice)
                Me.columnInvoiceTableAnchorColumn = New DataColumn("InvoiceTableAnchorColumn", GetType(System.Boolean), Nothing, System.Data.MappingType.Element)
                MyBase.Columns.Add(Me.columnInvoiceTableAnchorColumn)
                ' The True argument makes ID the primary key that FindByID depends on. The other
                ' columns accept DBNull.
                Me.Constraints.Add(New UniqueConstraint("Constraint1", New DataColumn() {Me.columnID}, true))
                Me.columnID.AllowDBNull = false
                Me.columnID.Unique = true
            End Sub
            
            ''' <summary>
            ''' Returns a detached row with all columns DBNull. ID must be set before the row is
            ''' added, because the ID column rejects DBNull.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function NewInvoiceTableColumnRow() As InvoiceTableColumnRow
                Return CType(Me.NewRow,InvoiceTableColumnRow)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                ' Every row created by NewRow is an InvoiceTableColumnRow, which the casts in
                ' Item, FindByID and the events rely on.
                Return New InvoiceTableColumnRow(builder)
            End Function
            
            ''' <summary>
            ''' Reports the row type to the base class, which uses it when it creates arrays of
            ''' rows.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Function GetRowType() As System.Type
                Return GetType(InvoiceTableColumnRow)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
                ' The base handling runs first, so untyped subscribers are notified before typed
                ' ones.
                MyBase.OnRowChanged(e)
                RaiseEvent InvoiceTableColumnRowChanged(Me, New InvoiceTableColumnRowChangeEvent(CType(e.Row,InvoiceTableColumnRow), e.Action))
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanging(e)
                RaiseEvent InvoiceTableColumnRowChanging(Me, New InvoiceTableColumnRowChangeEvent(CType(e.Row,InvoiceTableColumnRow), e.Action))
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleted(e)
                RaiseEvent InvoiceTableColumnRowDeleted(Me, New InvoiceTableColumnRowChangeEvent(CType(e.Row,InvoiceTableColumnRow), e.Action))
            End Sub
            
            ''' <summary>
            ''' Deleting fires while the row's values can still be read. In Deleted handlers the row
            ''' is already deleted, and reading it through the typed properties can throw.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowDeleting(e)
                RaiseEvent InvoiceTableColumnRowDeleting(Me, New InvoiceTableColumnRowChangeEvent(CType(e.Row,InvoiceTableColumnRow), e.Action))
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub RemoveInvoiceTableColumnRow(ByVal row As InvoiceTableColumnRow)
                ' Removes the row from the collection outright rather than marking it Deleted.
                Me.Rows.Remove(row)
            End Sub
            
            ''' <summary>
            ''' Same layout as InvoiceFieldDataTable.GetTypedTableSchema. Only the fixed
            ''' tableTypeName differs.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
                Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
                Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
                Dim ds As TTemplateFields = New TTemplateFields()
                Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
                any1.Namespace = "http://www.w3.org/2001/XMLSchema"
                any1.MinOccurs = New Decimal(0)
                any1.MaxOccurs = Decimal.MaxValue
                any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
                sequence.Items.Add(any1)
                Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
                any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
                any2.MinOccurs = New Decimal(1)
                any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
                sequence.Items.Add(any2)
                Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
                attribute1.Name = "namespace"
                attribute1.FixedValue = ds.Namespace
                type.Attributes.Add(attribute1)
                Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
                attribute2.Name = "tableTypeName"
                attribute2.FixedValue = "InvoiceTableColumnDataTable"
                type.Attributes.Add(attribute2)
                type.Particle = sequence
                Dim dsSchema As System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
                ' As in GetTypedDataSetSchema, a candidate of equal length whose reading reaches
                ' the end of s1 ends the method without adding dsSchema to xs.
                If xs.Contains(dsSchema.TargetNamespace) Then
                    Dim s1 As System.IO.MemoryStream = New System.IO.MemoryStream()
                    Dim s2 As System.IO.MemoryStream = New System.IO.MemoryStream()
                    Try 
                        Dim schema As System.Xml.Schema.XmlSchema = Nothing
                        dsSchema.Write(s1)
                        Dim schemas As System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                        Do While schemas.MoveNext
                            schema = CType(schemas.Current,System.Xml.Schema.XmlSchema)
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
        
        ''' <summary>
        ''' Typed row over InvoiceTableColumnDataTable. Every property reads and writes through the
        ''' column fields of the owning table.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
        Public Class InvoiceTableColumnRow
            Inherits DataRow
            
            ''' <summary>
            ''' The owning table, cast once. If one of its column fields is Nothing, the matching
            ''' accessor throws ArgumentNullException from the row indexer.
            ''' </summary>
            Private tableInvoiceTableColumn As InvoiceTableColumnDataTable
            
            ''' <summary>
            ''' Called from NewRowFromBuilder for each new row, so Me.Table is always an
            ''' InvoiceTableColumnDataTable here.
            ''' </summary>
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
                Me.tableInvoiceTableColumn = CType(Me.Table,InvoiceTableColumnDataTable)
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property ID() As Integer
                Get
                    ' No DBNull guard here, because ID never holds DBNull.
                    Return CType(Me(Me.tableInvoiceTableColumn.IDColumn),Integer)
                End Get
                Set
                    ' Once the row is attached and constraints are enforced, an ID already used by
                    ' another row throws ConstraintException.
                    Me(Me.tableInvoiceTableColumn.IDColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceTableColumnDisplayName() As String
                Get
                    Try 
                        ' Reading DBNull throws StrongTypingException. Call
                        ' IsInvoiceTableColumnDisplayNameNull first when the value may be unset;
                        ' the other nullable accessors follow the same rule.
                        Return CType(Me(Me.tableInvoiceTableColumn.InvoiceTableColumnDisplayNameColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceTableColumnDisplayName' in table 'InvoiceTableColumn' is DB"& _ 
                                "Null.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceTableColumn.InvoiceTableColumnDisplayNameColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceTableColumnName() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceTableColumn.InvoiceTableColumnNameColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceTableColumnName' in table 'InvoiceTableColumn' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceTableColumn.InvoiceTableColumnNameColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceTableDbColumnFieldName() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceTableColumn.InvoiceTableDbColumnFieldNameColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceTableDbColumnFieldName' in table 'InvoiceTableColumn' is DBN"& _ 
                                "ull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceTableColumn.InvoiceTableDbColumnFieldNameColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceTableDbTableName() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceTableColumn.InvoiceTableDbTableNameColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceTableDbTableName' in table 'InvoiceTableColumn' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceTableColumn.InvoiceTableDbTableNameColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property TableFieldType() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceTableColumn.TableFieldTypeColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'TableFieldType' in table 'InvoiceTableColumn' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceTableColumn.TableFieldTypeColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceFieldDataType() As String
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceTableColumn.InvoiceFieldDataTypeColumn),String)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceFieldDataType' in table 'InvoiceTableColumn' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceTableColumn.InvoiceFieldDataTypeColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property TableIconIndice() As Short
                Get
                    Try 
                        Return CType(Me(Me.tableInvoiceTableColumn.TableIconIndiceColumn),Short)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'TableIconIndice' in table 'InvoiceTableColumn' is DBNull.", e)
                    End Try
                End Get
                Set
                    ' The setter takes a Short, so the stored value always fits the Int16 column.
                    Me(Me.tableInvoiceTableColumn.TableIconIndiceColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Property InvoiceTableAnchorColumn() As Boolean
                Get
                    Try 
                        ' A DBNull value throws rather than reading as False.
                        Return CType(Me(Me.tableInvoiceTableColumn.InvoiceTableAnchorColumnColumn),Boolean)
                    Catch e As InvalidCastException
                        Throw New StrongTypingException("The value for column 'InvoiceTableAnchorColumn' in table 'InvoiceTableColumn' is DBNull.", e)
                    End Try
                End Get
                Set
                    Me(Me.tableInvoiceTableColumn.InvoiceTableAnchorColumnColumn) = value
                End Set
            End Property
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceTableColumnDisplayNameNull() As Boolean
                ' Call this before reading InvoiceTableColumnDisplayName when the value may be
                ' unset, for example: If Not row.IsInvoiceTableColumnDisplayNameNull() Then text =
                ' row.InvoiceTableColumnDisplayName.
                Return Me.IsNull(Me.tableInvoiceTableColumn.InvoiceTableColumnDisplayNameColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceTableColumnDisplayNameNull()
                ' After this, the getter throws until a value is assigned again.
                Me(Me.tableInvoiceTableColumn.InvoiceTableColumnDisplayNameColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceTableColumnNameNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceTableColumn.InvoiceTableColumnNameColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceTableColumnNameNull()
                Me(Me.tableInvoiceTableColumn.InvoiceTableColumnNameColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceTableDbColumnFieldNameNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceTableColumn.InvoiceTableDbColumnFieldNameColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceTableDbColumnFieldNameNull()
                Me(Me.tableInvoiceTableColumn.InvoiceTableDbColumnFieldNameColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceTableDbTableNameNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceTableColumn.InvoiceTableDbTableNameColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceTableDbTableNameNull()
                Me(Me.tableInvoiceTableColumn.InvoiceTableDbTableNameColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsTableFieldTypeNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceTableColumn.TableFieldTypeColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetTableFieldTypeNull()
                Me(Me.tableInvoiceTableColumn.TableFieldTypeColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceFieldDataTypeNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceTableColumn.InvoiceFieldDataTypeColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceFieldDataTypeNull()
                Me(Me.tableInvoiceTableColumn.InvoiceFieldDataTypeColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsTableIconIndiceNull() As Boolean
                Return Me.IsNull(Me.tableInvoiceTableColumn.TableIconIndiceColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetTableIconIndiceNull()
                Me(Me.tableInvoiceTableColumn.TableIconIndiceColumn) = System.Convert.DBNull
            End Sub
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Function IsInvoiceTableAnchorColumnNull() As Boolean
                ' Tells an unset anchor flag apart from False, which the getter cannot do because
                ' it throws on DBNull.
                Return Me.IsNull(Me.tableInvoiceTableColumn.InvoiceTableAnchorColumnColumn)
            End Function
            
            <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
            Public Sub SetInvoiceTableAnchorColumnNull()
                ' DBNull is accepted because, of this table's columns, only ID disallows it.
                Me(Me.tableInvoiceTableColumn.InvoiceTableAnchorColumnColumn) = System.Convert.DBNull
            End Sub
        End Class
        
    End Class
    
End Namespace

Imports PELMEVEL.BLL
Imports PELMEVEL.DAL
Imports PELMEVEL.MetaData
Imports PELMEVEL.Windows.Forms
Imports TextBox = System.Windows.Forms.TextBox
Imports BindingManager = PELMEVEL.Windows.Forms.BindingManager
Imports System.Windows.Forms
Imports Xunit

''' <summary>A business object of the tests' own, on metadata only (nothing here reaches the database).</summary>
Public Class TestItem
    Inherits BOBase

    ''' <summary>
    ''' Initialized once, before the first TestItem is made; KindManager and KindItem reuse its
    ''' Crud, and OneItemManager its metadata.
    ''' </summary>
    Public Shared ReadOnly Meta As MetaObject = Define()

    Private Shared Function Define() As MetaObject
        Dim m As New MetaObject("test_item", "Item", "Items", New MySqlCrud("Driver={MariaDB Unicode};Server=127.0.0.1"))
        m.MetaFields.Add(New MetaField("Id", "Id", "Id", MetaType.AutoNumber, 10, True) With {.PrimaryKey = True})
        ' The third argument is the caption that validation messages quote: in the binding test an
        ' empty Name gives an error containing "Naam". Name ends in True and Amount in False, and
        ' there an empty Name is refused while an empty Amount is stored as DBNull.
        m.MetaFields.Add(New MetaField("Name", "Name", "Naam", MetaType.VarChar, 20, 20, True))
        m.MetaFields.Add(New MetaField("Amount", "Amount", "Bedrag", MetaType.Decimal, 10, False))
        Return m
    End Function

    Public Sub New()
        MyBase.New(Meta)
    End Sub

    ''' <summary>
    ''' Reads through the object's indexer and writes through the field's CurrentValue; the binding
    ''' managers below reach the same field by the name "Name".
    ''' </summary>
    Public Property Name() As OptionalString
        Get
            Return CType(Me("Name"), OptionalString)
        End Get
        Set(ByVal value As OptionalString)
            FieldValues("Name").CurrentValue = value
        End Set
    End Property

    Public Property Amount() As OptionalDecimal
        Get
            Return CType(Me("Amount"), OptionalDecimal)
        End Get
        Set(ByVal value As OptionalDecimal)
            FieldValues("Amount").CurrentValue = value
        End Set
    End Property
End Class

''' <summary>The WinForms jobs on MariaDB (Host verbs editform and masterdetail), and the binding validation under them.</summary>
Public Class FormsTests

    ''' <summary>
    ''' Runs the editform verb in a separate Host process and checks only its printed text;
    ''' Assert.Contains checks that each line is present, not the order of the lines.
    ''' </summary>
    <Fact>
    Public Sub GenericEditFormAddsAndEditsACustomerWithItsGroupLookedUp()
        Dim output = HostRun.Run("editform", "-", "0.3")
        Assert.Contains("group looked up: Wholesale = 2", output)
        ' The expected date is formatted with ToString in this test process, so it matches only if
        ' the Host process formats dates in the same culture.
        Assert.Contains("saved: #1 C1 Acme 12.50 active=True since=" & New DateTime(2024, 3, 1).ToString() & " group=2", output)
        Assert.Contains("saved: #1 C1 Acme Ltd 12.50", output)
        Assert.Contains("detail: True, unsaved: #1 C1 Acme Ltd 12.50", output)
        Assert.Contains("saved: #1 C1 Acme Ltd 99.00", output)
    End Sub

    ''' <summary>The lookup's Nieuw button opens the edit form that BoundForm handed the FKLookupBox; the group added there is chosen.</summary>
    <Fact>
    Public Sub LookupNewButtonAddsTheGroupItChooses()
        ' Starts its own editform run rather than sharing the one above, so the two facts stay
        ' independent.
        Dim output = HostRun.Run("editform", "-", "0.3")
        Assert.Contains("lookup: Zoeken, new-record button enabled", output)
        Assert.Contains("form: Add Group", output)
        Assert.Contains("group from the lookup: Export = 3", output)
        ' Ends with group=3, the group added through the lookup; the run also prints the group=2
        ' save that the fact above checks.
        Assert.Contains("saved: #1 C1 Acme Ltd 12.50 active=True since=" & New DateTime(2024, 3, 1).ToString() & " group=3", output)
    End Sub

    <Fact>
    Public Sub MasterDetailFormSavesEditedLinesAndDeletesRemovedOnes()
        Dim output = HostRun.Run("masterdetail", "-", "0.3")
        Assert.Contains("saved: True", output)
        Assert.Contains("line: Paper 12.50", output)
        Assert.Contains("line: Toner 80.00", output)
        ' No printed line begins with "line: Ink", so the removed detail line is no longer listed
        ' after the save.
        Assert.DoesNotContain("line: Ink", output)
    End Sub

    ''' <summary>
    ''' Subscribes to ErrorOccured and returns the live list the handler fills, so asserts made
    ''' later see every error raised since binding.
    ''' </summary>
    Private Shared Function Bind(ByVal manager As BindingManager) As List(Of String)
        Dim errors As New List(Of String)
        AddHandler manager.ErrorOccured, Sub(s, e) errors.Add(e.Message)
        Return errors
    End Function

    Private Shared Sub Leave(ByVal control As Control)
        ' Calls Control's protected OnValidated through reflection, which raises Validated as
        ' leaving the control would, without a form or a change of focus; as the asserts after
        ' each call show, the binding managers then write the control's text to the item.
        GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub BindingManagersWriteValidInputAndReportInvalidInput()
        Dim item As New TestItem()
        Dim name As New TextBox()
        Dim nameErrors = Bind(New TextBoxBindingManager(name, item, "Name"))
        Dim amount As New NumberBox()
        Dim amountErrors = Bind(New NumberBoxBindingManager(amount, item, "Amount"))

        ' An empty Name is refused with exactly one error, which names the field by its caption.
        name.Text = ""
        Leave(name)
        Assert.Single(nameErrors)
        Assert.Contains("Naam", nameErrors(0))

        ' Once the control is left, a valid text is written through to the business object.
        name.Text = "Widget"
        Leave(name)
        Assert.Equal("Widget", item.Name.Value)

        ' Convert.ToString formats 12.75 in the current culture, so the text parses back whatever
        ' the decimal separator is.
        amount.Text = Convert.ToString(12.75D)
        Leave(amount)
        Assert.Equal(12.75D, item.Amount.Value)
        Assert.Empty(amountErrors)

        ' Text that doesn't parse raises one error and leaves the last valid amount, 12.75, in the
        ' item.
        amount.Text = "twelve"
        Leave(amount)
        Assert.Single(amountErrors)
        Assert.Equal(12.75D, item.Amount.Value)

        ' Empty text on the optional Amount stores DBNull.
        amount.Text = ""
        Leave(amount)
        Assert.True(item.Amount.IsDBNull)
    End Sub

    ''' <summary>Finds one record by id and none by text, as a lookup whose typed text matches nothing.</summary>
    Private Class OneItemManager
        Inherits BOManager

        ''' <summary>
        ''' The base gets TestItem's type, and MetaObject is then set to TestItem's shared metadata.
        ''' </summary>
        Public Sub New()
            MyBase.New(GetType(TestItem))
            MetaObject = TestItem.Meta
        End Sub

        ''' <summary>
        ''' Ignores the id: any key yields a new TestItem named Widget, so setting the box's Value
        ''' to 7 finds a record.
        ''' </summary>
        Public Overrides Function FindId(ByVal id As IOptionalValue) As BOBase
            Return New TestItem() With {.Name = "Widget"}
        End Function

        ''' <summary>
        ''' An empty collection of TestItem every time, so no typed text matches a record.
        ''' </summary>
        Public Overrides Function FindWhere(ByVal where As ConditionBase) As BOCollection
            Return New BOCollection(TestItem.Meta, GetType(TestItem))
        End Function
    End Class

    Private Shared ReadOnly Lookup As New OneItemManager()

    <Fact>
    Public Sub LookupBoxClearedByTextOrValueHoldsNoRecord()
        Dim box As New FKLookupBox With {.DataSource = Lookup, .DisplayMember = "Name"}
        box.Value = New OptionalInt(7)
        Dim seen As IOptionalValue = Nothing
        ' The handler is attached after Value is first set to 7, so seen records only the change
        ' the typed text causes.
        AddHandler box.ValueChanged, Sub(s, e) seen = box.Value
        ' The box's inner TextBox is taken from its child controls, and the test types into it
        ' directly.
        Dim text = box.Controls.OfType(Of TextBox)().First()
        text.Text = "Gadget"
        ' Raising Validating on the inner TextBox runs the text search. FindWhere returns nothing,
        ' so ValueChanged must fire with a DBNull value; if it didn't fire, seen would stay
        ' Nothing and the assert would throw.
        GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(text, New Object() {New System.ComponentModel.CancelEventArgs()})
        Assert.True(seen.IsDBNull)

        ' Setting a key looks the record up through FindId, so SelectedBO is filled; a DBNull key
        ' empties it again.
        box.Value = New OptionalInt(7)
        Assert.NotNull(box.SelectedBO)
        box.Value = New OptionalInt(DBNull.Value)
        Assert.Null(box.SelectedBO)
    End Sub

    <Fact>
    Public Sub OptionalComboBoxSelectsTheBoundValueAndKeepsItForNothing()
        ' Id is typed Integer, so SelectedValue reads back as a boxed Integer and compares equal
        ' to 2.
        Dim table As New DataTable()
        table.Columns.Add("Id", GetType(Integer))
        table.Columns.Add("Name")
        table.Rows.Add(1, "Retail")
        table.Rows.Add(2, "Wholesale")
        Dim combo As New OptionalComboBox With {.DisplayMember = "Name", .ValueMember = "Id"}
        combo.DataSource = table
        ' The combo takes an OptionalInt, and SelectedValue reads back the plain Integer 2.
        combo.SelectedValue = New OptionalInt(2)
        Assert.Equal(Of Object)(2, combo.SelectedValue)
        ' Assigning Nothing leaves the selection as it was, so it still reads 2.
        combo.SelectedValue = Nothing
        Assert.Equal(Of Object)(2, combo.SelectedValue)
    End Sub

    ''' <summary>A master whose save needs no database.</summary>
    Private Class SavedItem
        Inherits TestItem

        ''' <summary>
        ''' The override is empty, so OK's save succeeds without a database and ShowBO can return
        ''' True.
        ''' </summary>
        Public Overrides Sub Save()
        End Sub
    End Class

    ''' <summary>MasterDetailForm opened through the single-object ShowBO: OK saves the master and closes.</summary>
    <Fact>
    Public Sub MasterDetailFormWithoutDetailSavesOnOK()
        ' clicked makes sure OK is pressed only once; any visible form found after that is closed
        ' instead.
        Dim clicked As Boolean = False
        ' ShowBO shows the form modally and blocks, so a WinForms timer on the same message loop
        ' drives the form from inside that loop every 300 ms.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   ' The last visible open form is taken as the one in front.
                                   Dim open = Application.OpenForms.OfType(Of Form)().LastOrDefault(Function(f) f.Visible)
                                   If open Is Nothing Then Return
                                   If Not clicked AndAlso TypeOf open Is MasterDetailForm Then
                                       clicked = True
                                       ' The click is posted with BeginInvoke, so it runs through
                                       ' the form's message loop after the Tick handler returns.
                                       open.BeginInvoke(New Action(AddressOf CType(open.AcceptButton, Button).PerformClick))
                                   Else
                                       ' A save error's message, then the form left open by it.
                                       open.Close()
                                   End If
                               End Sub
        timer.Start()
        Try
            ' The timer is disposed in Finally so it can't act on forms opened by later tests.
            Assert.True(New MasterDetailForm().ShowBO(New SavedItem()))
        Finally
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>A referenced table keyed by Guid, given by its manager (no database).</summary>
    Private Class KindManager
        Inherits BOManager

        ''' <summary>
        ''' A new Guid each run; GetDataTable puts it on the second row, so the test compares the
        ''' picked entry against it.
        ''' </summary>
        Public Shared ReadOnly Wholesale As Guid = Guid.NewGuid()

        Public Sub New()
            MyBase.New(GetType(TestItem))
            ' Replaces the TestItem metadata the base was given with a Kind table's own metadata,
            ' built on the same crud.
            MetaObject = New MetaObject("test_kind", "Kind", "Kinds", TestItem.Meta.Crud)
            MetaObject.MetaFields.Add(New MetaField("KindId", "KindId", "Id", MetaType.Guid, 36, True) With {.PrimaryKey = True})
            Dim name As New MetaField("Name", "Name", "Naam", MetaType.VarChar, 20, 20, True)
            name.DisplayList.AlternateKey = True
            MetaObject.MetaFields.Add(name)
        End Sub

        ''' <summary>
        ''' The rows come from here, not from the database: first Retail with a random key, then
        ''' Wholesale with the shared key.
        ''' </summary>
        Public Overrides Function GetDataTable() As DataTable
            Dim table As New DataTable()
            table.Columns.Add("KindId", GetType(Guid))
            table.Columns.Add("Name")
            table.Rows.Add(Guid.NewGuid(), "Retail")
            table.Rows.Add(Wholesale, "Wholesale")
            Return table
        End Function
    End Class

    ''' <summary>A business object with an optional foreign key of Guids.</summary>
    Private Class KindItem
        Inherits BOBase

        Public Shared ReadOnly Meta As MetaObject = Define()

        Private Shared Function Define() As MetaObject
            Dim m As New MetaObject("test_kinditem", "Item", "Items", TestItem.Meta.Crud)
            m.MetaFields.Add(New MetaField("Id", "Id", "Id", MetaType.AutoNumber, 10, True) With {.PrimaryKey = True})
            ' The foreign key names a KindManager; the combo box in the test below is given no
            ' data source, so its entries come from this manager's rows.
            m.MetaFields.Add(New MetaField("KindId", "KindId", "Soort", MetaType.Guid, 36, False) With {.ForeignKey = New KindManager()})
            Return m
        End Function

        Public Sub New()
            MyBase.New(Meta)
        End Sub

        Public Property KindId() As OptionalGuid
            Get
                Return CType(Me("KindId"), OptionalGuid)
            End Get
            Set(ByVal value As OptionalGuid)
                FieldValues("KindId").CurrentValue = value
            End Set
        End Property
    End Class

    ''' <summary>A new object whose Guid key is empty (shown as no choice) takes the entry the user picks.</summary>
    <Fact>
    Public Sub ComboBoxWritesThePickedEntryOverAnEmptyGuid()
        Dim item As New KindItem With {.KindId = Guid.Empty}
        Dim combo As New OptionalComboBox()
        Dim errors = Bind(New ComboBoxBindingManager(combo, item, "KindId"))
        ' With the two rows of GetDataTable, index 2 is Wholesale, the second row; one entry comes
        ' before Retail.
        combo.SelectedIndex = 2
        ' Leaving the combo writes the selected entry's key into KindId with no error.
        Leave(combo)
        Assert.Empty(errors)
        Assert.Equal(KindManager.Wholesale, item.KindId.Value)
    End Sub

End Class

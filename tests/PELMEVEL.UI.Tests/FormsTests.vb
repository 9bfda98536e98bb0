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

    Public Shared ReadOnly Meta As MetaObject = Define()

    Private Shared Function Define() As MetaObject
        Dim m As New MetaObject("test_item", "Item", "Items", New MySqlCrud("Driver={MariaDB Unicode};Server=127.0.0.1"))
        m.MetaFields.Add(New MetaField("Id", "Id", "Id", MetaType.AutoNumber, 10, True) With {.PrimaryKey = True})
        m.MetaFields.Add(New MetaField("Name", "Name", "Naam", MetaType.VarChar, 20, 20, True))
        m.MetaFields.Add(New MetaField("Amount", "Amount", "Bedrag", MetaType.Decimal, 10, False))
        Return m
    End Function

    Public Sub New()
        MyBase.New(Meta)
    End Sub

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

    <Fact>
    Public Sub GenericEditFormAddsAndEditsACustomerWithItsGroupLookedUp()
        Dim output = HostRun.Run("editform", "-", "0.3")
        Assert.Contains("group looked up: Wholesale = 2", output)
        Assert.Contains("saved: #1 C1 Acme 12.50 active=True since=" & New DateTime(2024, 3, 1).ToString() & " group=2", output)
        Assert.Contains("saved: #1 C1 Acme Ltd 12.50", output)
        Assert.Contains("detail: True, unsaved: #1 C1 Acme Ltd 12.50", output)
        Assert.Contains("saved: #1 C1 Acme Ltd 99.00", output)
    End Sub

    ''' <summary>The lookup's Nieuw button opens the edit form that BoundForm handed the FKLookupBox; the group added there is chosen.</summary>
    <Fact>
    Public Sub LookupNewButtonAddsTheGroupItChooses()
        Dim output = HostRun.Run("editform", "-", "0.3")
        Assert.Contains("lookup: Zoeken, new-record button enabled", output)
        Assert.Contains("form: Add Group", output)
        Assert.Contains("group from the lookup: Export = 3", output)
        Assert.Contains("saved: #1 C1 Acme Ltd 12.50 active=True since=" & New DateTime(2024, 3, 1).ToString() & " group=3", output)
    End Sub

    <Fact>
    Public Sub MasterDetailFormSavesEditedLinesAndDeletesRemovedOnes()
        Dim output = HostRun.Run("masterdetail", "-", "0.3")
        Assert.Contains("saved: True", output)
        Assert.Contains("line: Paper 12.50", output)
        Assert.Contains("line: Toner 80.00", output)
        Assert.DoesNotContain("line: Ink", output)
    End Sub

    Private Shared Function Bind(ByVal manager As BindingManager) As List(Of String)
        Dim errors As New List(Of String)
        AddHandler manager.ErrorOccured, Sub(s, e) errors.Add(e.Message)
        Return errors
    End Function

    Private Shared Sub Leave(ByVal control As Control)
        GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub BindingManagersWriteValidInputAndReportInvalidInput()
        Dim item As New TestItem()
        Dim name As New TextBox()
        Dim nameErrors = Bind(New TextBoxBindingManager(name, item, "Name"))
        Dim amount As New NumberBox()
        Dim amountErrors = Bind(New NumberBoxBindingManager(amount, item, "Amount"))

        name.Text = ""
        Leave(name)
        Assert.Single(nameErrors)
        Assert.Contains("Naam", nameErrors(0))

        name.Text = "Widget"
        Leave(name)
        Assert.Equal("Widget", item.Name.Value)

        amount.Text = Convert.ToString(12.75D)
        Leave(amount)
        Assert.Equal(12.75D, item.Amount.Value)
        Assert.Empty(amountErrors)

        amount.Text = "twelve"
        Leave(amount)
        Assert.Single(amountErrors)
        Assert.Equal(12.75D, item.Amount.Value)

        amount.Text = ""
        Leave(amount)
        Assert.True(item.Amount.IsDBNull)
    End Sub

End Class

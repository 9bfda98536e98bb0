' Binds a drop-down list to an integer foreign-key property. On first binding it fills the list
' from the foreign key's table, optionally filtered by a condition and ordered by a sort list. The
' list shows the alternate key column, uses the primary key column as each item's value, and then
' selects the stored key. Optional fields get a leading blank entry that maps back to DBNull. The
' four constructors differ only in which of condition and sort they pass on.
Imports PELMEVEL.BLL
Imports PELMEVEL.Common.Constants

Namespace Web.UI

  Public Class DropDownListBindingManager
    Inherits BindingManager

    Public Sub New(ByVal control As System.Web.UI.WebControls.DropDownList, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String)
      MyBase.New(control, bo, propertyName)

      DropDownListBinding(control, bo, propertyName, Nothing, Nothing)

    End Sub

    Public Sub New(ByVal control As System.Web.UI.WebControls.DropDownList, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String, ByVal c As PELMEVEL.DAL.ConditionBase)
      MyBase.New(control, bo, propertyName)

      DropDownListBinding(control, bo, propertyName, c, Nothing)

    End Sub

    Public Sub New(ByVal control As System.Web.UI.WebControls.DropDownList, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String, ByVal s As PELMEVEL.DAL.SortList)
      MyBase.New(control, bo, propertyName)

      DropDownListBinding(control, bo, propertyName, Nothing, s)

    End Sub

    Public Sub New(ByVal control As System.Web.UI.WebControls.DropDownList, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String, ByVal c As PELMEVEL.DAL.ConditionBase, ByVal s As PELMEVEL.DAL.SortList)
      MyBase.New(control, bo, propertyName)

      DropDownListBinding(control, bo, propertyName, c, s)

    End Sub

    Private Sub DropDownListBinding(ByVal control As System.Web.UI.WebControls.DropDownList, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String, ByVal c As PELMEVEL.DAL.ConditionBase, ByVal s As PELMEVEL.DAL.SortList)
      Dim MetaField As PELMEVEL.MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)

      ' The cast requires the property to hold an OptionalInt; any other type throws
      ' InvalidCastException here.
      Dim currentValue As OptionalInt = CType(Me.BO(propertyName), OptionalInt)

      ' A DropDownList reports -1 only while it has no items, so filling happens once per list. A
      ' list that already has items keeps them, and only the enabled state below is refreshed.
      If control.SelectedIndex = -1 Then
        Me.Control.DataTextField = MetaField.ForeignKey.MetaObject.MetaFields.GetAlternateKey.ColumnName
        Me.Control.DataValueField = MetaField.ForeignKey.MetaObject.MetaFields.GetPrimaryKey.ColumnName

        Dim sourceTable As New DataTable()

        ' Each branch picks the GetDataTable overload that matches which of condition and sort
        ' were supplied.
        If c IsNot Nothing AndAlso s IsNot Nothing Then
          sourceTable = MetaField.ForeignKey.GetDataTable(c, s, False)
        ElseIf c IsNot Nothing Then
          sourceTable = MetaField.ForeignKey.GetDataTable(c)
        ElseIf s IsNot Nothing Then
          sourceTable = MetaField.ForeignKey.GetDataTable(s, False)
        Else
          sourceTable = MetaField.ForeignKey.GetDataTable()
        End If

        ' For optional fields, a blank first row is added: 0 for integer columns, False for
        ' Boolean, Guid.Empty for Guid. Other cells stay DBNull, shown as empty text (the empty
        ' string goes to a copy of the values only, as a typed column would refuse it).
        ' ControlValidating reads a selected value of 0 as no value.
        If Not MetaField.Required Then
          Dim newDataTable As New DataTable()
          Dim dataRowNew As DataRow

          ' The copy keeps the same column names and types, so DataTextField and DataValueField
          ' still resolve against it.
          For Each column As DataColumn In sourceTable.Columns
            newDataTable.Columns.Add(column.ColumnName, column.DataType)
          Next

          dataRowNew = newDataTable.NewRow()
          For n As Integer = 0 To sourceTable.Columns.Count - 1
            If sourceTable.Columns(n).DataType Is System.Type.GetType(TYPE_INT64) OrElse _
               sourceTable.Columns(n).DataType Is System.Type.GetType(TYPE_UINT64) OrElse _
               sourceTable.Columns(n).DataType Is System.Type.GetType(TYPE_INT32) OrElse _
               sourceTable.Columns(n).DataType Is System.Type.GetType(TYPE_UINT32) OrElse _
               sourceTable.Columns(n).DataType Is System.Type.GetType(TYPE_INT16) OrElse _
               sourceTable.Columns(n).DataType Is System.Type.GetType(TYPE_UINT16) Then
              dataRowNew.Item(n) = 0
            ElseIf sourceTable.Columns(n).DataType Is System.Type.GetType(TYPE_BOOLEAN) Then
              dataRowNew.Item(n) = False
            ElseIf sourceTable.Columns(n).DataType Is System.Type.GetType(TYPE_GUID) Then
              dataRowNew.Item(n) = Guid.Empty
            Else
              dataRowNew.ItemArray(n) = ""
            End If
          Next
          newDataTable.Rows.Add(dataRowNew)

          ' Source rows are added after the blank row, so the blank entry is listed first. Cells
          ' are copied by position, which relies on the matching column order.
          For Each sourceRow As DataRow In sourceTable.Rows
            dataRowNew = newDataTable.NewRow()

            For n As Integer = 0 To sourceRow.ItemArray.Length - 1
              dataRowNew.Item(n) = sourceRow.ItemArray(n)
            Next
            newDataTable.Rows.Add(dataRowNew)
          Next
          Me.Control.DataSource = newDataTable
        Else
          Me.Control.DataSource = sourceTable
        End If

        Me.Control.DataBind()

        If Not currentValue.IsDBNull Then
          ' The stored key is matched by its string form, for example "17". If no item has that
          ' value, for instance because the condition filtered it out, FindByValue returns Nothing
          ' and setting Selected throws from the constructor.
          Me.Control.Items.FindByValue(bo(MetaField.PropertyName).Value.ToString()).Selected = True
        End If
      End If

      ' Runs even when filling was skipped, so the enabled state always reflects whether the
      ' object exists.
      If bo.Existing Then
        control.Enabled = MetaField.DisplayEdit.Updateable
      Else
        control.Enabled = MetaField.DisplayEdit.Insertable
      End If
    End Sub

    Public ReadOnly Property Control() As System.Web.UI.WebControls.DropDownList
      Get
        Return CType(MyBase.Control, System.Web.UI.WebControls.DropDownList)
      End Get
    End Property

    ''' <summary>
    ''' A selected value of 0 sets the property to DBNull. Any other value is stored as
    ''' OptionalInt. A non-numeric value or no selection throws, the exception is discarded, and the
    ''' property is left unchanged.
    ''' </summary>
    Public Overrides Sub ControlValidating()
      Try
        ' A primary key of 0 in the foreign table therefore cannot be told apart from the blank
        ' entry and is also stored as DBNull.
        If Int32.Parse(Me.Control.SelectedItem.Value) = 0 Then
          BO(PropertyName) = New BLL.OptionalInt(DBNull.Value)
        Else
          BO(PropertyName) = New BLL.OptionalInt(Int32.Parse(Me.Control.SelectedItem.Value))
        End If
      Catch
      End Try
    End Sub

  End Class

End Namespace

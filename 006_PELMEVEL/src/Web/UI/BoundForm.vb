' Builds an edit form at run time for one business object from its metadata. The form has a
' heading with the object's logical name, then one three-column row per visible field holding a
' caption, an input control and, where applicable, a required-field validator. Each input is
' paired with a binding manager that loads the current value and later writes the control back
' into the object. Save pushes every binding into the object, saves it and raises Closed; a
' failure is shown in the exception viewer at the bottom and the form stays open.
Imports System.Web.UI

Namespace Web.UI

  Public Class BoundForm

    Private _exceptionViewer As PELMEVEL.Web.UI.WebControls.ExceptionViewer
    Private _bo As BLL.BOBase
    Private _parent As System.Web.UI.WebControls.WebControl
    ''' <summary>
    ''' Raised after a successful save or a cancel. The host decides what happens next.
    ''' </summary>
    Public Event Closed As EventHandler

    ''' <summary>
    ''' Bindings are keyed by property name, so adding a second binding for the same property makes
    ''' Hashtable.Add throw.
    ''' </summary>
    Public Sub AddBinding(ByVal bindingManager As BindingManager)
      Me._bindings.Add(bindingManager.PropertyName, bindingManager)
    End Sub

    ''' <summary>
    ''' A Hashtable has no defined iteration order, so bindings are written back in an order
    ''' unrelated to the field order.
    ''' </summary>
    Private _bindings As New Hashtable()

    Public Sub New(ByVal bo As BLL.BOBase, ByVal parent As System.Web.UI.WebControls.WebControl)

      Me._bo = bo
      Me._parent = parent

      Dim control As System.Web.UI.WebControls.WebControl = Nothing

      parent.Controls.Add(New LiteralControl("<h3>" & bo.MetaObject.LogicalName & "</h3>"))

      Dim table As New System.Web.UI.WebControls.Table()
      parent.Controls.Add(table)

      Dim tableRow As System.Web.UI.WebControls.TableRow
      Dim tableCell As System.Web.UI.WebControls.TableCell

      For Each MetaField As PELMEVEL.MetaData.MetaField In bo.MetaObject.MetaFields
        ' Fields that are not visible get no row and no binding, so saving leaves their values in
        ' the object untouched.
        If MetaField.DisplayEdit.Visible Then
          tableRow = New System.Web.UI.WebControls.TableRow()
          table.Rows.Add(tableRow)
          tableCell = New System.Web.UI.WebControls.TableCell()
          tableRow.Cells.Add(tableCell)

          ' A checkbox shows its caption as its own text, so its caption cell holds only a space.
          If MetaField.DisplayEdit.ControlType = PELMEVEL.MetaData.ControlTypes.CheckBox Then
            tableCell.Controls.Add(New LiteralControl("&nbsp;"))
          Else
            tableCell.Controls.Add(New LiteralControl(MetaField.DisplayEdit.Caption & ":&nbsp;&nbsp;"))
          End If

          tableCell = New System.Web.UI.WebControls.TableCell()
          tableRow.Cells.Add(tableCell)

          ' Reset for each field. The checkbox and drop-down cases leave it Nothing, so those
          ' fields get no RequiredFieldValidator even when they are required.
          control = Nothing

          Select Case MetaField.DisplayEdit.ControlType

            Case PELMEVEL.MetaData.ControlTypes.TextBox, _
            PELMEVEL.MetaData.ControlTypes.MultiLineTextBox
              Dim textBox As New System.Web.UI.WebControls.TextBox()
              control = textBox

              ' Control IDs are the property names; a validator locates its control through this
              ' ID.
              textBox.ID = MetaField.PropertyName
              textBox.Width = MetaField.DisplayList.Width
              tableCell.Controls.Add(textBox)

              Me.AddBinding(New PELMEVEL.Web.UI.TextBoxBindingManager(textBox, bo, MetaField.PropertyName))

            Case PELMEVEL.MetaData.ControlTypes.NumberBox
              Dim numberBox As New PELMEVEL.Web.UI.WebControls.NumberBox()
              control = numberBox

              numberBox.ID = MetaField.PropertyName
              numberBox.Width = MetaField.DisplayList.Width
              ' Integer fields get no decimals; every other type gets two.
              If MetaField.Type = PELMEVEL.MetaData.MetaType.Integer Then
                numberBox.DecimalPlaces = 0
              Else
                numberBox.DecimalPlaces = 2
              End If

              tableCell.Controls.Add(numberBox)

              Me.AddBinding(New PELMEVEL.Web.UI.NumberBoxBindingManager(numberBox, bo, MetaField.PropertyName))

            Case PELMEVEL.MetaData.ControlTypes.DateBox
              Dim dateBox As New PeterBlum.PetersDatePackage.DateTextBox()
              control = dateBox

              dateBox.ID = MetaField.PropertyName
              dateBox.Width = MetaField.DisplayList.Width + 50

              dateBox.xLicensing = "YOUR-LICENSE-KEY"

              tableCell.Controls.Add(dateBox)

              Me.AddBinding(New PELMEVEL.Web.UI.DateTextBoxBindingManager(dateBox, bo, MetaField.PropertyName))

            Case PELMEVEL.MetaData.ControlTypes.CheckBox
              Dim checkBox As New System.Web.UI.WebControls.CheckBox()

              checkBox.ID = MetaField.PropertyName
              checkBox.Text = MetaField.DisplayEdit.Caption

              tableCell.Controls.Add(checkBox)

              Me.AddBinding(New PELMEVEL.Web.UI.CheckBoxBindingManager(checkBox, bo, MetaField.PropertyName))

            Case PELMEVEL.MetaData.ControlTypes.ComboBox, _
            PELMEVEL.MetaData.ControlTypes.FKLookupBox
              Dim dropDownList As New System.Web.UI.WebControls.DropDownList()

              dropDownList.ID = MetaField.PropertyName
              dropDownList.Width = MetaField.DisplayList.Width

              tableCell.Controls.Add(dropDownList)

              Me.AddBinding(New PELMEVEL.Web.UI.DropDownListBindingManager(dropDownList, bo, MetaField.PropertyName))

          End Select

          tableCell = New System.Web.UI.WebControls.TableCell()
          tableRow.Cells.Add(tableCell)

          ' The third cell is always added so every row has three cells. It holds either the
          ' validator or a space.
          If MetaField.Required AndAlso control IsNot Nothing Then
            Dim requiredFieldValidator As New System.Web.UI.WebControls.RequiredFieldValidator()
            requiredFieldValidator.ControlToValidate = control.ID
            requiredFieldValidator.ErrorMessage = "Verplicht!"
            tableCell.Controls.Add(requiredFieldValidator)
          Else
            tableCell.Controls.Add(New LiteralControl("&nbsp;"))
          End If

        End If
      Next

      ' Final rows: an empty first cell, then a cell spanning the input and validator columns.
      ' That cell holds the buttons, and in the row below, the exception viewer.
      tableRow = New System.Web.UI.WebControls.TableRow()
      table.Rows.Add(tableRow)
      tableCell = New System.Web.UI.WebControls.TableCell()
      tableRow.Cells.Add(tableCell)
      tableCell.Controls.Add(New LiteralControl("&nbsp;"))

      tableCell = New System.Web.UI.WebControls.TableCell()
      tableCell.ColumnSpan = 2
      tableRow.Cells.Add(tableCell)

      Dim buttonOK As System.Web.UI.WebControls.Button = New System.Web.UI.WebControls.Button()
      With buttonOK
        .ID = "btnOK"
        .Text = "Opslaan"
        AddHandler .Click, AddressOf Me.ButtonOK_Click
        tableCell.Controls.Add(buttonOK)
      End With
      tableCell.Controls.Add(New LiteralControl("&nbsp;"))

      Dim buttonCancel As System.Web.UI.WebControls.Button = New System.Web.UI.WebControls.Button()
      With buttonCancel
        .ID = "btnCancel"
        .Text = "Annuleren"
        ' Cancel skips page validation, so empty required fields do not prevent leaving the form.
        .CausesValidation = False
        AddHandler .Click, AddressOf Me.ButtonCancel_Click
        tableCell.Controls.Add(buttonCancel)
      End With

      tableRow = New System.Web.UI.WebControls.TableRow()
      table.Rows.Add(tableRow)
      tableCell = New System.Web.UI.WebControls.TableCell()
      tableRow.Cells.Add(tableCell)
      tableCell.Controls.Add(New LiteralControl("&nbsp;"))

      tableCell = New System.Web.UI.WebControls.TableCell()
      tableCell.ColumnSpan = 2
      tableRow.Cells.Add(tableCell)

      Me._exceptionViewer = New PELMEVEL.Web.UI.WebControls.ExceptionViewer()
      tableCell.Controls.Add(Me._exceptionViewer)

    End Sub

    ''' <summary>
    ''' Every binding writes its control into the object before Save. The checkbox, date and
    ''' drop-down managers discard their own conversion errors, so a bad value there leaves the
    ''' property unchanged rather than stopping the loop. Any exception that does reach this handler
    ''' is shown in the viewer, and Closed is not raised.
    ''' </summary>
    Protected Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs)
      Try
        For Each dictionaryEntry As DictionaryEntry In Me._bindings
          Dim bindingManager As BindingManager = CType(dictionaryEntry.Value, BindingManager)
          bindingManager.ControlValidating()
        Next
        Me._bo.Save()
      Catch ex As System.Exception
        Me._exceptionViewer.Exception = ex
        Exit Sub
      End Try

      Me.OnClosed()
    End Sub

    Protected Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
      Me.OnClosed()
    End Sub

    Protected Sub OnClosed()
      RaiseEvent Closed(Me, New EventArgs())
    End Sub

  End Class

End Namespace

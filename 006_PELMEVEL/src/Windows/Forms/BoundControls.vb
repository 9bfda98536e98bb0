' The bound controls and binding managers BoundForm creates, the lookup dialog of FKLookupBox and the list item of
' OptionalComboBox.
Imports System.Globalization
Imports PELMEVEL.BLL

Namespace Windows.Forms

    ''' <summary>A text box for numbers: NumberStyle says which numbers it takes.</summary>
    Public Class NumberBox
        Inherits TextBox

        ''' <summary>
        ''' The default NumberStyles.Number allows surrounding spaces, a leading sign, a decimal
        ''' separator and thousands separators.
        ''' </summary>
        Private mNumberStyle As NumberStyles = NumberStyles.Number

        Public Sub New()
            TextAlign = HorizontalAlignment.Right
        End Sub

        Public Property NumberStyle() As NumberStyles
            Get
                Return mNumberStyle
            End Get
            Set(ByVal Value As NumberStyles)
                mNumberStyle = Value
            End Set
        End Property
    End Class

    ''' <summary>Binds a TextBox to an OptionalString property, with length, read-only state and caption from its metadata.</summary>
    Public Class TextBoxBindingManager
        Inherits BindingManager

        Public Sub New(ByVal control As TextBox, ByVal bo As BOBase, ByVal propertyName As String)
            MyBase.New(control, bo, propertyName)
            ' The property's metadata supplies the maximum length, the editability and the
            ' accessible caption.
            Dim objMetaField As MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)
            Dim objValue As IOptionalValue = Me.BO(propertyName)
            ' A null value leaves the box's Text as it is.
            If Not objValue.IsDBNull Then control.Text = objValue.Value.ToString()
            If objMetaField.MaxLength > 0 Then control.MaxLength = objMetaField.MaxLength
            ' Read-only for a saved object whose field is not Updateable, or for a new object
            ' whose field is not Insertable.
            If bo.Existing Then
                control.ReadOnly = Not objMetaField.DisplayEdit.Updateable
            Else
                control.ReadOnly = Not objMetaField.DisplayEdit.Insertable
            End If
            ' The metadata caption is used only when no accessible name has been set already, so a
            ' name given earlier takes precedence.
            If control.AccessibleName Is Nothing Then control.AccessibleName = objMetaField.DisplayEdit.Caption
        End Sub

        Protected Overrides Sub ControlValidating(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Errors thrown by the property setter or by CheckForException go to OnErrorOccured
            ' and do not escape the validating handler.
            Try
                Me.BO(PropertyName) = New OptionalString(Me.Control.Text)
                CheckForException()
            Catch ex As System.Exception
                OnErrorOccured(ex)
            End Try
        End Sub
    End Class

    ''' <summary>Binds a NumberBox to an OptionalInt or OptionalDecimal property; an empty box is null.</summary>
    Public Class NumberBoxBindingManager
        Inherits BindingManager

        Public Sub New(ByVal control As NumberBox, ByVal bo As BOBase, ByVal propertyName As String)
            MyBase.New(control, bo, propertyName)
            Dim objMetaField As MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)
            Dim objValue As IOptionalValue = Me.BO(propertyName)
            ' Formatted in the current culture, matching the culture the ControlValidating method
            ' parses with.
            If Not objValue.IsDBNull Then control.Text = Convert.ToString(objValue.Value, CultureInfo.CurrentCulture)
            If bo.Existing Then
                control.ReadOnly = Not objMetaField.DisplayEdit.Updateable
            Else
                control.ReadOnly = Not objMetaField.DisplayEdit.Insertable
            End If
            If control.AccessibleName Is Nothing Then control.AccessibleName = objMetaField.DisplayEdit.Caption
        End Sub

        Public Shadows ReadOnly Property Control() As NumberBox
            Get
                Return DirectCast(MyBase.Control, NumberBox)
            End Get
        End Property

        Protected Overrides Sub ControlValidating(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                ' Trimmed, so empty or blank text stores null.
                Dim text As String = Me.Control.Text.Trim()
                If TypeOf Me.BO(PropertyName) Is OptionalInt Then
                    ' Parsed with the box's own NumberStyle. With the default Number style "12.00"
                    ' gives 12, while "12.5" makes Integer.Parse throw, and that error goes to
                    ' OnErrorOccured.
                    Me.BO(PropertyName) = If(text.Length = 0, New OptionalInt(DBNull.Value), New OptionalInt(Integer.Parse(text, Me.Control.NumberStyle, CultureInfo.CurrentCulture)))
                Else
                    Me.BO(PropertyName) = If(text.Length = 0, New OptionalDecimal(DBNull.Value), New OptionalDecimal(Decimal.Parse(text, Me.Control.NumberStyle, CultureInfo.CurrentCulture)))
                End If
                CheckForException()
            Catch ex As System.Exception
                OnErrorOccured(ex)
            End Try
        End Sub
    End Class

    ''' <summary>Binds a CalendarCombo to an OptionalDateTime property; the null button makes it null.</summary>
    Public Class DateBoxBindingManager
        Inherits BindingManager

        Public Sub New(ByVal control As Janus.Windows.CalendarCombo.CalendarCombo, ByVal bo As BOBase, ByVal propertyName As String)
            MyBase.New(control, bo, propertyName)
            Dim objMetaField As MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)
            Dim objValue As IOptionalValue = Me.BO(propertyName)
            ' A null value is shown through the combo's null-date state instead of through a date.
            If objValue.IsDBNull Then
                control.IsNullDate = True
            Else
                control.Value = CDate(objValue.Value)
            End If
            If bo.Existing Then
                control.Enabled = objMetaField.DisplayEdit.Updateable
            Else
                control.Enabled = objMetaField.DisplayEdit.Insertable
            End If
            If control.AccessibleName Is Nothing Then control.AccessibleName = objMetaField.DisplayEdit.Caption
        End Sub

        Public Shadows ReadOnly Property Control() As Janus.Windows.CalendarCombo.CalendarCombo
            Get
                Return DirectCast(MyBase.Control, Janus.Windows.CalendarCombo.CalendarCombo)
            End Get
        End Property

        Protected Overrides Sub ControlValidating(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                ' IsNullDate is checked first, so a cleared combo stores null and not the Value it
                ' last held.
                Me.BO(PropertyName) = If(Me.Control.IsNullDate, New OptionalDateTime(DBNull.Value), New OptionalDateTime(Me.Control.Value))
                CheckForException()
            Catch ex As System.Exception
                OnErrorOccured(ex)
            End Try
        End Sub
    End Class

    ''' <summary>Binds a CheckBox to an OptionalBoolean property.</summary>
    Public Class CheckBoxBindingManager
        Inherits BindingManager

        Public Sub New(ByVal control As CheckBox, ByVal bo As BOBase, ByVal propertyName As String)
            MyBase.New(control, bo, propertyName)
            Dim objMetaField As MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)
            Dim objValue As IOptionalValue = Me.BO(propertyName)
            ' A null value shows as unchecked.
            control.Checked = Not objValue.IsDBNull AndAlso CBool(objValue.Value)
            If bo.Existing Then
                control.Enabled = objMetaField.DisplayEdit.Updateable
            Else
                control.Enabled = objMetaField.DisplayEdit.Insertable
            End If
        End Sub

        Protected Overrides Sub ControlValidating(ByVal sender As Object, ByVal e As System.EventArgs)
            Try
                ' Always stores a Boolean, so a property that was null becomes False once this
                ' runs.
                Me.BO(PropertyName) = New OptionalBoolean(DirectCast(Me.Control, CheckBox).Checked)
                CheckForException()
            Catch ex As System.Exception
                OnErrorOccured(ex)
            End Try
        End Sub
    End Class

    ''' <summary>An item of a list control: a value shown as a text.</summary>
    Public Class ListDisplayItem
        Private mValue As Object
        Private mText As String

        Public Sub New(ByVal value As Object, ByVal text As String)
            mValue = value
            mText = text
        End Sub

        Public ReadOnly Property Value() As Object
            Get
                Return mValue
            End Get
        End Property

        Public ReadOnly Property Text() As String
            Get
                Return mText
            End Get
        End Property

        ''' <summary>
        ''' Returning the text lets a list control that has no DisplayMember still show the caption.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mText
        End Function

        ''' <summary>One item per row: the value from valueMember, the text from displayMember.</summary>
        Public Shared Function Wrap(ByVal rows As DataRowCollection, ByVal displayMember As String, ByVal valueMember As String) As List(Of ListDisplayItem)
            ' One item per row, in row order. The value is kept as the raw cell object, so it can
            ' be DBNull, and the text is the display cell's ToString.
            Dim items As New List(Of ListDisplayItem)
            For Each row As DataRow In rows
                items.Add(New ListDisplayItem(row(valueMember), row(displayMember).ToString()))
            Next
            Return items
        End Function
    End Class

    ''' <summary>A dialog to pick one business object of a manager.</summary>
    Public Interface ILookupForm
        Inherits IDisposable
        ''' <summary>
        ''' Returns the chosen business object, or Nothing when the dialog ends without a choice.
        ''' </summary>
        Function ShowForm(ByVal manager As BOManager, ByVal editForm As IEditForm, ByVal text As String) As BOBase
    End Interface

    ''' <summary>Lists the objects of a manager whose alternate key starts with the text; OK picks the selected one,
    ''' New adds one through the edit form.</summary>
    Public Class LookupForm
        Inherits Form
        Implements ILookupForm

        Private WithEvents gridList As New DataGridView()
        Private buttonOK As New Button()
        Private buttonCancel As New Button()
        Private WithEvents buttonNew As New Button()
        Private mManager As BOManager
        Private mEditForm As IEditForm
        ''' <summary>
        ''' Set by the New button when an added object is accepted, so ShowForm then returns that
        ''' object instead of the selected row.
        ''' </summary>
        Private mPicked As BOBase

        ''' <summary>
        ''' Builds the layout in code: a read-only single-row-select grid above a row of three
        ''' buttons.
        ''' </summary>
        Public Sub New()
            Text = "Zoeken"
            ClientSize = New Size(480, 320)
            StartPosition = FormStartPosition.CenterParent
            gridList.SetBounds(8, 8, 464, 268)
            gridList.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            gridList.ReadOnly = True
            gridList.AllowUserToAddRows = False
            gridList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            gridList.MultiSelect = False
            buttonNew.SetBounds(8, 286, 75, 25)
            buttonNew.Text = "Nieuw"
            buttonOK.SetBounds(316, 286, 75, 25)
            buttonOK.Text = "OK"
            buttonOK.DialogResult = DialogResult.OK
            buttonCancel.SetBounds(397, 286, 75, 25)
            buttonCancel.Text = "Annuleren"
            buttonCancel.DialogResult = DialogResult.Cancel
            ' All three buttons are first anchored bottom-right, then the New button is anchored
            ' bottom-left again.
            For Each b As Button In New Button() {buttonNew, buttonOK, buttonCancel}
                b.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Next
            buttonNew.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            Controls.AddRange(New Control() {gridList, buttonNew, buttonOK, buttonCancel})
            ' Enter closes the dialog with OK and Escape with Cancel.
            AcceptButton = buttonOK
            CancelButton = buttonCancel
        End Sub

        Public Function ShowForm(ByVal manager As BOManager, ByVal editForm As IEditForm, ByVal text As String) As BOBase Implements ILookupForm.ShowForm
            mManager = manager
            mEditForm = editForm
            ' Adding is only possible when an edit form is supplied; buttonNew_Click relies on
            ' mEditForm not being Nothing.
            buttonNew.Enabled = editForm IsNot Nothing
            Dim table As DataTable = manager.GetDataTable()
            If text IsNot Nothing AndAlso text.Length > 0 Then
                Dim column As String = manager.MetaObject.MetaFields.GetAlternateKey.ColumnName
                ' Filters on a prefix of the alternate key. Stars are removed so the typed text
                ' adds no wildcard of its own, and quotes are doubled: "ab*'c" gives "[Code] LIKE
                ' 'ab''c*'" for a column named Code.
                table.DefaultView.RowFilter = String.Format("[{0}] LIKE '{1}*'", column, text.Replace("*", "").Replace("'", "''"))
            End If
            gridList.DataSource = table.DefaultView
            ' The grid row is only used when OK was chosen, no object came from the New button,
            ' and a row is current.
            If ShowDialog() = DialogResult.OK AndAlso mPicked Is Nothing AndAlso gridList.CurrentRow IsNot Nothing Then
                Dim pk As String = manager.MetaObject.MetaFields.GetPrimaryKey.ColumnName
                ' The current row's primary-key cell is looked up through the manager, so the
                ' object returned comes from FindId and is not built from the grid row.
                mPicked = manager.FindId(DirectCast(gridList.CurrentRow.DataBoundItem, DataRowView)(pk))
            End If
            Return mPicked
        End Function

        Private Sub gridList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles gridList.CellDoubleClick
            ' RowIndex is -1 for the header row, so a double-click there does not close the
            ' dialog.
            If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
        End Sub

        Private Sub buttonNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonNew.Click
            ' The new object becomes the result only when the edit form's ShowBO returns True.
            ' Otherwise the dialog stays open and nothing is picked.
            Dim bo As BOBase = mManager.CreateNew()
            If mEditForm.ShowBO(bo) Then
                mPicked = bo
                DialogResult = DialogResult.OK
            End If
        End Sub
    End Class

End Namespace

' Builds labelled, data-bound edit controls on a parent control, one for each visible metadata
' field of a business object, stacked top to bottom. CreateControls makes each control, wraps it
' in a binding manager for the object's property and registers that manager through AddBinding.
' AddBinding hooks the control's Enter event and the manager's ErrorOccured event, so errors show
' and clear through the one ErrorProvider. Layout uses a single running location whose Y grows
' with each field, and the parent is made taller at the end to fit.
Imports PELMEVEL.BLL
Imports PELMEVEL.Wrapper
Imports PELMEVEL.MetaData
Imports PELMEVEL.DAL
Imports System.Globalization
Imports System.Threading


Namespace Windows.Forms

    ''' <summary>
    ''' Class providing static functionality to aid dynamic generation of <see cref="System.ComponentModel.IEditableObjectdata-bound"/> controls.
    ''' </summary>
    Public Class BoundForm

        ''' <summary>
        ''' Every registered binding reports errors through this one provider, so replacing it after
        ''' AddBinding changes where later errors appear.
        ''' </summary>
        Public ErrorProvider As ErrorProvider

        Public Sub New()
            ' Chains to the other constructor with a fresh ErrorProvider.
            MyClass.New(New ErrorProvider)
        End Sub

        ''' <summary>
        ''' Keeps every binding manager registered through AddBinding for the life of this
        ''' BoundForm.
        ''' </summary>
        Private _bindings As New ArrayList

        Public Sub New(ByVal errorProvider As ErrorProvider)
            Me.ErrorProvider = errorProvider
        End Sub

        ''' <summary>
        ''' The manager's Control must already exist, because its Enter event is hooked here;
        ''' registering the same manager twice attaches both handlers twice.
        ''' </summary>
        Public Sub AddBinding(ByVal bindingManager As IBindingManager)
            _bindings.Add(bindingManager)
            AddHandler bindingManager.Control.Enter, AddressOf ClearError
            AddHandler bindingManager.ErrorOccured, AddressOf ErrorOccured
        End Sub

        Private Sub ClearError(ByVal sender As Object, ByVal e As EventArgs)
            ' Setting an empty string removes the error mark, so an error stays visible until the
            ' user enters that control again.
            ErrorProvider.SetError(CType(sender, Control), String.Empty)
        End Sub

        Private Sub ErrorOccured(ByVal sender As Object, ByVal e As Exception)
            ' The sender must be the binding manager itself, because the cast fails otherwise; the
            ' exception message is shown beside that manager's control.
            ErrorProvider.SetError(CType(sender, IBindingManager).Control, e.Message)
        End Sub

        ''' <summary>
        ''' Creates bound controls for each MetaField of the Businessobject.
        ''' </summary>
        ''' <param name="bo">A valid <see cref="BOBase">Businessobject</see></param>
        ''' <param name="parent">The <see cref="Control">parent control</see> for the created controls.</param>
        Public Shared Function CreateControls(ByVal bo As BOBase, ByVal parent As Control) As BoundForm
            ' X=100 is the column for input controls; labels go at X=10 on the same Y.
            Dim location As New Point(100, 10)
            Dim boundForm As New BoundForm
            'create controls
            Dim i As Integer = 0
            Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
            Dim mf As MetaField
            For Each mf In bo.MetaObject.MetaFields
                ' Invisible fields create nothing and advance neither Y nor the tab index.
                If mf.DisplayEdit.Visible Then
                    ' Check boxes show their caption in their own text, so they get no separate
                    ' label.
                    If Not mf.DisplayEdit.ControlType = ControlTypes.CheckBox Then
                        Dim lb As Label = New Label
                        lb.Location = New Point(10, location.Y)
                        lb.AutoSize = True
                        lb.Text = mf.DisplayEdit.Caption & ":"
                        lb.TabIndex = i
                        i += 1
                        parent.Controls.Add(lb)
                    End If

                    Select Case mf.DisplayEdit.ControlType
                        Case ControlTypes.TextBox, ControlTypes.MultiLineTextBox
                            'Textbox
                            Dim txt As TextBox = New TextBox
                            txt.Location = location
                            txt.Size = New Size(mf.DisplayEdit.Width, 20)
                            txt.TabIndex = i
                            ' A multi-line box is 50 high and pushes Y down an extra 30; a field
                            ' at Y=10 puts the next one at Y=65 instead of 35.
                            If mf.DisplayEdit.ControlType = ControlTypes.MultiLineTextBox Then
                                txt.Multiline = True
                                txt.ScrollBars = ScrollBars.Vertical
                                txt.Size = New Size(mf.DisplayEdit.Width, 50)
                                location.Y += 30
                            Else
                                txt.Size = New Size(mf.DisplayEdit.Width, 20)
                            End If
                            parent.Controls.Add(txt)
                            boundForm.AddBinding(New TextBoxBindingManager(txt, bo, mf.PropertyName))
                        Case ControlTypes.NumberBox
                            'Numberbox
                            Dim num As NumberBox = New NumberBox
                            ' Only integer fields narrow the NumberBox to integer input; other
                            ' types keep its default style.
                            If mf.Type = MetaType.[Integer] Then
                                num.NumberStyle = Globalization.NumberStyles.Integer
                            End If
                            num.Location = location
                            num.Size = New Size(mf.DisplayEdit.Width, 20)
                            num.TabIndex = i
                            parent.Controls.Add(num)
                            boundForm.AddBinding(New NumberBoxBindingManager(num, bo, mf.PropertyName))
                        Case ControlTypes.DateBox
                            'Calendarcombobox
                            Dim d As Janus.Windows.CalendarCombo.CalendarCombo = New Janus.Windows.CalendarCombo.CalendarCombo
                            ' The culture name must match exactly: "nl-NL" gets Dutch texts, while
                            ' any unlisted name, such as "fr-CA" or "en-US", falls back to
                            ' English.
                            Select Case culture.Name
                                Case "nl", "nl-BE", "nl-NL"
                                    d.TodayButtonText = "Vandaag"
                                    d.NullButtonText = "Geen"
                                Case "fr", "fr-BE", "fr-FR", "fr-LU", "fr-MC", "fr-CH"
                                    d.TodayButtonText = "Aujourd'hui"
                                    d.NullButtonText = "Aucun"
                                Case "de", "de-AT", "de-DE", "de-LI", "de-LU", "de-CH"
                                    d.TodayButtonText = "Heute"
                                    d.NullButtonText = "Keine"
                                Case Else
                                    d.TodayButtonText = "Today"
                                    d.NullButtonText = "None"
                            End Select
                            d.Nullable = True
                            ' The date can always hold a null, but the button to choose none
                            ' appears only for fields that are not required.
                            d.ShowNullButton = (Not mf.Required)
                            d.ThemedAreas = Janus.Windows.CalendarCombo.ThemedArea.None
                            d.ShowUpDown = True
                            d.Location = location
                            d.Size = New Size(mf.DisplayEdit.Width, 20)
                            d.TabIndex = i
                            parent.Controls.Add(d)
                            boundForm.AddBinding(New DateBoxBindingManager(d, bo, mf.PropertyName))
                        Case ControlTypes.ComboBox
                            'Combobox
                            Dim cb As OptionalComboBox = New OptionalComboBox
                            ' DropDownList limits the user to the listed values, with no free
                            ' typing.
                            cb.DropDownStyle = ComboBoxStyle.DropDownList
                            cb.Location = location
                            cb.Size = New Size(mf.DisplayEdit.Width, 20)
                            cb.TabIndex = i
                            parent.Controls.Add(cb)
                            boundForm.AddBinding(New ComboBoxBindingManager(cb, bo, mf.PropertyName))
                        Case ControlTypes.FKLookupBox
                            'FKCombobox
                            Dim fkcb As New FKLookupBox
                            fkcb.Location = location
                            fkcb.Size = New Size(mf.DisplayEdit.Width, 20)
                            fkcb.TabIndex = i
                            ' Each lookup box gets its own new GenericEditForm.
                            fkcb.EditForm = New GenericEditForm
                            parent.Controls.Add(fkcb)
                            boundForm.AddBinding(New FKLookupBoxBindingManager(fkcb, bo, mf.PropertyName))
                        Case ControlTypes.CheckBox
                            'Checkbox
                            Dim chb As New CheckBox
                            chb.Location = location
                            chb.Size = New Size(mf.DisplayEdit.Width, 20)
                            chb.TabIndex = i
                            chb.Text = mf.DisplayEdit.Caption
                            parent.Controls.Add(chb)
                            boundForm.AddBinding(New CheckBoxBindingManager(chb, bo, mf.PropertyName))
                    End Select
                    ' Each visible field moves the tab index on by one and the row down by 25
                    ' pixels.
                    i += 1
                    location.Y += 25
                End If
            Next

            ' A parent named "MasterDetailForm" gets 175 extra pixels of height below the fields.
            If parent.Name = "MasterDetailForm" Then
                location.Y += 175
            End If
            ' The parent only ever grows, to the last Y plus a 75-pixel margin; three single-line
            ' fields end at Y=85 and need a height of 160.
            If parent.Height < (location.Y + 75) Then parent.Height = (location.Y + 75)
            Return boundForm

        End Function

    End Class

End Namespace

' Binds a Janus EditBox to one OptionalString property of a business object. The constructor
' copies the value and the field metadata limits into the box, and ControlValidating writes the
' text back. Multiline boxes also clear the form's AcceptButton while they have focus, so Enter
' adds a line instead of clicking the default button.
Namespace Windows.Forms
    Public Class EditBoxBindingManager
        Inherits BindingManager

        Private mAcceptButton As System.Windows.Forms.IButtonControl

        Public Sub New(ByVal control As Janus.Windows.GridEX.EditControls.EditBox, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String)
            MyBase.New(control, bo, propertyName)
            Dim objMetaField As PELMEVEL.MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)
            ' DirectCast throws InvalidCastException when the property does not hold an
            ' OptionalString; a DB-null value leaves the box's existing text in place.
            Dim objValue As PELMEVEL.BLL.OptionalString = DirectCast(Me.BO(propertyName), PELMEVEL.BLL.OptionalString)
            If Not objValue.IsDBNull Then
                Me.Control.Text = objValue.Value
            End If
            Me.Control.MaxLength = objMetaField.Size
            If Me.Control.Multiline Then
                AddHandler Me.Control.Enter, AddressOf ControlEnter
                AddHandler Me.Control.Leave, AddressOf ControlLeave
            End If
            ' Existing objects follow the Updateable flag of the field metadata, and new ones
            ' follow the Insertable flag.
            If bo.Existing Then
                control.ReadOnly = Not objMetaField.DisplayEdit.Updateable
            Else
                control.ReadOnly = Not objMetaField.DisplayEdit.Insertable
            End If
            If control.AccessibleName Is Nothing Then
                control.AccessibleName = objMetaField.DisplayEdit.Caption
            End If
        End Sub

        Public Shadows ReadOnly Property Control() As Janus.Windows.GridEX.EditControls.EditBox
            Get
                Return DirectCast(MyBase.Control, Janus.Windows.GridEX.EditControls.EditBox)
            End Get
        End Property

        Protected Overrides Sub ControlValidating(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Errors from the property setter or from CheckForException go to OnErrorOccured
            ' instead of propagating out of the event handler.
            Try
                Me.BO(PropertyName) = New PELMEVEL.BLL.OptionalString(Me.Control.Text)
                CheckForException()
            Catch ex As System.Exception
                OnErrorOccured(ex)
            End Try
        End Sub

        Private Sub ControlEnter(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Saves the form's button so ControlLeave can restore it; the control must sit on a
            ' form, otherwise FindForm returns Nothing and this line fails.
            mAcceptButton = Me.Control.FindForm().AcceptButton
            Me.Control.FindForm().AcceptButton = Nothing
        End Sub

        Private Sub ControlLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.Control.FindForm().AcceptButton = mAcceptButton
        End Sub
    End Class
End Namespace

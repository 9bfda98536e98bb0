' Binds a checkbox to an OptionalBoolean property of a business object. The constructor shows the
' stored value and enables the box according to the field's updateable flag for an existing object
' or its insertable flag for a new one. ControlValidating writes the checked state back.
Namespace Web.UI

  Public Class CheckBoxBindingManager
    Inherits BindingManager

    Public Sub New(ByVal control As System.Web.UI.WebControls.CheckBox, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String)
      MyBase.New(control, bo, propertyName)

      Dim MetaField As PELMEVEL.MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)

      Dim b As BLL.OptionalBoolean = CType(Me.BO(propertyName), BLL.OptionalBoolean)
      ' A DBNull value leaves Checked as it was, and ControlValidating always stores a real
      ' Boolean, so DBNull becomes True or False on save.
      If Not b.IsDBNull Then
        Me.Control.Checked = b.Value
      End If

      If bo.Existing Then
        control.Enabled = MetaField.DisplayEdit.Updateable
      Else
        control.Enabled = MetaField.DisplayEdit.Insertable
      End If
    End Sub

    Public ReadOnly Property Control() As System.Web.UI.WebControls.CheckBox
      Get
        Return CType(MyBase.Control, System.Web.UI.WebControls.CheckBox)
      End Get
    End Property

    Public Overrides Sub ControlValidating()
      Try
        BO(PropertyName) = New BLL.OptionalBoolean(Me.Control.Checked)
      Catch
      End Try
    End Sub

  End Class

End Namespace

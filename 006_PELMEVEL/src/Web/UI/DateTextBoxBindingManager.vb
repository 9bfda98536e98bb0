' Binds a date text box to an OptionalDateTime property. The constructor shows the stored date,
' limits input length to the field size, and makes the box read-only when the field may not be
' updated (existing object) or inserted (new object). ControlValidating stores the box's date
' back.
Imports PeterBlum.PetersDatePackage

Namespace Web.UI

  Public Class DateTextBoxBindingManager
    Inherits BindingManager

    Public Sub New(ByVal control As DateTextBox, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String)
      MyBase.New(control, bo, propertyName)

      Dim MetaField As PELMEVEL.MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)

      Dim d As BLL.OptionalDateTime = CType(Me.BO(propertyName), BLL.OptionalDateTime)
      If Not d.IsDBNull Then
        Me.Control.xDate = d.Value
      End If
      Me.Control.MaxLength = MetaField.Size

      If bo.Existing Then
        control.ReadOnly = Not MetaField.DisplayEdit.Updateable
      Else
        control.ReadOnly = Not MetaField.DisplayEdit.Insertable
      End If
    End Sub

    Public ReadOnly Property Control() As DateTextBox
      Get
        Return CType(MyBase.Control, DateTextBox)
      End Get
    End Property

    ''' <summary>
    ''' Any error while reading or assigning the date is discarded, and the property keeps its
    ''' previous value.
    ''' </summary>
    Public Overrides Sub ControlValidating()
      Try
        BO(PropertyName) = New BLL.OptionalDateTime(Me.Control.xDate)
      Catch
      End Try
    End Sub

  End Class

End Namespace

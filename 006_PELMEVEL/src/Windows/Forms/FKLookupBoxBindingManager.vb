' Binds an FKLookupBox to a foreign-key property of a business object. The constructor configures
' the control from the property's MetaField, using the referenced object's alternate key for
' display, its primary key for the value and its BOManager as data source. It then loads the
' current value and sets read-only state. ControlValidating writes Value back to the object and
' passes failures to OnErrorOccured.
namespace Windows.Forms
	
	Public Class FKLookupBoxBindingManager
		Inherits BindingManager

        Public Sub New(ByVal control As FKLookupBox, ByVal bo As BLL.BOBase, ByVal propertyName As String)

            MyBase.New(control, bo, propertyName)

            Dim metaFieldFk As MetaData.MetaField = bo.MetaObject.MetaFields.Item(propertyName)

            Me.Control.DisplayMember = metaFieldFk.ForeignKey.MetaObject.MetaFields.GetAlternateKey.ColumnName
            Me.Control.ValueMember = metaFieldFk.ForeignKey.MetaObject.MetaFields.GetPrimaryKey.ColumnName
            Me.Control.DataSource = metaFieldFk.ForeignKey
            ' Must follow the three lines above, because the Value setter calls DataSource.FindId
            ' and reads DisplayMember. DirectCast throws when the property holds anything but an
            ' OptionalInt.
            Me.Control.Value = DirectCast(Me.BO.Item(propertyName), BLL.OptionalInt)

            ' Existing objects use the Updateable flag and new ones the Insertable flag.
            If bo.Existing Then
                control.ReadOnly = Not metaFieldFk.DisplayEdit.Updateable
            Else
                control.ReadOnly = Not metaFieldFk.DisplayEdit.Insertable
            End If

            ' A caption is applied only when no AccessibleName was set beforehand.
            If control.AccessibleName Is Nothing Then
                control.AccessibleName = metaFieldFk.DisplayEdit.Caption
            End If
        End Sub 'New

		Public Shadows ReadOnly Property Control() As FKLookupBox
			Get
				Return CType(MyBase.Control, FKLookupBox)
			End Get
		End Property

		''' <summary>
		''' Exceptions from the assignment or CheckForException are reported through OnErrorOccured
		''' instead of leaving the handler.
		''' </summary>
		Protected Overrides Sub ControlValidating(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Me.BO.Item(Me.PropertyName) = Me.Control.Value
                Me.CheckForException()
            Catch ex As Exception
                OnErrorOccured(ex)
            End Try
        End Sub 'ControlValidating

	End Class 'FKLookupBoxBindingManager 

End Namespace

' Keeps one form control in step with one property of a business object, with
' ComboBoxBindingManager as the concrete case for OptionalComboBox. The base class records
' control, object and property name, hooks the control's Validated event, and after each write
' asks the object, through IDataErrorInfo, for an error message on that property, raising
' ErrorOccured when one exists. The combo box manager configures the list from the property's
' metadata at construction, shows the current value, and writes the selection back when the
' control is validated.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data

Namespace Windows.Forms
	Public MustInherit Class BindingManager : Implements IBindingManager

#Region "Members"
		Private _bo As PELMEVEL.BLL.BOBase
		Private _propertyName As String
		Protected _control As Control
#End Region

        Public Event ErrorOccured As ErrorOccuredHandler Implements IBindingManager.ErrorOccured

        Public Sub New(ByVal control As Control, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String)
            _control = control
            _bo = bo
            _propertyName = propertyName
            ' Validated, not Validating, fires the handler: the value is written after the control
            ' has passed validation, and nothing here can cancel the focus change.
            AddHandler _control.Validated, AddressOf ControlValidating
        End Sub

#Region "Properties"
        Public ReadOnly Property BO() As PELMEVEL.BLL.BOBase Implements IBindingManager.BO
            Get
                Return _bo
            End Get
        End Property
        Public ReadOnly Property PropertyName() As String Implements IBindingManager.PropertyName
            Get
                Return _propertyName
            End Get
        End Property
        Public ReadOnly Property Control() As Control Implements IBindingManager.Control
            Get
                Return _control
            End Get
        End Property
#End Region

#Region "Methods"
        Protected Sub CheckForException()
            ' BO must implement IDataErrorInfo, or this cast throws InvalidCastException.
            Dim errorInfo As String = CType(BO, System.ComponentModel.IDataErrorInfo).Item(PropertyName)
            ' Nothing and an empty string both mean no error; any other text becomes the message
            ' of a raised exception.
            If Not errorInfo Is Nothing AndAlso errorInfo <> String.Empty Then
                Me.OnErrorOccured(New Exception(errorInfo))
            End If
        End Sub

        Protected Sub OnErrorOccured(ByVal ex As Exception)
            RaiseEvent ErrorOccured(Me, ex)
        End Sub
#End Region

		Protected MustOverride Sub ControlValidating(ByVal sender As Object, ByVal e As EventArgs)
	End Class

	Public Class ComboBoxBindingManager : Inherits BindingManager
#Region "Ctor"
		Public Sub New(ByVal control As OptionalComboBox, ByVal bo As PELMEVEL.BLL.BOBase, ByVal propertyName As String)
            MyBase.New(control, bo, propertyName)

            Dim metaUIField As PELMEVEL.MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)

            ' These three are set before DataSource because the OptionalComboBox DataSource setter
            ' reads Optional, DisplayMember and ValueMember when it fills the list.
            Me.Control.[Optional] = Not metaUIField.Required
            Me.Control.DisplayMember = metaUIField.ForeignKey.MetaObject.MetaFields.GetAlternateKey.ColumnName
            Me.Control.ValueMember = metaUIField.ForeignKey.MetaObject.MetaFields.GetPrimaryKey.ColumnName
			Me.Control.DataSource = metaUIField.ForeignKey.GetDataTable()

            If BO(propertyName).IsDBNull Then
                Me.Control.Text = String.Empty
            Else
                Try
                    Dim val As Guid = CType(BO(propertyName).Value, Guid)
                    ' Guid.Empty is shown as blank text rather than selected; a value that is not
                    ' a Guid fails the cast and is selected as is.
                    If val = Guid.Empty Then
                        Me.Control.Text = String.Empty
                    Else
						Me.Control.SelectedValue = BO(propertyName)
                    End If
                Catch
					Me.Control.SelectedValue = BO(propertyName)
                End Try
            End If

			' Updateable applies when bo.Existing is True and Insertable otherwise, so the same
			' field can be editable on create yet locked on edit.
			If bo.Existing Then
                control.Enabled = metaUIField.DisplayEdit.Updateable
            Else
                control.Enabled = metaUIField.DisplayEdit.Insertable
            End If


            ' A caption is supplied only when no accessible name was set, so a name already set on
            ' the control is kept.
            If control.AccessibleName Is Nothing Then control.AccessibleName = metaUIField.DisplayEdit.Caption

        End Sub 'New
#End Region 'Ctor
#Region "Properties"
        Public Shadows ReadOnly Property Control() As OptionalComboBox
            Get
                Return CType(MyBase.Control, OptionalComboBox)
            End Get
        End Property
#End Region
#Region "Methods"
		Protected Overrides Sub ControlValidating(ByVal sender As Object, ByVal e As EventArgs)
            ' Starts True so that if reading IsDBNull throws, for example with nothing selected,
            ' no value is written, though CheckForException still runs.
            Dim bIsDBNull As Boolean = True
            Try
				bIsDBNull = Me.Control.IsDBNull
				If bIsDBNull Then
					BO(PropertyName) = New BLL.OptionalInt (DBNull.Value)
				End If
            Catch
            End Try

            Try
                If Not bIsDBNull Then
					Try
						' The BO's current value picks the wrapper. A Guid, Guid.Empty included,
						' becomes OptionalGuid. Any other type fails the cast and falls through to
						' OptionalInt.
						Dim val As Guid = CType(BO(PropertyName).Value, Guid)
						BO(PropertyName) = New BLL.OptionalGuid (Me.Control.SelectedValue)
					Catch
						BO(PropertyName) = New BLL.OptionalInt(Me.Control.SelectedValue)
					End Try
                End If
                ' Runs after the write so the object's own checks on the new value reach the form
                ' through ErrorOccured.
                Me.CheckForException()
            Catch ex As Exception
                OnErrorOccured(ex)
            End Try
        End Sub
#End Region
	End Class
End Namespace

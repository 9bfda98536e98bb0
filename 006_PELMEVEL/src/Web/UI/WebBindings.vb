' The base of the web binding managers, and the managers BoundForm creates for text and number boxes.
Imports System.Globalization

Namespace Web.UI

    ''' <summary>Binds one property of a business object to a web control; ControlValidating copies the posted value into
    ''' the business object when the form is saved.</summary>
    Public MustInherit Class BindingManager
        ''' <summary>
        ''' Set once by the constructor and exposed read-only, so a manager stays tied to one
        ''' control, object and property.
        ''' </summary>
        Private _bo As BLL.BOBase
        Private _propertyName As String
        Private _control As System.Web.UI.Control

        Public Sub New(ByVal control As System.Web.UI.Control, ByVal bo As BLL.BOBase, ByVal propertyName As String)
            _control = control
            _bo = bo
            _propertyName = propertyName
        End Sub

        Public ReadOnly Property BO() As BLL.BOBase
            Get
                Return _bo
            End Get
        End Property

        Public ReadOnly Property PropertyName() As String
            Get
                Return _propertyName
            End Get
        End Property

        Public ReadOnly Property Control() As System.Web.UI.Control
            Get
                Return _control
            End Get
        End Property

        ''' <summary>
        ''' Runs when the form is saved; each subclass turns the control's current content into an
        ''' optional value and assigns it to the bound property.
        ''' </summary>
        Public MustOverride Sub ControlValidating()
    End Class

    ''' <summary>Binds a TextBox to an OptionalString property.</summary>
    Public Class TextBoxBindingManager
        Inherits BindingManager

        Public Sub New(ByVal control As System.Web.UI.WebControls.TextBox, ByVal bo As BLL.BOBase, ByVal propertyName As String)
            MyBase.New(control, bo, propertyName)
            ' The property's metadata decides the maximum length, the text mode and whether the
            ' box can be edited.
            Dim MetaField As PELMEVEL.MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)
            Dim value As BLL.IOptionalValue = Me.BO(propertyName)
            ' A null value leaves the box's Text untouched instead of writing an empty string.
            If Not value.IsDBNull Then control.Text = value.Value.ToString()
            If MetaField.MaxLength > 0 Then control.MaxLength = MetaField.MaxLength
            If MetaField.DisplayEdit.ControlType = PELMEVEL.MetaData.ControlTypes.MultiLineTextBox Then control.TextMode = System.Web.UI.WebControls.TextBoxMode.MultiLine
            ' A saved object follows the Updateable flag and a new one the Insertable flag.
            If bo.Existing Then
                control.Enabled = MetaField.DisplayEdit.Updateable
            Else
                control.Enabled = MetaField.DisplayEdit.Insertable
            End If
        End Sub

        Public ReadOnly Property TextBox() As System.Web.UI.WebControls.TextBox
            Get
                Return CType(MyBase.Control, System.Web.UI.WebControls.TextBox)
            End Get
        End Property

        Public Overrides Sub ControlValidating()
            ' The text is taken as posted, without trimming, unlike the number binding.
            BO(PropertyName) = New BLL.OptionalString(Me.TextBox.Text)
        End Sub
    End Class

    ''' <summary>Binds a NumberBox to an OptionalInt or OptionalDecimal property; an empty box is null.</summary>
    Public Class NumberBoxBindingManager
        Inherits BindingManager

        Public Sub New(ByVal control As WebControls.NumberBox, ByVal bo As BLL.BOBase, ByVal propertyName As String)
            MyBase.New(control, bo, propertyName)
            Dim MetaField As PELMEVEL.MetaData.MetaField = bo.MetaObject.MetaFields(propertyName)
            Dim value As BLL.IOptionalValue = Me.BO(propertyName)
            ' Shown with exactly DecimalPlaces decimals in the current culture: 3.5 with
            ' DecimalPlaces 2 becomes "3.50", or "3,50" where the comma is the decimal separator.
            If Not value.IsDBNull Then control.Text = Convert.ToDecimal(value.Value).ToString("F" & control.DecimalPlaces, CultureInfo.CurrentCulture)
            If bo.Existing Then
                control.Enabled = MetaField.DisplayEdit.Updateable
            Else
                control.Enabled = MetaField.DisplayEdit.Insertable
            End If
        End Sub

        Public ReadOnly Property NumberBox() As WebControls.NumberBox
            Get
                Return CType(MyBase.Control, WebControls.NumberBox)
            End Get
        End Property

        Public Overrides Sub ControlValidating()
            ' Trimmed, so a box holding only spaces counts as empty and stores null.
            Dim text As String = Me.NumberBox.Text.Trim()
            ' The type of the property's current value picks the parser. With NumberStyles.Integer
            ' a text such as "3.50" makes Integer.Parse throw a FormatException, which leaves this
            ' method to its caller.
            If TypeOf BO(PropertyName) Is BLL.OptionalInt Then
                BO(PropertyName) = If(text.Length = 0, New BLL.OptionalInt(DBNull.Value), New BLL.OptionalInt(Integer.Parse(text, NumberStyles.Integer, CultureInfo.CurrentCulture)))
            Else
                ' NumberStyles.Number accepts a sign, thousands separators and a decimal separator
                ' of the current culture, so "1.234,5" in a Dutch culture gives 1234.5.
                BO(PropertyName) = If(text.Length = 0, New BLL.OptionalDecimal(DBNull.Value), New BLL.OptionalDecimal(Decimal.Parse(text, NumberStyles.Number, CultureInfo.CurrentCulture)))
            End If
        End Sub
    End Class

End Namespace

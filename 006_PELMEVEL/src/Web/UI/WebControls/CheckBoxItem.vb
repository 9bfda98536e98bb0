' The check box template of a grid column, which CheckBoxColumn uses.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Web.UI.WebControls

    ''' <summary>The template of a CheckBoxColumn: a check box showing the Boolean field DataField of the row.</summary>
    Public Class CheckBoxItem
        Implements ITemplate

        ''' <summary>
        ''' Fixed by the constructor; it becomes the Enabled state of every box this template
        ''' creates.
        ''' </summary>
        Private mEditable As Boolean
        Private mAutoPostBack As Boolean
        Private mDataField As String
        Public Event CheckedChanged As EventHandler

        Public Sub New(ByVal editable As Boolean)
            mEditable = editable
        End Sub

        Public Property AutoPostBack() As Boolean
            Get
                Return mAutoPostBack
            End Get
            Set(ByVal Value As Boolean)
                mAutoPostBack = Value
            End Set
        End Property

        Public Property DataField() As String
            Get
                Return mDataField
            End Get
            Set(ByVal Value As String)
                mDataField = Value
            End Set
        End Property

        Public Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
            Dim box As New CheckBox()
            ' Named after the data field, for example "chkActive" for DataField "Active", which is
            ' unique inside each row's naming container.
            box.ID = "chk" & mDataField
            box.Enabled = mEditable
            box.AutoPostBack = mAutoPostBack
            ' The value is set when data binding runs and not here, because the row's DataItem is
            ' only available at that point.
            AddHandler box.DataBinding, AddressOf BindData
            AddHandler box.CheckedChanged, AddressOf OnCheckedChanged
            container.Controls.Add(box)
        End Sub

        Private Sub BindData(ByVal sender As Object, ByVal e As EventArgs)
            Dim box As CheckBox = CType(sender, CheckBox)
            ' The box was added to the row's container, so its naming container is that grid row.
            Dim item As DataGridItem = CType(box.NamingContainer, DataGridItem)
            Dim value As Object = DataBinder.Eval(item.DataItem, mDataField)
            ' Unchecked for Nothing, DBNull, or an IOptionalValue that holds DBNull. Otherwise the
            ' optional's Value, or the raw value, goes through CBool.
            box.Checked = value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso CBool(If(TypeOf value Is BLL.IOptionalValue, If(CType(value, BLL.IOptionalValue).IsDBNull, False, CType(value, BLL.IOptionalValue).Value), value))
        End Sub

        Private Sub OnCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Passes every box's change on through the template's one event, so a listener
            ' subscribes once and not per row.
            RaiseEvent CheckedChanged(sender, e)
        End Sub
    End Class

End Namespace

' Provides a TemplateColumn whose view template and edit template are each a CheckBoxItem.
' AutoPostBack, DataField and CheckedChanged pass through to both items, so the two templates stay
' in step.
Namespace Web.UI.WebControls

    Public Class CheckBoxColumn
        Inherits System.Web.UI.WebControls.TemplateColumn

        Private viewItem As CheckBoxItem
        Private editItem As CheckBoxItem

        Public Sub New()
            ' The default view item is built with False and the edit item with True.
            viewItem = New CheckBoxItem(False)
            Me.ItemTemplate = viewItem
            editItem = New CheckBoxItem(True)
            Me.EditItemTemplate = editItem
        End Sub

        Public Sub New(ByVal ImmediatePostback As Boolean)
            viewItem = New CheckBoxItem(ImmediatePostback)
            Me.ItemTemplate = viewItem
            editItem = New CheckBoxItem(True)
            Me.EditItemTemplate = editItem

            ' This sets AutoPostBack on the edit item as well, so both templates end up with the
            ' ImmediatePostback value.
            Me.AutoPostBack = ImmediatePostback
        End Sub

        ''' <summary>
        ''' Handlers are attached to both items, so a change in either the view or the edit template
        ''' reaches the same handler. RaiseEvent is empty because the events are raised by the items
        ''' themselves.
        ''' </summary>
        Public Custom Event CheckedChanged As EventHandler
            AddHandler(ByVal Value As EventHandler)
                AddHandler viewItem.CheckedChanged, Value
                AddHandler editItem.CheckedChanged, Value
            End AddHandler
            RemoveHandler(ByVal Value As EventHandler)
                RemoveHandler viewItem.CheckedChanged, Value
                RemoveHandler editItem.CheckedChanged, Value
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
            End RaiseEvent
        End Event

        Public Property AutoPostBack() As Boolean
            Get
                ' Only the view item is read here, which is correct because the setter keeps both
                ' items equal.
                Return viewItem.AutoPostBack
            End Get
            Set(ByVal Value As Boolean)
                viewItem.AutoPostBack = Value
                editItem.AutoPostBack = Value
            End Set
        End Property

        Public Property DataField() As String
            Get
                Return Me.viewItem.DataField
            End Get
            Set(ByVal Value As String)
                Me.viewItem.DataField = Value
                Me.editItem.DataField = Value
            End Set
        End Property


    End Class

End Namespace

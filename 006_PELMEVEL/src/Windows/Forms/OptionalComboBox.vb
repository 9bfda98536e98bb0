' Extends ComboBox so that a DataTable source is shown as wrapped rows, with an optional leading
' entry whose value is DBNull. Giving DataSource a DataTable fills Items directly, and from then
' on SelectedValue and IsDBNull work on those wrapped items; any other source goes to the base
' ComboBox unchanged. Optional, DisplayMember and ValueMember must be set before the table is
' assigned, since the fill reads them at that point.
Imports System.Windows.Forms

Namespace Windows.Forms
	<System.Drawing.ToolboxBitmap(GetType(System.Drawing.Bitmap))> _
	Partial Public Class OptionalComboBox : Inherits ComboBox

		''' <summary>
		''' Non-Nothing marks table mode; DataSource and SelectedValue switch behaviour on it.
		''' </summary>
		Private mDataTable As DataTable
		Private mOptionalText As String = "(None)"
		Private mOptional As Boolean = True

#Region "Ctor"
		Public Sub New()
			InitializeComponent()
		End Sub
#End Region

#Region "Properties"
		<System.ComponentModel.Description("todo"), _
				System.ComponentModel.DefaultValue("(None)"), _
				System.ComponentModel.Bindable(True), _
				System.ComponentModel.Category("Data")> _
		 Public Property OptionalText() As String
			Get
				Return Me.mOptionalText
			End Get
			Set(ByVal Value As String)
				Me.mOptionalText = Value
			End Set
		End Property

		<System.ComponentModel.Description("todo"), _
			System.ComponentModel.DefaultValue(True), _
			System.ComponentModel.Bindable(True), _
			System.ComponentModel.Category("Data")> _
		 Public Property [Optional]() As Boolean
			Get
				Return Me.mOptional
			End Get
			Set(ByVal Value As Boolean)
				Me.mOptional = Value
			End Set
		End Property
        Public Shadows Property DataSource() As Object
            Get
                If mDataTable Is Nothing Then
                    Return MyBase.DataSource
                Else
                    Return mDataTable
                End If
            End Get

            Set(ByVal Value As Object)
                If TypeOf Value Is DataTable Then
                    ' Kept and reassigned after the fill, so the DisplayMember in effect when the
                    ' table was assigned is the one left on the control.
                    Dim savedDisplayMember As String = Me.DisplayMember

                    Me.mDataTable = CType(Value, DataTable)
                    If Not Value Is Nothing Then
                        Me.Items.Clear()
                        If [Optional] Then
                            ' The placeholder goes in at index 0 and is selected, so a fresh
                            ' optional list shows OptionalText until a value is chosen.
                            Me.Items.Add(New ListDisplayItem(DBNull.Value, Me.OptionalText))
                            Me.SelectedIndex = 0
                        End If
                        Me.Items.AddRange(ListDisplayItem.Wrap(Me.mDataTable.Rows, savedDisplayMember, Me.ValueMember).ToArray)
                        Me.DisplayMember = savedDisplayMember
                    End If
                Else
                    ' Clearing the table switches the getters back to the base ComboBox behaviour.
                    Me.mDataTable = Nothing
                    MyBase.DataSource = Value
                End If
            End Set
        End Property

        Public Shadows Property SelectedValue() As Object
            Get
                If mDataTable Is Nothing Then
                    Return MyBase.SelectedValue
                Else
                    ' Throws if nothing is selected, since SelectedItem is then Nothing.
                    Return CType(Me.SelectedItem, ListDisplayItem).Value
                End If
            End Get
            Set(ByVal Value As Object)
                If Me.mDataTable Is Nothing Then
                    MyBase.SelectedValue = Value
                Else
                    For Each item As ListDisplayItem In Me.Items
                        ' An item matches when Value equals the item's value (an optional value such
                        ' as the BO's OptionalInt converts the row value to compare it), and the
                        ' first match wins. If nothing matches, the current selection is kept.
                        If Object.Equals(Value, item.Value) Then
                            Me.SelectedItem = item
                            Return
                        End If
                    Next
                End If
            End Set
        End Property

        Public ReadOnly Property IsDBNull() As Boolean
            Get
                ' True when the selected item holds DBNull.Value, as the placeholder does; items
                ' must be ListDisplayItem, which holds only in table mode.
                Return CType(Me.SelectedItem, ListDisplayItem).Value Is DBNull.Value
            End Get
        End Property
#End Region

    End Class
End Namespace

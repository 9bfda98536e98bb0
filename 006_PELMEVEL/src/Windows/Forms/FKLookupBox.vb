' Provides a foreign-key lookup control: typed text is resolved against a BOManager into one
' business object, whose id becomes Value. On validation a changed text runs a LIKE search: one
' hit selects it, none clears the value, and several hits open a LookupForm to choose from. The
' button opens the same form unfiltered. An underlined font marks a resolved selection and typing
' resets it to regular. DataSource and DisplayMember must be set before validation or the Value
' setter runs, as FKLookupBoxBindingManager does.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms

Imports PELMEVEL.BLL
Imports PELMEVEL.DAL

namespace Windows.Forms
	Public Class FKLookupBox

		Public Shadows Event ValueChanged As EventHandler
		Private _displayMember, _valueMember As String
		Private _dataSource As BLL.BOManager
		Public EditForm As Forms.IEditForm

		Private _selectedBO As BLL.BOBase

		''' <summary>
		''' Text present when focus arrived; validation searches only if the text differs from it.
		''' </summary>
		Private _enterText As String

		''' <summary>
		''' Only a font created by SetFontStyle is disposed, so a font assigned by the designer or
		''' the parent is left alone.
		''' </summary>
		Private _ownFont As Font

		''' <summary>
		''' An empty selection is an OptionalInt holding DBNull, never Nothing, because the fire
		''' checks call IsDBNull on it.
		''' </summary>
		Private _value As BLL.IOptionalValue = New BLL.OptionalInt(DBNull.Value)

        Public Sub New()

            ' This call is required by the Windows Form Designer
            Me.InitializeComponent()

        End Sub 'New

		#Region " Controls "

		Private Sub textBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
			If _enterText <> textBox1.Text Then
				' Blank text clears the value through SetUnderline(False) and exits without
				' raising ValueChanged.
				If textBox1.Text.Trim.Length = 0 Then
					SetUnderline(False)
					Exit Sub
				End If
				' "*" becomes the SQL wildcard "%" and a trailing "%" is appended, so "ab*c"
				' searches LIKE "ab%c%".
				Dim k As New ConditionLike(_dataSource.MetaObject.MetaFields(DisplayMember).ColumnName, New Constant(textBox1.Text.Replace("*", "%") & "%"))
				Try
					Dim boc As BLL.BOCollection = _dataSource.FindWhere(k)
					If boc.Count = 1 Then
						textBox1.Text = boc(0)(DisplayMember).Value.ToString
						SetUnderline(True)
                        _selectedBO = boc(0)
                        ' IsNot compares references, so a new id object holding the same number
                        ' still raises ValueChanged.
                        Dim fire As Boolean = (_selectedBO.Id.IsDBNull() <> _value.IsDBNull OrElse _selectedBO.Id IsNot _value)
                        _value = _selectedBO.Id
                        If fire Then OnValueChanged()
                    ElseIf boc.Count < 1 Then
                        _selectedBO = Nothing
                        ' SetUnderline clears _value before ValueChanged fires, so handlers read
                        ' the cleared Value.
                        SetUnderline(False)
                        OnValueChanged()
                    Else
                        Dim frm As ILookupForm = New LookupForm
                        ' If the form returns Nothing, text, selection and value stay unchanged.
                        Dim bo As BLL.BOBase = frm.ShowForm(DataSource, EditForm, textBox1.Text)
                        frm.Dispose()
                        If bo IsNot Nothing Then
                            Dim fire As Boolean = bo.Id IsNot _value
                            _selectedBO = bo
                            _value = bo.Id
                            If fire Then OnValueChanged()
                            textBox1.Text = bo(DisplayMember).Value.ToString
                            SetUnderline(True)
                        End If
                    End If
                Catch
                    ' Any failure in the search or the form clears the selection and raises
                    ' ValueChanged whatever the previous value was.
                    _selectedBO = Nothing
                    SetUnderline(False)
                    OnValueChanged()
                End Try
            End If
        End Sub 'textBox1_Validating

		Private Sub textBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
			' Typing removes the underline to show that the text is no longer resolved; the value
			' stays until validation.
			SetFontStyle(FontStyle.Regular)
		End Sub 'textBox1_KeyPress

#End Region

#Region " Public Properties/Methods "

		Public Property [ReadOnly]() As Boolean
			Get
				Return textBox1.ReadOnly
			End Get
			Set(ByVal Value As Boolean)
				textBox1.ReadOnly = Value
				button1.Enabled = Not Value
			End Set
		End Property

        Public Property DataSource() As BLL.BOManager
            Get
                ' VB names are case-insensitive, so _DataSource is the _dataSource field; the same
                ' holds for _DisplayMember and _ValueMember.
                Return _DataSource
            End Get
            Set(ByVal Value As BLL.BOManager)
                _DataSource = Value
            End Set
        End Property

        Public Property DisplayMember() As String
            Get
                Return _DisplayMember
            End Get
            Set(ByVal Value As String)
                _DisplayMember = Value
            End Set
        End Property

		Public Property ValueMember() As String
			Get
				Return _ValueMember
			End Get
			Set(ByVal Value As String)
				_ValueMember = Value
			End Set
		End Property

        ''' <summary>
        ''' Setting this changes only the text box; Value, SelectedBO and the underline are
        ''' untouched.
        ''' </summary>
        Public Shadows Property Text() As String
            Get
                Return textBox1.Text
            End Get
            Set(ByVal Value As String)
                textBox1.Text = Value
            End Set
        End Property

#End Region

        Public Property Value() As BLL.IOptionalValue
            Get
                Return _value
            End Get
            Set(ByVal Value As BLL.IOptionalValue)
                'Watch out!! not a nice if
                If Value.IsDBNull Then
                    ' A null value clears the text, the selection and the underline.
                    textBox1.Text = String.Empty
                    _selectedBO = Nothing
                    SetFontStyle(FontStyle.Regular)
                Else
                    Try
                        ' If the lookup or display fails, the Catch sets Value to DBNull, which
                        ' goes through the null branch and may raise ValueChanged. Exit Property
                        ' then skips the event check below.
                        _selectedBO = _dataSource.FindId(Value)
                        textBox1.Text = _selectedBO(DisplayMember).Value.ToString
                        SetUnderline(True)
                    Catch
                        Me.Value = New BLL.OptionalInt(DBNull.Value)
                        textBox1.Text = ""
                        Exit Property
                    End Try
                End If
                ' Compared with the previous _value by reference, so assigning the same instance
                ' again raises nothing.
                Dim fire As Boolean = (Value.IsDBNull <> _value.IsDBNull OrElse Value IsNot _value)
                _value = Value
                If fire Then OnValueChanged()
            End Set
        End Property

		Protected Overridable Sub OnValueChanged()
			RaiseEvent ValueChanged(Me, New EventArgs)
		End Sub 'OnValueChanged

		''' <summary>
		''' Clearing also empties Value and the text. Both paths raise the control's Validating
		''' event.
		''' </summary>
		Private Sub SetUnderline(ByVal value As Boolean)
			If value Then
				SetFontStyle(FontStyle.Underline)
			Else
				SetFontStyle(FontStyle.Regular)
				_value = New BLL.OptionalInt(DBNull.Value)
				textBox1.Text = ""
			End If
			OnValidating(New CancelEventArgs)
		End Sub 'SetUnderline

		Private Sub SetFontStyle(ByVal style As FontStyle)
			Dim old As Font = textBox1.Font
			' Returning early when the style already matches avoids creating a font and disposing
			' one on every keypress.
			If old.Style = style Then Exit Sub
			textBox1.Font = New System.Drawing.Font(old.FontFamily, old.Size, style)
			If old Is _ownFont Then old.Dispose()
			_ownFont = textBox1.Font
		End Sub 'SetFontStyle

		#Region " Button Events "

		Private Sub button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
			Dim frm As ILookupForm = New LookupForm
            Dim bo As BLL.BOBase = frm.ShowForm(DataSource, EditForm, Nothing)
			frm.Dispose()
			If bo IsNot Nothing Then
				' Worked out before SetUnderline runs, because that call raises Validating before
				' _value is updated.
				Dim fire As Boolean = bo.Id.IsDBNull <> _value.IsDBNull OrElse bo.Id IsNot _value
				_selectedBO = bo
				textBox1.Text = bo(DisplayMember).Value.ToString
				SetUnderline(True)
				_value = bo.Id
				If fire Then OnValueChanged()
			End If

		End Sub 'button1_Click
#End Region

        Public ReadOnly Property SelectedBO() As BLL.BOBase
            Get
                Return _selectedBO
            End Get
        End Property

        Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
            _enterText = textBox1.Text
            MyBase.OnEnter(e)
        End Sub 'OnEnter

    End Class 'FKLookupBox
End Namespace

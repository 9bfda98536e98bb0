' Edits one BLL.BOBase in a modal dialog. ShowBO localises the button captions and the title for
' Dutch, French and German cultures, builds bound controls through BoundForm.CreateControls, shows
' the dialog and reports whether it ended with OK. The OK handler saves the bound object and sets
' DialogResult to OK only if Save does not throw; otherwise the exception is shown and
' DialogResult is left unset.
Namespace Windows.Forms
	Partial Public Class GenericEditForm
		Implements IEditForm

		Private _boundObject As BLL.BOBase
		Private _boundForm As BoundForm

		Public Sub New()
			InitializeComponent()
		End Sub

		Function ShowBO(ByVal bo As BLL.BOBase) As Boolean Implements IEditForm.ShowBO
			Dim strAdd As String = "Add"
			Dim strUpdate As String = "Update"
			Dim currentCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
			' Only exact culture names match, so "nl-SR" or "fr-CA" keeps "Add" and "Update" and
			' leaves the button captions untouched.
			Select Case currentCulture.Name
				Case "nl", "nl-BE", "nl-NL"
					Me.buttonOK.Text = "OK"
					Me.buttonCancel.Text = "Annuleren"
					strAdd = "Toevoegen"
					strUpdate = "Bewerken"
				Case "fr", "fr-BE", "fr-FR", "fr-LU", "fr-MC", "fr-CH"
					Me.buttonOK.Text = "OK"
					Me.buttonCancel.Text = "Annuler"
					strAdd = "Ajouter"
					strUpdate = "Modifier"
				Case "de", "de-AT", "de-DE", "de-LI", "de-LU", "de-CH"
					Me.buttonOK.Text = "OK"
					Me.buttonCancel.Text = "Abbrechen"
					strAdd = "Hinzufügen"
					strUpdate = "Andern"
			End Select

			' For an object whose LogicalName is "Invoice", the title reads "Update Invoice" when
			' it already exists and "Add Invoice" otherwise.
			If bo.Existing Then
				Me.Text = strUpdate & " " & bo.MetaObject.LogicalName
			Else
				Me.Text = strAdd & " " & bo.MetaObject.LogicalName
			End If
			Me.BoundObject = bo
			_boundForm = BoundForm.CreateControls(bo, Me)
			Me.ShowDialog()
			' True only if DialogResult is OK when ShowDialog returns.
			Return (Me.DialogResult = System.Windows.Forms.DialogResult.OK)
		End Function

		''' <summary>A generic form has no detail part: the child collection is not shown.</summary>
		Function ShowBO(ByVal bo As BLL.BOBase, ByVal child As BLL.BOCollection, ByVal fk As String) As Boolean Implements IEditForm.ShowBO
			Return ShowBO(bo)
		End Function

		''' <summary>
		''' Overridable so a subclass can change what OK does; GenericDetailForm validates instead
		''' of saving.
		''' </summary>
		Protected Overridable Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
			Try
				Me.BoundObject.Save()
				Me.DialogResult = System.Windows.Forms.DialogResult.OK
			Catch ex As Exception
				FormsUtil.ShowException(ex)
			End Try
		End Sub

		Protected Property BoundObject() As BLL.BOBase Implements IEditForm.BoundObject
			Get
				Return Me._boundObject
			End Get
			Set(ByVal Value As BLL.BOBase)
				Me._boundObject = Value
			End Set
		End Property

	End Class
End Namespace

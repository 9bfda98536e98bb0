Namespace Windows.Forms

	'Generic code to use for all simple Detail forms
	Public Class GenericDetailForm
		Inherits GenericEditForm

		Public Sub New()
		End Sub

		''' <summary>
		''' Validates without saving, so the caller must save after ShowBO returns True.
		''' </summary>
		Protected Overrides Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
			Try
				Me.BoundObject.Validate()
				Me.DialogResult = System.Windows.Forms.DialogResult.OK
			Catch ex As Exception
				FormsUtil.ShowException(ex)
			End Try
		End Sub

	End Class

End Namespace

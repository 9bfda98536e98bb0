Namespace Windows.Forms
	Partial Public Class GenericEditForm
		Inherits System.Windows.Forms.Form

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
			MyBase.Dispose(disposing)
		End Sub

		Private components As System.ComponentModel.Container

		Private Sub InitializeComponent()
			Me.buttonOK = New System.Windows.Forms.Button()
			Me.buttonCancel = New System.Windows.Forms.Button()
			Me.SuspendLayout()
			'
			'buttonOK
			'
			Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.buttonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
			Me.buttonOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
			Me.buttonOK.Location = New System.Drawing.Point(218, 212)
			Me.buttonOK.Name = "buttonOK"
			Me.buttonOK.TabIndex = 1000
			Me.buttonOK.Text = "OK"
			AddHandler Me.buttonOK.Click, AddressOf Me.buttonOK_Click
			'
			'buttonCancel
			'
			Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.buttonCancel.CausesValidation = False
			Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.buttonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
			Me.buttonCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
			Me.buttonCancel.Location = New System.Drawing.Point(298, 212)
			Me.buttonCancel.Name = "buttonCancel"
			Me.buttonCancel.TabIndex = 1001
			Me.buttonCancel.Text = "Cancel"
			'
			'GenericEditForm
			'
			Me.AcceptButton = Me.buttonOK
			Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
			Me.CancelButton = Me.buttonCancel
			Me.ClientSize = New System.Drawing.Size(386, 248)
			Me.Controls.Add(Me.buttonCancel)
			Me.Controls.Add(Me.buttonOK)
			Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
			Me.ImeMode = System.Windows.Forms.ImeMode.NoControl
			Me.MaximizeBox = False
			Me.MinimizeBox = False
			Me.Name = "GenericEditForm"
			Me.ShowInTaskbar = False
			Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
			Me.Text = "GenericEditForm"
			Me.ResumeLayout(False)

		End Sub

		Private buttonOK As System.Windows.Forms.Button
		Private buttonCancel As System.Windows.Forms.Button

	End Class
End Namespace

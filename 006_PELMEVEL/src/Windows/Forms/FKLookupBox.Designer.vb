namespace Windows.Forms
	Partial Class FKLookupBox
		Inherits System.Windows.Forms.UserControl

		' FKLookupBox overrides dispose to clean up the component list
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
			MyBase.Dispose(disposing)
		End Sub

		' Required by the Windows Form Designer
		Private components As System.ComponentModel.Container

		Private textBox1 As System.Windows.Forms.TextBox
		Private button1 As System.Windows.Forms.Button

		Private Sub InitializeComponent()
            Me.textBox1 = New System.Windows.Forms.TextBox
            Me.button1 = New System.Windows.Forms.Button
            Me.SuspendLayout()
            '
            'textBox1
            '
            Me.textBox1.Anchor = CType(System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
            Me.textBox1.Name = "textBox1"
            Me.textBox1.Size = New System.Drawing.Size(296, 20)
            Me.textBox1.TabIndex = 0
            Me.textBox1.Text = ""
            AddHandler Me.textBox1.KeyPress, AddressOf Me.textBox1_KeyPress
            AddHandler Me.textBox1.Validating, AddressOf Me.textBox1_Validating
            '
            'button1
            '
            Me.button1.Anchor = CType(System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
            Me.button1.Location = New System.Drawing.Point(296, 0)
            Me.button1.Name = "button1"
            Me.button1.Size = New System.Drawing.Size(24, 20)
            Me.button1.TabIndex = 1
            Me.button1.Text = "[...]"
            AddHandler Me.button1.Click, AddressOf Me.button1_Click
            '
            'FKLookupBox
            '
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.button1, Me.textBox1})
            Me.Name = "FKLookupBox"
            Me.Size = New System.Drawing.Size(320, 20)
            Me.ResumeLayout(False)

        End Sub 'InitializeComponent 

	End Class
End Namespace

Namespace Windows.Forms.UserControls
	Partial Public Class GraphicsPathForm
		Inherits System.Windows.Forms.Form

		'Form overrides dispose to clean up the component list.
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
			MyBase.Dispose(disposing)
		End Sub

		'Required by the Windows Form Designer
		Private components As System.ComponentModel.Container = Nothing

		'NOTE: The following procedure is required by the Windows Form Designer
		'It can be modified using the Windows Form Designer.  
		'Do not modify it using the code editor.
		Private Sub InitializeComponent()
			Me.components = New System.ComponentModel.Container()
			Me.Size = New System.Drawing.Size(300, 300)
			Me.Text = "GraphicsPathForm"
		End Sub

	End Class
End Namespace

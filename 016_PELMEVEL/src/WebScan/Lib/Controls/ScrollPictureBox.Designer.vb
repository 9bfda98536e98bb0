Namespace WebScan.Lib.Controls

    Partial Class ScrollPictureBox
        Inherits System.Windows.Forms.ScrollableControl

        Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
            If (disposing) Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        'Initialises this instance of the control. This is automatically
        'called by the designer.
        Private Sub InitializeComponent()
            Me.SuspendLayout()
            Me.AutoScroll = True
            Me.AutoScrollMinSize = Me.ClientSize
            'Rename from the default control name.
            Me.Name = "ScrollPictureBox"
            AddHandler Me.Resize, AddressOf OnControlResize
            Me.ResumeLayout(False)
        End Sub

    End Class

End Namespace

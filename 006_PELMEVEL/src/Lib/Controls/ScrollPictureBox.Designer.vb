Namespace [Lib].Controls

    Partial Class ScrollPictureBox

        Private Shadows components As System.ComponentModel.IContainer

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then

                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If

            MyBase.Dispose(disposing)
        End Sub

        Private Sub InitializeComponent()
            '
            'ScrollPictureBox
            '
            SuspendLayout()
            Me.AutoScroll = True
            AutoScrollMinSize = ClientSize
            Name = Constants.SCROLLPICTUREBOX_NAME
            AddHandler Resize, AddressOf OnControlResize
            ResumeLayout(False)
            components = New System.ComponentModel.Container

        End Sub

    End Class

End Namespace

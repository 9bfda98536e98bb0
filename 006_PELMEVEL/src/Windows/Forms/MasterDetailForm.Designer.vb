Namespace Windows.Forms

    Partial Class MasterDetailForm

        ' the following fields and properties are the same for detail forms
        Protected buttonOK As System.Windows.Forms.Button
        Protected buttonCancel As System.Windows.Forms.Button
        Private gridEXDetail As Janus.Windows.GridEX.GridEX
        Private components As System.ComponentModel.Container

        ' <summary>
        ' Clean up any resources being used.
        ' </summary>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#Region " Windows Form Designer generated code "

        ' <summary>
        ' Required method for Designer support - do not modify 
        ' the contents of this method with the code editor.
        ' </summary>
        Private Sub InitializeComponent()
            Me.buttonOK = New System.Windows.Forms.Button
            Me.buttonCancel = New System.Windows.Forms.Button
            Me.gridEXDetail = New Janus.Windows.GridEX.GridEX
            CType(Me.gridEXDetail, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'buttonOK
            '
            Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.buttonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.buttonOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
            Me.buttonOK.Location = New System.Drawing.Point(474, 372)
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
            Me.buttonCancel.Location = New System.Drawing.Point(554, 372)
            Me.buttonCancel.Name = "buttonCancel"
            Me.buttonCancel.TabIndex = 1001
            Me.buttonCancel.Text = "Cancel"
            AddHandler Me.buttonCancel.Click, AddressOf Me.buttonCancel_Click
            '
            'gridEXDetail
            '
            Me.gridEXDetail.AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.True
            Me.gridEXDetail.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
            Me.gridEXDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.gridEXDetail.BuiltInTextsData = "<LocalizableStrings><Key Name=""AddNewRecord"">Click here to add a new record</Key>" & _
                "</LocalizableStrings>"
            Me.gridEXDetail.GroupByBoxVisible = False
            Me.gridEXDetail.Location = New System.Drawing.Point(8, 184)
            Me.gridEXDetail.Name = "gridEXDetail"
            Me.gridEXDetail.NewRowPosition = Janus.Windows.GridEX.NewRowPosition.BottomRow
            Me.gridEXDetail.RecordNavigator = True
            Me.gridEXDetail.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.True
            Me.gridEXDetail.Size = New System.Drawing.Size(624, 176)
            Me.gridEXDetail.TabIndex = 1002
            '
            'MasterDetailForm
            '
            Me.AcceptButton = Me.buttonOK
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.CancelButton = Me.buttonCancel
            Me.ClientSize = New System.Drawing.Size(642, 408)
            Me.Controls.Add(Me.gridEXDetail)
            Me.Controls.Add(Me.buttonCancel)
            Me.Controls.Add(Me.buttonOK)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "MasterDetailForm"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "MasterDetailForm"
            CType(Me.gridEXDetail, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class

End Namespace

Namespace [Lib].Controls
Partial Public Class TemplatePanelDoc
    Inherits System.Windows.Forms.UserControl

    Private m_ctlTreeImageList As System.Windows.Forms.ImageList
    Private m_ctlFieldsImageList As System.Windows.Forms.ImageList
    Private m_ctlTemplatesTreeView As System.Windows.Forms.TreeView
    Private m_HSplitter1 As System.Windows.Forms.Splitter
    Private m_ctlFieldsTreeView As System.Windows.Forms.TreeView
    Private m_ctlFieldsTreeImageList As System.Windows.Forms.ImageList
    Private m_ctlFieldsPanel As System.Windows.Forms.Panel
    Private m_HSplitter2 As System.Windows.Forms.Splitter
    Private tabs As System.Windows.Forms.TabControl
    Private tabPage2 As System.Windows.Forms.TabPage
    Private grpKeywords As System.Windows.Forms.GroupBox
    Private txtNotSelKeywords As System.Windows.Forms.TextBox
    Private lblNotSelect As System.Windows.Forms.Label
    Private txtSelKeywords As System.Windows.Forms.TextBox
    Private lblSelect As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplatePanelDoc))
        Me.m_ctlTreeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.m_ctlFieldsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.m_ctlTemplatesTreeView = New System.Windows.Forms.TreeView
        Me.m_HSplitter1 = New System.Windows.Forms.Splitter
        Me.m_ctlFieldsTreeView = New System.Windows.Forms.TreeView
        Me.m_ctlFieldsTreeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.m_ctlFieldsPanel = New System.Windows.Forms.Panel
        Me.tabs = New System.Windows.Forms.TabControl
        Me.tabPage2 = New System.Windows.Forms.TabPage
        Me.grpKeywords = New System.Windows.Forms.GroupBox
        Me.txtNotSelKeywords = New System.Windows.Forms.TextBox
        Me.lblNotSelect = New System.Windows.Forms.Label
        Me.txtSelKeywords = New System.Windows.Forms.TextBox
        Me.lblSelect = New System.Windows.Forms.Label
        Me.m_HSplitter2 = New System.Windows.Forms.Splitter
        Me.m_ctlFieldsPanel.SuspendLayout()
        Me.tabs.SuspendLayout()
        Me.tabPage2.SuspendLayout()
        Me.grpKeywords.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_ctlTreeImageList
        '
        Me.m_ctlTreeImageList.ImageStream = CType(resources.GetObject("resource.ឤᙃ"), System.Windows.Forms.ImageListStreamer)
        Me.m_ctlTreeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.m_ctlTreeImageList.Images.SetKeyName(0, "")
        Me.m_ctlTreeImageList.Images.SetKeyName(1, "")
        Me.m_ctlTreeImageList.Images.SetKeyName(2, "")
        Me.m_ctlTreeImageList.Images.SetKeyName(3, "")
        '
        'm_ctlFieldsImageList
        '
        Me.m_ctlFieldsImageList.ImageStream = CType(resources.GetObject("resource.ឦᙃ"), System.Windows.Forms.ImageListStreamer)
        Me.m_ctlFieldsImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.m_ctlFieldsImageList.Images.SetKeyName(0, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(1, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(2, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(3, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(4, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(5, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(6, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(7, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(8, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(9, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(10, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(11, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(12, "")
        Me.m_ctlFieldsImageList.Images.SetKeyName(13, "")
        '
        'm_ctlTemplatesTreeView
        '
        Me.m_ctlTemplatesTreeView.Dock = System.Windows.Forms.DockStyle.Top
        Me.m_ctlTemplatesTreeView.ImageIndex = 0
        Me.m_ctlTemplatesTreeView.ImageList = Me.m_ctlTreeImageList
        Me.m_ctlTemplatesTreeView.Indent = 19
        Me.m_ctlTemplatesTreeView.ItemHeight = 16
        Me.m_ctlTemplatesTreeView.Location = New System.Drawing.Point(0, 0)
        Me.m_ctlTemplatesTreeView.Name = "m_ctlTemplatesTreeView"
        Me.m_ctlTemplatesTreeView.SelectedImageIndex = 0
        Me.m_ctlTemplatesTreeView.Size = New System.Drawing.Size(256, 304)
        Me.m_ctlTemplatesTreeView.TabIndex = 5
        '
        'm_HSplitter1
        '
        Me.m_HSplitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.m_HSplitter1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.m_HSplitter1.Location = New System.Drawing.Point(0, 304)
        Me.m_HSplitter1.Name = "m_HSplitter1"
        Me.m_HSplitter1.Size = New System.Drawing.Size(256, 5)
        Me.m_HSplitter1.TabIndex = 7
        Me.m_HSplitter1.TabStop = False
        '
        'm_ctlFieldsTreeView
        '
        Me.m_ctlFieldsTreeView.Dock = System.Windows.Forms.DockStyle.Top
        Me.m_ctlFieldsTreeView.ImageIndex = 0
        Me.m_ctlFieldsTreeView.ImageList = Me.m_ctlFieldsTreeImageList
        Me.m_ctlFieldsTreeView.Indent = 19
        Me.m_ctlFieldsTreeView.ItemHeight = 16
        Me.m_ctlFieldsTreeView.Location = New System.Drawing.Point(0, 309)
        Me.m_ctlFieldsTreeView.Name = "m_ctlFieldsTreeView"
        Me.m_ctlFieldsTreeView.SelectedImageIndex = 0
        Me.m_ctlFieldsTreeView.Size = New System.Drawing.Size(256, 83)
        Me.m_ctlFieldsTreeView.TabIndex = 8
        '
        'm_ctlFieldsTreeImageList
        '
        Me.m_ctlFieldsTreeImageList.ImageStream = CType(resources.GetObject("resource.ឮᙃ"), System.Windows.Forms.ImageListStreamer)
        Me.m_ctlFieldsTreeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(0, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(1, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(2, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(3, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(4, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(5, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(6, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(7, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(8, "")
        Me.m_ctlFieldsTreeImageList.Images.SetKeyName(9, "")
        '
        'm_ctlFieldsPanel
        '
        Me.m_ctlFieldsPanel.BackColor = System.Drawing.Color.White
        Me.m_ctlFieldsPanel.Controls.Add(Me.tabs)
        Me.m_ctlFieldsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.m_ctlFieldsPanel.Location = New System.Drawing.Point(0, 397)
        Me.m_ctlFieldsPanel.Name = "m_ctlFieldsPanel"
        Me.m_ctlFieldsPanel.Size = New System.Drawing.Size(256, 267)
        Me.m_ctlFieldsPanel.TabIndex = 9
        '
        'tabs
        '
        Me.tabs.Controls.Add(Me.tabPage2)
        Me.tabs.ItemSize = New System.Drawing.Size(56, 18)
        Me.tabs.Location = New System.Drawing.Point(0, 0)
        Me.tabs.Name = "tabs"
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(256, 264)
        Me.tabs.TabIndex = 1
        '
        'tabPage2
        '
        Me.tabPage2.Controls.Add(Me.grpKeywords)
        Me.tabPage2.Location = New System.Drawing.Point(4, 22)
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Size = New System.Drawing.Size(248, 238)
        Me.tabPage2.TabIndex = 1
        Me.tabPage2.Text = "Find"
        Me.tabPage2.Visible = False
        '
        'grpKeywords
        '
        Me.grpKeywords.Controls.Add(Me.txtNotSelKeywords)
        Me.grpKeywords.Controls.Add(Me.lblNotSelect)
        Me.grpKeywords.Controls.Add(Me.txtSelKeywords)
        Me.grpKeywords.Controls.Add(Me.lblSelect)
        Me.grpKeywords.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpKeywords.Location = New System.Drawing.Point(8, 8)
        Me.grpKeywords.Name = "grpKeywords"
        Me.grpKeywords.Size = New System.Drawing.Size(240, 224)
        Me.grpKeywords.TabIndex = 15
        Me.grpKeywords.TabStop = False
        Me.grpKeywords.Text = "Keywords"
        '
        'txtNotSelKeywords
        '
        Me.txtNotSelKeywords.Location = New System.Drawing.Point(8, 152)
        Me.txtNotSelKeywords.MaxLength = 200
        Me.txtNotSelKeywords.Multiline = True
        Me.txtNotSelKeywords.Name = "txtNotSelKeywords"
        Me.txtNotSelKeywords.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotSelKeywords.Size = New System.Drawing.Size(224, 64)
        Me.txtNotSelKeywords.TabIndex = 11
        '
        'lblNotSelect
        '
        Me.lblNotSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNotSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNotSelect.Location = New System.Drawing.Point(8, 120)
        Me.lblNotSelect.Name = "lblNotSelect"
        Me.lblNotSelect.Size = New System.Drawing.Size(216, 27)
        Me.lblNotSelect.TabIndex = 13
        Me.lblNotSelect.Text = "Not select"
        '
        'txtSelKeywords
        '
        Me.txtSelKeywords.Location = New System.Drawing.Point(8, 56)
        Me.txtSelKeywords.MaxLength = 200
        Me.txtSelKeywords.Multiline = True
        Me.txtSelKeywords.Name = "txtSelKeywords"
        Me.txtSelKeywords.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSelKeywords.Size = New System.Drawing.Size(224, 64)
        Me.txtSelKeywords.TabIndex = 10
        '
        'lblSelect
        '
        Me.lblSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSelect.Location = New System.Drawing.Point(16, 24)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(216, 27)
        Me.lblSelect.TabIndex = 11
        Me.lblSelect.Text = "Select"
        '
        'm_HSplitter2
        '
        Me.m_HSplitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.m_HSplitter2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.m_HSplitter2.Location = New System.Drawing.Point(0, 392)
        Me.m_HSplitter2.Name = "m_HSplitter2"
        Me.m_HSplitter2.Size = New System.Drawing.Size(256, 5)
        Me.m_HSplitter2.TabIndex = 7
        Me.m_HSplitter2.TabStop = False
        '
        'TemplatePanelDoc
        '
        Me.Controls.Add(Me.m_ctlFieldsPanel)
        Me.Controls.Add(Me.m_HSplitter2)
        Me.Controls.Add(Me.m_ctlFieldsTreeView)
        Me.Controls.Add(Me.m_HSplitter1)
        Me.Controls.Add(Me.m_ctlTemplatesTreeView)
        Me.Name = "TemplatePanelDoc"
        Me.Size = New System.Drawing.Size(256, 664)
        Me.m_ctlFieldsPanel.ResumeLayout(False)
        Me.tabs.ResumeLayout(False)
        Me.tabPage2.ResumeLayout(False)
        Me.grpKeywords.ResumeLayout(False)
        Me.grpKeywords.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace

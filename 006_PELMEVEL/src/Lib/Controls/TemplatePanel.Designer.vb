Namespace [Lib].Controls
Partial Class TemplatePanel
    Inherits UserControl

    Private ObjTemplateImgList As ImageList, ImgListOption As ImageList
    Private TreeView_Templates As TreeView
    Private Splitter_Documents As Splitter
    Private FieldtreeView As TreeView
    Private ObjFldsMgtImgList As ImageList
    Private Panel_GroupDocuments As Panel
    Private Splitter_Fields As Splitter
    Private TabControl_GroupDocuments As TabControl
    Private TabPage_OcrDocuments As TabPage
    Private GroupBox_TemplateInfo_Ocr As GroupBox
    Private GroupBox_GrpClient As GroupBox
    Private Textbox_AccNo_Ocr As TextBox
    Private Label_AccNo_Ocr As Label
    Private TextBox_tel_Ocr As TextBox
    Private Label_tel_Ocr As Label
    Private TextBox_ClientVatNumber As TextBox
    Private Label_VatNumber_Ocr As Label
    Private TabPage_Find As TabPage
    Private GroupBox_Keywords As GroupBox
    Private TextBox_DontSelectKeyWords As TextBox
    Private Label_KeywordsNotSelect As Label
    Private TextBox_SelectKeyWords As TextBox
    Private Label_KeywordsSelect As Label
    Private CheckBox_TotalFisrtPage As CheckBox
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplatePanel))
        Me.ObjTemplateImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgListOption = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeView_Templates = New System.Windows.Forms.TreeView
        Me.Splitter_Documents = New System.Windows.Forms.Splitter
        Me.FieldtreeView = New System.Windows.Forms.TreeView
        Me.ObjFldsMgtImgList = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_GroupDocuments = New System.Windows.Forms.Panel
        Me.TabControl_GroupDocuments = New System.Windows.Forms.TabControl
        Me.TabPage_OcrDocuments = New System.Windows.Forms.TabPage
        Me.GroupBox_TemplateInfo_Ocr = New System.Windows.Forms.GroupBox
        Me.CheckBox_TotalFisrtPage = New System.Windows.Forms.CheckBox
        Me.GroupBox_GrpClient = New System.Windows.Forms.GroupBox
        Me.Textbox_AccNo_Ocr = New System.Windows.Forms.TextBox
        Me.Label_AccNo_Ocr = New System.Windows.Forms.Label
        Me.TextBox_tel_Ocr = New System.Windows.Forms.TextBox
        Me.Label_tel_Ocr = New System.Windows.Forms.Label
        Me.TextBox_ClientVatNumber = New System.Windows.Forms.TextBox
        Me.Label_VatNumber_Ocr = New System.Windows.Forms.Label
        Me.TabPage_Find = New System.Windows.Forms.TabPage
        Me.GroupBox_Keywords = New System.Windows.Forms.GroupBox
        Me.TextBox_DontSelectKeyWords = New System.Windows.Forms.TextBox
        Me.Label_KeywordsNotSelect = New System.Windows.Forms.Label
        Me.TextBox_SelectKeyWords = New System.Windows.Forms.TextBox
        Me.Label_KeywordsSelect = New System.Windows.Forms.Label
        Me.Splitter_Fields = New System.Windows.Forms.Splitter
        Me.Panel_GroupDocuments.SuspendLayout()
        Me.TabControl_GroupDocuments.SuspendLayout()
        Me.TabPage_OcrDocuments.SuspendLayout()
        Me.GroupBox_TemplateInfo_Ocr.SuspendLayout()
        Me.GroupBox_GrpClient.SuspendLayout()
        Me.TabPage_Find.SuspendLayout()
        Me.GroupBox_Keywords.SuspendLayout()
        Me.SuspendLayout()
        '
        'ObjTemplateImgList
        '
        Me.ObjTemplateImgList.ImageStream = CType(resources.GetObject("ObjTemplateImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ObjTemplateImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.ObjTemplateImgList.Images.SetKeyName(0, "")
        Me.ObjTemplateImgList.Images.SetKeyName(1, "")
        Me.ObjTemplateImgList.Images.SetKeyName(2, "")
        Me.ObjTemplateImgList.Images.SetKeyName(3, "")
        '
        'ImgListOption
        '
        Me.ImgListOption.ImageStream = CType(resources.GetObject("ImgListOption.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgListOption.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgListOption.Images.SetKeyName(0, "")
        Me.ImgListOption.Images.SetKeyName(1, "")
        Me.ImgListOption.Images.SetKeyName(2, "")
        Me.ImgListOption.Images.SetKeyName(3, "")
        Me.ImgListOption.Images.SetKeyName(4, "")
        Me.ImgListOption.Images.SetKeyName(5, "")
        Me.ImgListOption.Images.SetKeyName(6, "")
        Me.ImgListOption.Images.SetKeyName(7, "")
        Me.ImgListOption.Images.SetKeyName(8, "")
        Me.ImgListOption.Images.SetKeyName(9, "")
        Me.ImgListOption.Images.SetKeyName(10, "")
        Me.ImgListOption.Images.SetKeyName(11, "")
        Me.ImgListOption.Images.SetKeyName(12, "")
        Me.ImgListOption.Images.SetKeyName(13, "")
        '
        'TreeView_Templates
        '
        Me.TreeView_Templates.Dock = System.Windows.Forms.DockStyle.Top
        Me.TreeView_Templates.ImageIndex = 0
        Me.TreeView_Templates.ImageList = Me.ObjTemplateImgList
        Me.TreeView_Templates.Indent = 19
        Me.TreeView_Templates.ItemHeight = 16
        Me.TreeView_Templates.Location = New System.Drawing.Point(0, 0)
        Me.TreeView_Templates.Name = "TreeView_Templates"
        Me.TreeView_Templates.SelectedImageIndex = 0
        Me.TreeView_Templates.Size = New System.Drawing.Size(256, 304)
        Me.TreeView_Templates.TabIndex = 5
        '
        'Splitter_Documents
        '
        Me.Splitter_Documents.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter_Documents.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Splitter_Documents.Location = New System.Drawing.Point(0, 304)
        Me.Splitter_Documents.Name = "Splitter_Documents"
        Me.Splitter_Documents.Size = New System.Drawing.Size(256, 5)
        Me.Splitter_Documents.TabIndex = 7
        Me.Splitter_Documents.TabStop = False
        '
        'FieldtreeView
        '
        Me.FieldtreeView.Dock = System.Windows.Forms.DockStyle.Top
        Me.FieldtreeView.ImageIndex = 0
        Me.FieldtreeView.ImageList = Me.ObjFldsMgtImgList
        Me.FieldtreeView.Indent = 19
        Me.FieldtreeView.ItemHeight = 16
        Me.FieldtreeView.Location = New System.Drawing.Point(0, 309)
        Me.FieldtreeView.Name = "FieldtreeView"
        Me.FieldtreeView.SelectedImageIndex = 0
        Me.FieldtreeView.Size = New System.Drawing.Size(256, 83)
        Me.FieldtreeView.TabIndex = 8
        '
        'ObjFldsMgtImgList
        '
        Me.ObjFldsMgtImgList.ImageStream = CType(resources.GetObject("ObjFldsMgtImgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ObjFldsMgtImgList.TransparentColor = System.Drawing.Color.Transparent
        Me.ObjFldsMgtImgList.Images.SetKeyName(0, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(1, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(2, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(3, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(4, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(5, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(6, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(7, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(8, "")
        Me.ObjFldsMgtImgList.Images.SetKeyName(9, "")
        '
        'Panel_GroupDocuments
        '
        Me.Panel_GroupDocuments.BackColor = System.Drawing.Color.White
        Me.Panel_GroupDocuments.Controls.Add(Me.TabControl_GroupDocuments)
        Me.Panel_GroupDocuments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_GroupDocuments.Location = New System.Drawing.Point(0, 397)
        Me.Panel_GroupDocuments.Name = "Panel_GroupDocuments"
        Me.Panel_GroupDocuments.Size = New System.Drawing.Size(256, 267)
        Me.Panel_GroupDocuments.TabIndex = 9
        '
        'TabControl_GroupDocuments
        '
        Me.TabControl_GroupDocuments.Controls.Add(Me.TabPage_OcrDocuments)
        Me.TabControl_GroupDocuments.Controls.Add(Me.TabPage_Find)
        Me.TabControl_GroupDocuments.ItemSize = New System.Drawing.Size(56, 18)
        Me.TabControl_GroupDocuments.Location = New System.Drawing.Point(0, 0)
        Me.TabControl_GroupDocuments.Name = "TabControl_GroupDocuments"
        Me.TabControl_GroupDocuments.SelectedIndex = 0
        Me.TabControl_GroupDocuments.Size = New System.Drawing.Size(256, 264)
        Me.TabControl_GroupDocuments.TabIndex = 1
        '
        'TabPage_OcrDocuments
        '
        Me.TabPage_OcrDocuments.Controls.Add(Me.GroupBox_TemplateInfo_Ocr)
        Me.TabPage_OcrDocuments.Controls.Add(Me.GroupBox_GrpClient)
        Me.TabPage_OcrDocuments.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_OcrDocuments.Name = "TabPage_OcrDocuments"
        Me.TabPage_OcrDocuments.Size = New System.Drawing.Size(248, 238)
        Me.TabPage_OcrDocuments.TabIndex = 0
        Me.TabPage_OcrDocuments.Text = "+"
        '
        'GroupBox_TemplateInfo_Ocr
        '
        Me.GroupBox_TemplateInfo_Ocr.Controls.Add(Me.CheckBox_TotalFisrtPage)
        Me.GroupBox_TemplateInfo_Ocr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox_TemplateInfo_Ocr.Location = New System.Drawing.Point(8, 184)
        Me.GroupBox_TemplateInfo_Ocr.Name = "GroupBox_TemplateInfo_Ocr"
        Me.GroupBox_TemplateInfo_Ocr.Size = New System.Drawing.Size(240, 48)
        Me.GroupBox_TemplateInfo_Ocr.TabIndex = 15
        Me.GroupBox_TemplateInfo_Ocr.TabStop = False
        Me.GroupBox_TemplateInfo_Ocr.Text = "Template Info"
        '
        'CheckBox_TotalFisrtPage
        '
        Me.CheckBox_TotalFisrtPage.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBox_TotalFisrtPage.Location = New System.Drawing.Point(8, 24)
        Me.CheckBox_TotalFisrtPage.Name = "CheckBox_TotalFisrtPage"
        Me.CheckBox_TotalFisrtPage.Size = New System.Drawing.Size(224, 16)
        Me.CheckBox_TotalFisrtPage.TabIndex = 13
        Me.CheckBox_TotalFisrtPage.Text = "Total para"
        '
        'GroupBox_GrpClient
        '
        Me.GroupBox_GrpClient.Controls.Add(Me.Textbox_AccNo_Ocr)
        Me.GroupBox_GrpClient.Controls.Add(Me.Label_AccNo_Ocr)
        Me.GroupBox_GrpClient.Controls.Add(Me.TextBox_tel_Ocr)
        Me.GroupBox_GrpClient.Controls.Add(Me.Label_tel_Ocr)
        Me.GroupBox_GrpClient.Controls.Add(Me.TextBox_ClientVatNumber)
        Me.GroupBox_GrpClient.Controls.Add(Me.Label_VatNumber_Ocr)
        Me.GroupBox_GrpClient.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox_GrpClient.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox_GrpClient.Name = "GroupBox_GrpClient"
        Me.GroupBox_GrpClient.Size = New System.Drawing.Size(240, 176)
        Me.GroupBox_GrpClient.TabIndex = 14
        Me.GroupBox_GrpClient.TabStop = False
        Me.GroupBox_GrpClient.Text = "Group Info"
        '
        'Textbox_AccNo_Ocr
        '
        Me.Textbox_AccNo_Ocr.Location = New System.Drawing.Point(96, 104)
        Me.Textbox_AccNo_Ocr.Multiline = True
        Me.Textbox_AccNo_Ocr.Name = "Textbox_AccNo_Ocr"
        Me.Textbox_AccNo_Ocr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Textbox_AccNo_Ocr.Size = New System.Drawing.Size(136, 64)
        Me.Textbox_AccNo_Ocr.TabIndex = 15
        '
        'Label_AccNo_Ocr
        '
        Me.Label_AccNo_Ocr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label_AccNo_Ocr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_AccNo_Ocr.Location = New System.Drawing.Point(8, 104)
        Me.Label_AccNo_Ocr.Name = "Label_AccNo_Ocr"
        Me.Label_AccNo_Ocr.Size = New System.Drawing.Size(96, 16)
        Me.Label_AccNo_Ocr.TabIndex = 14
        Me.Label_AccNo_Ocr.Text = "Account Number:"
        '
        'TextBox_tel_Ocr
        '
        Me.TextBox_tel_Ocr.Location = New System.Drawing.Point(96, 48)
        Me.TextBox_tel_Ocr.Multiline = True
        Me.TextBox_tel_Ocr.Name = "TextBox_tel_Ocr"
        Me.TextBox_tel_Ocr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_tel_Ocr.Size = New System.Drawing.Size(136, 48)
        Me.TextBox_tel_Ocr.TabIndex = 11
        '
        'Label_tel_Ocr
        '
        Me.Label_tel_Ocr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label_tel_Ocr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_tel_Ocr.Location = New System.Drawing.Point(8, 48)
        Me.Label_tel_Ocr.Name = "Label_tel_Ocr"
        Me.Label_tel_Ocr.Size = New System.Drawing.Size(96, 16)
        Me.Label_tel_Ocr.TabIndex = 10
        Me.Label_tel_Ocr.Text = "Telephone Number:"
        '
        'TextBox_ClientVatNumber
        '
        Me.TextBox_ClientVatNumber.Location = New System.Drawing.Point(96, 24)
        Me.TextBox_ClientVatNumber.Name = "TextBox_ClientVatNumber"
        Me.TextBox_ClientVatNumber.Size = New System.Drawing.Size(136, 20)
        Me.TextBox_ClientVatNumber.TabIndex = 9
        '
        'Label_VatNumber_Ocr
        '
        Me.Label_VatNumber_Ocr.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label_VatNumber_Ocr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_VatNumber_Ocr.Location = New System.Drawing.Point(8, 24)
        Me.Label_VatNumber_Ocr.Name = "Label_VatNumber_Ocr"
        Me.Label_VatNumber_Ocr.Size = New System.Drawing.Size(72, 16)
        Me.Label_VatNumber_Ocr.TabIndex = 8
        Me.Label_VatNumber_Ocr.Text = "Comp - VAT:"
        '
        'TabPage_Find
        '
        Me.TabPage_Find.Controls.Add(Me.GroupBox_Keywords)
        Me.TabPage_Find.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Find.Name = "TabPage_Find"
        Me.TabPage_Find.Size = New System.Drawing.Size(248, 238)
        Me.TabPage_Find.TabIndex = 1
        Me.TabPage_Find.Text = "Find"
        Me.TabPage_Find.Visible = False
        '
        'GroupBox_Keywords
        '
        Me.GroupBox_Keywords.Controls.Add(Me.TextBox_DontSelectKeyWords)
        Me.GroupBox_Keywords.Controls.Add(Me.Label_KeywordsNotSelect)
        Me.GroupBox_Keywords.Controls.Add(Me.TextBox_SelectKeyWords)
        Me.GroupBox_Keywords.Controls.Add(Me.Label_KeywordsSelect)
        Me.GroupBox_Keywords.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox_Keywords.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox_Keywords.Name = "GroupBox_Keywords"
        Me.GroupBox_Keywords.Size = New System.Drawing.Size(240, 224)
        Me.GroupBox_Keywords.TabIndex = 15
        Me.GroupBox_Keywords.TabStop = False
        Me.GroupBox_Keywords.Text = "Keywords"
        '
        'TextBox_DontSelectKeyWords
        '
        Me.TextBox_DontSelectKeyWords.Location = New System.Drawing.Point(8, 152)
        Me.TextBox_DontSelectKeyWords.MaxLength = 200
        Me.TextBox_DontSelectKeyWords.Multiline = True
        Me.TextBox_DontSelectKeyWords.Name = "TextBox_DontSelectKeyWords"
        Me.TextBox_DontSelectKeyWords.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_DontSelectKeyWords.Size = New System.Drawing.Size(224, 64)
        Me.TextBox_DontSelectKeyWords.TabIndex = 11
        '
        'Label_KeywordsNotSelect
        '
        Me.Label_KeywordsNotSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label_KeywordsNotSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_KeywordsNotSelect.Location = New System.Drawing.Point(8, 120)
        Me.Label_KeywordsNotSelect.Name = "Label_KeywordsNotSelect"
        Me.Label_KeywordsNotSelect.Size = New System.Drawing.Size(216, 27)
        Me.Label_KeywordsNotSelect.TabIndex = 13
        Me.Label_KeywordsNotSelect.Text = "Noselect"
        '
        'TextBox_SelectKeyWords
        '
        Me.TextBox_SelectKeyWords.Location = New System.Drawing.Point(8, 56)
        Me.TextBox_SelectKeyWords.MaxLength = 200
        Me.TextBox_SelectKeyWords.Multiline = True
        Me.TextBox_SelectKeyWords.Name = "TextBox_SelectKeyWords"
        Me.TextBox_SelectKeyWords.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_SelectKeyWords.Size = New System.Drawing.Size(224, 64)
        Me.TextBox_SelectKeyWords.TabIndex = 10
        '
        'Label_KeywordsSelect
        '
        Me.Label_KeywordsSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label_KeywordsSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_KeywordsSelect.Location = New System.Drawing.Point(16, 24)
        Me.Label_KeywordsSelect.Name = "Label_KeywordsSelect"
        Me.Label_KeywordsSelect.Size = New System.Drawing.Size(216, 27)
        Me.Label_KeywordsSelect.TabIndex = 11
        Me.Label_KeywordsSelect.Text = "Select"
        '
        'Splitter_Fields
        '
        Me.Splitter_Fields.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter_Fields.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Splitter_Fields.Location = New System.Drawing.Point(0, 392)
        Me.Splitter_Fields.Name = "Splitter_Fields"
        Me.Splitter_Fields.Size = New System.Drawing.Size(256, 5)
        Me.Splitter_Fields.TabIndex = 7
        Me.Splitter_Fields.TabStop = False
        '
        'TemplatePanel
        '
        Me.Controls.Add(Me.Panel_GroupDocuments)
        Me.Controls.Add(Me.Splitter_Fields)
        Me.Controls.Add(Me.FieldtreeView)
        Me.Controls.Add(Me.Splitter_Documents)
        Me.Controls.Add(Me.TreeView_Templates)
        Me.Name = "TemplatePanel"
        Me.Size = New System.Drawing.Size(256, 664)
        Me.Panel_GroupDocuments.ResumeLayout(False)
        Me.TabControl_GroupDocuments.ResumeLayout(False)
        Me.TabPage_OcrDocuments.ResumeLayout(False)
        Me.GroupBox_TemplateInfo_Ocr.ResumeLayout(False)
        Me.GroupBox_GrpClient.ResumeLayout(False)
        Me.GroupBox_GrpClient.PerformLayout()
        Me.TabPage_Find.ResumeLayout(False)
        Me.GroupBox_Keywords.ResumeLayout(False)
        Me.GroupBox_Keywords.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace

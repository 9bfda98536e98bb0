namespace XMultiViewer
{
    partial class XViewer
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(XViewer));
            this.uxViewMenu = new System.Windows.Forms.ToolStrip();
            this.uxFirstDocument = new System.Windows.Forms.ToolStripButton();
            this.uxPreviousDocument = new System.Windows.Forms.ToolStripButton();
            this.uxNextDocument = new System.Windows.Forms.ToolStripButton();
            this.uxLastDocument = new System.Windows.Forms.ToolStripButton();
            this.uxDeleteDocument = new System.Windows.Forms.ToolStripButton();
            this.uxDocumentsCount = new System.Windows.Forms.ToolStripLabel();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            this.uxPreviousPage = new System.Windows.Forms.ToolStripButton();
            this.uxNextPage = new System.Windows.Forms.ToolStripButton();
            this.uxDeletePage = new System.Windows.Forms.ToolStripButton();
            this.uxPagesCount = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem5 = new System.Windows.Forms.ToolStripSeparator();
            this.uxPrint = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.uxZoomIn = new System.Windows.Forms.ToolStripButton();
            this.uxZoomOut = new System.Windows.Forms.ToolStripButton();
            this.toolStripMenuItem2 = new System.Windows.Forms.ToolStripSeparator();
            this.uxZoomDocument = new System.Windows.Forms.ToolStripComboBox();
            this.uxDocumentName = new System.Windows.Forms.ToolStripTextBox();
            this.pnlImage = new System.Windows.Forms.Panel();
            this.printDocument1 = new System.Drawing.Printing.PrintDocument();
            this.uxViewMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // uxViewMenu
            // 
            this.uxViewMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.uxFirstDocument,
            this.uxPreviousDocument,
            this.uxNextDocument,
            this.uxLastDocument,
            this.uxDeleteDocument,
            this.uxDocumentsCount,
            this.toolStripMenuItem1,
            this.uxPreviousPage,
            this.uxNextPage,
            this.uxDeletePage,
            this.uxPagesCount,
            this.toolStripMenuItem5,
            this.uxPrint,
            this.toolStripSeparator1,
            this.uxZoomIn,
            this.uxZoomOut,
            this.toolStripMenuItem2,
            this.uxZoomDocument,
            this.uxDocumentName});
            this.uxViewMenu.Location = new System.Drawing.Point(0, 0);
            this.uxViewMenu.Name = "uxViewMenu";
            this.uxViewMenu.Size = new System.Drawing.Size(1077, 25);
            this.uxViewMenu.TabIndex = 0;
            this.uxViewMenu.Text = "|";
            this.uxViewMenu.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.uxViewMenu_ItemClicked);
            // 
            // uxFirstDocument
            // 
            this.uxFirstDocument.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxFirstDocument.Image = ((System.Drawing.Image)(resources.GetObject("uxFirstDocument.Image")));
            this.uxFirstDocument.Name = "uxFirstDocument";
            this.uxFirstDocument.Size = new System.Drawing.Size(23, 22);
            this.uxFirstDocument.Tag = "";
            this.uxFirstDocument.ToolTipText = "tooltiptext";
            this.uxFirstDocument.Click += new System.EventHandler(this.uxFirstDocument_Click);
            // 
            // uxPreviousDocument
            // 
            this.uxPreviousDocument.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxPreviousDocument.Image = ((System.Drawing.Image)(resources.GetObject("uxPreviousDocument.Image")));
            this.uxPreviousDocument.Name = "uxPreviousDocument";
            this.uxPreviousDocument.Size = new System.Drawing.Size(23, 22);
            this.uxPreviousDocument.Click += new System.EventHandler(this.uxPreviousDocument_Click);
            // 
            // uxNextDocument
            // 
            this.uxNextDocument.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxNextDocument.Image = ((System.Drawing.Image)(resources.GetObject("uxNextDocument.Image")));
            this.uxNextDocument.Name = "uxNextDocument";
            this.uxNextDocument.Size = new System.Drawing.Size(23, 22);
            this.uxNextDocument.Click += new System.EventHandler(this.uxNextDocument_Click);
            // 
            // uxLastDocument
            // 
            this.uxLastDocument.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxLastDocument.Image = ((System.Drawing.Image)(resources.GetObject("uxLastDocument.Image")));
            this.uxLastDocument.Name = "uxLastDocument";
            this.uxLastDocument.Size = new System.Drawing.Size(23, 22);
            this.uxLastDocument.Click += new System.EventHandler(this.uxLastDocument_Click);
            // 
            // uxDeleteDocument
            // 
            this.uxDeleteDocument.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxDeleteDocument.Image = ((System.Drawing.Image)(resources.GetObject("uxDeleteDocument.Image")));
            this.uxDeleteDocument.Name = "uxDeleteDocument";
            this.uxDeleteDocument.Size = new System.Drawing.Size(23, 22);
            this.uxDeleteDocument.Tag = "";
            this.uxDeleteDocument.Click += new System.EventHandler(this.uxDeleteDocument_Click);
            // 
            // uxDocumentsCount
            // 
            this.uxDocumentsCount.Enabled = false;
            this.uxDocumentsCount.Name = "uxDocumentsCount";
            this.uxDocumentsCount.Size = new System.Drawing.Size(128, 22);
            this.uxDocumentsCount.Text = "nombre de documents";
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(6, 25);
            // 
            // uxPreviousPage
            // 
            this.uxPreviousPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxPreviousPage.Image = ((System.Drawing.Image)(resources.GetObject("uxPreviousPage.Image")));
            this.uxPreviousPage.Name = "uxPreviousPage";
            this.uxPreviousPage.Size = new System.Drawing.Size(23, 22);
            this.uxPreviousPage.Click += new System.EventHandler(this.uxPreviousPage_Click);
            // 
            // uxNextPage
            // 
            this.uxNextPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxNextPage.Image = ((System.Drawing.Image)(resources.GetObject("uxNextPage.Image")));
            this.uxNextPage.Name = "uxNextPage";
            this.uxNextPage.Size = new System.Drawing.Size(23, 22);
            this.uxNextPage.Click += new System.EventHandler(this.uxNextPage_Click);
            // 
            // uxDeletePage
            // 
            this.uxDeletePage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxDeletePage.Image = ((System.Drawing.Image)(resources.GetObject("uxDeletePage.Image")));
            this.uxDeletePage.Name = "uxDeletePage";
            this.uxDeletePage.Size = new System.Drawing.Size(23, 22);
            this.uxDeletePage.ToolTipText = "Delete Page";
            this.uxDeletePage.Click += new System.EventHandler(this.uxDeletePage_Click);
            // 
            // uxPagesCount
            // 
            this.uxPagesCount.Enabled = false;
            this.uxPagesCount.Name = "uxPagesCount";
            this.uxPagesCount.Size = new System.Drawing.Size(111, 25);
            this.uxPagesCount.Text = "nombre de pages";
            // 
            // toolStripMenuItem5
            // 
            this.toolStripMenuItem5.Name = "toolStripMenuItem5";
            this.toolStripMenuItem5.Size = new System.Drawing.Size(6, 25);
            // 
            // uxPrint
            // 
            this.uxPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxPrint.Image = ((System.Drawing.Image)(resources.GetObject("uxPrint.Image")));
            this.uxPrint.Name = "uxPrint";
            this.uxPrint.Size = new System.Drawing.Size(23, 22);
            this.uxPrint.Click += new System.EventHandler(this.uxPrint_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // uxZoomIn
            // 
            this.uxZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxZoomIn.Image = ((System.Drawing.Image)(resources.GetObject("uxZoomIn.Image")));
            this.uxZoomIn.Name = "uxZoomIn";
            this.uxZoomIn.Size = new System.Drawing.Size(23, 22);
            this.uxZoomIn.ToolTipText = "Zoom In";
            this.uxZoomIn.Click += new System.EventHandler(this.uxZoomIn_Click);
            // 
            // uxZoomOut
            // 
            this.uxZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.uxZoomOut.Image = ((System.Drawing.Image)(resources.GetObject("uxZoomOut.Image")));
            this.uxZoomOut.Name = "uxZoomOut";
            this.uxZoomOut.Size = new System.Drawing.Size(23, 22);
            this.uxZoomOut.ToolTipText = "ZoomOut";
            this.uxZoomOut.Click += new System.EventHandler(this.uxZoomOut_Click);
            // 
            // toolStripMenuItem2
            // 
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            this.toolStripMenuItem2.Size = new System.Drawing.Size(6, 25);
            // 
            // uxZoomDocument
            // 
            this.uxZoomDocument.Name = "uxZoomDocument";
            this.uxZoomDocument.Size = new System.Drawing.Size(121, 25);
            this.uxZoomDocument.SelectedIndexChanged += new System.EventHandler(this.uxZoomDocument_SelectedIndexChanged);
            // 
            // uxDocumentName
            // 
            this.uxDocumentName.Enabled = false;
            this.uxDocumentName.Name = "uxDocumentName";
            this.uxDocumentName.ReadOnly = true;
            this.uxDocumentName.Size = new System.Drawing.Size(400, 25);
            // 
            // pnlImage
            // 
            this.pnlImage.AutoScroll = true;
            this.pnlImage.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlImage.Location = new System.Drawing.Point(0, 25);
            this.pnlImage.Name = "pnlImage";
            this.pnlImage.Size = new System.Drawing.Size(1077, 604);
            this.pnlImage.TabIndex = 0;
            // 
            // XViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1077, 629);
            this.Controls.Add(this.pnlImage);
            this.Controls.Add(this.uxViewMenu);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "XViewer";
            this.Text = "frmView";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.View_FormClosed);
            this.Load += new System.EventHandler(this.frmView_Load);
            this.SizeChanged += new System.EventHandler(this.XViewer_SizeChanged);
            this.Resize += new System.EventHandler(this.View_Resize);
            this.uxViewMenu.ResumeLayout(false);
            this.uxViewMenu.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Panel pnlImage;
        private System.Windows.Forms.ToolStripButton uxPreviousDocument;
        private System.Windows.Forms.ToolStripButton uxNextDocument;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
        private System.Windows.Forms.ToolStripButton uxFirstDocument;
        private System.Windows.Forms.ToolStripButton uxLastDocument;
        private System.Windows.Forms.ToolStripMenuItem uxPagesCount;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem5;
        private System.Windows.Forms.ToolStripButton uxZoomIn;
        private System.Windows.Forms.ToolStripButton uxZoomOut;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem2;
        private System.Windows.Forms.ToolStripButton uxDeletePage;
        private System.Windows.Forms.ToolStripButton uxNextPage;
        private System.Windows.Forms.ToolStripButton uxPreviousPage;
        private System.Windows.Forms.ToolStripComboBox uxZoomDocument;
        private System.Windows.Forms.ToolStripTextBox uxDocumentName;
        private System.Windows.Forms.ToolStripButton uxDeleteDocument;
        private System.Windows.Forms.ToolStrip uxViewMenu;
        private System.Windows.Forms.ToolStripLabel uxDocumentsCount;
        private System.Windows.Forms.ToolStripButton uxPrint;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Drawing.Printing.PrintDocument printDocument1;
    }
}

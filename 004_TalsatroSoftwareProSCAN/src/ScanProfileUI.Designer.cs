namespace Talsatro.Software.ProSCAN
{
    internal partial class ScanProfileUI
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.pnlOcr = new System.Windows.Forms.Panel();
            this.chkOCRAfterScan = new System.Windows.Forms.CheckBox();
            this.chkVerificationAfterOCR = new System.Windows.Forms.CheckBox();
            this.cboAccountingYear = new System.Windows.Forms.ComboBox();
            this.lblAccountingYear = new System.Windows.Forms.Label();
            this.rbSales = new System.Windows.Forms.RadioButton();
            this.rbPurchases = new System.Windows.Forms.RadioButton();
            this.cmdNext = new System.Windows.Forms.Button();
            this.gbStep1 = new System.Windows.Forms.GroupBox();
            this.gbStep2 = new System.Windows.Forms.GroupBox();
            this.cboScanner = new System.Windows.Forms.ComboBox();
            this.pnlFileSystem = new System.Windows.Forms.Panel();
            this.uxDeleteFile = new System.Windows.Forms.CheckBox();
            this.lbldeletefile = new System.Windows.Forms.Label();
            this.cmdAddFiles = new System.Windows.Forms.Button();
            this.cmdDeleteFileList = new System.Windows.Forms.Button();
            this.lblFileCount = new System.Windows.Forms.Label();
            this.pnlScanner = new System.Windows.Forms.Panel();
            this.cboResolution = new System.Windows.Forms.ComboBox();
            this.lblResolution = new System.Windows.Forms.Label();
            this.chkDuplex = new System.Windows.Forms.CheckBox();
            this.rbFileSystem = new System.Windows.Forms.RadioButton();
            this.rbScanner = new System.Windows.Forms.RadioButton();
            this.gbStep3 = new System.Windows.Forms.GroupBox();
            this.pnlFlatBed = new System.Windows.Forms.Panel();
            this.lblScanCount = new System.Windows.Forms.Label();
            this.cmdAddScan = new System.Windows.Forms.Button();
            this.rbSingleInvoiceMultiPageFlatBed = new System.Windows.Forms.RadioButton();
            this.rbTalsatroStamp = new System.Windows.Forms.RadioButton();
            this.rbMultiInvoiceMultiPage = new System.Windows.Forms.RadioButton();
            this.rbSingleInvoiceMultiPage = new System.Windows.Forms.RadioButton();
            this.rbMultiInvoiceSinglePage = new System.Windows.Forms.RadioButton();
            this.pnlSeparator = new System.Windows.Forms.Panel();
            this.txtBarCode = new System.Windows.Forms.TextBox();
            this.lblSeparator = new System.Windows.Forms.Label();
            this.cboSeparator = new System.Windows.Forms.ComboBox();
            this.pnlOcr.SuspendLayout();
            this.gbStep1.SuspendLayout();
            this.gbStep2.SuspendLayout();
            this.pnlFileSystem.SuspendLayout();
            this.pnlScanner.SuspendLayout();
            this.gbStep3.SuspendLayout();
            this.pnlFlatBed.SuspendLayout();
            this.pnlSeparator.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlOcr
            // 
            this.pnlOcr.Controls.Add(this.chkOCRAfterScan);
            this.pnlOcr.Controls.Add(this.chkVerificationAfterOCR);
            this.pnlOcr.Location = new System.Drawing.Point(5, 64);
            this.pnlOcr.Name = "pnlOcr";
            this.pnlOcr.Size = new System.Drawing.Size(390, 43);
            this.pnlOcr.TabIndex = 5;
            // 
            // chkOCRAfterScan
            // 
            this.chkOCRAfterScan.Location = new System.Drawing.Point(5, 3);
            this.chkOCRAfterScan.Margin = new System.Windows.Forms.Padding(0);
            this.chkOCRAfterScan.Name = "chkOCRAfterScan";
            this.chkOCRAfterScan.Size = new System.Drawing.Size(375, 16);
            this.chkOCRAfterScan.TabIndex = 3;
            this.chkOCRAfterScan.Text = "OCR after Scan";
            this.chkOCRAfterScan.UseVisualStyleBackColor = true;
            this.chkOCRAfterScan.CheckedChanged += new System.EventHandler(this.chkOCRAfterScan_CheckedChanged);
            // 
            // chkVerificationAfterOCR
            // 
            this.chkVerificationAfterOCR.Location = new System.Drawing.Point(5, 24);
            this.chkVerificationAfterOCR.Margin = new System.Windows.Forms.Padding(0);
            this.chkVerificationAfterOCR.Name = "chkVerificationAfterOCR";
            this.chkVerificationAfterOCR.Size = new System.Drawing.Size(288, 16);
            this.chkVerificationAfterOCR.TabIndex = 4;
            this.chkVerificationAfterOCR.Text = "Open input screen after scan";
            this.chkVerificationAfterOCR.UseVisualStyleBackColor = true;
            this.chkVerificationAfterOCR.CheckedChanged += new System.EventHandler(this.chkVerificationAfterOCR_CheckedChanged);
            // 
            // cboAccountingYear
            // 
            this.cboAccountingYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboAccountingYear.FormattingEnabled = true;
            this.cboAccountingYear.Location = new System.Drawing.Point(108, 42);
            this.cboAccountingYear.Name = "cboAccountingYear";
            this.cboAccountingYear.Size = new System.Drawing.Size(159, 21);
            this.cboAccountingYear.TabIndex = 2;
            this.cboAccountingYear.SelectedIndexChanged += new System.EventHandler(this.cboAccountingYear_SelectedIndexChanged);
            // 
            // lblAccountingYear
            // 
            this.lblAccountingYear.AutoSize = true;
            this.lblAccountingYear.Location = new System.Drawing.Point(10, 45);
            this.lblAccountingYear.Name = "lblAccountingYear";
            this.lblAccountingYear.Size = new System.Drawing.Size(72, 13);
            this.lblAccountingYear.TabIndex = 2;
            this.lblAccountingYear.Text = "Account Year";
            // 
            // rbSales
            // 
            this.rbSales.AutoSize = true;
            this.rbSales.Location = new System.Drawing.Point(108, 19);
            this.rbSales.Name = "rbSales";
            this.rbSales.Size = new System.Drawing.Size(57, 17);
            this.rbSales.TabIndex = 1;
            this.rbSales.TabStop = true;
            this.rbSales.Text = "Sale(s)";
            this.rbSales.UseVisualStyleBackColor = true;
            this.rbSales.CheckedChanged += new System.EventHandler(this.rdSales_CheckedChanged);
            // 
            // rbPurchases
            // 
            this.rbPurchases.AutoSize = true;
            this.rbPurchases.Location = new System.Drawing.Point(10, 19);
            this.rbPurchases.Name = "rbPurchases";
            this.rbPurchases.Size = new System.Drawing.Size(81, 17);
            this.rbPurchases.TabIndex = 0;
            this.rbPurchases.TabStop = true;
            this.rbPurchases.Text = "Purchase(s)";
            this.rbPurchases.UseVisualStyleBackColor = true;
            this.rbPurchases.CheckedChanged += new System.EventHandler(this.rbPurchase_CheckedChanged);
            // 
            // cmdNext
            // 
            this.cmdNext.Location = new System.Drawing.Point(335, 413);
            this.cmdNext.Name = "cmdNext";
            this.cmdNext.Size = new System.Drawing.Size(75, 19);
            this.cmdNext.TabIndex = 17;
            this.cmdNext.Text = "Finish";
            this.cmdNext.UseVisualStyleBackColor = true;
            this.cmdNext.Click += new System.EventHandler(this.cmdNext_Click);
            // 
            // gbStep1
            // 
            this.gbStep1.Controls.Add(this.pnlOcr);
            this.gbStep1.Controls.Add(this.rbPurchases);
            this.gbStep1.Controls.Add(this.cboAccountingYear);
            this.gbStep1.Controls.Add(this.rbSales);
            this.gbStep1.Controls.Add(this.lblAccountingYear);
            this.gbStep1.Location = new System.Drawing.Point(4, 2);
            this.gbStep1.Name = "gbStep1";
            this.gbStep1.Size = new System.Drawing.Size(406, 110);
            this.gbStep1.TabIndex = 8;
            this.gbStep1.TabStop = false;
            this.gbStep1.Text = "Types of invoices";
            // 
            // gbStep2
            // 
            this.gbStep2.Controls.Add(this.cboScanner);
            this.gbStep2.Controls.Add(this.pnlFileSystem);
            this.gbStep2.Controls.Add(this.pnlScanner);
            this.gbStep2.Controls.Add(this.rbFileSystem);
            this.gbStep2.Controls.Add(this.rbScanner);
            this.gbStep2.Location = new System.Drawing.Point(4, 112);
            this.gbStep2.Name = "gbStep2";
            this.gbStep2.Size = new System.Drawing.Size(406, 130);
            this.gbStep2.TabIndex = 9;
            this.gbStep2.TabStop = false;
            this.gbStep2.Text = "Sources of the files";
            // 
            // cboScanner
            // 
            this.cboScanner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboScanner.FormattingEnabled = true;
            this.cboScanner.Location = new System.Drawing.Point(108, 17);
            this.cboScanner.Name = "cboScanner";
            this.cboScanner.Size = new System.Drawing.Size(211, 21);
            this.cboScanner.TabIndex = 6;
            this.cboScanner.SelectedIndexChanged += new System.EventHandler(this.cboScanner_SelectedIndexChanged);
            // 
            // pnlFileSystem
            // 
            this.pnlFileSystem.Controls.Add(this.uxDeleteFile);
            this.pnlFileSystem.Controls.Add(this.lbldeletefile);
            this.pnlFileSystem.Controls.Add(this.cmdAddFiles);
            this.pnlFileSystem.Controls.Add(this.cmdDeleteFileList);
            this.pnlFileSystem.Controls.Add(this.lblFileCount);
            this.pnlFileSystem.Location = new System.Drawing.Point(21, 82);
            this.pnlFileSystem.Name = "pnlFileSystem";
            this.pnlFileSystem.Size = new System.Drawing.Size(379, 46);
            this.pnlFileSystem.TabIndex = 11;
            this.pnlFileSystem.Visible = false;
            // 
            // uxDeleteFile
            // 
            this.uxDeleteFile.Location = new System.Drawing.Point(202, 0);
            this.uxDeleteFile.Name = "uxDeleteFile";
            this.uxDeleteFile.Size = new System.Drawing.Size(183, 19);
            this.uxDeleteFile.TabIndex = 13;
            this.uxDeleteFile.Text = "Suppression des fichiers";
            this.uxDeleteFile.UseVisualStyleBackColor = true;
            this.uxDeleteFile.CheckedChanged += new System.EventHandler(this.uxDeleteFile_CheckedChanged);
            // 
            // lbldeletefile
            // 
            this.lbldeletefile.AutoSize = true;
            this.lbldeletefile.Location = new System.Drawing.Point(15, 27);
            this.lbldeletefile.Name = "lbldeletefile";
            this.lbldeletefile.Size = new System.Drawing.Size(38, 13);
            this.lbldeletefile.TabIndex = 12;
            this.lbldeletefile.Text = "File list";
            // 
            // cmdAddFiles
            // 
            this.cmdAddFiles.Location = new System.Drawing.Point(163, 0);
            this.cmdAddFiles.Margin = new System.Windows.Forms.Padding(0);
            this.cmdAddFiles.Name = "cmdAddFiles";
            this.cmdAddFiles.Size = new System.Drawing.Size(30, 19);
            this.cmdAddFiles.TabIndex = 10;
            this.cmdAddFiles.Text = "...";
            this.cmdAddFiles.UseVisualStyleBackColor = true;
            this.cmdAddFiles.Click += new System.EventHandler(this.cmdAddFiles_Click);
            // 
            // cmdDeleteFileList
            // 
            this.cmdDeleteFileList.Location = new System.Drawing.Point(163, 23);
            this.cmdDeleteFileList.Name = "cmdDeleteFileList";
            this.cmdDeleteFileList.Size = new System.Drawing.Size(79, 19);
            this.cmdDeleteFileList.TabIndex = 11;
            this.cmdDeleteFileList.Text = "Delete";
            this.cmdDeleteFileList.UseVisualStyleBackColor = true;
            this.cmdDeleteFileList.Click += new System.EventHandler(this.cmdDeleteFileList_Click);
            // 
            // lblFileCount
            // 
            this.lblFileCount.AutoSize = true;
            this.lblFileCount.Location = new System.Drawing.Point(15, 4);
            this.lblFileCount.Name = "lblFileCount";
            this.lblFileCount.Size = new System.Drawing.Size(84, 13);
            this.lblFileCount.TabIndex = 7;
            this.lblFileCount.Text = "X file(s) selected";
            // 
            // pnlScanner
            // 
            this.pnlScanner.Controls.Add(this.cboResolution);
            this.pnlScanner.Controls.Add(this.lblResolution);
            this.pnlScanner.Controls.Add(this.chkDuplex);
            this.pnlScanner.Location = new System.Drawing.Point(2, 41);
            this.pnlScanner.Name = "pnlScanner";
            this.pnlScanner.Size = new System.Drawing.Size(379, 23);
            this.pnlScanner.TabIndex = 10;
            this.pnlScanner.Visible = false;
            // 
            // cboResolution
            // 
            this.cboResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboResolution.FormattingEnabled = true;
            this.cboResolution.Location = new System.Drawing.Point(106, 0);
            this.cboResolution.Name = "cboResolution";
            this.cboResolution.Size = new System.Drawing.Size(59, 21);
            this.cboResolution.TabIndex = 7;
            this.cboResolution.SelectedIndexChanged += new System.EventHandler(this.cboResolution_SelectedIndexChanged);
            // 
            // lblResolution
            // 
            this.lblResolution.AutoSize = true;
            this.lblResolution.Location = new System.Drawing.Point(8, 3);
            this.lblResolution.Name = "lblResolution";
            this.lblResolution.Size = new System.Drawing.Size(57, 13);
            this.lblResolution.TabIndex = 11;
            this.lblResolution.Text = "Resolution";
            // 
            // chkDuplex
            // 
            this.chkDuplex.Location = new System.Drawing.Point(179, 2);
            this.chkDuplex.Name = "chkDuplex";
            this.chkDuplex.Size = new System.Drawing.Size(216, 19);
            this.chkDuplex.TabIndex = 8;
            this.chkDuplex.Text = "Duplex";
            this.chkDuplex.UseVisualStyleBackColor = true;
            this.chkDuplex.CheckedChanged += new System.EventHandler(this.chkDuplex_CheckedChanged);
            // 
            // rbFileSystem
            // 
            this.rbFileSystem.AutoSize = true;
            this.rbFileSystem.Location = new System.Drawing.Point(10, 65);
            this.rbFileSystem.Name = "rbFileSystem";
            this.rbFileSystem.Size = new System.Drawing.Size(76, 17);
            this.rbFileSystem.TabIndex = 9;
            this.rbFileSystem.TabStop = true;
            this.rbFileSystem.Text = "File system";
            this.rbFileSystem.UseVisualStyleBackColor = true;
            this.rbFileSystem.CheckedChanged += new System.EventHandler(this.rbFileSystem_CheckedChanged);
            // 
            // rbScanner
            // 
            this.rbScanner.AutoSize = true;
            this.rbScanner.Location = new System.Drawing.Point(10, 18);
            this.rbScanner.Name = "rbScanner";
            this.rbScanner.Size = new System.Drawing.Size(65, 17);
            this.rbScanner.TabIndex = 5;
            this.rbScanner.TabStop = true;
            this.rbScanner.Text = "Scanner";
            this.rbScanner.UseVisualStyleBackColor = true;
            this.rbScanner.CheckedChanged += new System.EventHandler(this.rbScanner_CheckedChanged);
            // 
            // gbStep3
            // 
            this.gbStep3.Controls.Add(this.pnlFlatBed);
            this.gbStep3.Controls.Add(this.rbSingleInvoiceMultiPageFlatBed);
            this.gbStep3.Controls.Add(this.rbTalsatroStamp);
            this.gbStep3.Controls.Add(this.rbMultiInvoiceMultiPage);
            this.gbStep3.Controls.Add(this.rbSingleInvoiceMultiPage);
            this.gbStep3.Controls.Add(this.rbMultiInvoiceSinglePage);
            this.gbStep3.Controls.Add(this.pnlSeparator);
            this.gbStep3.Location = new System.Drawing.Point(4, 242);
            this.gbStep3.Name = "gbStep3";
            this.gbStep3.Size = new System.Drawing.Size(406, 165);
            this.gbStep3.TabIndex = 0;
            this.gbStep3.TabStop = false;
            this.gbStep3.Text = "Types of documents";
            // 
            // pnlFlatBed
            // 
            this.pnlFlatBed.Controls.Add(this.lblScanCount);
            this.pnlFlatBed.Controls.Add(this.cmdAddScan);
            this.pnlFlatBed.Location = new System.Drawing.Point(60, 137);
            this.pnlFlatBed.Name = "pnlFlatBed";
            this.pnlFlatBed.Size = new System.Drawing.Size(259, 28);
            this.pnlFlatBed.TabIndex = 22;
            // 
            // lblScanCount
            // 
            this.lblScanCount.AutoSize = true;
            this.lblScanCount.Location = new System.Drawing.Point(15, 4);
            this.lblScanCount.Name = "lblScanCount";
            this.lblScanCount.Size = new System.Drawing.Size(94, 13);
            this.lblScanCount.TabIndex = 20;
            this.lblScanCount.Text = "X scan(s) selected";
            this.lblScanCount.Visible = false;
            // 
            // cmdAddScan
            // 
            this.cmdAddScan.Location = new System.Drawing.Point(167, 1);
            this.cmdAddScan.Margin = new System.Windows.Forms.Padding(0);
            this.cmdAddScan.Name = "cmdAddScan";
            this.cmdAddScan.Size = new System.Drawing.Size(75, 19);
            this.cmdAddScan.TabIndex = 21;
            this.cmdAddScan.Text = "Scan Page";
            this.cmdAddScan.UseVisualStyleBackColor = true;
            this.cmdAddScan.Visible = false;
            this.cmdAddScan.Click += new System.EventHandler(this.cmdAddScan_Click);
            // 
            // rbSingleInvoiceMultiPageFlatBed
            // 
            this.rbSingleInvoiceMultiPageFlatBed.AutoSize = true;
            this.rbSingleInvoiceMultiPageFlatBed.Location = new System.Drawing.Point(10, 131);
            this.rbSingleInvoiceMultiPageFlatBed.Name = "rbSingleInvoiceMultiPageFlatBed";
            this.rbSingleInvoiceMultiPageFlatBed.Size = new System.Drawing.Size(181, 17);
            this.rbSingleInvoiceMultiPageFlatBed.TabIndex = 19;
            this.rbSingleInvoiceMultiPageFlatBed.TabStop = true;
            this.rbSingleInvoiceMultiPageFlatBed.Text = "Single Invoice MultiPage FlatBed";
            this.rbSingleInvoiceMultiPageFlatBed.UseVisualStyleBackColor = true;
            this.rbSingleInvoiceMultiPageFlatBed.CheckedChanged += new System.EventHandler(this.rbSingleInvoiceMultiPageFlatBed_CheckedChanged);
            // 
            // rbTalsatroStamp
            // 
            this.rbTalsatroStamp.AutoSize = true;
            this.rbTalsatroStamp.Location = new System.Drawing.Point(10, 19);
            this.rbTalsatroStamp.Name = "rbTalsatroStamp";
            this.rbTalsatroStamp.Size = new System.Drawing.Size(131, 17);
            this.rbTalsatroStamp.TabIndex = 15;
            this.rbTalsatroStamp.TabStop = true;
            this.rbTalsatroStamp.Text = "Talsatro Stamp Mode";
            this.rbTalsatroStamp.UseVisualStyleBackColor = true;
            this.rbTalsatroStamp.CheckedChanged += new System.EventHandler(this.rbTalsatroStamp_CheckedChanged);
            // 
            // rbMultiInvoiceMultiPage
            // 
            this.rbMultiInvoiceMultiPage.AutoSize = true;
            this.rbMultiInvoiceMultiPage.Location = new System.Drawing.Point(10, 76);
            this.rbMultiInvoiceMultiPage.Name = "rbMultiInvoiceMultiPage";
            this.rbMultiInvoiceMultiPage.Size = new System.Drawing.Size(146, 17);
            this.rbMultiInvoiceMultiPage.TabIndex = 14;
            this.rbMultiInvoiceMultiPage.TabStop = true;
            this.rbMultiInvoiceMultiPage.Text = "Multi Invoices multi pages";
            this.rbMultiInvoiceMultiPage.UseVisualStyleBackColor = true;
            this.rbMultiInvoiceMultiPage.CheckedChanged += new System.EventHandler(this.rbMultiInvoiceMultiPage_CheckedChanged);
            // 
            // rbSingleInvoiceMultiPage
            // 
            this.rbSingleInvoiceMultiPage.AutoSize = true;
            this.rbSingleInvoiceMultiPage.Location = new System.Drawing.Point(10, 57);
            this.rbSingleInvoiceMultiPage.Name = "rbSingleInvoiceMultiPage";
            this.rbSingleInvoiceMultiPage.Size = new System.Drawing.Size(147, 17);
            this.rbSingleInvoiceMultiPage.TabIndex = 13;
            this.rbSingleInvoiceMultiPage.TabStop = true;
            this.rbSingleInvoiceMultiPage.Text = "Single invoice multi pages";
            this.rbSingleInvoiceMultiPage.UseVisualStyleBackColor = true;
            this.rbSingleInvoiceMultiPage.CheckedChanged += new System.EventHandler(this.rbSingleInvoiceMultiPage_CheckedChanged);
            // 
            // rbMultiInvoiceSinglePage
            // 
            this.rbMultiInvoiceSinglePage.AutoSize = true;
            this.rbMultiInvoiceSinglePage.Location = new System.Drawing.Point(10, 38);
            this.rbMultiInvoiceSinglePage.Name = "rbMultiInvoiceSinglePage";
            this.rbMultiInvoiceSinglePage.Size = new System.Drawing.Size(146, 17);
            this.rbMultiInvoiceSinglePage.TabIndex = 12;
            this.rbMultiInvoiceSinglePage.TabStop = true;
            this.rbMultiInvoiceSinglePage.Text = "Multi invoices single page";
            this.rbMultiInvoiceSinglePage.UseVisualStyleBackColor = true;
            this.rbMultiInvoiceSinglePage.CheckedChanged += new System.EventHandler(this.rbMultiInvoiceSinglePage_CheckedChanged);
            // 
            // pnlSeparator
            // 
            this.pnlSeparator.Controls.Add(this.txtBarCode);
            this.pnlSeparator.Controls.Add(this.lblSeparator);
            this.pnlSeparator.Controls.Add(this.cboSeparator);
            this.pnlSeparator.Location = new System.Drawing.Point(21, 93);
            this.pnlSeparator.Name = "pnlSeparator";
            this.pnlSeparator.Size = new System.Drawing.Size(363, 32);
            this.pnlSeparator.TabIndex = 9;
            this.pnlSeparator.Visible = false;
            // 
            // txtBarCode
            // 
            this.txtBarCode.Location = new System.Drawing.Point(260, 6);
            this.txtBarCode.Name = "txtBarCode";
            this.txtBarCode.Size = new System.Drawing.Size(100, 20);
            this.txtBarCode.TabIndex = 16;
            this.txtBarCode.Visible = false;
            this.txtBarCode.TextChanged += new System.EventHandler(this.txtBarCode_TextChanged);
            // 
            // lblSeparator
            // 
            this.lblSeparator.AutoSize = true;
            this.lblSeparator.Location = new System.Drawing.Point(3, 9);
            this.lblSeparator.Name = "lblSeparator";
            this.lblSeparator.Size = new System.Drawing.Size(81, 13);
            this.lblSeparator.TabIndex = 4;
            this.lblSeparator.Text = "Page Separator";
            // 
            // cboSeparator
            // 
            this.cboSeparator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboSeparator.FormattingEnabled = true;
            this.cboSeparator.Location = new System.Drawing.Point(134, 6);
            this.cboSeparator.Name = "cboSeparator";
            this.cboSeparator.Size = new System.Drawing.Size(121, 21);
            this.cboSeparator.TabIndex = 15;
            this.cboSeparator.SelectedIndexChanged += new System.EventHandler(this.cboSeparator_SelectedIndexChanged);
            // 
            // ScanProfileUI
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(416, 437);
            this.Controls.Add(this.gbStep3);
            this.Controls.Add(this.gbStep2);
            this.Controls.Add(this.gbStep1);
            this.Controls.Add(this.cmdNext);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ScanProfileUI";
            this.ShowInTaskbar = false;
            this.Text = "ProSCAN Parameters";
            this.Load += new System.EventHandler(this.ScanProfileUI_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.ScanProfileUI_FormClosing);
            this.pnlOcr.ResumeLayout(false);
            this.gbStep1.ResumeLayout(false);
            this.gbStep1.PerformLayout();
            this.gbStep2.ResumeLayout(false);
            this.gbStep2.PerformLayout();
            this.pnlFileSystem.ResumeLayout(false);
            this.pnlFileSystem.PerformLayout();
            this.pnlScanner.ResumeLayout(false);
            this.pnlScanner.PerformLayout();
            this.gbStep3.ResumeLayout(false);
            this.gbStep3.PerformLayout();
            this.pnlFlatBed.ResumeLayout(false);
            this.pnlFlatBed.PerformLayout();
            this.pnlSeparator.ResumeLayout(false);
            this.pnlSeparator.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.RadioButton rbSales;
        private System.Windows.Forms.ComboBox cboAccountingYear;
        private System.Windows.Forms.Label lblAccountingYear;
        private System.Windows.Forms.CheckBox chkOCRAfterScan;
        private System.Windows.Forms.CheckBox chkVerificationAfterOCR;
        private System.Windows.Forms.Button cmdNext;
        private System.Windows.Forms.RadioButton rbPurchases;
        private System.Windows.Forms.Panel pnlOcr;
        private System.Windows.Forms.GroupBox gbStep1;
        private System.Windows.Forms.GroupBox gbStep2;
        private System.Windows.Forms.GroupBox gbStep3;
        private System.Windows.Forms.ComboBox cboScanner;
        private System.Windows.Forms.Panel pnlFileSystem;
        private System.Windows.Forms.Button cmdAddFiles;
        private System.Windows.Forms.Button cmdDeleteFileList;
        private System.Windows.Forms.Label lblFileCount;
        private System.Windows.Forms.Panel pnlScanner;
        private System.Windows.Forms.ComboBox cboResolution;
        private System.Windows.Forms.Label lblResolution;
        private System.Windows.Forms.CheckBox chkDuplex;
        private System.Windows.Forms.RadioButton rbFileSystem;
        private System.Windows.Forms.RadioButton rbScanner;
        private System.Windows.Forms.Panel pnlSeparator;
        private System.Windows.Forms.Label lblSeparator;
        private System.Windows.Forms.ComboBox cboSeparator;
        private System.Windows.Forms.RadioButton rbMultiInvoiceMultiPage;
        private System.Windows.Forms.RadioButton rbSingleInvoiceMultiPage;
        private System.Windows.Forms.RadioButton rbMultiInvoiceSinglePage;
        private System.Windows.Forms.TextBox txtBarCode;
        private System.Windows.Forms.RadioButton rbTalsatroStamp;
        private System.Windows.Forms.Label lbldeletefile;
        private System.Windows.Forms.Button cmdAddScan;
        private System.Windows.Forms.Label lblScanCount;
        private System.Windows.Forms.RadioButton rbSingleInvoiceMultiPageFlatBed;
        private System.Windows.Forms.Panel pnlFlatBed;
        private System.Windows.Forms.CheckBox uxDeleteFile;
    }
}

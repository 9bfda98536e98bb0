namespace Weldetec.Software.CalleNo.UI
{
    partial class frmValidationWizardParamPg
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

        private void InitializeComponent()
        {
            this.uxNone = new DevExpress.XtraEditors.SimpleButton();
            this.uxAll = new DevExpress.XtraEditors.SimpleButton();
            this.panelControl1 = new DevExpress.XtraEditors.PanelControl();
            this.uxCustSuppGrp = new DevExpress.XtraEditors.GroupControl();
            this.uxCustSuppMerge = new DevExpress.XtraEditors.CheckEdit();
            this.uxCustomers = new DevExpress.XtraEditors.CheckEdit();
            this.uxSuppliers = new DevExpress.XtraEditors.CheckEdit();
            this.uxPeriods = new DevExpress.XtraEditors.CheckEdit();
            this.uxJournals = new DevExpress.XtraEditors.CheckEdit();
            this.uxDueDates = new DevExpress.XtraEditors.CheckEdit();
            this.uxVATCodes = new DevExpress.XtraEditors.CheckEdit();
            this.uxGeneralAccount = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl1)).BeginInit();
            this.panelControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.uxCustSuppGrp)).BeginInit();
            this.uxCustSuppGrp.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.uxCustSuppMerge.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxCustomers.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxSuppliers.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxPeriods.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxJournals.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxDueDates.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxVATCodes.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxGeneralAccount.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // uxNone
            // 
            this.uxNone.Location = new System.Drawing.Point(351, 41);
            this.uxNone.Name = "uxNone";
            this.uxNone.Size = new System.Drawing.Size(75, 23);
            this.uxNone.TabIndex = 12;
            this.uxNone.Text = "None";
            this.uxNone.Click += new System.EventHandler(this.uxNone_Click);
            // 
            // uxAll
            // 
            this.uxAll.Location = new System.Drawing.Point(351, 12);
            this.uxAll.Name = "uxAll";
            this.uxAll.Size = new System.Drawing.Size(75, 23);
            this.uxAll.TabIndex = 11;
            this.uxAll.Text = "All";
            this.uxAll.Click += new System.EventHandler(this.uxAll_Click);
            // 
            // panelControl1
            // 
            this.panelControl1.Controls.Add(this.uxCustSuppGrp);
            this.panelControl1.Controls.Add(this.uxPeriods);
            this.panelControl1.Controls.Add(this.uxJournals);
            this.panelControl1.Controls.Add(this.uxDueDates);
            this.panelControl1.Controls.Add(this.uxVATCodes);
            this.panelControl1.Controls.Add(this.uxGeneralAccount);
            this.panelControl1.Location = new System.Drawing.Point(2, 0);
            this.panelControl1.Name = "panelControl1";
            this.panelControl1.Size = new System.Drawing.Size(343, 199);
            this.panelControl1.TabIndex = 13;
            // 
            // uxCustSuppGrp
            // 
            this.uxCustSuppGrp.Controls.Add(this.uxCustSuppMerge);
            this.uxCustSuppGrp.Controls.Add(this.uxCustomers);
            this.uxCustSuppGrp.Controls.Add(this.uxSuppliers);
            this.uxCustSuppGrp.Location = new System.Drawing.Point(17, 17);
            this.uxCustSuppGrp.Name = "uxCustSuppGrp";
            this.uxCustSuppGrp.Size = new System.Drawing.Size(309, 91);
            this.uxCustSuppGrp.TabIndex = 7;
            this.uxCustSuppGrp.Text = "Customers/Suppliers";
            // 
            // uxCustSuppMerge
            // 
            this.uxCustSuppMerge.Location = new System.Drawing.Point(5, 59);
            this.uxCustSuppMerge.Name = "uxCustSuppMerge";
            this.uxCustSuppMerge.Properties.Caption = "Merge customer and supplier with the same reference";
            this.uxCustSuppMerge.Size = new System.Drawing.Size(299, 19);
            this.uxCustSuppMerge.TabIndex = 2;
            // 
            // uxCustomers
            // 
            this.uxCustomers.Location = new System.Drawing.Point(5, 34);
            this.uxCustomers.Name = "uxCustomers";
            this.uxCustomers.Properties.Caption = "Customers";
            this.uxCustomers.Size = new System.Drawing.Size(75, 19);
            this.uxCustomers.TabIndex = 0;
            // 
            // uxSuppliers
            // 
            this.uxSuppliers.Location = new System.Drawing.Point(154, 34);
            this.uxSuppliers.Name = "uxSuppliers";
            this.uxSuppliers.Properties.Caption = "Suppliers";
            this.uxSuppliers.Size = new System.Drawing.Size(75, 19);
            this.uxSuppliers.TabIndex = 1;
            // 
            // uxPeriods
            // 
            this.uxPeriods.Location = new System.Drawing.Point(171, 144);
            this.uxPeriods.Name = "uxPeriods";
            this.uxPeriods.Properties.Caption = "Periods";
            this.uxPeriods.Size = new System.Drawing.Size(119, 19);
            this.uxPeriods.TabIndex = 6;
            // 
            // uxJournals
            // 
            this.uxJournals.Location = new System.Drawing.Point(171, 119);
            this.uxJournals.Name = "uxJournals";
            this.uxJournals.Properties.Caption = "Journals";
            this.uxJournals.Size = new System.Drawing.Size(119, 19);
            this.uxJournals.TabIndex = 5;
            // 
            // uxDueDates
            // 
            this.uxDueDates.Location = new System.Drawing.Point(15, 169);
            this.uxDueDates.Name = "uxDueDates";
            this.uxDueDates.Properties.Caption = "Due dates";
            this.uxDueDates.Size = new System.Drawing.Size(119, 19);
            this.uxDueDates.TabIndex = 4;
            // 
            // uxVATCodes
            // 
            this.uxVATCodes.Location = new System.Drawing.Point(15, 144);
            this.uxVATCodes.Name = "uxVATCodes";
            this.uxVATCodes.Properties.Caption = "VAT Codes";
            this.uxVATCodes.Size = new System.Drawing.Size(119, 19);
            this.uxVATCodes.TabIndex = 3;
            // 
            // uxGeneralAccount
            // 
            this.uxGeneralAccount.Location = new System.Drawing.Point(15, 119);
            this.uxGeneralAccount.Name = "uxGeneralAccount";
            this.uxGeneralAccount.Properties.Caption = "General accounts";
            this.uxGeneralAccount.Size = new System.Drawing.Size(119, 19);
            this.uxGeneralAccount.TabIndex = 2;
            // 
            // frmValidationWizardParamPg
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(432, 213);
            this.Controls.Add(this.panelControl1);
            this.Controls.Add(this.uxNone);
            this.Controls.Add(this.uxAll);
            this.Name = "frmValidationWizardParamPg";
            this.Text = "Validation parameters";
            this.Load += new System.EventHandler(this.frmValidationWizardParamPg_Load);
            ((System.ComponentModel.ISupportInitialize)(this.panelControl1)).EndInit();
            this.panelControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.uxCustSuppGrp)).EndInit();
            this.uxCustSuppGrp.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.uxCustSuppMerge.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxCustomers.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxSuppliers.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxPeriods.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxJournals.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxDueDates.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxVATCodes.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uxGeneralAccount.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        private DevExpress.XtraEditors.SimpleButton uxNone;
        private DevExpress.XtraEditors.SimpleButton uxAll;
        private DevExpress.XtraEditors.PanelControl panelControl1;
        private DevExpress.XtraEditors.GroupControl uxCustSuppGrp;
        private DevExpress.XtraEditors.CheckEdit uxCustSuppMerge;
        private DevExpress.XtraEditors.CheckEdit uxCustomers;
        private DevExpress.XtraEditors.CheckEdit uxSuppliers;
        private DevExpress.XtraEditors.CheckEdit uxPeriods;
        private DevExpress.XtraEditors.CheckEdit uxJournals;
        private DevExpress.XtraEditors.CheckEdit uxDueDates;
        private DevExpress.XtraEditors.CheckEdit uxVATCodes;
        private DevExpress.XtraEditors.CheckEdit uxGeneralAccount;
    }
}

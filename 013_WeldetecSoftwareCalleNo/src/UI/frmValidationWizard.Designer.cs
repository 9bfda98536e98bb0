namespace Weldetec.Software.CalleNo.UI
{
    partial class frmValidationWizard
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmValidationWizard));
            this.wizardControl1 = new DevExpress.XtraWizard.WizardControl();
            this.welcomeWizardPage1 = new DevExpress.XtraWizard.WelcomeWizardPage();
            this.wizardGridCustomersPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardFinishPg = new DevExpress.XtraWizard.CompletionWizardPage();
            this.wizardParamPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardGridSuppliersPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardGridCustSuppPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardGridGeneralsPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardGridVATCodesPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardGridDueDatesPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardGridPeriodsPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardGridJournalsPg = new DevExpress.XtraWizard.WizardPage();
            this.wizardGridDefaultParametersPg = new DevExpress.XtraWizard.WizardPage();
            ((System.ComponentModel.ISupportInitialize)(this.wizardControl1)).BeginInit();
            this.wizardControl1.SuspendLayout();
            this.SuspendLayout();
            // 
            // wizardControl1
            // 
            this.wizardControl1.Controls.Add(this.welcomeWizardPage1);
            this.wizardControl1.Controls.Add(this.wizardGridCustomersPg);
            this.wizardControl1.Controls.Add(this.wizardFinishPg);
            this.wizardControl1.Controls.Add(this.wizardParamPg);
            this.wizardControl1.Controls.Add(this.wizardGridSuppliersPg);
            this.wizardControl1.Controls.Add(this.wizardGridCustSuppPg);
            this.wizardControl1.Controls.Add(this.wizardGridGeneralsPg);
            this.wizardControl1.Controls.Add(this.wizardGridVATCodesPg);
            this.wizardControl1.Controls.Add(this.wizardGridDueDatesPg);
            this.wizardControl1.Controls.Add(this.wizardGridPeriodsPg);
            this.wizardControl1.Controls.Add(this.wizardGridJournalsPg);
            this.wizardControl1.Controls.Add(this.wizardGridDefaultParametersPg);
            resources.ApplyResources(this.wizardControl1, "wizardControl1");
            this.wizardControl1.Image = ((System.Drawing.Image)(resources.GetObject("wizardControl1.Image")));
            this.wizardControl1.Name = "wizardControl1";
            this.wizardControl1.Pages.AddRange(new DevExpress.XtraWizard.BaseWizardPage[] {
            this.welcomeWizardPage1,
            this.wizardParamPg,
            this.wizardGridCustomersPg,
            this.wizardGridSuppliersPg,
            this.wizardGridCustSuppPg,
            this.wizardGridGeneralsPg,
            this.wizardGridVATCodesPg,
            this.wizardGridJournalsPg,
            this.wizardGridDueDatesPg,
            this.wizardGridPeriodsPg,
            this.wizardGridDefaultParametersPg,
            this.wizardFinishPg});
            this.wizardControl1.FinishClick += new System.ComponentModel.CancelEventHandler(this.wizardControl1_FinishClick);
            this.wizardControl1.NextClick += new DevExpress.XtraWizard.WizardCommandButtonClickEventHandler(this.wizardControl1_NextClick);
            // 
            // welcomeWizardPage1
            // 
            resources.ApplyResources(this.welcomeWizardPage1, "welcomeWizardPage1");
            this.welcomeWizardPage1.Name = "welcomeWizardPage1";
            // 
            // wizardGridCustomersPg
            // 
            resources.ApplyResources(this.wizardGridCustomersPg, "wizardGridCustomersPg");
            this.wizardGridCustomersPg.Name = "wizardGridCustomersPg";
            this.wizardGridCustomersPg.PageCommit += new System.EventHandler(this.wizardGridCustomersPg_PageCommit);
            this.wizardGridCustomersPg.Click += new System.EventHandler(this.wizardPageWelcom_Click);
            // 
            // wizardFinishPg
            // 
            this.wizardFinishPg.Name = "wizardFinishPg";
            resources.ApplyResources(this.wizardFinishPg, "wizardFinishPg");
            // 
            // wizardParamPg
            // 
            resources.ApplyResources(this.wizardParamPg, "wizardParamPg");
            this.wizardParamPg.Name = "wizardParamPg";
            this.wizardParamPg.PageCommit += new System.EventHandler(this.wizardParamPg_PageCommit);
            this.wizardParamPg.PageValidating += new DevExpress.XtraWizard.WizardPageValidatingEventHandler(this.wizardParamPg_PageValidating);
            // 
            // wizardGridSuppliersPg
            // 
            resources.ApplyResources(this.wizardGridSuppliersPg, "wizardGridSuppliersPg");
            this.wizardGridSuppliersPg.Name = "wizardGridSuppliersPg";
            this.wizardGridSuppliersPg.PageCommit += new System.EventHandler(this.wizardGridSuppliersPg_PageCommit);
            // 
            // wizardGridCustSuppPg
            // 
            resources.ApplyResources(this.wizardGridCustSuppPg, "wizardGridCustSuppPg");
            this.wizardGridCustSuppPg.Name = "wizardGridCustSuppPg";
            this.wizardGridCustSuppPg.PageCommit += new System.EventHandler(this.wizardGridCustSuppPg_PageCommit);
            // 
            // wizardGridGeneralsPg
            // 
            resources.ApplyResources(this.wizardGridGeneralsPg, "wizardGridGeneralsPg");
            this.wizardGridGeneralsPg.Name = "wizardGridGeneralsPg";
            this.wizardGridGeneralsPg.PageCommit += new System.EventHandler(this.wizardGridGeneralsPg_PageCommit);
            // 
            // wizardGridVATCodesPg
            // 
            resources.ApplyResources(this.wizardGridVATCodesPg, "wizardGridVATCodesPg");
            this.wizardGridVATCodesPg.Name = "wizardGridVATCodesPg";
            this.wizardGridVATCodesPg.PageCommit += new System.EventHandler(this.wizardGridVATCodesPg_PageCommit);
            // 
            // wizardGridDueDatesPg
            // 
            resources.ApplyResources(this.wizardGridDueDatesPg, "wizardGridDueDatesPg");
            this.wizardGridDueDatesPg.Name = "wizardGridDueDatesPg";
            this.wizardGridDueDatesPg.PageCommit += new System.EventHandler(this.wizardGridDueDatesPg_PageCommit);
            // 
            // wizardGridPeriodsPg
            // 
            resources.ApplyResources(this.wizardGridPeriodsPg, "wizardGridPeriodsPg");
            this.wizardGridPeriodsPg.Name = "wizardGridPeriodsPg";
            this.wizardGridPeriodsPg.PageCommit += new System.EventHandler(this.wizardGridPeriodsPg_PageCommit);
            // 
            // wizardGridJournalsPg
            // 
            this.wizardGridJournalsPg.Name = "wizardGridJournalsPg";
            resources.ApplyResources(this.wizardGridJournalsPg, "wizardGridJournalsPg");
            this.wizardGridJournalsPg.PageCommit += new System.EventHandler(this.wizardGridJournalsPg_PageCommit);
            // 
            // wizardGridDefaultParametersPg
            // 
            this.wizardGridDefaultParametersPg.Name = "wizardGridDefaultParametersPg";
            resources.ApplyResources(this.wizardGridDefaultParametersPg, "wizardGridDefaultParametersPg");
            // 
            // frmValidationWizard
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.wizardControl1);
            this.Name = "frmValidationWizard";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmValidationWizard_FormClosing);
            ((System.ComponentModel.ISupportInitialize)(this.wizardControl1)).EndInit();
            this.wizardControl1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraWizard.WizardControl wizardControl1;
        private DevExpress.XtraWizard.WelcomeWizardPage welcomeWizardPage1;
        private DevExpress.XtraWizard.WizardPage wizardGridCustomersPg;
        private DevExpress.XtraWizard.CompletionWizardPage wizardFinishPg;
        private DevExpress.XtraWizard.WizardPage wizardParamPg;
        private DevExpress.XtraWizard.WizardPage wizardGridSuppliersPg;
        private DevExpress.XtraWizard.WizardPage wizardGridCustSuppPg;
        private DevExpress.XtraWizard.WizardPage wizardGridGeneralsPg;
        private DevExpress.XtraWizard.WizardPage wizardGridVATCodesPg;
        private DevExpress.XtraWizard.WizardPage wizardGridDueDatesPg;
        private DevExpress.XtraWizard.WizardPage wizardGridPeriodsPg;
        private DevExpress.XtraWizard.WizardPage wizardGridJournalsPg;
        private DevExpress.XtraWizard.WizardPage wizardGridDefaultParametersPg;
    }
}

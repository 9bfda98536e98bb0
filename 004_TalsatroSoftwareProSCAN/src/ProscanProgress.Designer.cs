using System.Windows.Forms;
namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// The class displays progress on the scanning.
    /// </summary>
    public partial class ProscanProgress
    {
        // Required designer variable.
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        /// <summary>
        /// Initialize the components.
        /// Required method for Designer support - do not modify.
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblProgress = new System.Windows.Forms.Label();
            this.lbProscanProgress = new System.Windows.Forms.ListBox();
            this.pbProscanProgresss = new System.Windows.Forms.ProgressBar();
            this.lblProscanProgress = new System.Windows.Forms.Label();
            this.btClose = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // lblProgress
            // 
            this.lblProgress.AutoSize = true;
            this.lblProgress.Location = new System.Drawing.Point(12, 23);
            this.lblProgress.Name = "lblProgress";
            this.lblProgress.Size = new System.Drawing.Size(0, 13);
            this.lblProgress.TabIndex = 0;
            // 
            // lbProscanProgress
            // 
            this.lbProscanProgress.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.lbProscanProgress.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbProscanProgress.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lbProscanProgress.FormattingEnabled = true;
            this.lbProscanProgress.HorizontalScrollbar = true;
            this.lbProscanProgress.Location = new System.Drawing.Point(24, 85);
            this.lbProscanProgress.Name = "lbProscanProgress";
            this.lbProscanProgress.Size = new System.Drawing.Size(291, 134);
            this.lbProscanProgress.TabIndex = 2;
            // 
            // pbProscanProgresss
            // 
            this.pbProscanProgresss.Location = new System.Drawing.Point(23, 41);
            this.pbProscanProgresss.Name = "pbProscanProgresss";
            this.pbProscanProgresss.Size = new System.Drawing.Size(291, 23);
            this.pbProscanProgresss.TabIndex = 3;
            // 
            // lblProscanProgress
            // 
            this.lblProscanProgress.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProscanProgress.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lblProscanProgress.Location = new System.Drawing.Point(21, 9);
            this.lblProscanProgress.Name = "lblProscanProgress";
            this.lblProscanProgress.Size = new System.Drawing.Size(288, 13);
            this.lblProscanProgress.TabIndex = 5;
            this.lblProscanProgress.Text = "label1";
            // 
            // btClose
            // 
            this.btClose.Location = new System.Drawing.Point(241, 234);
            this.btClose.Name = "btClose";
            this.btClose.Size = new System.Drawing.Size(74, 22);
            this.btClose.TabIndex = 6;
            this.btClose.Text = "Close";
            this.btClose.UseVisualStyleBackColor = true;
            this.btClose.Visible = false;
            this.btClose.Click += new System.EventHandler(this.btClose_Click);
            // 
            // ProscanProgress
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(342, 268);
            this.ControlBox = false;
            this.Controls.Add(this.btClose);
            this.Controls.Add(this.lblProscanProgress);
            this.Controls.Add(this.pbProscanProgresss);
            this.Controls.Add(this.lbProscanProgress);
            this.Controls.Add(this.lblProgress);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "ProscanProgress";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "ProscanProgress";
            this.ResumeLayout(false);
            this.PerformLayout();

        }


        private Label lblProgress;
        private ListBox lbProscanProgress;
        private ProgressBar pbProscanProgresss;
        private Label lblProscanProgress;
        private Button btClose;

    }
}

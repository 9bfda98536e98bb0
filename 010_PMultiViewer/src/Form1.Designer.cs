namespace PMultiViewer
{
    partial class Form1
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
            this.components = new System.ComponentModel.Container();
            this.scrollPictureBox1 = new PELMEVEL.Lib.Controls.ScrollPictureBox(this.components);
            this.SuspendLayout();
            // 
            // scrollPictureBox1
            // 
            this.scrollPictureBox1.AutoScroll = true;
            this.scrollPictureBox1.CentreImage = false;
            this.scrollPictureBox1.CurImageFilePath = "";
            this.scrollPictureBox1.CurrentZoomValue = 100;
            this.scrollPictureBox1.DocumentPages = null;
            this.scrollPictureBox1.EngineType = PELMEVEL.Wrapper.Defines.OcrEngineType.TorlatixFineReaderEngine;
            this.scrollPictureBox1.FieldMgr = null;
            this.scrollPictureBox1.Image = null;
            this.scrollPictureBox1.ImageFile = "";
            this.scrollPictureBox1.Location = new System.Drawing.Point(26, 27);
            this.scrollPictureBox1.Name = "scrollPictureBox1";
            this.scrollPictureBox1.Size = new System.Drawing.Size(208, 68);
            this.scrollPictureBox1.TabIndex = 0;
            this.scrollPictureBox1.Table = null;
            this.scrollPictureBox1.TemporaryRectangleFillColor = System.Drawing.Color.Empty;
            this.scrollPictureBox1.TemporaryRectangleOutlineColor = System.Drawing.Color.Empty;
            this.scrollPictureBox1.Text = "scrollPictureBox1";
            this.scrollPictureBox1.ZoomCount = 0;
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 262);
            this.Controls.Add(this.scrollPictureBox1);
            this.Name = "Form1";
            this.Text = "Form1";
            this.ResumeLayout(false);

        }

        private PELMEVEL.Lib.Controls.ScrollPictureBox scrollPictureBox1;

        #endregion
    }
}

/*
 * Shows a list of file paths, supplied through AddFile, one at a time: image files, including
 * multi-frame ones, appear in a scrolling picture box, while PDFs and other documents are opened
 * in the program the shell associates with them. Toolbar handlers move m_nIndex or m_nCurrentPage
 * and then call LoadPictureFromFile, which clamps the index, classifies the path through
 * GetFileType, shows or launches the file, and ends in UpdateControl to set which buttons are
 * enabled. Window position, size and picture zoom are read from and written to a per-user registry
 * key chosen by product ID. Texts follow a language code: 0 French, 1 Dutch, 2 English.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Text;
using System.Runtime.InteropServices; //pour marshaliasation
using System.Diagnostics;
using System.Drawing.Imaging;
using System.Xml.Schema;
using System.Xml.XPath;

namespace PMultiViewer
{
	/// <summary>
	/// A form that owns the file list, the current file and page, the external process it launched,
	/// and the loaded image; every handler works on these shared fields.
	/// </summary>
	public class CMultiViewer : System.Windows.Forms.Form
	{
		//identifiants interface
		private System.Windows.Forms.ToolStrip toolStrip1;
		private System.Windows.Forms.ToolStripButton m_btnPrevious;
		private System.Windows.Forms.ToolStripButton m_btnFirst;
		private System.Windows.Forms.ToolStripButton m_btnNext;
		private System.Windows.Forms.ToolStripButton m_btnLast;
		private System.Windows.Forms.ToolStripButton m_btnZoomIn;
		private System.Windows.Forms.ToolStripButton m_btnZoomOut;
		private System.Windows.Forms.ToolStripButton m_btnDelete;
		private System.Windows.Forms.ToolStripButton m_btnOpenDoc;
		private System.Windows.Forms.ToolStripButton m_btnPreviousPage;
		private System.Windows.Forms.ToolStripButton m_btnNextPage;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
		private System.Windows.Forms.ToolStripComboBox m_cbxViewType;
		private System.Windows.Forms.Label       m_Text1;
		private System.Windows.Forms.Label       m_Text2;
		private System.Windows.Forms.Button      m_btnShowExternalDoc;		
		//picturebox with scroll
		private PELMEVEL.Lib.Controls.ScrollPictureBox m_ctlPagePictureBox;
		private System.ComponentModel.Container components;

		//Manage showdocument in this viewer
		private System.Diagnostics.Process m_pProcess;

		//pour la gestion du bitmap
		private Image m_pImage;

		//Stock list of file.
		private string[] m_FileList;

		//Current index
		private int  m_nIndex;
        /// <summary>
        /// Index forced in by SetIndex; -1 means unset. Any other value overrides m_nIndex on every
        /// load and locks the file navigation buttons.
        /// </summary>
        private int m_nIndexScan;
        //Type file; 1 for picture file, 0 for PDF file, and -1 for others files.
        private int m_nFileType;
        //Taille du tableau en cours.
        private int m_nArraySize;
        //langue utilisateur
        private int m_nLanguage;
        //ID application
        private int m_nProductID;
        //zoom value
        private float m_fPDFZoom;
        //force readonly mode.
        private bool m_bIsReadOnly;
        private int m_nIdProcess;

        //current page
        private int m_nCurrentPage;
        //total page
        private int m_nPageCount;

        /// <summary>
        /// When true, the PDF case of LoadPictureFromFile does not launch the document and shows
        /// the labels instead.
        /// </summary>
        public bool m_bError;
		/// <summary>
		/// Localized message that goes with m_bError, left public for the caller to read after
		/// construction.
		/// </summary>
		public string m_strMessage;
		//--------------------------------------------------------------------------
		//class contructor.
		//--------------------------------------------------------------------------
        public CMultiViewer(int nLanguage, bool bIsReadOnly, int nProductID)
        {
            // If any step throws, the form is released and the exception rethrown;
            // base.Dispose(true) calls the Form implementation directly, so the override below,
            // and with it the registry save, is skipped.
            try
            {
                m_strMessage = "";

                // Set before InitializeComponent because that method's COMException handler
                // chooses its message text by this code.
                m_nLanguage = nLanguage;

                // Builds every control, so the label and button fields used below exist only after
                // this call.
                InitializeComponent();
                
                m_nArraySize = 0;

                m_fPDFZoom = 100;

                // -1 marks that no file has been shown yet; OnLoad moves it to 0 before the first
                // load.
                m_nIndex = -1;
                m_nIndexScan = -1;
                m_pProcess = null;
                m_Text1.Text = "";
                m_Text2.Text = "";

                // Stored only; none of the methods in this class read it.
                m_bIsReadOnly = bIsReadOnly;

                // Must be set before LoadRegistryValue, which picks the registry key from it.
                m_nProductID = nProductID;

                m_nCurrentPage = 0;
                m_nPageCount = 0;

                // At this point m_nFileType still holds its default 0, so only the saved window
                // position and size are applied, not the picture zoom.
                LoadRegistryValue();
                // Gives the buttons and the title the texts of the chosen language; any other code
                // leaves the designer texts.
                UpdateControlText();
            }
            catch
            {
                base.Dispose(true);
                throw;
            }
        }
        /// <summary>
        /// Same setup as the first constructor, but with English texts (code 2) and read-only mode
        /// off.
        /// </summary>
        public CMultiViewer(int nProductID)
        {
            try
            {
                m_strMessage = "";

                // 2 selects English in UpdateControlText and in the error messages.
                m_nLanguage = 2;

                InitializeComponent();

                m_nArraySize = 0;

                m_fPDFZoom = 100;

                m_nIndex = -1;
                m_nIndexScan = -1;
                m_pProcess = null;
                m_Text1.Text = "";
                m_Text2.Text = "";

                m_bIsReadOnly = false;

                m_nProductID = nProductID;

                m_nCurrentPage = 0;
                m_nPageCount = 0;

                LoadRegistryValue();
                UpdateControlText();
            }
            catch
            {
                // As in the first constructor: the partly built form is released through the base
                // Dispose and the failure goes on to the caller.
                base.Dispose(true);
                throw;
            }
        }
      
        //--------------------------------------------------------------------------
        //liberation des ressources utilisées
        //--------------------------------------------------------------------------
        private new void Dispose()
        {
            // Settings are saved first, while the window bounds and m_nFileType still describe the
            // last file shown; ResetFileList then releases the process handle, the list and the
            // image.
            SaveRegistryValue();
            ResetFileList();

            if( components != null )
            {
                components.Dispose();
            }
        }
        
        //--------------------------------------------------------------------------
        //Update the scan picture
        //--------------------------------------------------------------------------
        public void SetIndex(int index)
        {
            // The value takes effect on the next LoadPictureFromFile and stays until it is set
            // again; passing -1 gives control back to the navigation buttons.
            m_nIndexScan = index;
        }
   
        /// <summary>
        /// Creates the toolbar, picture box, labels and external-view button and wires their
        /// events. The view combo items map to SetZoom: index 0 fits the image to the screen, 1
        /// fits the width, 2 (Custom) keeps the manual zoom. The picture box is added to Controls
        /// first, so it sits on top of the z-order. For that reason LoadPictureFromFile hides it
        /// whenever the labels or the external-view button must be seen.
        /// </summary>
        public void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CMultiViewer));
            m_ctlPagePictureBox = new PELMEVEL.Lib.Controls.ScrollPictureBox( "YOUR-LICENSE-KEY", true /*use in pdf process*/ );
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.m_btnFirst = new System.Windows.Forms.ToolStripButton();
            this.m_btnPrevious = new System.Windows.Forms.ToolStripButton();
            this.m_btnNext = new System.Windows.Forms.ToolStripButton();
            this.m_btnLast = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_btnZoomIn = new System.Windows.Forms.ToolStripButton();
            this.m_btnZoomOut = new System.Windows.Forms.ToolStripButton();
            this.m_btnDelete = new System.Windows.Forms.ToolStripButton();
            this.m_btnOpenDoc = new System.Windows.Forms.ToolStripButton();
            this.m_btnNextPage = new System.Windows.Forms.ToolStripButton();
            this.m_btnPreviousPage = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.m_cbxViewType = new System.Windows.Forms.ToolStripComboBox();
            this.m_Text1 = new System.Windows.Forms.Label();
            this.m_Text2 = new System.Windows.Forms.Label();
            this.m_btnShowExternalDoc = new System.Windows.Forms.Button();
            this.toolStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnFirst,
            this.m_btnPrevious,
            this.m_btnNext,
            this.m_btnLast,
            this.toolStripSeparator1,
            this.m_btnZoomIn,
            this.m_btnZoomOut,
            this.toolStripSeparator2,
            this.m_btnDelete,
            this.m_btnOpenDoc,
            this.toolStripSeparator3,
            this.m_cbxViewType,
            this.m_btnPreviousPage,
            this.m_btnNextPage});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(531, 25);
            this.toolStrip1.TabIndex = 0;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // m_btnFirst
            // 
            this.m_btnFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnFirst.Image = ((System.Drawing.Image)(resources.GetObject("m_btnFirst.Image")));
            this.m_btnFirst.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnFirst.Name = "m_btnFirst";
            this.m_btnFirst.Size = new System.Drawing.Size(23, 22);
            this.m_btnFirst.Text = "toolStripButton1";
            this.m_btnFirst.Click += new System.EventHandler(this.OnFirst);
            // 
            // m_btnPrevious
            // 
            this.m_btnPrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnPrevious.Image = ((System.Drawing.Image)(resources.GetObject("m_btnPrevious.Image")));
            this.m_btnPrevious.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnPrevious.Name = "m_btnPrevious";
            this.m_btnPrevious.Size = new System.Drawing.Size(23, 22);
            this.m_btnPrevious.Text = "toolStripButton1";
            this.m_btnPrevious.Click += new System.EventHandler(this.OnPrevious);
            // 
            // m_btnNext
            // 
            this.m_btnNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnNext.Image = ((System.Drawing.Image)(resources.GetObject("m_btnNext.Image")));
            this.m_btnNext.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnNext.Name = "m_btnNext";
            this.m_btnNext.Size = new System.Drawing.Size(23, 22);
            this.m_btnNext.Text = "toolStripButton1";
            this.m_btnNext.Click += new System.EventHandler(this.OnNext);
            // 
            // m_btnLast
            // 
            this.m_btnLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnLast.Image = ((System.Drawing.Image)(resources.GetObject("m_btnLast.Image")));
            this.m_btnLast.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnLast.Name = "m_btnLast";
            this.m_btnLast.Size = new System.Drawing.Size(23, 22);
            this.m_btnLast.Text = "toolStripButton1";
            this.m_btnLast.Click += new System.EventHandler(this.OnLast);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // m_btnZoomIn
            // 
            this.m_btnZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnZoomIn.Image = ((System.Drawing.Image)(resources.GetObject("m_btnZoomIn.Image")));
            this.m_btnZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnZoomIn.Name = "m_btnZoomIn";
            this.m_btnZoomIn.Size = new System.Drawing.Size(23, 22);
            this.m_btnZoomIn.Text = "toolStripButton1";
            this.m_btnZoomIn.Click += new System.EventHandler(this.OnZoomIn);
            // 
            // m_btnZoomOut
            // 
            this.m_btnZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnZoomOut.Image = ((System.Drawing.Image)(resources.GetObject("m_btnZoomOut.Image")));
            this.m_btnZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnZoomOut.Name = "m_btnZoomOut";
            this.m_btnZoomOut.Size = new System.Drawing.Size(23, 22);
            this.m_btnZoomOut.Text = "toolStripButton1";
            this.m_btnZoomOut.Click += new System.EventHandler(this.OnZoomOut);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            // 
            // m_btnDelete
            // 
            this.m_btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnDelete.Image = ((System.Drawing.Image)(resources.GetObject("Delete.Image")));
            this.m_btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnDelete.Name = "m_btnDelete";
            this.m_btnDelete.Size = new System.Drawing.Size(23, 22);
            this.m_btnDelete.Text = "toolStripButton1";
            this.m_btnDelete.Click += new System.EventHandler(this.OnDelete);
            // 
            // m_btnOpenDoc
            // 
            this.m_btnOpenDoc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnOpenDoc.Image = ((System.Drawing.Image)(resources.GetObject("m_btnOpenDoc.Image")));
            this.m_btnOpenDoc.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnOpenDoc.Name = "m_btnOpenDoc";
            this.m_btnOpenDoc.Size = new System.Drawing.Size(23, 22);
            this.m_btnOpenDoc.Text = "toolStripButton1";
            this.m_btnOpenDoc.Click += new System.EventHandler(this.OnOpenDoc);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(6, 25);
            // 
            // m_cbxViewType
            // 
            this.m_cbxViewType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_cbxViewType.Items.AddRange(new object[] {
            "Fit To Screen",
            "Fit to Width",
            "Custom"});
            this.m_cbxViewType.Name = "m_cbxViewType";
            this.m_cbxViewType.Size = new System.Drawing.Size(121, 25);
            this.m_cbxViewType.SelectedIndexChanged += new System.EventHandler(this.OnChangeZoom);
            // 
            // m_ctlPagePictureBox
            // 
            this.m_ctlPagePictureBox.Location = new System.Drawing.Point(1, 1);
            this.m_ctlPagePictureBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ctlPagePictureBox.Padding = new System.Windows.Forms.Padding(20, 20, 20, 20);
            this.m_ctlPagePictureBox.Visible = true;
            this.m_ctlPagePictureBox.AutoScroll = true;
            // 
            // label1
            // 
            this.m_Text1.AutoSize = true;
            this.m_Text1.Location = new System.Drawing.Point(60, 63);
            this.m_Text1.Name = "label1";
            this.m_Text1.Size = new System.Drawing.Size(35, 13);
            this.m_Text1.TabIndex = 3;
            this.m_Text1.Text = "";
            // 
            // label2
            // 
            this.m_Text2.AutoSize = true;
            this.m_Text2.Location = new System.Drawing.Point(60, 83);
            this.m_Text2.Name = "label2";
            this.m_Text2.Size = new System.Drawing.Size(35, 13);
            this.m_Text2.TabIndex = 4;
            this.m_Text2.Text = "";
            // 
            // m_btnShowExternalDoc
            // 
            this.m_btnShowExternalDoc.AutoSize = true;
            this.m_btnShowExternalDoc.Location = new System.Drawing.Point(60, 123);
            this.m_btnShowExternalDoc.Name = "m_btnShowExternalDoc";
            this.m_btnShowExternalDoc.Size = new System.Drawing.Size(60, 14);
            this.m_btnShowExternalDoc.Click += new System.EventHandler(this.OnShowExternalDoc);
            // 
            // m_btnPreviousPage
            // 
            this.m_btnPreviousPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;        
            this.m_btnPreviousPage.Image = ((System.Drawing.Image)(resources.GetObject("m_btnPreviousPage.Image")));
            this.m_btnPreviousPage.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnPreviousPage.Name = "m_btnPrevious";
            this.m_btnPreviousPage.Size = new System.Drawing.Size(23, 22);
            this.m_btnPreviousPage.Text = "toolStripButton1";
            this.m_btnPreviousPage.Click += new System.EventHandler(this.OnPreviousPage);
            // 
            // m_btnNextPage
            // 
            this.m_btnNextPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.m_btnNextPage.Image = ((System.Drawing.Image)(resources.GetObject("m_btnNextPage.Image")));
            this.m_btnNextPage.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnNextPage.Name = "m_btnNext";
            this.m_btnNextPage.Size = new System.Drawing.Size(23, 22);
            this.m_btnNextPage.Text = "toolStripButton1";
            this.m_btnNextPage.Click += new System.EventHandler(this.OnNextPage);
            // 
            // CMultiViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(531, 439);
            this.Controls.Add(this.m_ctlPagePictureBox);
            this.Controls.Add(this.toolStrip1);
            this.Controls.Add(this.m_Text2);
            this.Controls.Add(this.m_Text1);
            this.Controls.Add(this.m_btnShowExternalDoc);
            this.Name = "CMultiViewer";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "CMultiViewer";            
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            try
            {
            }
            //control not found
            catch (COMException)
            {
                m_bError = true;

                switch (m_nLanguage)
                {
                    case 0:
                        m_strMessage = "Impossible d'afficher le document attaché. Veuillez installer Adobe Acrobat Reader.";
                        break;
                    case 1:
                        m_strMessage = "Kan het document in bijlage niet weergeven. Gelieve Adobe Acrobat Reader te installeren.";
                        break;
                    case 2:
                        m_strMessage = "Attached document cannot be viewed. Please install Adobe Acrobat Reader.";
                        break;
                }
            }
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        
        //--------------------------------------------------------------------------
        //choose first file
        //--------------------------------------------------------------------------
        private void OnFirst(object sender, System.EventArgs e)
        {
            // The page goes back to 0 so that a multi-frame image starts at its first frame.
            m_nIndex = 0;
            m_nCurrentPage = 0;
            LoadPictureFromFile();
        }
        
        //--------------------------------------------------------------------------
        //choose previous file
        //--------------------------------------------------------------------------
        private void OnPrevious(object sender, System.EventArgs e)
        {
            // No lower check here: LoadPictureFromFile clamps the index, so 0 becomes -1 and then
            // 0 again.
            m_nIndex -= 1;
            m_nCurrentPage = 0;
            LoadPictureFromFile();
        }
        
        //--------------------------------------------------------------------------
        //choose next file
        //--------------------------------------------------------------------------
        private void OnNext(object sender, System.EventArgs e)
        {
            // Stepping past the end is clamped by LoadPictureFromFile to the last index.
            m_nIndex += 1;
            m_nCurrentPage = 0;            
            LoadPictureFromFile();
        }
        
        //--------------------------------------------------------------------------
        //choose previous page
        //--------------------------------------------------------------------------
        private void OnPreviousPage(object sender, System.EventArgs e)
        {
            // m_nCurrentPage goes straight to SelectActiveFrame, so it must stay within 0 to
            // m_nPageCount - 1; UpdateControl keeps it there by disabling the page buttons at each
            // end.
            m_nCurrentPage -= 1;
            LoadPictureFromFile();
        }
        
        //--------------------------------------------------------------------------
        //choose next page
        //--------------------------------------------------------------------------
        private void OnNextPage(object sender, System.EventArgs e)
        {
            // Valid only while the page is below m_nPageCount - 1, the state in which
            // UpdateControl leaves this button enabled.
            m_nCurrentPage += 1;
            LoadPictureFromFile();
        }
        
        //--------------------------------------------------------------------------
        //choose last file
        //--------------------------------------------------------------------------
        private void OnLast(object sender, System.EventArgs e)
        {
            // GetUpperBound(0) is the length minus one, so with 5 files the index becomes 4.
            m_nIndex = m_FileList.GetUpperBound(0);
            m_nCurrentPage = 0;
            LoadPictureFromFile();
        }
        
        //--------------------------------------------------------------------------
        //Zoom In value
        //--------------------------------------------------------------------------
        private void OnZoomIn(object sender, System.EventArgs e)
        {
            // Selecting Custom raises SelectedIndexChanged, and SetZoom(2) matches no fit mode, so
            // the manual zoom below is not overridden by a fit.
            m_cbxViewType.SelectedIndex = 2;
            int i = m_ctlPagePictureBox.ZoomCount;
            // Zooms in by a step of 20; the resulting ZoomCount is what SaveRegistryValue stores
            // for pictures.
            m_ctlPagePictureBox.ZoomIn(20);
            i = m_ctlPagePictureBox.ZoomCount;
        }
        
        //--------------------------------------------------------------------------
        //Zoom Out value
        //--------------------------------------------------------------------------
        private void OnZoomOut(object sender, System.EventArgs e)
        {
            // Switches to Custom for the same reason as in OnZoomIn before zooming out.
            m_cbxViewType.SelectedIndex = 2;
            int i = m_ctlPagePictureBox.ZoomCount;
            // Zooms out by a step of 20 on the same ZoomCount that is saved in the registry.
            m_ctlPagePictureBox.ZoomOut(20);
            i = m_ctlPagePictureBox.ZoomCount;
        }
        
        //--------------------------------------------------------------------------
        //delete current file name from list of file
        //--------------------------------------------------------------------------
        private void OnDelete(object sender, System.EventArgs e)
        {
            // Rebuilds the list without the current entry.
            int i;
            // Starts as null; Array.Resize on a null reference creates a new array, so the copy
            // grows one slot per kept entry.
            string[] strTempFileList = null;
            int nIndex = 0;
            
            //street one array
            for(i=0; i<m_nArraySize; i++)
            {
                // Keeps every entry except the current one. Example: [a, b, c] with m_nIndex 1
                // gives [a, c].
                if(i != m_nIndex)
                {
                    // Grows the temporary array by one slot for each entry that is kept.
                    System.Array.Resize(ref strTempFileList, nIndex + 1);
                    strTempFileList.SetValue((string)m_FileList.GetValue(i), nIndex);
                    nIndex += 1;
                }
            }
            
            //clear and resize array
            System.Array.Resize(ref m_FileList,  0);
            
            // Null means the deleted entry was the only one; the list then stays empty, nothing is
            // loaded, and UpdateControl disables navigation and delete.
            if(strTempFileList != null)
            {
                //compute new size array
                m_nArraySize = strTempFileList.GetLength(0);
                
                //copy all elements from strTempFileList
                System.Array.Resize(ref m_FileList,  m_nArraySize);
                // Copies the kept entries back into the field, which now has exactly m_nArraySize
                // slots.
                System.Array.Copy(strTempFileList, m_FileList, m_nArraySize);
                
                //clear and resize array
                System.Array.Clear(strTempFileList, 0, m_nArraySize);
                
                //update current index
                if(m_nIndex > m_FileList.GetUpperBound(0))
                {
                    // Keeps the index on the list: deleting c from [a, b, c] at index 2 leaves an
                    // upper bound of 1, so b is shown. Deleting b at index 1 leaves the index at
                    // 1, which now shows c.
                    m_nIndex = m_FileList.GetUpperBound(0);
                }

                //load new document
                LoadPictureFromFile();
            }
            
            //update enabled status of all button
            UpdateControl();
        }
        
        //--------------------------------------------------------------------------
        //Ouvre la visu du document  l'extérieur de cette application.
        //on passe par un call de process au cas où le document soit afficher pour
        //son impression
        //--------------------------------------------------------------------------
        private void OnOpenDoc(object sender, System.EventArgs e)
        {
            // Opens the current file through its shell association, whatever its type.
            string strFileName = null;

            try
            {
                //kill current process.
                if(m_pProcess != null && !m_pProcess.HasExited)
                {
                    // Only one launched program is tracked; a previous one still running is ended
                    // before the next starts.
                    m_pProcess.Kill();
                }
           
                // Reads the path at the current index; the handlers below catch the errors of this
                // launch.
                strFileName = (string)m_FileList.GetValue(m_nIndex);
                // The returned process is kept so the next launch, or ResetFileList, can act on
                // it.
                m_pProcess = Process.Start(strFileName);
            }
            catch(System.ArgumentException)
            {
                m_Text1.Text = "Error";
                m_Text2.Text = "Can not open file.";
                // -1 matches no case in UpdateControl or SaveRegistryValue, so the buttons keep
                // their state and no zoom is saved.
                m_nFileType = -1;
            }
            catch(System.IO.FileNotFoundException)
            {
                m_Text1.Text = "Error";
                m_Text2.Text = "File not found.";
                m_nFileType = -1;
            }
            catch(System.ComponentModel.Win32Exception)
            {
                m_Text1.Text = "Error";
                m_Text2.Text = "Can not open file.";
                m_nFileType = -1;
            }
            catch(System.ObjectDisposedException)
            {
                m_Text1.Text = "Error";
                m_Text2.Text = "Can not open file.";
                m_nFileType = -1;
            }
        }
        
        //--------------------------------------------------------------------------
        //Ouvre la visu du document  l'extérieur de cette application.
        //on passe par un call de process au cas où le document soit afficher pour
        //son impression
        //--------------------------------------------------------------------------
        private void OnShowExternalDoc(object sender, System.EventArgs e)
        {
            // Same launch as OnOpenDoc, reached from the button shown in place of the picture for
            // files that are neither images nor PDFs.
            string strFileName = null;
            
            try
            {
                // stop current process
                if(m_pProcess != null && !m_pProcess.HasExited)
                {
                    // Ends the previously tracked program first, as OnOpenDoc does.
                    m_pProcess.Kill();
                }
                
                //open document
                strFileName = (string)m_FileList.GetValue(m_nIndex);
                // Reads the path at the current index; a failure to open it is reported in the
                // labels below.
                m_pProcess = Process.Start(strFileName);
            }
            catch(System.ArgumentException)
            {
                m_Text1.Text = "Error";
                m_Text2.Text = "Can not open file.";
                // A failed launch leaves m_nFileType at -1, as in OnOpenDoc.
                m_nFileType = -1;
            }
            catch(System.IO.FileNotFoundException)
            {
                m_Text1.Text = "Error";
                m_Text2.Text = "File not found.";
                m_nFileType = -1;
            }
            catch(System.ComponentModel.Win32Exception)
            {
                m_Text1.Text = "Error";
                m_Text2.Text = "Can not open file.";
                m_nFileType = -1;
            }
            catch(System.ObjectDisposedException)
            {
                m_Text1.Text = "Error";
                m_Text2.Text = "Can not open file.";
                m_nFileType = -1;
            }
        }
        
        //--------------------------------------------------------------------------
        //chargement en mémoire de l'image en cours de visualisation.
        //--------------------------------------------------------------------------
        private void LoadPictureFromFile()
        {
            // Central display step, called by every navigation handler, by OnDelete and by OnLoad.
            string strFileName = null;
            int nType;
            FrameDimension frameDemension = null;
            
            // With no files there is nothing to show; it returns before UpdateControl, so the
            // buttons are left as they were.
            if(m_nArraySize == 0)
                return;
        
            //if index in current directory manually called because scan fini
            if (m_nIndexScan > -1)
                m_nIndex = m_nIndexScan;
                    
            //control boudary index
            if(m_nIndex < 0)
                m_nIndex = 0;
        
            // Clamps high values to the last index, so callers may step past either end.
            if(m_nIndex > m_FileList.GetUpperBound(0))
                m_nIndex = m_FileList.GetUpperBound(0);

            strFileName = (string)m_FileList.GetValue(m_nIndex);

            // Cleared labels are filled again only by an error handler.
            m_Text1.Text = "";
            m_Text2.Text = "";

            //update current status about this picture; the window keeps where the user put it.
            Rectangle rcBounds = Bounds;
            // Read again for the picture zoom, which LoadRegistryValue applies by m_nFileType.
            // That value still belongs to the previous file, since GetFileType runs after this
            // call. The saved bounds are put back because LoadRegistryValue also moves and resizes
            // the window.
            LoadRegistryValue();
            Bounds = rcBounds;

            // Also stores the type in m_nFileType, which UpdateControl and SaveRegistryValue read
            // later.
            nType = GetFileType(strFileName);
                                    
            switch(nType)
            {
                //file type is PDF
                case 0:
                     // The error flag set in InitializeComponent decides whether the PDF is
                     // launched or only the labels are shown.
                     if(!m_bError)
                     {
                        //libère le process pour visu html pdf
                        if(m_pProcess != null && !m_pProcess.HasExited)
                        {
                            // Only one external viewer is tracked at a time, so the previous one
                            // is stopped before the next starts, unless the user has closed it.
                            m_pProcess.Kill();
                        }
                        
                        // Process.Start with a document path opens it in the program associated
                        // with its extension. If that fails, the labels show the error.
                        try
                        {
                            // Process.Start with a document path opens it in the program
                            // associated with its extension.
                            m_pProcess = Process.Start(strFileName);
                        }
                        catch(System.ComponentModel.Win32Exception)
                        {
                            m_Text1.Text = "Error";
                            m_Text2.Text = "Can not open file.";
                            m_ctlPagePictureBox.Visible = false;
                            m_Text1.Visible = true;
                            m_Text2.Visible = true;
                            // The break skips the return below, so UpdateControl still runs after
                            // a failed launch.
                            break;
                        }
						m_ctlPagePictureBox.Visible = false;

                        // Saves the window settings at once; for type 0 SaveRegistryValue stores
                        // no zoom. The return then skips UpdateControl, so the buttons keep their
                        // earlier state.
                        OnClosed(null);
                        return;
                     }
                     else //on affiche le bouton de visu externe.
                     {
						m_ctlPagePictureBox.Visible = false;
                        m_btnShowExternalDoc.Visible = false;
                        m_Text1.Visible = true;
                        m_Text2.Visible = true;
                     }
                     break;
                
                //the file is a picture
                case 1:
                    // Image.FromFile keeps the file open for as long as the Image lives;
                    // ResetFileList is where it is disposed.
                    m_pImage = Image.FromFile(strFileName);

                    // Get the GUID for determining the correct dimension later
                    Guid pGuid = m_pImage.FrameDimensionsList[0];
                    
                    //set picture as multipages
                    frameDemension = new FrameDimension(pGuid);
                    // The frame count of the first dimension is the page count: 1 for a
                    // single-frame JPEG, n for an n-page TIFF.
                    m_nPageCount = m_pImage.GetFrameCount(frameDemension);
                    // Throws when m_nCurrentPage is outside 0 to m_nPageCount - 1, which is why
                    // UpdateControl disables the page buttons at each end.
                    m_pImage.SelectActiveFrame(frameDemension, m_nCurrentPage);

                    m_ctlPagePictureBox.Image = m_pImage;
                
					m_ctlPagePictureBox.Visible = true;
                    m_btnShowExternalDoc.Visible = false;
                    m_Text1.Visible = false;
                    m_Text2.Visible = false;
                    // Reapplies the selected fit mode to the new image; Custom keeps the current
                    // zoom.
                    SetZoom( m_cbxViewType.SelectedIndex );
                    break;
                
                //others files
                case 2:
                    // Files that are neither images nor PDFs get a button that opens them
                    // externally through OnShowExternalDoc.
                    m_btnShowExternalDoc.Visible = true;
					m_ctlPagePictureBox.Visible = false;
                    m_Text1.Visible = true;
                    m_Text2.Visible = true;
                    break;
            }
            
            //update all controls
            UpdateControl();
        }
        
        //--------------------------------------------------------------------------
        //Set the zoom factor.
        //0 for zoom fit to screen
        //1 for zoom fit to width
        //--------------------------------------------------------------------------
        private void SetZoom(int nIndex)
        {
            // Index 0 fits the image to the screen and 1 fits its width; any other value, such as
            // Custom (2) or -1 when nothing is selected, only repaints.
            switch( nIndex)
            {
                case 0:
                    //mise  jour zoom en ratio entre form et taille picture
                    //switch imageZoom. the switch set a order event and cause to reshow image into pictureBox correctly.
                    m_ctlPagePictureBox.Visible = false;
                    m_ctlPagePictureBox.ImageFitToScreen();
                    m_ctlPagePictureBox.Visible = true;
                    break;
                
                case 1:
                    //mise  jour zoom en ratio entre form et taille picture
                    //switch imageZoom. the switch set a order event and cause to reshow image into pictureBox correctly.
                    m_ctlPagePictureBox.Visible = false;
                    m_ctlPagePictureBox.ImageFitToWidthScreen();
                    m_ctlPagePictureBox.Visible = true;

                    break;
            }
           
            // Runs for every index, so even the Custom case repaints the picture box.
            m_ctlPagePictureBox.Invalidate();
        }
        
        //--------------------------------------------------------------------------
        //update button status
        //--------------------------------------------------------------------------
        private void UpdateControl()
        {
            // Starts from everything enabled, then applies the rules in order; a later rule
            // overrides an earlier one.
            m_btnFirst.Enabled = true;
            m_btnPrevious.Enabled = true;
            m_btnNext.Enabled = true;
            m_btnLast.Enabled = true;
            m_btnNextPage.Enabled = true;
            m_btnPreviousPage.Enabled = true;
            
            m_btnDelete.Enabled = true;
          
            // First file: nothing lies before it.
            if(m_nIndex == 0)
            {    
                m_btnFirst.Enabled = false;
                m_btnPrevious.Enabled = false;
                m_btnNext.Enabled = true;
                m_btnLast.Enabled = true;
            }
        
            // Last file: nothing lies after it. With a single file at index 0, this block turns
            // First and Previous back on, and the next block turns them off again.
            if(m_nIndex == m_FileList.GetUpperBound(0))
            {    
                m_btnFirst.Enabled = true;
                m_btnPrevious.Enabled = true;
                m_btnNext.Enabled = false;
                m_btnLast.Enabled = false;
            }

            // With one file the four navigation buttons are off, whatever the index.
            if(m_FileList.GetLength(0) == 1)
            {    
                m_btnFirst.Enabled = false;
                m_btnPrevious.Enabled = false;
                m_btnNext.Enabled = false;
                m_btnLast.Enabled = false;
            }     
            
            //if m_nArraySize are void, update all buttons
            if(m_FileList.GetLength(0) == 0)
            {        
                m_btnFirst.Enabled = false;
                m_btnPrevious.Enabled = false;
                m_btnNext.Enabled = false;
                m_btnLast.Enabled = false;
                m_btnDelete.Enabled = false;
            }
            
            // Page 0 has no previous page.
            if(m_nCurrentPage <= 0)
            {
                m_btnPreviousPage.Enabled = false;
            }

            if(m_nPageCount == 1)
            {
                m_btnNextPage.Enabled = false;
            }

            // Last page of the image. Example: with 3 frames, page 2 disables Next Page.
            if(m_nCurrentPage == (m_nPageCount - 1))
            {
                m_btnNextPage.Enabled = false;
            }
            
            //case special! if call set index used for scan to view
            if (m_nIndexScan > -1)
            {
                // A scan index pins the file, so all four file navigation buttons are disabled.
                m_btnFirst.Enabled = false;
                m_btnPrevious.Enabled = false;
                m_btnNext.Enabled = false;
                m_btnLast.Enabled = false;
            }
                        
            // A type of -1, set after a failed launch, matches no case and leaves these buttons as
            // set above.
            switch(m_nFileType)
            {
                case 0://pdf
                    // Pages are counted only for images, so page stepping is off for PDFs; the
                    // zoom controls keep their earlier state.
                    m_btnNextPage.Enabled = false;
                    m_btnPreviousPage.Enabled = false;
                    break;
                case 1://picture
                    m_cbxViewType.Enabled = true; 
                    m_btnZoomIn.Enabled = true;
                    m_btnZoomOut.Enabled = true;
                    break;
                case 2://others
                    // Files that are neither images nor PDFs have no zoom and no pages to step
                    // through.
                    m_cbxViewType.Enabled = false; 
                    m_btnZoomIn.Enabled = false;
                    m_btnZoomOut.Enabled = false;
                    m_btnNextPage.Enabled = false;
                    m_btnPreviousPage.Enabled = false;
                    break;
            }
        }
        
        //--------------------------------------------------------------------------
        //fonction de mise  jour des sources
        //--------------------------------------------------------------------------
        private void UpdateControlText()
        {
            // The buttons show images only, so these texts appear as their tooltips; a code other
            // than 0, 1 or 2 leaves the designer texts.
            switch(m_nLanguage)
            {
                //francais
                case 0:
                    
                    m_btnFirst.Text = "Premier";
                    m_btnLast.Text = "Dernier";                    
                    m_btnPrevious.Text = "Précédent";
                    m_btnNext.Text = "Suivant";
                    m_btnZoomIn.Text = "Zoom +";
                    m_btnZoomOut.Text = "Zoom -";
                    this.toolStrip1.Text = "Menu";
                    m_btnOpenDoc.Text = "Visualisation du document";
                    m_btnShowExternalDoc.Text = "Visualisation du document";
                    m_btnNextPage.Text = "Page suivante";
                    m_btnPreviousPage.Text = "Page précédente";

                    //form title
                    this.Text = "Visualisation document";
                    break;
                
                //nederlands
                case 1:

                    m_btnFirst.Text = "Eerste";
                    m_btnLast.Text = "Laatste";                    
                    m_btnPrevious.Text = "Vorige";
                    m_btnNext.Text = "Volgende";
                    m_btnZoomIn.Text = "Zoom +";
                    m_btnZoomOut.Text = "Zoom -";
                    m_btnOpenDoc.Text = "Documentweergave";
                    this.toolStrip1.Text = "Menu";
                    m_btnShowExternalDoc.Text = "Documentweergave";
                    m_btnNextPage.Text = "Volgende Pagina";
                    m_btnPreviousPage.Text = "Vorige Pagina";

                    //form title
                    this.Text = "Documentweergave";
                    break;
                
                //english
                case 2:

                    m_btnFirst.Text = "First";
                    m_btnLast.Text = "Last";                    
                    m_btnPrevious.Text = "Previous";
                    m_btnNext.Text = "Next";
                    m_btnZoomIn.Text = "Zoom +";
                    m_btnZoomOut.Text = "Zoom -";
                    m_btnOpenDoc.Text = "View document";
                    this.toolStrip1.Text = "Menu";
                    m_btnShowExternalDoc.Text = "View document";
                    m_btnNextPage.Text = "Next Page";
                    m_btnPreviousPage.Text = "Previous Page";
                    
                    //form title
                    this.Text = "View document";
                    break;
            }
        }
        
        //--------------------------------------------------------------------------
        //efface un fichier temporaire si celui ci est contenu dans l'application
        //--------------------------------------------------------------------------
        private void DeleteTemporaryFile(string strValue)
        {
            //exception si pas de droit
            try
            {
                //if the string contains partofname( always for check )
                if(strValue.Contains("~pi"))
                {
                    // Only paths containing "~pi" are deleted; every listed failure is caught and
                    // ignored.
                    System.IO.File.Delete(strValue);
                }
            }
            catch(System.ArgumentException)
            {
            }
            catch(System.IO.DirectoryNotFoundException)
            {
            }
            catch(System.IO.IOException)
            {
            }
            catch(System.NotSupportedException)
            {
            }
            catch(System.UnauthorizedAccessException)
            {
            }
        }

        //--------------------------------------------------------------------------
        //retourne la valeur trouve dans base registre
        //--------------------------------------------------------------------------
        private void LoadRegistryValue()
        {
            //registry key
            int x, y, sizeX, sizeY;
            // Null until OpenSubKey below; a missing key stays null and is handled by the
            // NullReferenceException handler.
            Microsoft.Win32.RegistryKey pMKey;
            int nProductID = m_nProductID;
            string strProductName = null;
            string strTemp = null;
            strTemp = "";
            pMKey = null;

            // IDs 0 to 2 share one key and 3 has its own; for any other ID strProductName stays
            // null, and string.Format puts an empty string in its place.
            switch( nProductID )
            {
                case 0:
                case 1:
                case 2:
                    strProductName = @"Software\Talsatro\Software 3.0";
                    break;
                case 3:
                    strProductName = @"Software\Talsatro\Software Light 3.0";
                    break;
            }
            //open key view Picture in  directory file;
            strTemp = string.Format( "{0}\\{1}", strProductName, @"Settings\MultiViewer\" );
            // Opened read-only; this returns null if the key does not exist yet, which happens
            // before the first save.
            pMKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strTemp);

			//dimension de l'écran physique
			Rectangle pR = new Rectangle();
			// Bounds of all monitors together, used below to check the saved X position.
			pR = SystemInformation.VirtualScreen;

			try
			{
				//get value dans registre
				//se trouve le x du haut gauche
				x = (int)pMKey.GetValue("XValue");
				y = (int)pMKey.GetValue("YValue");
				//taille de la fenetre
				sizeX = (int)pMKey.GetValue("XSizeValue");
				sizeY = (int)pMKey.GetValue("YSizeValue");

				switch(m_nFileType)
				{
					case 0:
						break;
	                    
					case 1:
						// The picture zoom is read only when m_nFileType is 1, the same case in
						// which SaveRegistryValue writes it.
						int nZoomPic = (int)pMKey.GetValue("ZoomPic");
						m_ctlPagePictureBox.ZoomCount = nZoomPic;

						break;
	                    
					case 2:
						break;
				}
			}
            //catch security problem
            catch(System.Security.SecurityException)
            {
                // Fallback window: top-left corner of the screen, 600 by 400.
                x = 0;
                y = 0;
                sizeX = 600;
                sizeY = 400;
            }
            //catch object disposed.
            catch(System.ObjectDisposedException)
            {
                x = 0;
                y = 0;
                sizeX = 600;
                sizeY = 400;
            }
            //catch exist IO Problem
            catch(System.IO.IOException)
            {
                x = 0;
                y = 0;
                sizeX = 600;
                sizeY = 400;
            }
            //catch unauthorize exception
            catch(System.UnauthorizedAccessException)
            {
                x = 0;
                y = 0;
                sizeX = 600;
                sizeY = 400;
            }
            //catch exist NullReferenceException
            catch(System.NullReferenceException)
            {
                x = 0;
                y = 0;
                sizeX = 600;
                sizeY = 400;
            }

			//si x est hors de l'écran, on le remet à 0
			if(x > pR.Width)
				x = 0;

			//window position
			Point pPoint = new Point(x, y);
			// Location and Size are applied on every call, which is why LoadPictureFromFile saves
			// and restores Bounds around it.
			Location = pPoint;
            //window size.
			Size pSize = new Size(sizeX, sizeY);
			Size = pSize;
		}
        
        //--------------------------------------------------------------------------
        //sauvegarde les valeurs dans base registre
        //--------------------------------------------------------------------------
        private void SaveRegistryValue()
        {
            // Writes what LoadRegistryValue reads back: position, size and, for pictures, the
            // zoom.
            int nProductID = m_nProductID;
            //registry
            Microsoft.Win32.RegistryKey MKey;
            //Product name
            string strProductName = null;
            string strTemp = null;
            MKey = null;

            //empty
            strTemp = "";
            // Location and Size are read before the key is opened, so they hold the window state
            // at the time of the call.
            Point pUpPoint = Location;
            Size pSize = Size;
            //x, y coord
            int xLocation, yLocation;
            //width, height
            int xSize, ySize;

            xLocation = pUpPoint.X;
            yLocation = pUpPoint.Y;
            ySize = pSize.Height;
            xSize = pSize.Width;

            // Same product-ID mapping as in LoadRegistryValue, so both methods use the same key.
            switch( nProductID )
            {
                case 0:
                case 1:
                case 2:
                    strProductName = @"Software\Talsatro\Software 3.0";
                    break;
                case 3:
                    strProductName = @"Software\Talsatro\Software Light 3.0";
                    break;
            }
			
            //open cle in ( CURRENT USER )
            strTemp = string.Format( "{0}\\{1}", strProductName, @"Settings\MultiViewer\" );
            // Opened writable; if it is missing, CreateSubKey makes it, so the first save also
            // creates the key.
            MKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strTemp, true);
            
            if (MKey == null)
            {
                MKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strTemp);
            }
                       
            try
            {
                //save value in registry
                MKey.SetValue("XValue", xLocation);
                MKey.SetValue("YValue", yLocation);
                MKey.SetValue("XSizeValue", xSize);
                MKey.SetValue("YSizeValue", ySize);

                // Only pictures add the zoom; the cases for 0 and 2 return early, and -1 matches
                // none and falls through to the end.
                switch(m_nFileType)
                {
                    //traitement spécial pdf, le zoom se fait au close
                    //et pas en temps réel. Obligé pour enregistrer le zoom
                    //en cours du pdf..
                    case 0:
                        return;
                    
                    //traitement image.
                    case 1:
                        //enregistre la zoom value
                        int nValue = m_ctlPagePictureBox.ZoomCount;
                        // ZoomCount is read here and restored by LoadRegistryValue the next time a
                        // picture-typed state is loaded.
                        MKey.SetValue("ZoomPic", nValue);
						return;
                    
                    //traitement others.
                    case 2:
                        return;
                }
            }
            //security problem
            catch(System.Security.SecurityException)
            {
            }
            //key object disposed
            catch(System.ObjectDisposedException)
            {
            }
            catch(System.IO.IOException)
            {

            }
            //unauthorized problem.
            catch(System.UnauthorizedAccessException)
            {
            }
            //exist null pointer
            catch(System.NullReferenceException)
            {
            }
        }

        //--------------------------------------------------------------------------
        //Determine le type de fichier en fonction de son extension
        //--------------------------------------------------------------------------
        private int GetFileType(string strValue)
        {
            //lower -> change en minuscule
            strValue = strValue.ToLower();

            // Matches the name's last letters without requiring a dot and after lowercasing, so
            // "SCAN.JPG" is a picture and "x.jpeg" or "x.png" count as other files.
            if(strValue.EndsWith("tif") ||
               strValue.EndsWith("jpg") ||
               strValue.EndsWith("bmp") ||
               strValue.EndsWith("gif") ||
               strValue.EndsWith("tiff"))
            {
                m_nFileType = 1;    // picture file
            }
            else if(strValue.EndsWith("pdf"))
            {
                // Type 0 sends the file to the external program in LoadPictureFromFile.
                m_nFileType = 0;    // pdf file
            }
            else
            {
                m_nFileType = 2;    // other file (word, excel, ...)
            }
                
            // The same value is both returned and kept in m_nFileType.
            return m_nFileType;                    

        }
        
        //--------------------------------------------------------------------------
        //Contrôle du fichier pdf: check %PDF au début 
        //--------------------------------------------------------------------------
        private bool CheckPDFFileValidity(string strFileName)
        {
            string strValue;
            byte[] lpValue = null;
            bool bRet;
            int nTab;
            
            System.IO.FileStream pStream = null;

            strValue = null;

            // Reads the first 4 bytes of the file; a shorter file leaves the rest of the buffer at
            // zero, so the check fails.
            nTab = 4;
            lpValue =  new Byte[nTab];

            pStream = System.IO.File.Open(strFileName, System.IO.FileMode.Open);
            pStream.Read(lpValue, 0, nTab);
            
            strValue = "";
            // The bytes are decoded as UTF-8 and compared with "%PDF", case-sensitively.
            strValue = System.Text.Encoding.UTF8.GetString(lpValue);

            // File is PDF
            if( 0 == String.Compare( strValue, "%PDF" ) )
            {
                bRet = true;
            }
            else
            {
                bRet = false;
            }
          
            return bRet;
        }
        
        //==========================================================================
        //EVENT HANDLER
        //==========================================================================
        
        //--------------------------------------------------------------------------
        //This function is called when the form closes - we use this to save the state
        //of the PictureViewer for when the user next starts the program.
        //--------------------------------------------------------------------------
        protected override void OnClosed(System.EventArgs pArgs)
        {
            // Saves the window settings when the form closes; LoadPictureFromFile also calls it
            // directly with null after launching a PDF.
            SaveRegistryValue();
        }
        
        //--------------------------------------------------------------------------
        //This function is called when the form opens - we use this to load the state
        //of the PictureViewer from when the user last used the program.
        //--------------------------------------------------------------------------
        protected override void OnLoad(EventArgs pEventArgs)
        {
            //Restore the last selected image from the registry.
            m_nIndex = 0;

            //reset zoom to fit to screen
            m_cbxViewType.SelectedIndex = 0;
            // Setting SelectedIndex to 0 just before this raises OnChangeZoom, so fit-to-screen is
            // active when the first file loads.
            LoadPictureFromFile();
        }
        
        //--------------------------------------------------------------------------
        //reset list of file
        //--------------------------------------------------------------------------
        public void ResetFileList()
        {
            // Empties the list so the caller can fill it again with AddFile.
            int i;
            
            //current file for linux app pdf generator temp file
            string strTempFileName = null;
            
            try
            {
                //release current process.
                if(m_pProcess != null)
                {
                    // Dispose releases only the Process object; a program it started keeps
                    // running.
                    m_pProcess.Dispose();
                    m_pProcess = null;
                }
                
                // Runs only when files were added; the list, the count and the image are cleared
                // together.
                if(m_nArraySize > 0)
                {
                    int nSize = m_FileList.GetLength(0);
                    
                    //street one array
                    for(i=0; i<nSize; i++)
                    {
                        strTempFileName = ((string)m_FileList.GetValue(m_nIndex)).ToLower();
                    }
            
                    //clear and resize array
                    System.Array.Clear(m_FileList, 0, nSize);
                    // The list becomes an empty array, not null, so UpdateControl can still read
                    // its length.
                    System.Array.Resize(ref m_FileList,  0);
                
                    m_nArraySize = 0;
                                        
                    // The picture box lets go of the image before it is disposed below.
                    m_ctlPagePictureBox.Image = null;
                    
                    if(m_pImage != null)
                    {
                        m_pImage.Dispose();
                    }
                }
            }
            catch(System.ArgumentException)
            {
            }
            catch(System.IndexOutOfRangeException)
            {
            }
        }
        
        //--------------------------------------------------------------------------
        //Ajout une entrée dans le tableau de fichier. pour gestion des photos.
        //--------------------------------------------------------------------------
        public void AddFile(string strFile)
        {
            // Call once per file before the form loads; the order of calls is the order of
            // display.
            try
            {
                m_nArraySize += 1;
                // Grows the list by one slot per call; Array.Resize creates the array on the first
                // call, so after three calls the last file is at index 2.
                System.Array.Resize(ref m_FileList,  m_nArraySize);
                
                // The new path goes into the last slot; m_nIndex is not changed here.
                m_FileList.SetValue(strFile,  m_nArraySize - 1);
                
                //init nPageCount
                m_nCurrentPage = 0;
            }
            catch(System.ArgumentException)
            {
            }
            catch(System.InvalidCastException)
            {
            }
            catch(System.IndexOutOfRangeException)
            {
            }
         }
        
        //--------------------------------------------------------------------------
        //changement type de zoom
        //--------------------------------------------------------------------------
        public void OnChangeZoom(object sender, System.EventArgs e)
        {
            // Raised whenever the view combo changes, including when OnZoomIn or OnZoomOut select
            // Custom.
            SetZoom( m_cbxViewType.SelectedIndex );
        }
        
        //--------------------------------------------------------------------------
        //fonction pour utilisation externe class
        //retourne la liste des fichiers en cours.
        //--------------------------------------------------------------------------
        public string[] GetFileList()
        {
            // Returns the viewer's own array: it is null before the first AddFile, and changes
            // made by the caller change the viewer's list.
            return m_FileList;
        }

        /// <summary>
        /// Dispose(true), on the normal dispose path, saves settings and releases resources through
        /// the private Dispose.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                try
                {
                    Dispose();
                }
                finally
                {
                    // In the finally block, so the base form is released even if saving settings
                    // throws.
                    base.Dispose(disposing);
                }
            }
            else
            {
                // Without disposing, only the base form cleanup runs; the registry and the file
                // list are left alone.
                base.Dispose(disposing);
            }
        }
	}
}

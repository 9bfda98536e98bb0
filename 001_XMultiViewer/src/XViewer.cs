/*
 * Shows a list of files one at a time in a picture box inside a scrolling panel. PDF pages come
 * from a PDFWrapper over an open FileStream, while TIFF and GIF frames are read through clsUtils.
 * Other types, and any file that fails to load, are handed to the operating system's default
 * program, and the viewer then moves to the next file or closes. The caller fills the list with
 * AddFile before the form loads. Navigation handlers change _IndexDocument or _CurrentPage and
 * then call LoadDocument or LoadDocumentPage, which end in DisplayControls to bring the toolbar in
 * line. Window placement and zoom type are kept in the current user's registry.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using PDFLibNet;

namespace XMultiViewer
{
    public partial class XViewer : Form
    {
        // user32 is not there on Mono: the managed User32 stands in for it.
        static bool GetWindowPlacement(IntPtr handle, ref WindowPlacement wp) => User32.GetWindowPlacement(handle, ref wp);
        /// <summary>
        /// Thin wrappers so the rest of the form calls the placement functions by their Win32
        /// names; SavePositionRegistry and LoadPositionRegistry are their only callers here.
        /// </summary>
        static bool SetWindowPlacement(IntPtr handle, ref WindowPlacement lwp) => User32.SetWindowPlacement(handle, ref lwp);
        static int GetForegroundWindow() => User32.GetForegroundWindow();

       
        /// <summary>
        /// PDF wrapper for the current PDF document; replaced each time a PDF is loaded and used by
        /// LoadDocumentPage to render _CurrentPage.
        /// </summary>
        PDFWrapper _PdfDoc;
        /// <summary>
        /// Read stream that the PDF wrapper loads from; it stays open while the PDF is shown and is
        /// closed before another PDF is opened, before the file is deleted, on close and on
        /// dispose.
        /// </summary>
        System.IO.FileStream _FileStream;

        /// <summary>
        /// Set to "" by the constructor; holds the message of an exception caught in the
        /// constructor or in the Load handler, where it is not shown to the user.
        /// </summary>
        String _ErrorMessage;

        /// <summary>
        /// When false, DisplayControls hides the read-only name box instead of filling it with the
        /// current path.
        /// </summary>
        public bool ViewFileName
        {
            get { return _ViewFileName; }
            set { _ViewFileName = value; }
        }
        /// <summary>
        /// Lets the code that created the form read why construction or loading failed, since those
        /// failures are stored rather than shown.
        /// </summary>
        public String ErrorMessage
        {
            get
            {
                return _ErrorMessage;
            }
        }
        /// <summary>
        /// True once any message has been stored; _ErrorMessage starts as "" so a form without
        /// failures reports false.
        /// </summary>
        public Boolean InError
        {
            get
            {
                return _ErrorMessage.Length > 0;
            }
        }

        /// <summary>
        /// Created in the constructor rather than by the designer, and panned by the mouse handlers
        /// by moving the parent panel's scroll position.
        /// </summary>
        PictureBox _PictureBox;

        /// <summary>
        /// Full paths in display order; AddFile appends only paths that exist, and the same path
        /// may be added more than once.
        /// </summary>
        List<String> _FileList;
        /// <summary>
        /// Counts the files handed to the default program; LoadDocument reads it only to decide
        /// whether an XPS file is the single file opened.
        /// </summary>
        int _FilesProcess;
        /// <summary>
        /// Type of the current document as decided by clsUtils.GetFileType; it chooses the renderer
        /// and whether page deletion is allowed.
        /// </summary>
        clsEnum.enumFileType _FileType;
        /// <summary>
        /// Zoom mode currently selected in the combo box; restored from the registry and saved back
        /// there as an int.
        /// </summary>
        clsEnum.enumZoom     _ZoomType;
        clsUtils _Utils;

        /// <summary>
        /// Page or frame count of the current document; 0 from the PDF or TIFF reader makes
        /// LoadDocument hand the file to the default program.
        /// </summary>
        int _PageCount;
        /// <summary>
        /// Zero-based page shown; the toolbar label adds one, so page 0 of 3 reads "1 / 3".
        /// </summary>
        int _CurrentPage;
        /// <summary>
        /// Zero-based position of the current document in _FileList.
        /// </summary>
        int _IndexDocument;
        String _CurrentDocumentName;
        /// <summary>
        /// Mouse position in picture box coordinates when the button went down;
        /// OnPictureBoxMouseMove measures the drag from it.
        /// </summary>
        Point _Point;

        /// <summary>
        /// Chooses the registry key used to save and load the window placement; only the values 0
        /// to 3 map to a key.
        /// </summary>
        int _ProductId;

        /// <summary>
        /// Manual zoom step count: -1 while a fit mode from the combo box is in force, then 0 to 10
        /// after the zoom buttons take over.
        /// </summary>
        int _ZoomPic;

        bool _ViewFileName;
        /// <summary>
        /// Set after the first document is shown, so the saved placement is applied only once per
        /// form.
        /// </summary>
        bool _PositionLoaded;

        /// <summary>
        /// Setup failures are caught and stored in _ErrorMessage instead of being thrown, so the
        /// caller must check InError after construction.
        /// </summary>
        public XViewer(Int32 language, bool readOnly, Int32 productId)
        {
            try
            {
                InitializeComponent();
                clsTranslations.InitializeTransalations();

                // Language 0 is French, 1 is Dutch and 2 is English; any other value skips
                // SetLanguage before the captions are translated.
                if (language == 0)
                {
                    clsTranslations.SetLanguage(clsEnum.enumLanguage.French);
                }
                if (language == 1)
                {
                    clsTranslations.SetLanguage(clsEnum.enumLanguage.Dutch);
                }
                if (language == 2)
                {
                    clsTranslations.SetLanguage(clsEnum.enumLanguage.English);
                }
                Translate();

                _Utils = new clsUtils();
                _FileList = new List<String>();
                
                _FileType = clsEnum.enumFileType.None;
                _ZoomType = clsEnum.enumZoom.FitToScreen;

                _ProductId = productId;

                _PageCount = 0;
                _CurrentPage = 0;
                _IndexDocument = 0;
                _FilesProcess = 0;

                _CurrentDocumentName = "";
                _ErrorMessage = "";

                // The picture box is built here with Zoom size mode and no docking, so it can grow
                // past the panel and AutoScroll gives scroll bars for panning.
                _PictureBox = new PictureBox();
                _PictureBox.SizeMode = PictureBoxSizeMode.Zoom;

                _PictureBox.Dock = DockStyle.None;
                // Starts 14 pixels smaller than the panel in each direction; clsUtils.Zoom and
                // RecalcPageLocation size and place it later.
                _PictureBox.Height = pnlImage.Height - 14;
                _PictureBox.Width = pnlImage.Width - 14;

                _PictureBox.Location = new Point(0, 0);

                // Mouse down, move and up together implement drag-to-pan over the page.
                _PictureBox.MouseUp += new MouseEventHandler(OnPictureBoxMouseUp);
                _PictureBox.MouseDown += new MouseEventHandler(OnPictureBoxMouseDown);
                _PictureBox.MouseMove += new MouseEventHandler(OnPictureBoxMouseMove);

                pnlImage.Controls.Add(_PictureBox);

                // Items are added in this order, so Custom sits at index 0, FitToScreen at 1 and
                // FitToWidth at 2; uxZoomOut_Click selects by index.
                uxZoomDocument.Items.Add(clsEnum.enumZoom.Custom);
                uxZoomDocument.Items.Add(clsEnum.enumZoom.FitToScreen);
                uxZoomDocument.Items.Add(clsEnum.enumZoom.FitToWidth);

            }
            catch (UnexpectedViewException ex)
            {
                _ErrorMessage = ex.Message;
            }
            catch (ExpectedViewException ex)
            {
                _ErrorMessage = ex.Message;
            }
            catch (Exception ex)
            {
                _ErrorMessage = ex.Message;
            }
        }
        /// <summary>
        /// Saves the window placement, frees the shown image and the picture box, and closes the
        /// PDF stream if it is still open; every exception is swallowed.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Runs before the handle and controls are released, because SavePositionRegistry
                // reads the placement through this.Handle.
                SavePositionRegistry();
                if (_PictureBox != null)
                {
                    if (_PictureBox.Image != null)
                    {
                        _PictureBox.Image.Dispose();
                        _PictureBox.Image = null;
                    }
                    _PictureBox.Dispose();
                    _PictureBox = null;
                }

                // Normally already null, because View_FormClosed closes the stream first; this
                // covers a form disposed without being closed.
                if (_FileStream != null)
                {
                    _PdfDoc.raise_RenderFinished();
                    _FileStream.Close();
                    _FileStream.Dispose();
                    _FileStream = null;
                }

                if (disposing && (components != null))
                {
                    components.Dispose();
                }
                base.Dispose(disposing);
            }
            catch (UnexpectedViewException)
            {

            }
            catch (ExpectedViewException)
            {

            }
            catch (Exception)
            {

            }
        }
        /// <summary>
        /// Sets the form title and toolbar button texts from the translation table; the buttons
        /// display only their images, so the texts appear as tooltips where no ToolTipText is set.
        /// </summary>
        private void Translate()
        {
            try
            {
                this.Text = clsTranslations.GetTranslatedString("IDS_FORM_TITLE");
                uxFirstDocument.Text = clsTranslations.GetTranslatedString("IDS_FORM_FIRST_DOC");
                uxNextDocument.Text = clsTranslations.GetTranslatedString("IDS_FORM_NEXT_DOC");
                uxPreviousDocument.Text = clsTranslations.GetTranslatedString("IDS_FORM_PREVIOUS_DOC");
                uxLastDocument.Text = clsTranslations.GetTranslatedString("IDS_FORM_LAST_DOC");
                uxNextPage.Text = clsTranslations.GetTranslatedString("IDS_FORM_NEXT_PAGE");
                uxPreviousPage.Text = clsTranslations.GetTranslatedString("IDS_FORM_PREVIOUS_PAGE");
                uxDeleteDocument.Text = clsTranslations.GetTranslatedString("IDS_DELETE_DOCUMENT");
                uxDeletePage.Text = clsTranslations.GetTranslatedString("IDS_DELETE_PAGE");
                uxZoomIn.Text = clsTranslations.GetTranslatedString("IDS_FORM_ZOOM_IN");
                uxZoomOut.Text = clsTranslations.GetTranslatedString("IDS_FORM_ZOOM_OUT");
                uxPrint.Text = clsTranslations.GetTranslatedString("IDS_PRINT");
            }
            catch (UnexpectedViewException)
            {

            }
            catch (ExpectedViewException)
            {

            }
            catch (Exception)
            {

            }
        }
        /// <summary>
        /// Records where the drag starts and shows the hand cursor until the button is released.
        /// </summary>
        private void OnPictureBoxMouseDown(object sender, MouseEventArgs e)
        {
            try
            {
                this.Cursor = Cursors.Hand;
                _Point = new Point(e.X, e.Y);
            }
            catch (UnexpectedViewException)
            {

            }
            catch (ExpectedViewException)
            {

            }
            catch (Exception)
            {

            }
        }
        private void OnPictureBoxMouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                this.Cursor = Cursors.Default;
            }
            catch (UnexpectedViewException)
            {

            }
            catch (ExpectedViewException)
            {

            }
            catch (Exception)
            {

            }

        }
        /// <summary>
        /// Pans while the left button is held by scrolling the parent panel by the distance the
        /// mouse moved from the press point.
        /// </summary>
        private void OnPictureBoxMouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.Button == MouseButtons.Left)
                {
                    // Positive when the mouse moved left or up, which scrolls the view right or
                    // down so the page follows the hand.
                    int xDiff = _Point.X - e.X;
                    int yDiff = _Point.Y - e.Y;

                    PictureBox pictureBox = (PictureBox)sender;
                    Panel picBoxHolder = (Panel)pictureBox.Parent;
                    // AutoScrollPosition reads back as negative offsets but is set with positive
                    // ones, so subtracting adds the current scroll. Example: scrolled 100 pixels
                    // right (reads -100), drag from x 50 to 30: xDiff 20, new position 20 - (-100)
                    // = 120.
                    picBoxHolder.AutoScrollPosition = new Point(xDiff - picBoxHolder.AutoScrollPosition.X, yDiff - picBoxHolder.AutoScrollPosition.Y);

                }
            }
            catch (UnexpectedViewException)
            {

            }
            catch (ExpectedViewException)
            {

            }
            catch (Exception)
            {

            }
        }
        /// <summary>
        /// Applies the chosen zoom mode to the picture box and drops any manual zoom steps.
        /// </summary>
        private void uxZoomDocument_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // The picture box is null after Dispose has run.
                if (_PictureBox == null)
                {
                    return;
                }
                // Putting the count back to -1 makes the next zoom button click start again from
                // FitToWidth.
                _ZoomPic = -1;
                _ZoomType = (clsEnum.enumZoom)uxZoomDocument.SelectedItem;
                _Utils.Zoom(ref _PictureBox, _ZoomType);
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

        }
        /// <summary>
        /// Appends a path only if the file exists at call time; missing paths are skipped without a
        /// message.
        /// </summary>
        public void AddFile(String file)
        {
            try
            {
                if (File.Exists(file))
                {
                    _FileList.Add(file);
                }
                
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Renders _CurrentPage of the current document into the picture box and refreshes the zoom
        /// selection and toolbar. Exceptions of the two view types pass through unchanged and any
        /// other is wrapped in UnexpectedViewException, so callers can roll back their index.
        /// </summary>
        private void LoadDocumentPage()
        {
            try
            {
                switch (_FileType)
                {
                    case clsEnum.enumFileType.Pdf:
                        // The PDF is rendered from the already open wrapper, while TIFF and GIF
                        // frames are read again from the file path on each page change.
                        _PictureBox.Image = _Utils.GetImageFromPdf(_PdfDoc, _CurrentPage);
                        break;
                    case clsEnum.enumFileType.Tif:
                        _PictureBox.Image = _Utils.GetImageFromTiff(_CurrentDocumentName, _CurrentPage);
                        break;
                    // GIF files go through the same frame reader as TIFF; LoadDocument fixes their
                    // page count at 1.
                    case clsEnum.enumFileType.Gif:
                        _PictureBox.Image = _Utils.GetImageFromTiff(_CurrentDocumentName, _CurrentPage);
                        break;
                    case clsEnum.enumFileType.None:
                        break;
                    case clsEnum.enumFileType.XPS:
                        break;
                    case clsEnum.enumFileType.Other:
                        break;
                    default:
                        break;
                }
                // Each new page starts again in the selected fit mode, dropping manual zoom steps.
                _ZoomPic = -1;
                uxZoomDocument.SelectedItem = _ZoomType;
                DisplayControls();
            }
            catch (UnexpectedViewException)
            {
                throw;
            }
            catch (ExpectedViewException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedViewException(ex);
            }
        }
        /// <summary>
        /// Detects the type of _CurrentDocumentName and either shows its current page or hands it
        /// to the default program. Failures inside the PDF, TIFF and GIF branches, including an
        /// empty file, turn into that hand-off. After a hand-off the method moves to the next file
        /// through NextDocument, which calls back here, or closes the form when it was the last
        /// file.
        /// </summary>
        private void LoadDocument()
        {
            try
            {
                bool
                    bShellExecute = false;
                // The type is decided again on every load, so _FileType always describes the
                // document being shown.
                _FileType = _Utils.GetFileType(_CurrentDocumentName);
                switch (_FileType)
                {
                    case clsEnum.enumFileType.Pdf:
                        try
                        {
                            // The earlier PDF's stream and wrapper are released before the new one
                            // is opened.
                            if (_FileStream != null)
                            {
                                _FileStream.Close();
                                _FileStream.Dispose();
                                _FileStream = null;
                            }
                            if (_PdfDoc != null)
                            {
                                _PdfDoc.raise_RenderFinished();
                                _PdfDoc = null;
                            }
                            _PdfDoc = new PDFWrapper();
                            // Opened read-only and kept open in _FileStream, because the wrapper
                            // renders later pages from this stream.
                            _FileStream = new System.IO.FileStream(_CurrentDocumentName, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                            _PdfDoc.LoadPDF(_FileStream);
                            _PageCount = _PdfDoc.PageCount;
                            // This exception is caught by the catch just below, so an empty PDF is
                            // handed to the default program rather than reported.
                            if (_PageCount == 0)
                            {
                                throw new ExpectedViewException(clsTranslations.GetTranslatedString("IDS_FILEISEMPTY"));
                            }
                            LoadDocumentPage();
                        }
                        catch (Exception)
                        {
                           
                            // Any failure opening or rendering the PDF sends the file to the
                            // default program instead of showing an error.
                            bShellExecute = true;
                        }
                        break;
                    case clsEnum.enumFileType.Tif:
                        try
                        {
                            // The frame count is read first; zero frames is treated like a read
                            // failure.
                            _PageCount = _Utils.GetTiffFrameCount(_CurrentDocumentName);
                            if (_PageCount == 0)
                            {
                                throw new ExpectedViewException(clsTranslations.GetTranslatedString("IDS_FILEISEMPTY"));
                            }
                            LoadDocumentPage();
                        }
                        catch (Exception)
                        {
                            bShellExecute = true;
                        }
                        break;
                    case clsEnum.enumFileType.XPS:
                        // An XPS file is handed to the default program only when it is the single
                        // file in the list and no file has been handed off yet. Otherwise the user
                        // is told it cannot be shown and the viewer skips to the next file, or
                        // closes if it was the last.
                        if (_FilesProcess == 0 && _FileList.Count == 1)
                        {
                            bShellExecute = true;
                        }
                        else
                        {
                            MessageBox.Show(clsTranslations.GetTranslatedString("IDS_DOC_NOTVIEW"));
                            
                            if (_IndexDocument == _FileList.Count - 1)
                            {
                                this.Close();
                            }
                            else
                            {
                                NextDocument();
                            }
                        }
                        
                        break;
                    case clsEnum.enumFileType.Gif:
                    try
                    {
                        // A GIF is treated as one page, so the page buttons stay disabled.
                        _PageCount = 1;
                        LoadDocumentPage();
                    }
                    catch (Exception)
                    {
                        bShellExecute = true;
                    }
                        break;
                    case clsEnum.enumFileType.Other:
                        // Types the viewer does not render always go to the default program.
                        bShellExecute = true;
                        break;
                    case clsEnum.enumFileType.None:

                        break;
                    default:
                        break;
                }
                // After a hand-off the viewer moves on. Example: files [a.docx, b.pdf] at index 0
                // start a.docx and then NextDocument shows b.pdf; a single handed-off file closes
                // the form.
                if (bShellExecute)
                {
                    _FilesProcess++;
                    try
                    {
                        Process.Start(_CurrentDocumentName);

                    }
                    catch (Exception ex)
                    {
                        Trace.WriteLine(ex.Message);
                        MessageBox.Show(clsTranslations.GetTranslatedString("IDS_DOC_NOTVIEW"));
                    }
                    // Compared against the last index, so with 3 files indexes 0 and 1 move on and
                    // index 2 closes the form.
                    if (_IndexDocument < _FileList.Count - 1)
                    {
                        NextDocument();
                    }
                    else
                    {
                        this.Close();
                    }
                }
                else
                {
                    // The saved placement and zoom type are applied only when a document is
                    // actually shown, and only for the first one, so a later document keeps the
                    // user's window and zoom.
                    if (!_PositionLoaded)
                    {
                        LoadPositionRegistry();
                        _PositionLoaded = true;
                    }
                    _ZoomPic = -1;
                    uxZoomDocument.SelectedItem = _ZoomType;
                    DisplayControls();
                }

            }
            catch (UnexpectedViewException)
            {
                throw;
            }
            catch (ExpectedViewException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedViewException(ex);
            }
        }
        /// <summary>
        /// Advances to the next file and loads it. If the load throws, the index is put back before
        /// rethrowing so it still matches the document on screen; an index past the end fails on
        /// the list lookup and is rolled back the same way.
        /// </summary>
        private void NextDocument()
        {
            try
            {
                _CurrentPage = 0;
                _IndexDocument++;

                // The page is reset first, so the new document opens at its first page.
                _CurrentDocumentName = _FileList[_IndexDocument];
                LoadDocument();
            }
            catch (UnexpectedViewException)
            {
                _IndexDocument--;
                throw;
            }
            catch (ExpectedViewException)
            {
                _IndexDocument--;
                throw;
            }
            catch (Exception ex)
            {
                _IndexDocument--;
                throw new UnexpectedViewException(ex);
            }
        }
        /// <summary>
        /// Opens the file at _IndexDocument when the form is first shown; an empty list leaves the
        /// form blank. Failures are stored in _ErrorMessage and close the form without a message
        /// box.
        /// </summary>
        private void frmView_Load(object sender, EventArgs e)
        {
            try
            {
                _CurrentPage = 0;
                if (_FileList.Count > 0)
                {
                    _CurrentDocumentName = _FileList[_IndexDocument];
                    LoadDocument();
                }
            }
            catch (UnexpectedViewException ex)
            {
                _ErrorMessage = ex.Message;
                this.Close();
            }
            catch (ExpectedViewException ex)
            {
                _ErrorMessage = ex.Message;
                this.Close();
            }
            catch (Exception ex)
            {
                _ErrorMessage = ex.Message;
                this.Close();
            }

        }
        /// <summary>
        /// Turns every toolbar button on and then turns off those that would move past an end, and
        /// refreshes the page and document counters. It is called after every successful load or
        /// page change.
        /// </summary>
        private void DisplayControls()
        {
            try
            {
                uxDeletePage.Enabled = true;
                uxDeleteDocument.Enabled = true;
                uxLastDocument.Enabled = true;
                uxNextDocument.Enabled = true;
                uxFirstDocument.Enabled = true;
                uxPreviousDocument.Enabled = true;
                uxPreviousPage.Enabled = true;
                uxNextPage.Enabled = true;
                uxZoomIn.Enabled = true;
                uxZoomOut.Enabled = true;
                uxPrint.Enabled = true;
                // No previous page at page 0, and no next page on the last one. Example: 3 pages
                // at page 2: 2 >= 3 - 1, so Next is disabled.
                if (_CurrentPage < 1)
                {
                    uxPreviousPage.Enabled = false;
                }
                if (_CurrentPage >= _PageCount - 1)
                {
                    uxNextPage.Enabled = false;
                }
                if (_IndexDocument <= 0)
                {
                    uxPreviousDocument.Enabled = false;
                }
                if (_IndexDocument >= _FileList.Count - 1)
                {
                    uxNextDocument.Enabled = false;
                }

                // With one file the first, last and delete document buttons are disabled;
                // otherwise first and last are disabled only at the matching end.
                if (_FileList.Count == 1)
                {
                    uxFirstDocument.Enabled = false;
                    uxLastDocument.Enabled = false;
                    uxDeleteDocument.Enabled = false;
                }
                else
                {
                    if (_IndexDocument == 0)
                    {
                        uxFirstDocument.Enabled = false;
                    }
                    if (_IndexDocument == _FileList.Count - 1)
                    {
                        uxLastDocument.Enabled = false;
                    }

                }
                // Page deletion is offered only for TIFF files with more than one page, matching
                // the check in uxDeletePage_Click.
                if (_PageCount <= 1 || _FileType != clsEnum.enumFileType.Tif)
                {
                    uxDeletePage.Enabled = false;
                }
                // Counters show one-based positions, such as "2 / 5" followed by the translated
                // word.
                uxPagesCount.Text = (_CurrentPage + 1) + " / " + _PageCount + " " + clsTranslations.GetTranslatedString("IDS_PAGE");
                uxDocumentsCount.Text = (_IndexDocument + 1) + " / " + _FileList.Count + " " + clsTranslations.GetTranslatedString("IDS_DOC");
                // Once hidden, the name box is not shown again by this method.
                if (_ViewFileName)
                {
                    uxDocumentName.Text = _CurrentDocumentName;
                }
                else
                {
                    uxDocumentName.Visible = false;
                }
            }
            catch (UnexpectedViewException)
            {
                throw;
            }
            catch (ExpectedViewException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedViewException(ex);
            }
        }
        /// <summary>
        /// Replaces the file list with a new empty list; the index, page and shown document are
        /// left as they are.
        /// </summary>
        public void ReleaseListFile()
        {
            try
            {
                _FileList = new List<String>();
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Steps back one document; the button is disabled at index 0 by DisplayControls. If
        /// loading fails, the index is restored and the message shown.
        /// </summary>
        private void uxPreviousDocument_Click(object sender, EventArgs e)
        {
            try
            {
                _CurrentPage = 0;
                _IndexDocument--;
                
                _CurrentDocumentName = _FileList[_IndexDocument];
                LoadDocument();
            }
            catch (UnexpectedViewException ex)
            {
                _IndexDocument++;
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                _IndexDocument++;
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                _IndexDocument++;
                MessageBox.Show(ex.Message);
            }

        }
        /// <summary>
        /// Uses NextDocument, which restores the index itself on failure, so this handler only
        /// shows the message.
        /// </summary>
        private void uxNextDocument_Click(object sender, EventArgs e)
        {
            try
            {
                NextDocument();
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Jumps to the first file; on failure the index stays at 0 even though the old document is
        /// still on screen.
        /// </summary>
        private void uxFirstDocument_Click(object sender, EventArgs e)
        {
            try
            {
                _CurrentPage = 0;
                _IndexDocument = 0;
                _CurrentDocumentName = _FileList[_IndexDocument];
                LoadDocument();
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

        }
        private void uxLastDocument_Click(object sender, EventArgs e)
        {
            try
            {
                _CurrentPage = 0;
                // The last index is Count - 1; the button is disabled when there is only one file,
                // so the list is not empty here.
                _IndexDocument = _FileList.Count - 1;
                _CurrentDocumentName = _FileList[_IndexDocument];
                LoadDocument();
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

        }
        /// <summary>
        /// Shows the previous page; the counter is restored if rendering fails so it keeps matching
        /// the image.
        /// </summary>
        private void uxPreviousPage_Click(object sender, EventArgs e)
        {
            try
            {
                _CurrentPage--;
                LoadDocumentPage();
            }
            catch (UnexpectedViewException ex)
            {
                _CurrentPage++;
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                _CurrentPage++;
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                _CurrentPage++;
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Shows the next page; the counter is stepped back if rendering fails.
        /// </summary>
        private void uxNextPage_Click(object sender, EventArgs e)
        {
            try
            {
                _CurrentPage++;
                LoadDocumentPage();
            }
            catch (UnexpectedViewException ex)
            {
                _CurrentPage--;
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                _CurrentPage--;
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                _CurrentPage--;
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Releases the open PDF stream and saves the window placement and zoom type when the form
        /// closes.
        /// </summary>
        private void View_FormClosed(object sender, FormClosedEventArgs e)
        {
            try
            {
                // Nulling the stream here lets the later Dispose skip the same release.
                if (_FileStream != null)
                {
                    _PdfDoc.raise_RenderFinished();
                    _FileStream.Close();
                    _FileStream.Dispose();
                    _FileStream = null;
                }
                SavePositionRegistry();
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Keeps the picture box positioned inside the panel when the form is resized.
        /// </summary>
        private void View_Resize(object sender, EventArgs e)
        {
            try
            {
                // _Utils is null until the constructor reaches its creation, or if construction
                // failed before that point.
                if (_Utils == null) return;
                _Utils.RecalcPageLocation(ref _PictureBox);
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Enlarges the page by one step, up to ten steps. The first click from a fit mode starts
        /// from FitToWidth and switches the combo box to Custom.
        /// </summary>
        private void uxZoomIn_Click(object sender, EventArgs e)
        {
            try
            {
                if (_ZoomPic == -1)
                {
                    if (_ZoomType != clsEnum.enumZoom.FitToWidth)
                    {
                        _Utils.Zoom(ref _PictureBox, clsEnum.enumZoom.FitToWidth);
                    }
                    // Changing the selection raises uxZoomDocument_SelectedIndexChanged, which
                    // sets _ZoomPic to -1 and _ZoomType to Custom; the step count must be set to 0
                    // after this line or it would be lost.
                    uxZoomDocument.SelectedItem = clsEnum.enumZoom.Custom;
                    _ZoomPic = 0;
                }
                // Allows steps 0 to 9, so the count tops out at 10. Example: from a fit mode, the
                // first click sets 0 and then steps to 1.
                if (_ZoomPic >= 0 && _ZoomPic <= 9)
                {
                    _ZoomPic++;
                    _Utils.Zoom(ref _PictureBox, true);
                    _PictureBox.Refresh();
                }
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Shrinks the page by one step, down to step 0. The first click from a fit mode only
        /// switches to FitToWidth and Custom, because the count is then 0 and the step needs at
        /// least 1.
        /// </summary>
        private void uxZoomOut_Click(object sender, EventArgs e)
        {
            try
            {
                if (_ZoomPic == -1)
                {
                    if (_ZoomType != clsEnum.enumZoom.FitToWidth)
                    {
                        _Utils.Zoom(ref _PictureBox, clsEnum.enumZoom.FitToWidth);
                    }
                    // Selects by index using the numeric value of Custom, which the constructor
                    // placed at index 0; like SelectedItem, this raises the selection handler
                    // before the count is set to 0.
                    uxZoomDocument.SelectedIndex = Convert.ToInt32(clsEnum.enumZoom.Custom);
                    _ZoomPic = 0;

                }
                // Only steps added by zoom in can be removed. Example: after three zoom-in steps
                // the count is 3, three zoom-out clicks bring it to 0 and a fourth does nothing.
                if (_ZoomPic >= 1 && _ZoomPic <= 10)
                {
                    _ZoomPic--;
                    _Utils.Zoom(ref _PictureBox, false);
                    _PictureBox.Refresh();
                }
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }

        }
        /// <summary>
        /// After confirmation, removes the current frame from a multi-page TIFF file on disk and
        /// reloads it, staying on the same position or the one before.
        /// </summary>
        private void uxDeletePage_Click(object sender, EventArgs e)
        {
            try
            {
                if (MessageBox.Show(clsTranslations.GetTranslatedString("IDS_CONFIRM_DELETE_PAGE"), clsTranslations.GetTranslatedString("IDS_DELETE_PAGE"),MessageBoxButtons.YesNo) == DialogResult.No)
                {
                    return;
                }
                // Repeats the condition under which DisplayControls enables this button, so other
                // documents are left unchanged even if the handler runs.
                if (_PageCount > 1 && _FileType == clsEnum.enumFileType.Tif)
                {
                    _Utils.DeleteImageFromTiff(_CurrentDocumentName, _CurrentPage);
                    // Steps back one page unless on the first. Example: 3 frames, deleting page 2
                    // leaves 2 frames and shows page 1; deleting page 0 shows the new page 0.
                    if (_CurrentPage > 0)
                    {
                        _CurrentPage--;
                    }
                    // A full reload is needed because the frame count changed.
                    LoadDocument();

                }
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// After confirmation, deletes the current file from disk, removes it from the list and
        /// shows the file that took its place, or closes the form when none remain.
        /// </summary>
        private void uxDeleteDocument_Click(object sender, EventArgs e)
        {
            try
            {
                if (MessageBox.Show(clsTranslations.GetTranslatedString("IDS_CONFIRM_DELETE_DOC"), clsTranslations.GetTranslatedString("IDS_DELETE_DOCUMENT"), MessageBoxButtons.YesNo) == DialogResult.No)
                {
                    return;
                }
                // The list is rebuilt by path, so every entry equal to the current path is
                // removed; the file itself is deleted only once, because File.Exists is false for
                // later duplicates.
                List<String> newFileList = new List<string>();
                foreach (String file in _FileList)
                {
                    if (_CurrentDocumentName != file)
                    {
                        newFileList.Add(file);
                    }
                    else
                    {
                        if (File.Exists(_CurrentDocumentName))
                        {
                            try
                            {
                                // The PDF stream is closed before the delete because the open
                                // stream holds the file.
                                if (_FileStream != null)
                                {
                                    _PdfDoc.raise_RenderFinished();
                                    _FileStream.Close();
                                    _FileStream.Dispose();
                                    _FileStream = null;
                                }
                                // A failed delete is ignored, and the entry is still removed from
                                // the list.
                                File.Delete(_CurrentDocumentName);
                            }
                            catch (Exception)
                            {
                                
                            }
                        }
                    }
                }
                _FileList = newFileList;
                _CurrentPage = 0;

                if (_FileList.Count > 0)
                {
                    // The same index now points at the file after the deleted one. Example: [a, b,
                    // c] at index 2 deleting c leaves [a, b]; 2 is not below 2, so the index drops
                    // to 1 and b is shown.
                    if (_IndexDocument < _FileList.Count)
                    {
                        _CurrentDocumentName = _FileList[_IndexDocument];
                    }
                    else
                    {
                        _IndexDocument--;
                        _CurrentDocumentName = _FileList[_IndexDocument];
                    }
                    LoadDocument();
                }
                else
                {
                    Close();
                }
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
        /// <summary>
        /// Saves the window's minimized, maximized and normal positions, its show state and flags,
        /// and the zoom type under the current user's registry key chosen by _ProductId. Every
        /// value is written as a string and any failure only goes to Trace.
        /// </summary>
        public void SavePositionRegistry()
        {
            WindowPlacement wp = new WindowPlacement(); ;
            RegistryKey rkApp = null;
            PointAPI PointMin = new PointAPI();
            PointAPI PointMax = new PointAPI();
            Rect rectPosition = new Rect();

            String StrBaseKey = "";
            try
            {
                IntPtr fgHwnd = (IntPtr)GetForegroundWindow();

                // The length member must hold the struct's size before GetWindowPlacement fills
                // the rest.
                wp.length = System.Runtime.InteropServices.Marshal.SizeOf(wp);
                if (wp.length > 0)
                {
                    GetWindowPlacement(this.Handle, ref wp);
                }

                PointMin.x = wp.minPosition.x;
                PointMin.y = wp.minPosition.y;
                PointMax.x = wp.maxPosition.x;
                PointMax.y = wp.maxPosition.y;

                rectPosition.left = wp.normalPosition.left;
                rectPosition.top = wp.normalPosition.top;
                rectPosition.right = wp.normalPosition.right;
                rectPosition.bottom = wp.normalPosition.bottom;

                int
                    iShowCmd,
                    iLength = wp.length,
                    iFlag;

                iShowCmd = wp.showCmd;
                iFlag = wp.flags;
                // Product ids 0, 1 and 2 share one key and 3 uses another; any other id leaves the
                // base key empty and nothing is saved.
                switch (_ProductId)
                {
                    case 0:
                    case 1:
                    case 2:
                        StrBaseKey = @"Software\Fabrikam\Software 3.0";
                        break;
                    case 3:
                        StrBaseKey = @"Software\Fabrikam\Software Light 3.0";
                        break;

                }
                if (StrBaseKey == "")
                {
                    return;
                }
                StrBaseKey = StrBaseKey + @"\Settings\NewMultiViewer\";

                // Opened writable, and created when missing, so the first save also builds the key
                // path.
                rkApp = Registry.CurrentUser.OpenSubKey(StrBaseKey, true);
                if (rkApp == null)
                {
                    rkApp = Registry.CurrentUser.CreateSubKey(StrBaseKey);
                }
                // Values are stored as REG_SZ strings and LoadPositionRegistry parses them back
                // with int.TryParse.
                rkApp.SetValue("XMin", PointMin.x, RegistryValueKind.String);
                rkApp.SetValue("YMin", PointMin.y, RegistryValueKind.String);
                rkApp.SetValue("XMax", PointMax.x, RegistryValueKind.String);
                rkApp.SetValue("YMax", PointMax.y, RegistryValueKind.String);

                rkApp.SetValue("Left", rectPosition.left, RegistryValueKind.String);
                rkApp.SetValue("Top", rectPosition.top, RegistryValueKind.String);
                rkApp.SetValue("Right", rectPosition.right, RegistryValueKind.String);
                rkApp.SetValue("Bottom", rectPosition.bottom, RegistryValueKind.String);
                rkApp.SetValue("Lenght", iLength, RegistryValueKind.String);

                rkApp.SetValue("Flag", iFlag, RegistryValueKind.String);
                rkApp.SetValue("Show", iShowCmd, RegistryValueKind.String); //normal, hide, maximized, minimized

                // The zoom mode is stored as its integer value.
                rkApp.SetValue("ZoomType", (int)_ZoomType, RegistryValueKind.String);

            }
            catch (Exception ex)
            {
                Trace.WriteLine(ex.Message);
            }

        }
        /// <summary>
        /// Reads the values saved by SavePositionRegistry, restores _ZoomType and applies the
        /// placement to this window. Nothing is applied when the product id has no key or the key
        /// does not exist yet.
        /// </summary>
        public void LoadPositionRegistry()
        {
            RegistryKey rkApp = null;
            PointAPI PointMin = new PointAPI();
            PointAPI PointMax = new PointAPI();
            Rect rectPosition = new Rect();
            String StrBaseKey = "";
            String StrVal;
            int shwCmd = 0, iLength = 0, tmpFlag = 0, iZoomType = 0;

            try
            {
                switch (_ProductId)
                {
                    case 0:
                    case 1:
                    case 2:
                        StrBaseKey = @"Software\Fabrikam\Software 3.0";
                        break;
                    case 3:
                        StrBaseKey = @"Software\Fabrikam\Software Light 3.0";
                        break;

                }
                if (StrBaseKey == "")
                {
                    return;
                }

                StrBaseKey = StrBaseKey + @"\Settings\NewMultiViewer\";
                // A missing key means nothing has been saved yet, so the current placement and
                // zoom type are kept.
                rkApp = Registry.CurrentUser.OpenSubKey(StrBaseKey, true);
                if (rkApp == null)
                {
                    return;
                }
                
                // A missing value makes GetValue return null and ToString throw, which ends the
                // reads early; values already read are kept, the rest stay 0 and _ZoomType is then
                // left unchanged.
                try
                {
                    StrVal = rkApp.GetValue("XMin").ToString();
                    int.TryParse(StrVal, out PointMin.x);
                    StrVal = rkApp.GetValue("YMin").ToString();
                    int.TryParse(StrVal, out PointMin.y);
                    StrVal = rkApp.GetValue("XMax").ToString();
                    int.TryParse(StrVal, out PointMax.x);
                    StrVal = rkApp.GetValue("YMax").ToString();
                    int.TryParse(StrVal, out PointMax.y);
                    
                    StrVal = rkApp.GetValue("Left").ToString();
                    int.TryParse(StrVal, out rectPosition.left);
                    StrVal = rkApp.GetValue("Top").ToString();
                    int.TryParse(StrVal, out rectPosition.top);
                    StrVal = rkApp.GetValue("Right").ToString();
                    int.TryParse(StrVal, out rectPosition.right);
                    StrVal = rkApp.GetValue("Bottom").ToString();
                    int.TryParse(StrVal, out rectPosition.bottom);

                    StrVal = rkApp.GetValue("Lenght").ToString();
                    int.TryParse(StrVal, out iLength);
                    StrVal = rkApp.GetValue("Flag").ToString();
                    int.TryParse(StrVal, out tmpFlag);

                    StrVal = rkApp.GetValue("Show").ToString();
                    int.TryParse(StrVal, out shwCmd);

                    StrVal = rkApp.GetValue("ZoomType").ToString();
                    int.TryParse(StrVal, out iZoomType);
                    // The parsed number is cast straight to the enum without a range check; text
                    // that does not parse gives 0.
                    _ZoomType = (clsEnum.enumZoom)iZoomType;

                }
                catch (Exception ex)
                {
                    Trace.WriteLine(ex.Message);
                }


                // The placement is applied even after a failed or partial read, so positions not
                // read are 0.
                WindowPlacement wp = new WindowPlacement();
                wp.flags = tmpFlag;
                wp.showCmd = shwCmd;
                wp.length = iLength;
                wp.minPosition = PointMin;
                wp.maxPosition = PointMax;
                wp.normalPosition = rectPosition;
                // The stored length is overwritten here with the size of the struct, which
                // SetWindowPlacement expects.
                wp.length = System.Runtime.InteropServices.Marshal.SizeOf(wp);

                if (wp.length > 0)
                {
                    SetWindowPlacement(this.Handle, ref wp);
                }


            }
            catch (Exception ex)
            {
                Trace.WriteLine(ex.Message);
            }
        }
        public void SetIndex(int index)
        {
        }

        private void uxViewMenu_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {

        }

        /// <summary>
        /// Prints the current document after the user picks a printer. Non-PDF documents print the
        /// image shown in the picture box, while PDFs are sent to the default program with the
        /// printto verb.
        /// </summary>
        private void uxPrint_Click(object sender, EventArgs e)
        {
            // For TIFF and GIF only the currently displayed page is printed, through
            // printDocument1_PrintPage.
            if (_FileType != clsEnum.enumFileType.Pdf)
            {
                
                PrintDialog dlgSettings = new PrintDialog();
                if (dlgSettings.ShowDialog() == DialogResult.OK)
                {
                    printDocument1.PrinterSettings = dlgSettings.PrinterSettings;
                    printDocument1.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(printDocument1_PrintPage);
                    printDocument1.DocumentName = _CurrentDocumentName;
                    printDocument1.Print();
                }
            }
            else
            {
                PrintDialog dlgSettings = new PrintDialog();
                if (dlgSettings.ShowDialog() == DialogResult.OK)
                {
                    ProcessStartInfo info = new ProcessStartInfo();
                    info.FileName = _CurrentDocumentName;
                    // The printto verb passes the quoted printer name from the dialog to the
                    // program registered for the file type.
                    info.Verb = "printto";
                    info.Arguments = "\"" + dlgSettings.PrinterSettings.PrinterName + "\"";
                    info.CreateNoWindow = true;
                    info.WindowStyle = ProcessWindowStyle.Hidden;

                    Process myProcess = new Process();
                    myProcess.StartInfo = info;
                    try
                    {
                        myProcess.Start();
                        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
                        // Waits seven seconds, then until the started program is idle, then three
                        // more seconds, before asking its main window to close; the process is
                        // killed if that request is not sent. Any exception, including
                        // Process.Start failing, only goes to Trace.
                        System.Threading.Thread.Sleep(7000);
                        //waits for the process to be ready to recieve input 
                        myProcess.WaitForInputIdle();
                    
                    
                        myProcess.EnableRaisingEvents = true;
                        System.Threading.Thread.Sleep(3000);
                           if (!myProcess.CloseMainWindow())
                            {
                                myProcess.Kill();
                            }
                    }
                    catch (Exception ex)
                    {
                        Trace.WriteLine(ex.Message);
                    }

                }


            }
        }
        static bool KillAdobe(string name)
        {
            foreach (Process clsProcess in Process.GetProcesses().Where(clsProcess => clsProcess.ProcessName.StartsWith(name)))
            {
                clsProcess.Kill();
                return true;
            }
            return false;
        }
        /// <summary>
        /// Scales the shown image to fit the printed page while keeping its aspect ratio, and draws
        /// it at the top-left corner.
        /// </summary>
        private void printDocument1_PrintPage(object sender, System.Drawing.Printing.PrintPageEventArgs e)
        {
            float pageHeight = 0;
            float pageWidth = 0;

            float printPageHeight = 0;
            float printPageWidth = 0;

            float rectHeight = 0;
            float rectWidth = 0;
            float rectRatio = 0;

            pageHeight = _PictureBox.Image.Height;
            pageWidth = _PictureBox.Image.Width;

            // In landscape the paper's width and height are swapped, so the fit is done against
            // the sheet as it will be printed.
            if (printDocument1.DefaultPageSettings.Landscape == false)
            {
                printPageHeight = printDocument1.DefaultPageSettings.PaperSize.Height;
                printPageWidth = printDocument1.DefaultPageSettings.PaperSize.Width;
            }
            else
            {
                printPageHeight = printDocument1.DefaultPageSettings.PaperSize.Width;
                printPageWidth = printDocument1.DefaultPageSettings.PaperSize.Height;
            }

            // The smaller of the two ratios is used so both sides fit. Example: image 2000 by 3000
            // on 850 by 1100 paper: width ratio 0.425 and height ratio about 0.367, so the image
            // is drawn about 733 by 1100.
            float ratioHeight = printPageHeight / pageHeight;
            float ratioWidth = printPageWidth / pageWidth;

            if (ratioHeight < ratioWidth)
            {
                rectRatio = ratioHeight;
            }
            else
            {
                rectRatio = ratioWidth;
            }

            rectWidth = pageWidth * rectRatio;
            rectHeight = pageHeight * rectRatio;

            e.Graphics.DrawImage(_PictureBox.Image, 0, 0, rectWidth, rectHeight);

        }

        /// <summary>
        /// Re-applies the selected fit mode whenever the form size changes, dropping any manual
        /// zoom steps.
        /// </summary>
        private void XViewer_SizeChanged(object sender, EventArgs e)
        {
            try
            {
                if (_PictureBox == null)
                {
                    return;
                }
                // Setting -1 makes the next zoom button click start again from FitToWidth.
                _ZoomPic = -1;
                _Utils.Zoom(ref _PictureBox, _ZoomType);
            }
            catch (UnexpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (ExpectedViewException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }
    }
}

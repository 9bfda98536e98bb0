/*
 * Shows a list of files one page at a time as an image inside a scrolling panel, with buttons to
 * move between documents and pages, zoom, delete pages or files, and a window position kept in the
 * current user's registry. Callers fill the list with AddFile before the form loads. frmView_Load
 * hands the current path to LoadDocument, which detects the file type, sets the page count and
 * calls LoadDocumentPage; that method renders one page into _PictureBox and then calls
 * DisplayControls to refresh buttons and counters. Files that cannot be drawn are passed to the
 * system to open, and the viewer moves to the next file or closes. Navigation handlers change the
 * shared indexes before loading and put them back when loading throws; constructor and load
 * failures are kept in Error rather than thrown.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Drawing.Imaging;
using PDFLibNet;
using Microsoft.Win32;

namespace MultiViewer
{
    public partial class MultiView : Form
    {
        #region Constructeurs

        /// <summary>
        /// Maps language 0, 1 and 2 to French, Dutch and English; any other value makes no
        /// SetLanguage call. Every exception is caught and its message stored in _Error, so a
        /// caller has to read Error after construction to learn of a failure.
        /// </summary>
        public MultiView(int language, int productId)

        {
            try
            {
                // Must run before Translate and before the picture box setup, because both use
                // toolstrip items and pnlImage created here.
                InitializeComponent();
      
                //Langue
                clsTranslations.InitializeTransalations();
                if(language ==0) clsTranslations.SetLanguage(clsEnum.enumLanguage.French);
                if(language ==1) clsTranslations.SetLanguage(clsEnum.enumLanguage.Dutch);
                if(language ==2) clsTranslations.SetLanguage(clsEnum.enumLanguage.English);

                Translate();

                _Utils = new clsUtils();
                _FileList = new List<string>();
                _FileType = clsEnum.enumFileType.None;
                // FitToScreen is the starting zoom; LoadDocumentPage selects it in the combo box
                // for the first page, which applies it to the image.
                _ZoomType = clsEnum.enumZoom.FitToScreen;
                _ProductId = productId;
                _PageCount = 0;
                _CurrentPage = 0;
                _IndexDocument = 0;
                _FilesProcess = 0;
                _CurrentDocumentName = "";
                _Error = "";

                // The picture box is built here rather than in the designer. Dock None lets it
                // grow past the panel when zoomed, so the panel's AutoScroll provides the scroll
                // bars. The 14-pixel margin keeps the first image smaller than the panel.
                _PictureBox = new System.Windows.Forms.PictureBox();
                _PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
                _PictureBox.Dock = System.Windows.Forms.DockStyle.None;
                _PictureBox.Height = pnlImage.Height - 14;
                _PictureBox.Width = pnlImage.Width -14;
                _PictureBox.Location = new Point(0, 0);
                // These three handlers together let the user drag the image with the left button
                // to scroll the panel.
                _PictureBox.MouseUp += OnPictureBoxMouseUp;
                _PictureBox.MouseDown += OnPictureBoxMouseDown;
                _PictureBox.MouseMove += OnPictureBoxMouseMove;

                pnlImage.Controls.Add(_PictureBox);

                // The enum values themselves are stored as items, so SelectedItem can be cast back
                // to enumZoom in the combo handler and assigned directly in LoadDocumentPage.
                // Custom is added first, and uxZoomOut_Click selects by an index converted from
                // the enum value.
                uxZoomDocument.Items.Add(clsEnum.enumZoom.Custom);
                uxZoomDocument.Items.Add(clsEnum.enumZoom.FitToScreen);
                uxZoomDocument.Items.Add(clsEnum.enumZoom.FitToWidth);
            }
            catch (UnexpectedViewException ex)
            {
                // A failure at this point is reported only through Error; the form can still be
                // shown.
                _Error = ex.Message;
            }
            catch (ExpectedViewException ex)
            {
                _Error = ex.Message;
            }
            catch (Exception ex)
            {
                _Error = ex.Message;
            }
        }

        /// <summary>
        /// Replaces button captions with looked-up strings. Every exception is swallowed, so a
        /// missing string leaves the designer caption and construction goes on.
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
        /// Stores the grab point in picture box coordinates; OnPictureBoxMouseMove measures each
        /// drag step against it.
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

        /// <summary>
        /// Only restores the cursor; the scroll position left by the drag stays.
        /// </summary>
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
        /// Moves the panel's scroll position by the mouse's distance from the grab point.
        /// AutoScrollPosition reads back as negative offsets but is set with positive ones, hence
        /// the subtraction. Example: grab at (100,50), move to (80,50), current position (-30,0):
        /// diffX = 20, new position (20+30, 0) = (50,0), which scrolls the image 20 pixels further
        /// right.
        /// </summary>
        private void OnPictureBoxMouseMove(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.Button == MouseButtons.Left)
                {
                    int diffX = _Point.X - e.X;
                    int diffY = _Point.Y - e.Y;

                    // Assumes the picture box sits directly in a Panel (pnlImage); any cast
                    // failure is swallowed and the drag does nothing.
                    PictureBox pictureBox = (PictureBox)sender;
                    Panel picBoxHolder = (Panel)pictureBox.Parent;
                    picBoxHolder.AutoScrollPosition = new Point(diffX - picBoxHolder.AutoScrollPosition.X, diffY - picBoxHolder.AutoScrollPosition.Y);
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
        /// Raised when the user picks a zoom mode and when code sets SelectedItem or SelectedIndex.
        /// _ZoomPic goes back to -1 so the next zoom-in or zoom-out starts again from a fitted
        /// state. The chosen type is kept in _ZoomType so later pages reuse it.
        /// </summary>
        private void uxZoomDocument_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                // Returns without zooming when the picture box has not been created yet.
                if (_PictureBox == null)
                    return;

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
        /// Keeps the path only if the file exists at call time; duplicates are kept. frmView_Load
        /// reads the list, so files must be added before the form loads.
        /// </summary>
        public void AddFile(string file)
        {
            try
            {
                if (System.IO.File.Exists(file))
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
        /// Renders page _CurrentPage (zero-based) of the current file into the picture box. GIF
        /// files go through the same frame reader as TIFF. For any other type the image stays as it
        /// was. View exceptions are rethrown and others are wrapped, so calling handlers can undo
        /// their index changes.
        /// </summary>
        private void LoadDocumentPage()
        {
            try
            {
                switch (_FileType)
                {
                    case clsEnum.enumFileType.Pdf:
                        _PictureBox.Image = _Utils.GetImageFromPdf(_PdfDoc, _CurrentPage);
                        break;
                    case clsEnum.enumFileType.Tif:
                        _PictureBox.Image = _Utils.GetImageFromTiff(_CurrentDocumentName, _CurrentPage);
                        break;
                    case clsEnum.enumFileType.Gif:
                        _PictureBox.Image = _Utils.GetImageFromTiff(_CurrentDocumentName, _CurrentPage);
                        break;
                }

                // Selecting the stored zoom type again can raise the combo handler, which fits the
                // new image. The counters and buttons are then updated for the new page.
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
        /// Opens _CurrentDocumentName at page _CurrentPage, which callers set before calling. When
        /// the file cannot be shown here, it is passed to the system to open and the viewer moves
        /// on to the next file or closes.
        /// </summary>
        private void LoadDocument()
        {
            try
            {
                //Si l'affichage a échoué on passe à un document suivant ou on ferme le viewer
                bool viewerCrash = false;
               
                // The file type chosen here also decides which branch of LoadDocumentPage renders
                // the pages later.
                _FileType = _Utils.GetFileType(_CurrentDocumentName);
                switch (_FileType)
                {
                    case clsEnum.enumFileType.Pdf:
                        // The inner catch takes every failure, including the empty-file exception
                        // thrown just below. An unreadable or empty PDF is therefore handed to the
                        // external opener rather than reported in a message box.
                        try
                        {
                            // The same PDFWrapper instance is reused; each PDF replaces the one
                            // loaded before it.
                            _PdfDoc.LoadPDF(_CurrentDocumentName);
                            _PageCount = _PdfDoc.PageCount;
                            if (_PageCount == 0)
                                throw new ExpectedViewException(clsTranslations.GetTranslatedString("IDS_FILEISEMPTY"));

                            LoadDocumentPage();
                        }
                        catch (Exception ex)
                        {
                            viewerCrash = true;
                        }
                        break;
                    case clsEnum.enumFileType.Tif:
                        try
                        {
                            _PageCount = _Utils.GetTiffFrameCount(_CurrentDocumentName);
                            if (_PageCount == 0)
                                throw new ExpectedViewException(clsTranslations.GetTranslatedString("IDS_FILEISEMPTY"));

                            LoadDocumentPage();
                        }
                        catch (Exception ex)
                        {
                            viewerCrash = true;
                        }
                        break;
                    case clsEnum.enumFileType.XPS:
                        // An XPS file that is the only file, with no file handled yet, is treated
                        // like a failure and opened externally. Otherwise the user is told it
                        // cannot be shown, and the viewer closes if it is at the last index or
                        // moves to the next file.
                        if ((_FilesProcess == 0) && (_FileList.Count == 1))
                        {
                            viewerCrash = true;
                        }
                        else
                        {
                            MessageBox.Show(clsTranslations.GetTranslatedString("IDS_DOC_NOTVIEW"));
                            if (_IndexDocument == (_FileList.Count - 1))
                            {
                                Close();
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
                            // A GIF always counts as a single page, so the next-page button stays
                            // disabled.
                            _PageCount = 1;
                            LoadDocumentPage();
                        }
                        catch (Exception ex)
                        {
                            viewerCrash = true;
                        }
                        break;
                    case clsEnum.enumFileType.Other:
                        viewerCrash = true;
                        break;
                }

                // _FilesProcess counts files sent to the external opener; the XPS branch reads it.
                if (viewerCrash)
                {
                    _FilesProcess++;
                  
                        try
                        {
                            // Asks the system to open the file with its associated program.
                            // Failure is traced and shown, but navigation still continues below.
                            Process.Start(_CurrentDocumentName);
                        }
                        catch (Exception ex)
                        {
                            System.Diagnostics.Trace.WriteLine(ex.Message);
                            MessageBox.Show(clsTranslations.GetTranslatedString("IDS_DOC_NOTVIEW"));
                        }
                    

                    // Moving on calls back into LoadDocument through NextDocument, so a run of
                    // files that cannot be shown is walked one after another. Example: 3 files, a
                    // failure at index 0 loads index 1; a failure at index 2 closes the form.
                    if (_IndexDocument < (_FileList.Count - 1))
                    {
                        NextDocument();
                    }
                    else
                    {
                        Close();
                    }
                }
                else
                {

                    // _PositionLoaded makes the saved window placement apply once only, so later
                    // document loads never move the window back.
                    if (!_PositionLoaded)
                    {
                        LoadPositionRegistry();//apres l'affichage du document sinon la fenêtre n'est pas à la bonne taille
                        _PositionLoaded = true;
                    }

                    _ZoomPic = -1;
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
        /// Moves to the following file and starts at its first page. The index is not
        /// bounds-checked here: LoadDocument checks it before calling, and DisplayControls disables
        /// the button at the last index. On failure the index is decremented again so the document
        /// counter stays on the previous file.
        /// </summary>
        private void NextDocument()
        {
            try
            {
                _CurrentPage = 0;
                _IndexDocument++;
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
        /// Loads the file at _IndexDocument, which is 0 after construction. With an empty list
        /// nothing loads and the controls keep their designer state. Any failure is stored in Error
        /// and the form closes.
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
                _Error = ex.Message;
                Close();
            }
            catch (ExpectedViewException ex)
            {
                _Error = ex.Message;
                Close();
            }
            catch (Exception ex)
            {
                _Error = ex.Message;
                Close();
            }
        }

        /// <summary>
        /// Enables every button, then disables each one the current position cannot use. Example: 3
        /// files, index 0, 5 pages, page 4: previous page is on, next page is off (4 &gt;= 4),
        /// previous and first document are off, next and last are on, and the counters read "5 / 5"
        /// and "1 / 3". Page deletion needs a TIFF with more than one page.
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
                if (_CurrentPage < 1)
                    uxPreviousPage.Enabled = false;
                if (_CurrentPage >= _PageCount - 1)
                    uxNextPage.Enabled = false;
                if (_IndexDocument <= 0)
                    uxPreviousDocument.Enabled = false;
                if (_IndexDocument >= _FileList.Count - 1)
                    uxNextDocument.Enabled = false;
                // With one file, first, last and delete-document are all disabled, whatever the
                // index.
                if (_FileList.Count == 1)
                {
                    uxFirstDocument.Enabled = false;
                    uxLastDocument.Enabled = false;
                    uxDeleteDocument.Enabled = false;
                }
                else
                {
                    if (_IndexDocument == 0)
                        uxFirstDocument.Enabled = false;
                    if (_IndexDocument == (_FileList.Count - 1))
                        uxLastDocument.Enabled = false;
                }
                if (_PageCount <= 1 || _FileType != clsEnum.enumFileType.Tif)
                    uxDeletePage.Enabled = false;
                uxPagesCount.Text = (_CurrentPage + 1).ToString() + " / " + _PageCount + " " + clsTranslations.GetTranslatedString("IDS_PAGE");
                uxDocumentsCount.Text = (_IndexDocument + 1).ToString() + " / " + _FileList.Count + " " + clsTranslations.GetTranslatedString("IDS_DOC");
                // When ViewFileName is false the name box is hidden; no other line in this form
                // makes it visible again.
                if (_ViewFileName)
                    uxDocumentName.Text = _CurrentDocumentName;
                else
                    uxDocumentName.Visible = false;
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
        /// Replaces the list with a new empty one. The indexes are left as they are and nothing is
        /// reloaded.
        /// </summary>
        public void ReleaseListFile()
        {
            try
            {
                _FileList = new List<string>();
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
        /// Steps back one file, then loads it from its first page. At index 0 the list lookup
        /// throws and the index is restored, although DisplayControls normally disables this button
        /// there.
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
        /// The index is already restored inside NextDocument on failure, so this handler only
        /// reports the error.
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
        /// Jumps to index 0. On failure the index is not restored.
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

        /// <summary>
        /// Jumps to the last index. With an empty list the index becomes -1 and the lookup throws,
        /// which ends in a message box.
        /// </summary>
        private void uxLastDocument_Click(object sender, EventArgs e)
        {
            try
            {
                _CurrentPage = 0;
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
        /// No lower bound is checked here; DisplayControls disables this button on page 0. On
        /// failure the page number is put back.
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
        /// No upper bound is checked here; DisplayControls disables this button on the last page.
        /// On failure the page number is put back.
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
        /// Runs on every close, including the Close calls made from LoadDocument and
        /// uxDeleteDocument_Click, so the placement is saved on each of those paths.
        /// </summary>
        private void View_FormClosed(object sender, FormClosedEventArgs e)
        {
            try
            {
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
        /// The null check guards against Resize events raised before the constructor has created
        /// _Utils.
        /// </summary>
        private void View_Resize(object sender, EventArgs e)
        {
            try
            {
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
        /// _ZoomPic counts zoom-in steps above a fit-to-width base; -1 means a named fit mode is
        /// active. The first click switches to that base, and each click then zooms one step, up to
        /// 10. Example: from FitToScreen, the first click fits to width and sets the count to 1;
        /// ten clicks reach 10, and further clicks do nothing.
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
                    // Selecting Custom raises the combo handler, which sets _ZoomPic to -1 and
                    // _ZoomType to Custom, so the 0 must be set after this line.
                    uxZoomDocument.SelectedItem = clsEnum.enumZoom.Custom;
                    _ZoomPic = 0;
                }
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
        /// Steps down through the same counter but never below the fit-to-width base. Example: at
        /// 3, three clicks reach 0; from a named fit mode the first click only fits to width,
        /// because 0 fails the &gt;= 1 test.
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
                    // Selects by an index made from the enum's integer value, which matches the
                    // list only while that value equals Custom's position as the first item added
                    // in the constructor.
                    uxZoomDocument.SelectedIndex = Convert.ToInt32(clsEnum.enumZoom.Custom);
                    _ZoomPic = 0;
                }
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
        /// Asks for confirmation, then removes the current frame from the TIFF file on disk. The
        /// whole document is reloaded so the page count is read again. Example: 3 pages on page 2:
        /// after deletion 2 pages remain and page 1 is shown. Without the step back, the old last
        /// index would be past the end.
        /// </summary>
        private void uxDeletePage_Click(object sender, EventArgs e)
        {
            try
            {
                if (MessageBox.Show(clsTranslations.GetTranslatedString("IDS_CONFIRM_DELETE_PAGE"), clsTranslations.GetTranslatedString("IDS_DELETE_PAGE"), MessageBoxButtons.YesNo) == DialogResult.No)
                    return;
                if ((_PageCount > 1) && (_FileType == clsEnum.enumFileType.Tif))
                {
                    _Utils.DeleteImageFromTiff(_CurrentDocumentName, _CurrentPage);
                    if(_CurrentPage > 0)
                        _CurrentPage--;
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
        /// Asks for confirmation, then rebuilds the list without every entry equal to the current
        /// path and deletes that file from disk. The index stays put and now points at the file
        /// that followed; when the last file was removed it moves back one. Example: [a,b,c] at
        /// index 1 removing b gives [a,c] and shows c; at index 2 removing c gives [a,b] and shows
        /// b. An empty list closes the form.
        /// </summary>
        private void uxDeleteDocument_Click(object sender, EventArgs e)
        {
            try
            {
                if (MessageBox.Show(clsTranslations.GetTranslatedString("IDS_CONFIRM_DELETE_DOC"), clsTranslations.GetTranslatedString("IDS_DELETE_DOCUMENT"), MessageBoxButtons.YesNo) == DialogResult.No)
                    return;
                List<string> newList = new List<string>();
                foreach (string strFile in _FileList)
                {
                    if (_CurrentDocumentName != strFile)
                        newList.Add(strFile);
                    else
                    {
                        if (System.IO.File.Exists(_CurrentDocumentName))
                        {
                            try
                            {
                                // A failed delete is ignored; the entry is still dropped from the
                                // list.
                                System.IO.File.Delete(_CurrentDocumentName);
                            }
                            catch (Exception ex)
                            {
                            }
                        }
                    }
                }
                _FileList = newList;
                _CurrentPage = 0;
                if (_FileList.Count > 0)
                {
                    if (_IndexDocument < _FileList.Count)
                    {
                        _CurrentDocumentName = _FileList[_IndexDocument];
                    }
                    else
                    {
                        _IndexDocument = _IndexDocument - 1;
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
        /// Reads the window's placement and writes each field as a string value under a key chosen
        /// by _ProductId. The key is created when it does not exist. Failures are only traced, so
        /// closing always goes on.
        /// </summary>
        public void SavePositionRegistry()
        {
            WindowPlacement windowPlacement = new WindowPlacement();
            RegistryKey regKey = null;
            PointAPI minPosition = new PointAPI();
            PointAPI maxPosition = new PointAPI();
            Rect normalPosition = new Rect();
            string path = "";

            try
            {
                int hwnd = GetForegroundWindow();

                // The placement call expects the length field to hold the structure size before it
                // fills the structure.
                windowPlacement.length = Marshal.SizeOf(windowPlacement);

                if (windowPlacement.length > 0)
                    GetWindowPlacement(this.Handle, ref windowPlacement);

                minPosition.x = windowPlacement.minPosition.x;
                minPosition.y = windowPlacement.minPosition.y;
                maxPosition.x = windowPlacement.maxPosition.x;
                maxPosition.y = windowPlacement.maxPosition.y;
                normalPosition.left = windowPlacement.normalPosition.left;
                normalPosition.top = windowPlacement.normalPosition.top;
                normalPosition.right = windowPlacement.normalPosition.right;
                normalPosition.bottom = windowPlacement.normalPosition.bottom;
                int show_cmd = windowPlacement.showCmd;
                int flags = windowPlacement.flags;
                int length = windowPlacement.length;

                // IDs 0 to 2 share one key, ID 3 has its own, and any other ID returns below
                // without saving; LoadPositionRegistry repeats this mapping, so both must be
                // changed together.
                switch (_ProductId)
                {
                    case 0:
                        path = "Software\\Talsatro\\Software 3.0";
                        break;
                    case 1:
                        path = "Software\\Talsatro\\Software 3.0";
                        break;
                    case 2:
                        path = "Software\\Talsatro\\Software 3.0";
                        break;
                    case 3:
                        path = "Software\\Talsatro\\Software Light 3.0";
                        break;
                    default:
                        path = "";
                        break;
                }

                if (path == "") return;

                path = path + "\\Settings\\NewMultiViewer\\";
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(path, true);

                if (regKey == null)
                    regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(path);

                // Numbers are stored as strings; LoadPositionRegistry converts them back with
                // int.TryParse.
                regKey.SetValue("XMin", minPosition.x, RegistryValueKind.String);
                regKey.SetValue("YMin", minPosition.y , RegistryValueKind.String);
                regKey.SetValue("XMax", maxPosition.x, RegistryValueKind.String);
                regKey.SetValue("YMax", maxPosition.y, RegistryValueKind.String);

                regKey.SetValue("Left", normalPosition.left, RegistryValueKind.String);
                regKey.SetValue("Top", normalPosition.top, RegistryValueKind.String);
                regKey.SetValue("Right", normalPosition.right, RegistryValueKind.String);
                regKey.SetValue("Bottom", normalPosition.bottom, RegistryValueKind.String);

                regKey.SetValue("Lenght", length, RegistryValueKind.String);
                regKey.SetValue("Flag", flags, RegistryValueKind.String);                
                regKey.SetValue("Show", show_cmd, RegistryValueKind.String);     
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// Reads the values written by SavePositionRegistry and applies them to the window. A
        /// missing key leaves the window as it is. A missing value makes GetValue return null, so
        /// ToString throws inside the inner try. The values read before it are kept, the rest stay
        /// 0, and the placement is still applied. A value that does not parse becomes 0.
        /// </summary>
        public void LoadPositionRegistry()
        {
            RegistryKey regKey = null;
            PointAPI minPosition = new PointAPI();
            PointAPI maxPosition = new PointAPI();
            Rect normalPosition = new Rect();
            string path = "";
            string value;
            int flags = 0;
            int show_cmd = 0;
            int length = 0;

            try
            {
                switch (_ProductId)
                {
                    case 0:
                        path = "Software\\Talsatro\\Software 3.0";
                        break;
                    case 1:
                        path = "Software\\Talsatro\\Software 3.0";
                        break;
                    case 2:
                        path = "Software\\Talsatro\\Software 3.0";
                        break;
                    case 3:
                        path = "Software\\Talsatro\\Software Light 3.0";
                        break;
                    default:
                        path = "";
                        break;
                }

                if (path == "") return;

                path = path + "\\Settings\\NewMultiViewer\\";
                // The key is opened for writing even though this method only reads it.
                regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(path, true);

                if (regKey == null)
                    return;
                try
                {
                    value = regKey.GetValue("XMin").ToString();
                    int.TryParse(value, out minPosition.x);
                    value = regKey.GetValue("YMin").ToString();
                    int.TryParse(value, out minPosition.y);
                    value = regKey.GetValue("XMax").ToString();
                    int.TryParse(value, out maxPosition.x);
                    value = regKey.GetValue("YMax").ToString();
                    int.TryParse(value, out maxPosition.y);

                    value = regKey.GetValue("Left").ToString();
                    int.TryParse(value, out normalPosition.left);
                    value = regKey.GetValue("Top").ToString();
                    int.TryParse(value, out normalPosition.top);
                    value = regKey.GetValue("Right").ToString();
                    int.TryParse(value, out normalPosition.right);
                    value = regKey.GetValue("Bottom").ToString();
                    int.TryParse(value, out normalPosition.bottom);

                    value = regKey.GetValue("Lenght").ToString();
                    int.TryParse(value, out length);
                    value = regKey.GetValue("Flag").ToString();
                    int.TryParse(value, out flags);
                    value = regKey.GetValue("Show").ToString();
                    int.TryParse(value, out show_cmd);
                }
                catch (Exception ex)
                {
                    System.Diagnostics.Trace.WriteLine(ex.Message);
                }

                WindowPlacement windowPlacement = new WindowPlacement();

                windowPlacement.flags = flags;
                windowPlacement.showCmd = show_cmd;
                windowPlacement.length = length;
                windowPlacement.minPosition = minPosition;
                windowPlacement.maxPosition = maxPosition;
                windowPlacement.normalPosition = normalPosition;
                // The stored length is replaced by the real structure size, which the placement
                // call checks.
                windowPlacement.length = Marshal.SizeOf(windowPlacement);

                if (windowPlacement.length > 0)
                    SetWindowPlacement(this.Handle, ref windowPlacement);
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
            }
        }

        #endregion

        #region Propriétés

        /// <summary>
        /// DisplayControls reads this each time a page is shown, so it must be set before the first
        /// document loads to take effect.
        /// </summary>
        public bool ViewFileName
        {
            get { return _ViewFileName; }
            set { _ViewFileName = value; }
        }

        /// <summary>
        /// Holds the message of a failure in the constructor or in frmView_Load; it stays empty
        /// when both succeed.
        /// </summary>
        public string Error
        {
            get { return _Error; }
            set { _Error = value; }
        }

        #endregion

        #region Variables privées
        
        private System.ComponentModel.IContainer components = null;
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
        private string _Error;
        private System.Windows.Forms.PictureBox _PictureBox;
        /// <summary>
        /// Created once with the form and reused for every PDF through LoadPDF.
        /// </summary>
        private PDFWrapper _PdfDoc = new PDFWrapper();
        /// <summary>
        /// Paths in display order; _IndexDocument indexes into it.
        /// </summary>
        private List<string> _FileList;
        /// <summary>
        /// Number of files handed to the external opener; the XPS branch of LoadDocument tests it
        /// for zero.
        /// </summary>
        private int _FilesProcess;
        private clsEnum.enumFileType _FileType;
        private clsEnum.enumZoom _ZoomType;
        private clsUtils _Utils;
        private int _PageCount;
        /// <summary>
        /// Zero-based page index within the current document, from 0 to _PageCount - 1.
        /// </summary>
        private int _CurrentPage;
        /// <summary>
        /// Zero-based position of the current file in _FileList.
        /// </summary>
        private int _IndexDocument;
        private string _CurrentDocumentName;
        /// <summary>
        /// Grab point of the current drag, in picture box coordinates.
        /// </summary>
        private Point _Point;
        private int _ProductId;
        /// <summary>
        /// -1 while a named fit mode applies; otherwise the number of zoom-in steps from 0 to 10
        /// above the fit-to-width base.
        /// </summary>
        private int _ZoomPic;
        private bool _ViewFileName;
        private bool _PositionLoaded;
        #endregion

        #region Call dll

        // user32 is not there on Mono: 001's managed User32 stands in for it.
        private static bool GetWindowPlacement(IntPtr handle, ref WindowPlacement wp) => User32.GetWindowPlacement(handle, ref wp);

        /// <summary>
        /// Used only by LoadPositionRegistry to apply the restored placement to this form's handle.
        /// </summary>
        private static bool SetWindowPlacement(IntPtr handle, ref WindowPlacement lwp) => User32.SetWindowPlacement(handle, ref lwp);

        private static int GetForegroundWindow() => User32.GetForegroundWindow();

        #endregion

        #region Composants générés par le Concepteur Windows Form

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MultiView));
            this.uxViewMenu = new System.Windows.Forms.ToolStrip();
            this.uxFirstDocument = new System.Windows.Forms.ToolStripButton();
            this.uxPreviousDocument = new System.Windows.Forms.ToolStripButton();
            this.uxNextDocument = new System.Windows.Forms.ToolStripButton();
            this.uxLastDocument = new System.Windows.Forms.ToolStripButton();
            this.uxDeleteDocument = new System.Windows.Forms.ToolStripButton();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            this.uxPreviousPage = new System.Windows.Forms.ToolStripButton();
            this.uxNextPage = new System.Windows.Forms.ToolStripButton();
            this.uxDeletePage = new System.Windows.Forms.ToolStripButton();
            this.uxPagesCount = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem5 = new System.Windows.Forms.ToolStripSeparator();
            this.uxZoomIn = new System.Windows.Forms.ToolStripButton();
            this.uxZoomOut = new System.Windows.Forms.ToolStripButton();
            this.toolStripMenuItem2 = new System.Windows.Forms.ToolStripSeparator();
            this.uxZoomDocument = new System.Windows.Forms.ToolStripComboBox();
            this.uxDocumentName = new System.Windows.Forms.ToolStripTextBox();
            this.pnlImage = new System.Windows.Forms.Panel();
            this.uxDocumentsCount = new System.Windows.Forms.ToolStripLabel();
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
            // uxDocumentsCount
            // 
            this.uxDocumentsCount.Enabled = false;
            this.uxDocumentsCount.Name = "uxDocumentsCount";
            this.uxDocumentsCount.Size = new System.Drawing.Size(128, 22);
            this.uxDocumentsCount.Text = "nombre de documents";
            // 
            // MultiView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1077, 629);
            this.Controls.Add(this.pnlImage);
            this.Controls.Add(this.uxViewMenu);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "View";
            this.Text = "frmView";
            this.Load += new System.EventHandler(this.frmView_Load);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.View_FormClosed);
            this.Resize += new System.EventHandler(this.View_Resize);
            this.uxViewMenu.ResumeLayout(false);
            this.uxViewMenu.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        #endregion

    }
}

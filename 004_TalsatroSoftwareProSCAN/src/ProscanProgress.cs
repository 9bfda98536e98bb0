using System;
using System.Windows.Forms;
using System.Collections.Generic;
namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Klass som visar progress på scanning.
    /// </summary>
    public partial class ProscanProgress : Form
    {
        #region variabler

        private int _Step;
        private int _TotalStep;

        private List<ProscanProgressKey> _ListOfProscanProgress = new List<ProscanProgressKey>();
        private List<ProscanProgressKeyWebService> _ListOfProscanProgressWebService = new List<ProscanProgressKeyWebService>();

        #endregion
        /// <summary>
        /// Default constructor
        /// </summary>
        internal ProscanProgress()
        {
        }


        /// <summary>
        /// Konstruktor med lista med texter
        /// </summary>
        internal ProscanProgress(List<ProscanProgressKey> ListOfproscanProgress)
        {
            InitializeComponent();

            // InitializeComponent must run first, because the controls set below do not exist
            // before it.
            CenterToScreen();
            // The number of entries sets the bar's range. An empty list gives Maximum 0, so the
            // first step update throws.
            _TotalStep = ListOfproscanProgress.Count;

            // Tar bort alla knappar förutom minimera
            ControlBox = false;

            // Titel på formen.
            Text = ProSCANTranslations.GetTranslatedString("TITLEFORMSCAN");

            // inställning för den globala progressbaren
            lblProscanProgress.Text = ProSCANTranslations.GetTranslatedStringWithValue("TITLELABEL", "0", _TotalStep.ToString());
            pbProscanProgresss.Minimum = 0;
            pbProscanProgresss.Maximum = _TotalStep;
            pbProscanProgresss.Step = 1;


            // The caller's list is kept by reference. SetProgressText changes sValue on the
            // caller's own key objects until an error replaces the list.
            _ListOfProscanProgress = ListOfproscanProgress;
            LoadList();


        }


        #region eventhändare / operationer

        /// <summary>
        /// Hanterar fyllning av listview med värden.
        /// </summary>
        private void LoadList()
        {
            // The list box is cleared and refilled in full, so it always mirrors the current entry
            // list in order.
            lbProscanProgress.Items.Clear();


            foreach (ProscanProgressKey proscanProgressKey in _ListOfProscanProgress)
            {
                lbProscanProgress.Items.Add(proscanProgressKey.sValue);
            }
        }




        /// <summary>
        /// Visar progress
        /// </summary>
        public void ShowProgress()
        {
            try
            {

                // The form is shown only when the global UI flag is set and only once. Later calls
                // just pump messages.
                if (Global_Class.m_bShowUI && this.Visible == false)
                {

                    if (Global_Class.m_iWinOwner != null)
                    {
                        // Showing with an owner keeps this window above the owner and lets it
                        // close with the owner.
                        this.Show(Global_Class.m_iWinOwner);
                    }
                    else
                    {
                        this.Show();
                    }
                }





                //Update the progressbar.
                Application.DoEvents();
            }
            catch (Exception ex)
            {

                // A bare throw rethrows the exception with its original stack trace.
                throw;
            }
        }


        /// <summary>
        /// Hanterar vad klassen ska visa för texter och färgningar mm samt skriver i progressform.
        /// </summary>
        public void SetProgressTitle()
        {
            try
            {
                // _Step counts calls to this method and the web service variant, and it is never
                // reset. The label shows it against the total, for example 2 of 4.
                _Step++;
                // sätter antalet step av antalet ska göras
                lblProscanProgress.Text = ProSCANTranslations.GetTranslatedStringWithValue("PROGRESSTITLEFORM", _Step.ToString(), _TotalStep.ToString());

                // The bar's Value must stay within Maximum, which equals _TotalStep. With 4 steps,
                // a fifth call makes ProgressBar throw ArgumentOutOfRangeException, which the
                // catch rethrows.
                pbProscanProgresss.Value = pbProscanProgresss.Value + 1;
                //Update the progressbar.
                Application.DoEvents();
            }
            catch (Exception ex)
            {

                throw;
            }
        }
        /// <summary>
        /// Hanterar vad klassen ska visa för texter och färgningar mm samt skriver i progressform.
        /// </summary>
        /// <param name="oEnum">The enum progress proscan.</param>
        public void SetProgressText(enumProgressProscan oEnum, string sProgressText)
        {
            try
            {
                // uppdaterar i progress listan
                foreach (ProscanProgressKey proscanProgressKey in _ListOfProscanProgress)
                {
                    // Every entry with this enum gets the new text, including any error line added
                    // for it.
                    if (proscanProgressKey.oEnum == oEnum)
                        proscanProgressKey.sValue = sProgressText;
                }


                LoadList();
                // DoEvents also runs queued input, so a click on the close button can be handled
                // during this call.
                System.Windows.Forms.Application.DoEvents();
            }
            catch (Exception ex)
            {

                throw;
            }
        }
        /// <summary>
        /// Hanterar vad klaasen ska visa för texter och färgningar mm då utför olyckan att de hände något.
        /// </summary>
        /// <param name="oEnum">The enum progress proscan.</param>
        /// <param name="sProgressText">The s progress text.</param>
        public void SetErrorInProgress(enumProgressProscan oEnum, string sProgressText)
        {

            try
            {
                // With ControlBox off, this button is the only way to close the window, and it
                // appears only after an error.
                btClose.Visible = true;
                // lägger till vetskap att ett fel uppstod.
                List<ProscanProgressKey> _ListOfProscanProgressTemp = new List<ProscanProgressKey>();

                ProscanProgressKey oProscanProgressKeyTemp = new ProscanProgressKey();

                int x = 0;
                foreach (ProscanProgressKey proscanProgressKey in _ListOfProscanProgress)
                {
                    oProscanProgressKeyTemp = new ProscanProgressKey();

                    oProscanProgressKeyTemp.sValue = proscanProgressKey.sValue;
                    oProscanProgressKeyTemp.oEnum = proscanProgressKey.oEnum;
                    // Each entry is copied before the error line is added, which keeps entries in
                    // their original order.
                    _ListOfProscanProgressTemp.Add(oProscanProgressKeyTemp);
                    // uppdaterar i progress listan
                    if (proscanProgressKey.oEnum == oEnum)
                    {
                        // An error line is added directly after every entry whose enum matches,
                        // whether or not the next entry shares that enum. With three entries A, B,
                        // C and an error on B, the list becomes A, B, error line, C.
                        if (x + 1 < _ListOfProscanProgress.Count && _ListOfProscanProgress[x + 1].oEnum != oEnum)
                        {
                            oProscanProgressKeyTemp = new ProscanProgressKey();
                            oProscanProgressKeyTemp.sValue = "       --- Error --- " + sProgressText;
                            oProscanProgressKeyTemp.oEnum = oEnum;
                            _ListOfProscanProgressTemp.Add(oProscanProgressKeyTemp);
                        }
                        else
                        {
                            oProscanProgressKeyTemp = new ProscanProgressKey();
                            oProscanProgressKeyTemp.sValue = "       --- Error --- " + sProgressText;
                            oProscanProgressKeyTemp.oEnum = oEnum;
                            _ListOfProscanProgressTemp.Add(oProscanProgressKeyTemp);
                        }
                    }
                    x++;
                }
                // The list now holds new key objects, so the caller's original entries no longer
                // receive later text updates. Error lines carry the step's enum, so a later
                // SetProgressText for that enum overwrites the error line as well.
                _ListOfProscanProgress = _ListOfProscanProgressTemp;
                LoadList();

                System.Windows.Forms.Application.DoEvents();
            }
            catch (Exception ex)
            {

                throw;
            }

        }

        private void btClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }


        #endregion

        #region WebService Handling

        /// <summary>
        /// Konstruktor med lista med texter för webservicen.
        /// </summary>
        internal ProscanProgress(List<ProscanProgressKeyWebService> ListOfproscanProgressWebService)
        {
            try
            {
                // InitializeComponent must run first, because the controls set below do not exist
                // before it.
                InitializeComponent();

                CenterToScreen();
                // An empty list gives Maximum 0, just as in the scan constructor.
                _TotalStep = ListOfproscanProgressWebService.Count;

                // Tar bort alla knappar förutom minimera
                ControlBox = false;

                // Titel på formen.
                Text = ProSCANTranslations.GetTranslatedString("TITLEFORM");

                // inställning för den globala progressbaren
                lblProscanProgress.Text = ProSCANTranslations.GetTranslatedStringWithValue("TITLELABEL", "0", _TotalStep.ToString());
                // The web service constructor fills the web service list only. The scan methods
                // work on the other, empty list.
                pbProscanProgresss.Minimum = 0;
                pbProscanProgresss.Maximum = _TotalStep;
                pbProscanProgresss.Step = 1;


                _ListOfProscanProgressWebService = ListOfproscanProgressWebService;
                LoadListWebService();
            }
            catch (Exception e)
            {

                throw;
            }

        }


        /// <summary>
        /// Hanterar fyllning av listview med värden för webservicen.
        /// </summary>
        private void LoadListWebService()
        {
            try
            {
                // The list box is cleared and refilled in full from the web service entries.
                lbProscanProgress.Items.Clear();


                foreach (ProscanProgressKeyWebService proscanProgressKey in _ListOfProscanProgressWebService)
                {
                    lbProscanProgress.Items.Add(proscanProgressKey.sValue);
                }
            }
            catch (Exception e)
            {

                throw;
            }
        }
        /// <summary>
        /// Hanterar vad klassen ska visa för texter och färgningar mm samt skriver i progressform.
        /// </summary>
        /// <param name="oEnum">The enum progress proscan.</param>
        public void SetProgressTextWebService(enumProgressProscanWebService oEnum, string sProgressText)
        {
            try
            {
                // uppdaterar i progress listan
                foreach (ProscanProgressKeyWebService proscanProgressKey in _ListOfProscanProgressWebService)
                {
                    // Every entry with this enum gets the new text, including any error line added
                    // for it.
                    if (proscanProgressKey.oEnum == oEnum)
                        proscanProgressKey.sValue = sProgressText;
                }


                LoadListWebService();

                System.Windows.Forms.Application.DoEvents();
            }
            catch (Exception ex)
            {

                throw;
            }
        }

        /// <summary>
        /// Hanterar vad klaasen ska visa för texter och färgningar mm då utför olyckan att de hände något.
        /// </summary>
        /// <param name="oEnum">The enum progress proscan.</param>
        /// <param name="sProgressText">The s progress text.</param>
        public void SetErrorInProgressWebService(enumProgressProscanWebService oEnum, string sProgressText)
        {

            try
            {
                // With ControlBox off, this button is the only way to close the window, and it
                // appears only after an error.
                btClose.Visible = true;
                // lägger till vetskap att ett fel uppstod.
                List<ProscanProgressKeyWebService> _ListOfProscanProgressTemp = new List<ProscanProgressKeyWebService>();

                ProscanProgressKeyWebService oProscanProgressKeyTemp = new ProscanProgressKeyWebService();

                int x = 0;
                foreach (ProscanProgressKeyWebService proscanProgressKey in _ListOfProscanProgressWebService)
                {
                    oProscanProgressKeyTemp = new ProscanProgressKeyWebService();

                    oProscanProgressKeyTemp.sValue = proscanProgressKey.sValue;
                    oProscanProgressKeyTemp.oEnum = proscanProgressKey.oEnum;
                    _ListOfProscanProgressTemp.Add(oProscanProgressKeyTemp);
                    // uppdaterar i progress listan
                    if (proscanProgressKey.oEnum == oEnum)
                    {
                        if (x + 1 < _ListOfProscanProgressWebService.Count && _ListOfProscanProgressWebService[x + 1].oEnum != oEnum)
                        {
                            oProscanProgressKeyTemp = new ProscanProgressKeyWebService();
                            oProscanProgressKeyTemp.sValue = "       --- Error --- " + sProgressText;
                            oProscanProgressKeyTemp.oEnum = oEnum;
                            _ListOfProscanProgressTemp.Add(oProscanProgressKeyTemp);
                        }
                        else
                        {
                            oProscanProgressKeyTemp = new ProscanProgressKeyWebService();
                            oProscanProgressKeyTemp.sValue = "       --- Error --- " + sProgressText;
                            oProscanProgressKeyTemp.oEnum = oEnum;
                            _ListOfProscanProgressTemp.Add(oProscanProgressKeyTemp);
                        }
                    }
                    x++;
                }
                _ListOfProscanProgressWebService = _ListOfProscanProgressTemp;
                LoadListWebService();

                System.Windows.Forms.Application.DoEvents();
            }
            catch (Exception ex)
            {

                throw;
            }

        }

        /// <summary>
        /// Hanterar vad klassen ska visa för texter och färgningar mm samt skriver i progressform.
        /// </summary>
        public void SetProgressTitleWebService()
        {
            try
            {
                _Step++;
                // sätter antalet step av antalet ska göras
                lblProscanProgress.Text = ProSCANTranslations.GetTranslatedStringWithValue("PROGRESSTITLEFORM", _Step.ToString(), _TotalStep.ToString());

                // Same limit as the scan variant: calls beyond _TotalStep make ProgressBar throw.
                pbProscanProgresss.Value = pbProscanProgresss.Value + 1;
                //Update the progressbar.
                Application.DoEvents();
            }
            catch (Exception ex)
            {

                throw;
            }
        }


        #endregion
    }
}

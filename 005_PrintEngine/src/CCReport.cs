/*
 * Wraps a Crystal Reports ReportDocument in a Windows Forms form so a report file can be loaded,
 * configured, previewed, printed or exported. OpenCRPEJob (or OpenReportDocument) loads the file
 * named in m_strReportName and caches its printer, orientation, margins, title and subreport
 * count. InitPrintPreview opens the document if needed, refreshes it and runs PreparePrinting;
 * Preview, Print, PrintByThread and ExportToFormat all begin with it. The setters only store
 * values in fields that these later steps read, such as copies, page range, mail list and preview
 * toolbar flags. Failures caught here are reported through a message box, the m_bError flag or
 * m_strErrorMessage rather than rethrown.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Threading;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;

namespace PrintEngine
{
	/// <summary>
	/// Summary description for CCReport.
	/// </summary>
	public partial class CCReport : System.Windows.Forms.Form
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		private string m_strDBQTmp;
		private string m_strReportName;
		private string m_strPrinter;
		private string m_strDriver;
		private string m_strPort;
		private string m_strUniqueKey;
		private string m_strReportTitle;
		private string m_strErrorMessage;
		private string m_strMailToList;
		/// <summary>
		/// Number of subreports read from the loaded document; every subreport loop in this class
		/// runs from 0 to this count, and it stays 0 until OpenCRPEJob runs.
		/// </summary>
		private int m_nSubReportCount;
		private int m_nReportCopies;
		private int m_nLanguage;
		private int m_nForceBaseDecimal;
		/// <summary>
		/// Page range passed to PrintToPrinter by Print; filled by SetPagesSelection or
		/// SetPrinterSetting, and 0 for both after PrivateInit.
		/// </summary>
		private int m_nStartPage;
		private int m_nEndPage;

		private bool m_bPrintOptionsChanged;
		private bool m_bSelectedPrinterChanged;
		private bool m_bMarginsChanged;
		private bool m_bDetailheightChanged;
		private bool m_bCrcyBase2;
		private bool m_bForceBaseDecimal;
		private bool m_bLock;
		private bool m_bUseView;
		private bool m_bSendPageCount;
		private bool m_bGetPrinterSettings;
		/// <summary>
		/// Set by the catch blocks and left set until ResetError, so one failure stays visible
		/// across later calls.
		/// </summary>
		private bool m_bError;

		private short m_nDetailheight;
		private short m_nDefaultDetailheight;

		private bool m_bPreviewhasGroupTree;
		private bool m_bPreviewhasSearchButton;
		private bool m_bPreviewhasPrintSetupButton;
		private bool m_bPreviewhasPrintButton;
		private bool m_bPreviewhasRefreshButton;
		private bool m_bPreviewhasExportButton;
		private bool m_bUpdateLocDone;

		private unsafe CCommon* m_pCommon;
		private unsafe CDossier* m_pDossier;
		private unsafe _devicemodeA* m_lpDevMode;
		private unsafe void* m_hDevMode;
		private unsafe void* m_hDevNames;

		private ReportDocument m_pReportDocument;
		private ReportDocument m_pReportSubDocument;
		private CReportViewer m_pReportViewer;
		private CCrystalViewer m_pCRViewer;

		private Enum m_pPaperOrientation;
		/// <summary>
		/// Holds a boxed PageMargins, cast back in PreparePrinting; m_pDefaultPageMargins keeps the
		/// margins as loaded so they can be read separately.
		/// </summary>
		private ValueType m_pPageMargins;
		private ValueType m_pDefaultPageMargins;
		private PrinterSettings m_pPrinterSettings;
		private PageSettings m_pPageSettings;
		public unsafe CPEConnect* m_pPEConnect;

		/// <summary>
		/// Puts every report-related field back to its starting value: empty strings, null document
		/// and viewer references, one copy, all preview toolbar options on and printer settings
		/// read on open; always returns true.
		/// </summary>
		private unsafe bool PrivateInit(uint nLanguage)
		{
			m_nLanguage = (int)nLanguage;
			m_strReportName = "";
			m_strDBQTmp = "";
			m_strPrinter = "";
			m_strReportTitle = "";
			m_lpDevMode = null;
			m_hDevMode = null;
			m_pReportDocument = null;
			m_pReportSubDocument = null;
			m_pReportViewer = null;
			m_pPaperOrientation = null;
			m_pPageMargins = null;
			m_pDefaultPageMargins = null;
			m_pCRViewer = null;
			m_pPageSettings = null;
			m_pPrinterSettings = null;
			m_bPrintOptionsChanged = false;
			m_bSelectedPrinterChanged = false;
			m_bMarginsChanged = false;
			m_bDetailheightChanged = false;
			m_bCrcyBase2 = false;
			m_bError = false;
			m_bPreviewhasGroupTree = true;
			m_bPreviewhasSearchButton = true;
			m_bPreviewhasPrintSetupButton = true;
			m_bPreviewhasPrintButton = true;
			m_bPreviewhasRefreshButton = true;
			m_bPreviewhasExportButton = true;
			m_bGetPrinterSettings = true;
			m_bForceBaseDecimal = false;
			m_nForceBaseDecimal = 0;
			m_nSubReportCount = 0;
			m_nReportCopies = 1;
			m_nStartPage = 0;
			m_nEndPage = 0;
			m_bLock = false;
			m_bUseView = true;
			m_bSendPageCount = true;
			return true;
		}


		private bool UpdateLocation()
		{
			return UpdateJobLocation(m_pReportDocument);
		}


		/// <summary>
		/// Requires a connection pointer, so with none it returns false at once. When m_bUseView is
		/// set, CreateTmpData runs on the main document and then on each subreport;
		/// ChangeConnectionSettings then follows the same order. The first failing step ends the
		/// method with false, null subreports are skipped, and m_bUpdateLocDone is set only when
		/// every step succeeded.
		/// </summary>
		private unsafe bool UpdateJobLocation(ReportDocument pReportDocument)
		{
			if (null == m_pPEConnect)
			{
				return false;
			}

			if (m_bUseView)
			{
				if (!CreateTmpData(pReportDocument))
				{
					return false;
				}

				for (int i = 0; i < m_nSubReportCount; i++)
				{
					ReportDocument subDocument = GetReportSubDocument(i);
					if (subDocument != null && !CreateTmpData(subDocument))
					{
						return false;
					}
				}
			}

			if (!ChangeConnectionSettings(pReportDocument))
			{
				return false;
			}

			for (int i = 0; i < m_nSubReportCount; i++)
			{
				ReportDocument subDocument = GetReportSubDocument(i);
				if (subDocument != null && !ChangeConnectionSettings(subDocument))
				{
					return false;
				}
			}

			m_bUpdateLocDone = true;
			return true;
		}


		/// <summary>
		/// Calls TestConnectivity on every table without stopping at the first failure, so all
		/// tables are tested; a document with no tables counts as connected.
		/// </summary>
		private bool CheckConnectivity(ReportDocument pReportDocument)
		{
			bool bConnected = true;
			Tables tables = pReportDocument.Database.Tables;
			for (int i = 0; i < tables.Count; i++)
			{
				Table table = tables[i];
				if (!table.TestConnectivity())
				{
					bConnected = false;
				}
			}
			return bConnected;
		}


		/// <summary>
		/// This overload takes no document and returns true, so the test in InitPrintPreview is
		/// always satisfied before UpdateLocation is reached.
		/// </summary>
		private bool CheckConnectivity()
		{
			return true;
		}

		#region CCReport constructor
		public unsafe CCReport(int nLanguage)
		{
			// If InitializeComponent or PrivateInit throws, the flag stays false and the finally
			// block calls the base Dispose directly, so the override and its ReleaseReport do not
			// run on a half-built object before the exception propagates.
			bool bConstructed = false;
			try
			{
				InitializeComponent();
				m_pDossier = null;
				m_pCommon = null;
				m_pPEConnect = null;
				m_bUpdateLocDone = false;
				PrivateInit((uint)nLanguage);
				bConstructed = true;
			}
			finally
			{
				if (!bConstructed)
				{
					base.Dispose(true);
				}
			}
		}
		public unsafe CCReport(void* pDossier, void* pPEConnect, int nLanguage)
		{
			bool bConstructed = false;
			try
			{
				this.InitializeComponent();
				this.m_pDossier = (CDossier*)pDossier;
				// The common pointer is derived from the dossier through NativeMethods.GetCommon
				// rather than passed in.
				this.m_pCommon = NativeMethods.GetCommon((CDossier*)pDossier);
				this.m_pPEConnect = (CPEConnect*)pPEConnect;
				this.m_bUpdateLocDone = false;
				this.PrivateInit((uint)nLanguage);
				bConstructed = true;
			}
			finally
			{
				if (!bConstructed)
				{
					base.Dispose(true);
				}
			}
		}
		public unsafe CCReport(void* pDossier, int nLanguage)
		{
			bool bConstructed = false;
			try
			{
				this.InitializeComponent();
				this.m_pDossier = (CDossier*)pDossier;
				this.m_pCommon = NativeMethods.GetCommon((CDossier*)pDossier);
				this.m_pPEConnect = null;
				this.m_bUpdateLocDone = false;
				this.PrivateInit((uint)nLanguage);
				bConstructed = true;
			}
			finally
			{
				if (!bConstructed)
				{
					base.Dispose(true);
				}
			}
		}



		/// <summary>
		/// Skips PrivateInit, so fields keep their default values: copies 0, every preview toolbar
		/// flag false, m_bGetPrinterSettings false and null strings. PreparePrinting later turns
		/// copies 0 into 1.
		/// </summary>
		public CCReport()
		{
			bool bConstructed = false;
			try
			{
				InitializeComponent();
				m_bUpdateLocDone = false;
				m_bUseView = true;
				bConstructed = true;
			}
			finally
			{
				if (!bConstructed)
				{
					base.Dispose(true);
				}
			}
		}


		#endregion


		#region Services growth functions
		public bool OpenCRPEJob()
		{
			

			// Without a report file name there is nothing to load, so the method returns false
			// before touching the document.
			if (string.IsNullOrEmpty(m_strReportName))
			{
				return false;
			}

			try 
			{
				// An existing ReportDocument instance is reused; Load replaces whatever it held.
				if (null == m_pReportDocument)
				{
					m_pReportDocument = new ReportDocument();
				}

				m_pReportDocument.Load(m_strReportName, OpenReportMethod.OpenReportByTempCopy);

				if (!m_pReportDocument.IsLoaded)
				{
					return false;
				}

			
				m_pPaperOrientation = m_pReportDocument.PrintOptions.PaperOrientation;
				m_strPrinter = m_pReportDocument.PrintOptions.PrinterName;
				// Current and default margins start from the same value read at load time.
				m_pPageMargins = m_pReportDocument.PrintOptions.PageMargins;
				m_pDefaultPageMargins = m_pReportDocument.PrintOptions.PageMargins;

				ReportDefinition reportDefinition = m_pReportDocument.ReportDefinition;
				// Cached here because the subreport loops elsewhere use this count instead of
				// querying the document.
				m_nSubReportCount = m_pReportDocument.Subreports.Count;
				
				// The document's own export options are preset to a PDF disk file; ExportToFormat
				// and ExportToHTML build separate option objects.
				ExportOptions exportOptions = m_pReportDocument.ExportOptions;
				DiskFileDestinationOptions diskFileDestinationOptions = ExportOptions.CreateDiskFileDestinationOptions();
				exportOptions.ExportFormatType = ExportFormatType.PortableDocFormat;
				exportOptions.ExportDestinationType = ExportDestinationType.DiskFile;
				SummaryInfo summaryInfo = m_pReportDocument.SummaryInfo;
				m_strReportTitle = summaryInfo.ReportTitle;

				// Skipped when CanGetPrinterSettings(false) was called or the parameterless
				// constructor was used; otherwise the default printer's settings are copied into
				// the document.
				if (m_bGetPrinterSettings)
				{
					GetPrinterSetting();
				}

				// The result of UpdateLocation does not change the return value of this method.
				UpdateLocation();

			}
			catch (Exception exception)
			{
				// Any exception during loading is shown to the user, sets m_bError and makes the
				// method return false.
				if (exception.InnerException != null)
				{
					MessageBox.Show(string.Format("{0}\n{1}", exception.Message, exception.InnerException.Message), "Software", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				else
				{
					MessageBox.Show(exception.Message, "Software", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				m_bError = true;
				return false;
			}

			return true;
		}


		public bool OpenReportDocument()
		{
			return this.OpenCRPEJob();
		}


		/// <summary>
		/// Subreports are closed while m_pReportDocument is still set, and the main document
		/// afterwards. The subreport count is left as it was and only changes on the next open.
		/// </summary>
		public unsafe void CloseReportDocument()
		{
			if (m_pReportDocument != null)
			{
				for (int i = 0; i < m_nSubReportCount; i++)
				{
					ReportDocument subDocument = GetReportSubDocument(i);
					if (subDocument != null)
					{
						subDocument.Close();
					}
				}

				m_pReportDocument.Close();
				m_pReportDocument = null;
				m_strPrinter = "";
				m_bUpdateLocDone = false;
				m_lpDevMode = null;
			}
		}


		public string GetReportName()
		{
			return m_strReportName;
		}

		
		/// <summary>
		/// Reads the title live from the document, so it needs an open document; GetReportTitle
		/// returns the copy cached at open instead.
		/// </summary>
		public string GetSummaryReportTitle()
		{
			SummaryInfo summaryInfo = m_pReportDocument.SummaryInfo;
			return summaryInfo.ReportTitle;
		}


		public bool PreparePrinting() {

			// Guards against a zero or negative copy count. For example, after the parameterless
			// constructor the count is 0 and becomes 1 here.
			if (GetCopies() <= 0) SetCopies (1);


			if (m_bMarginsChanged)
			{
				
			  // Margins are pushed to the document only when m_bMarginsChanged is set.
			  m_pReportDocument.PrintOptions.ApplyPageMargins((PageMargins) m_pPageMargins);
			}

			// The same six setup calls run on the main document and then, in the same order, on
			// each non-null subreport.
			SetVersion(m_pReportDocument);
			SetOriginData(m_pReportDocument);
			SetLangID(m_pReportDocument);
			SetDosParam(m_pReportDocument);
			SetStockParam(m_pReportDocument);

			InitColorFormula(m_pReportDocument);

            int i = 0;
            if (0 < m_nSubReportCount)
            {
                do
                {
                    CrystalDecisions.CrystalReports.Engine.ReportDocument reportSubDocument = GetReportSubDocument(i);
                    if (reportSubDocument != null)
                    {
                        SetVersion(reportSubDocument);
                        SetOriginData(reportSubDocument);
                        SetLangID(reportSubDocument);
                        SetDosParam(reportSubDocument);
                        SetStockParam(reportSubDocument);

                        InitColorFormula(reportSubDocument);
                    }
                }
                while (++i < m_nSubReportCount);
            }

			return true;
		}




		/// <summary>
		/// Looks up the formula by name and replaces its text. It returns false for a null
		/// document, a missing formula collection or an unknown name. When an exception is caught
		/// it stores a message chosen by m_nLanguage (0, 1 or any other value) for GetErrorMessage
		/// and still returns true.
		/// </summary>
		public bool SetFormula(ReportDocument pReportDocument, string strFormulaName, string strFormulaText)
		{
			if (null == pReportDocument)
			{
				return false;
			}
			
			try
			{
				FormulaFieldDefinitions formulaFields = pReportDocument.DataDefinition.FormulaFields;
				if (null != formulaFields)
				{
					FormulaFieldDefinition formulaFieldDefinition = formulaFields[strFormulaName];
					if (null != formulaFieldDefinition)
					{
						formulaFieldDefinition.Text = strFormulaText;
					}
					else
					{
						return false;
					}
				}
				else
				{
					return false;
				}

			} 
			catch (Exception exception) 
			{
				switch (m_nLanguage)
				{
					case 0:
						m_strErrorMessage = "Erreur sur la formule :" + strFormulaName;
						break;
					case 1:
						m_strErrorMessage = "Fout in de formule: " + strFormulaName;
						break;
					default:
						m_strErrorMessage = exception.Message;
						m_strErrorMessage = "Error on formula :" + strFormulaName;
						break;
				}
			}

			return true;
		}
	

		


		/// <summary>
		/// The name is stored first, so a later open picks it up. With no open document the method
		/// returns true without updating the location; otherwise the result of UpdateLocation is
		/// returned.
		/// </summary>
		public bool SetDBName(string strDBName)
		{
            m_strDBQTmp = strDBName;

            if (null == m_pReportDocument)
            {
                return true;
            }

            if (!this.UpdateLocation())
            {
                return false;
            }

            return true;
		}


		/// <summary>
		/// Changes the nOffSet-th area, counted from zero, whose kind equals pAreaKind. For
		/// example, with areas [ReportHeader, Detail, Detail] and nOffSet 1 on Detail, nFound is 0
		/// at index 1 and 1 at index 2, so index 2 is changed. With fewer matches nothing changes,
		/// and the result is true either way.
		/// </summary>
		public bool SetSectionFormat(ReportDocument pReportDocument, Enum pAreaKind, short nOffSet, bool bShowSection, bool bNewPageAfter) 
		{
			CrystalDecisions.CrystalReports.Engine.Areas areas = pReportDocument.ReportDefinition.Areas;
			int nCount = areas.Count;
			int nFound = 0;

			int nIndex = 0;
			if (nIndex < nCount)
			{
				do
				{
					Area area = areas[nIndex];
					// object.Equals compares the boxed values, so pAreaKind must be of the same
					// enum type as Area.Kind to match.
					if (object.Equals(pAreaKind, area.Kind))
					{
						if (nFound == nOffSet)
						{
							area.AreaFormat.EnableSuppress = !bShowSection;
							area.AreaFormat.EnableNewPageAfter = bNewPageAfter;
							break;
						}
						nFound++;
					}
					nIndex++;
				}
				while (nIndex < nCount);
			}
			return true;
		}


		/// <summary>
		/// Looks up the field by table and field name and makes it the condition field of the first
		/// group in the document, always group 0.
		/// </summary>
		public bool SetGroupCondition(ReportDocument pReportDocument, AreaSectionKind nSection, string strTable, string strField, bool bAsc) 
		{
			DatabaseFieldDefinition databaseFieldDefinition = pReportDocument.Database.Tables[strTable].Fields[strField];
			CrystalDecisions.CrystalReports.Engine.Group group = pReportDocument.DataDefinition.Groups[0];
			FieldKind kind = group.ConditionField.Kind;
			string formulaName = group.ConditionField.FormulaName;
			CrystalDecisions.CrystalReports.Engine.FieldDefinition conditionField = group.ConditionField;
			string formulaName2 = conditionField.FormulaName;
			int useCount = conditionField.UseCount;
			group.ConditionField = databaseFieldDefinition;
			return true;
		}


		/// <summary>
		/// Shared first step of previewing, printing and exporting: it opens the document if none
		/// is loaded, refreshes its data and then prepares printing.
		/// </summary>
		public bool InitPrintPreview()
		{
			if (null == m_pReportDocument && !OpenReportDocument())
			{
				return false;
			}

			// Refresh runs on every call, so each preview, print or export uses current data.
			m_pReportDocument.Refresh();
			
			if (!this.CheckConnectivity() && !this.UpdateLocation())
			{
				return false;
			}

			return this.PreparePrinting();
		}


		/// <summary>
		/// Any previous viewer is disposed, so each call builds a new CReportViewer.
		/// </summary>
		public bool Preview()
		{
			if (null != m_pReportViewer)
			{
				m_pReportViewer.Dispose();
				m_pReportViewer = null;
			}
			if (null == m_pReportViewer)
			{
				m_pReportViewer = new CReportViewer();
			}
			
			if (!InitPrintPreview())
			{
				return false;
			}

			// The viewer gets the prepared document and the stored toolbar options before it is
			// shown. The print setup option is not passed here.
			m_pReportViewer.SetReportSource(m_pReportDocument);
			m_pReportViewer.SetLanguage();
			m_pReportViewer.SetPreviewhasGroupTree(this.GetPreviewhasGroupTree());
			m_pReportViewer.SetPreviewhasSearchButton(this.GetPreviewhasSearchButton());
			m_pReportViewer.SetPreviewhasPrintButton(this.GetPreviewhasPrintButton());
			m_pReportViewer.SetPreviewhasRefreshButton(this.GetPreviewhasRefreshButton());
			m_pReportViewer.SetPreviewhasExportButton(this.GetPreviewhasExportButton());
			m_pReportViewer.Preview();
			return true;
		}


		/// <summary>
		/// Uses the stored copy count and page range. Print errors are shown and set m_bError, but
		/// the method still returns true, so a failed print shows only through GetError.
		/// </summary>
		public bool Print() 
		{
			if (!InitPrintPreview())
			{
				return false;
			}
            try
            {
                m_pReportDocument.PrintToPrinter(m_nReportCopies, false, m_nStartPage, m_nEndPage);
                return true;
            }
            catch (Exception ex)
            {
                m_bError = true;
                if (null != ex.InnerException)
                {
                    MessageBox.Show(string.Format("{0}\n{1}", ex.Message, ex.InnerException.Message), "Print Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
                else
                {
                    MessageBox.Show(ex.Message, "Print Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
            return true;
		}


		/// <summary>
		/// Preparation runs on the calling thread; printing then runs on a new thread, and the
		/// method returns true without waiting, so the document must stay open until RunPrintThread
		/// ends.
		/// </summary>
		public bool PrintByThread()
		{
			if (!InitPrintPreview())
			{
				return false;
			}
			
			Thread thread = new Thread(new ThreadStart(RunPrintThread));
			thread.Start();

			return true;
		}


		public void RunPrintThread()
		{
			// Always prints one copy of every page, whatever the copy count and page selection
			// are. A failure is shown as Print shows it.
			try
			{
				m_pReportDocument.PrintToPrinter(1, false, 0, 0);
			}
			catch (Exception ex)
			{
				m_bError = true;
				if (null != ex.InnerException)
				{
					MessageBox.Show(string.Format("{0}\n{1}", ex.Message, ex.InnerException.Message), "Print Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				else
				{
					MessageBox.Show(ex.Message, "Print Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
			}
		}


		/// <summary>
		/// These wrappers only choose the format code passed to ExportToFormat: 0 PDF, 1 Excel, 7
		/// Excel data only, 2 text, 3 Crystal, 4 editable RTF, 5 Word, 6 rich text.
		/// </summary>
		public bool ExportToPDF(string strFileName, bool bToDisk, bool bToMail)
		{
			return this.ExportToFormat(0, strFileName, bToDisk, bToMail);
		}


		public bool ExportToExcel(string strFileName, bool bToDisk, bool bToMail)
		{
			return this.ExportToFormat(1, strFileName, bToDisk, bToMail);
		}


        public bool ExportToExcelDataOnly(string strFileName, bool bToDisk, bool bToMail)
        {
            return this.ExportToFormat(7, strFileName, bToDisk, bToMail);
        }

		public bool ExportToText(string strFileName, bool bToDisk, bool bToMail)
		{
			return this.ExportToFormat(2, strFileName, bToDisk, bToMail);
		}
	

		public bool ExportToCrystal(string strFileName, bool bToDisk, bool bToMail)
		{
			return this.ExportToFormat(3, strFileName, bToDisk, bToMail);
		}


		public bool ExportToRTF(string strFileName, bool bToDisk, bool bToMail)
		{
			return this.ExportToFormat(4, strFileName, bToDisk, bToMail);
		}
	

		public bool ExportToWord(string strFileName, bool bToDisk, bool bToMail)
		{
			return this.ExportToFormat(5, strFileName, bToDisk, bToMail);
		}
	

		public bool ExportToWrite(string strFileName, bool bToDisk, bool bToMail)
		{
			return this.ExportToFormat(6, strFileName, bToDisk, bToMail);
		}
	

		/// <summary>
		/// Unlike ExportToFormat it does not call InitPrintPreview, so a document must already be
		/// open. It writes one HTML 4.0 file without a page navigator under the folder given in
		/// strDrive.
		/// </summary>
		public bool ExportToHTML(string strDrive, string strFileName)
		{
		    ExportOptions exportOptions = new ExportOptions();
			HTMLFormatOptions htmlFormatOptions = ExportOptions.CreateHTMLFormatOptions();
			htmlFormatOptions.HTMLBaseFolderName = strDrive;
			htmlFormatOptions.HTMLFileName = strFileName;
			htmlFormatOptions.HTMLEnableSeparatedPages = false;
			htmlFormatOptions.HTMLHasPageNavigator = false;
			exportOptions.ExportFormatOptions = htmlFormatOptions;
			exportOptions.ExportDestinationType = ExportDestinationType.DiskFile;
			exportOptions.ExportFormatType = ExportFormatType.HTML40;
			// Spins until WaitWhileConnecting returns true before exporting.
			while (!WaitWhileConnecting()) {}
			m_pReportDocument.Export(exportOptions);
			return true;
		}


		/// <summary>
		/// Builds one option object per requested destination; both can be requested, and the disk
		/// export runs before the mail export. For example, ExportToExcelDataOnly passes 7, which
		/// selects ExcelRecord. A code outside 0 to 7 matches no case and leaves the format unset.
		/// </summary>
		public bool ExportToFormat(int nDest, string strFileName, bool bToDisk, bool bToMail)
		{
			ExportOptions exportOptions = null;
			ExportOptions mailExportOptions = null;
			if (!InitPrintPreview())
			{
				return false;
			}

			if (bToMail)
			{
				mailExportOptions = new ExportOptions();
				MicrosoftMailDestinationOptions microsoftMailDestinationOptions =
					ExportOptions.CreateMicrosoftMailDestinationOptions();

				switch (nDest)
				{
					case 0:
						mailExportOptions.ExportFormatType = ExportFormatType.PortableDocFormat;
						break;
					case 1:
						mailExportOptions.ExportFormatType = ExportFormatType.Excel;
						break;
					case 2:
						mailExportOptions.ExportFormatType = ExportFormatType.Text;
						break;
					case 3:
						mailExportOptions.ExportFormatType = ExportFormatType.CrystalReport;
						break;
					case 4:
						mailExportOptions.ExportFormatType = ExportFormatType.EditableRTF;
						break;
					case 5:
						mailExportOptions.ExportFormatType = ExportFormatType.WordForWindows;
						break;
					case 6:
						mailExportOptions.ExportFormatType = ExportFormatType.RichText;
						break;
					case 7:
						mailExportOptions.ExportFormatType = ExportFormatType.ExcelRecord;
						break;
				}

                // Uses the list from SetMailToList, or a fixed literal when none was set or it was
                // set to null.
                microsoftMailDestinationOptions.MailToList = m_strMailToList ?? "Dummy@mail.com";

                // Change the format To MailTo no matter its current setting.
                mailExportOptions.ExportDestinationType = ExportDestinationType.MicrosoftMail;
                mailExportOptions.ExportDestinationOptions = microsoftMailDestinationOptions;
			}

			if (bToDisk)
			{	
				exportOptions = new ExportOptions();
				DiskFileDestinationOptions diskFileDestinationOptions = 
					ExportOptions.CreateDiskFileDestinationOptions();

				switch (nDest)
				{
					case 0:
						exportOptions.ExportFormatType = ExportFormatType.PortableDocFormat;
						break;
					case 1:
						exportOptions.ExportFormatType = ExportFormatType.Excel;
						break;
					case 2:
						exportOptions.ExportFormatType = ExportFormatType.Text;
						break;
					case 3:
						exportOptions.ExportFormatType = ExportFormatType.CrystalReport;
						break;
					case 4:
						exportOptions.ExportFormatType = ExportFormatType.EditableRTF;
						break;
					case 5:
						exportOptions.ExportFormatType = ExportFormatType.WordForWindows;
						break;
					case 6:
						exportOptions.ExportFormatType = ExportFormatType.RichText;
						break;
					case 7:
						exportOptions.ExportFormatType = ExportFormatType.ExcelRecord;
						break;
				}
                    
				exportOptions.ExportDestinationType = ExportDestinationType.DiskFile;

				diskFileDestinationOptions.DiskFileName = strFileName;
				exportOptions.ExportDestinationOptions = diskFileDestinationOptions;
			}

			// Same wait as in ExportToHTML; the loop has no limit and blocks this thread until the
			// call returns true.
			while (!WaitWhileConnecting()) {}


			try 
			{
				if (bToDisk)
				{
					m_pReportDocument.Export(exportOptions);
				}

				if (bToMail)
				{
					m_pReportDocument.Export(mailExportOptions);
				}
			}
			catch (Exception exception) 
			{

				// Export errors are shown with the report name as caption, set m_bError and return
				// false.
				m_bError = true;
				if (null != exception.InnerException)
				{
					MessageBox.Show(string.Format("{0}\n{1}", exception.Message, exception.InnerException.Message), m_strReportName, MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				else
				{
					MessageBox.Show(exception.Message, m_strReportName, MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				return false;
			}

			return true;
		}


		public bool GetPreviewhasGroupTree()
		{
			return m_bPreviewhasGroupTree;
		}


		public bool GetPreviewhasSearchButton()
		{
			return m_bPreviewhasSearchButton;
		}


		public bool GetPreviewhasPrintSetupButton()
		{
			return m_bPreviewhasPrintSetupButton;
		}

		
		public bool GetPreviewhasPrintButton()
		{
			return m_bPreviewhasPrintButton;
		}


		public bool GetPreviewhasRefreshButton()
		{
			return m_bPreviewhasRefreshButton;
		}


		public bool GetPreviewhasExportButton()
		{
			return m_bPreviewhasExportButton;
		}


		public bool GetError()
		{
			return m_bError;
		}


		public void ResetError()
		{
			m_bError = false;
		}


		public void SetPreviewhasGroupTree(bool bOption)
		{
			m_bPreviewhasGroupTree = bOption;
		}


		public void SetPreviewhasSearchButton(bool bOption)
		{
			m_bPreviewhasSearchButton = bOption;
		}


		public void SetPreviewhasPrintSetupButton(bool bOption)
		{
			m_bPreviewhasPrintSetupButton = bOption;
		}


		public void SetPreviewhasPrintButton(bool bOption)
		{
			m_bPreviewhasPrintButton = bOption;
		}


		public void SetPreviewhasRefreshButton(bool bOption)
		{
			m_bPreviewhasRefreshButton = bOption;
		}


		public void SetPreviewhasExportButton(bool bOption)
		{
			m_bPreviewhasExportButton = bOption;
		}


		public void CanGetPrinterSettings(bool bGetPrinterSettings)
		{
			m_bGetPrinterSettings = bGetPrinterSettings;
		}


		public unsafe void SetDossierPtr(void* pDossier)
		{
			m_pDossier = (CDossier*)pDossier;
			m_pCommon = NativeMethods.GetCommon((CDossier*)pDossier);
		}
	

		public unsafe void SetCommonPtr(void* pCommon)
		{
			m_pDossier = null;
			m_pCommon = (CCommon*)pCommon;
		}
	
		
        public unsafe void SetPEConnectPtr(void* pConnect)
        {
            this.m_pPEConnect = (CPEConnect*)pConnect;
        }

		public void SetUseView(bool bUseView)
		{
			m_bUseView = bUseView;
		}


		public void SetSendPageCount(bool bSendPageCount)
		{
			m_bSendPageCount = bSendPageCount;
		}


		public void SetPagesSelection(int nStart, int nEnd)
		{
			m_nStartPage = nStart;
			m_nEndPage = nEnd;
		}


		public void SetCopies(int nCopies)
		{
			m_nReportCopies = nCopies;
			m_bPrintOptionsChanged = true;
		}


		public void SetForceBaseDecimal(bool bForce, int nNbrDec)
		{
			m_bForceBaseDecimal = bForce;
			m_nForceBaseDecimal = nNbrDec;
		}

	
		public void SetDetailSectionHeight(short nHeight)
		{
			m_nDetailheight = nHeight;
			m_bDetailheightChanged = true;
		}

	
		public short GetDetailSectionHeight()
		{
			return m_nDetailheight;
		}


		public short GetDefaultDetailSectionHeight()
		{
			return m_nDefaultDetailheight;
		}


		/// <summary>
		/// Loads the given report into m_pReportDocument, creating an instance if needed, and
		/// copies its margins through the four pointers, which must be valid. On success it closes
		/// the document and sets the reference to null, so any report opened before this call is
		/// gone.
		/// </summary>
		public unsafe void LoadDefaultMarginsFromReport(string strReportName, int *nLeft, int *nRight, int *nTop, int *nBottom)
		{
			try 
			{
				if (null == m_pReportDocument)
				{
					m_pReportDocument = new ReportDocument();
				}

				m_pReportDocument.Load(strReportName, OpenReportMethod.OpenReportByTempCopy);

                if (m_pReportDocument.IsLoaded)
                {
                    m_pDefaultPageMargins = m_pReportDocument.PrintOptions.PageMargins;
                    GetDefaultMargins(nLeft, nRight, nTop, nBottom);
                    m_pReportDocument.Close();
                    m_pReportDocument = null;
                }
			}
			catch (Exception exception)
			{
				m_bError = true;
				if (null != exception.InnerException)
				{
					MessageBox.Show(string.Format("{0}\n{1}", exception.Message, exception.InnerException.Message), "Can not retrieve margins!", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				else
				{
					MessageBox.Show(exception.Message, "Can not retrieve margins!", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
			}
		}


		public void SetLanguage(int nLanguage)
		{
			m_nLanguage = nLanguage;
		}


		public void SetUniqueKey(string strUniqueKey)
		{
			m_strUniqueKey = strUniqueKey;
		}


		public int GetCopies()
		{
			return m_nReportCopies;
		}

		
		public void ReportOnCrcyBase2(bool bIsCrcyBase2)
		{
			m_bCrcyBase2 = bIsCrcyBase2;
		}


		public string GetReportTitle()
		{
			return m_strReportTitle;
		}


		/// <summary>
		/// Tests the report name, not m_strReportTitle: true whenever a non-empty report name is
		/// set.
		/// </summary>
		public bool HasReportTitle()
		{
			return !string.IsNullOrEmpty(m_strReportName);
		}


		public Table GetTablePtr(ReportDocument pReportDocument, string strTableName)
		{
			if (null == pReportDocument)
			{
				return null;
			}
			return pReportDocument.Database.Tables[strTableName];
		}

		
		public int GetCountSubDocument()
		{
			return m_nSubReportCount;
		}


		public void LockReportName(bool bLock)
		{
			m_bLock = bLock;
		}


		/// <summary>
		/// Sets new-page-after on the nOffSet-th section, counted from zero, whose kind equals
		/// nSection; the search works like SetSectionFormat, and nothing changes when there are
		/// fewer matches.
		/// </summary>
		public void UpdateSectionNewPageAfter(ReportDocument pReportDocument, AreaSectionKind nSection, int nOffSet, bool bNewPageAfter)
		{
			CrystalDecisions.CrystalReports.Engine.Sections sections = pReportDocument.ReportDefinition.Sections;
			int nCount = sections.Count;
			int nFound = 0;
			int nIndex = 0;
			if (nIndex < nCount)
			{
				do
				{
					CrystalDecisions.CrystalReports.Engine.Section section = sections[nIndex];
					if (section.Kind == nSection)
					{
						if (nFound == nOffSet)
						{
							section.SectionFormat.EnableNewPageAfter = bNewPageAfter;
							break;
						}
						nFound++;
					}
					nIndex++;
				}
				while (nIndex < nCount);
			}
		}


		/// <summary>
		/// Same nth-match search over sections as UpdateSectionNewPageAfter, but sets suppression
		/// to the opposite of bShowSection.
		/// </summary>
		public void UpdateSectionEnableSuppress(ReportDocument pReportDocument, AreaSectionKind nSection, int nOffSet, bool bShowSection)
		{
            CrystalDecisions.CrystalReports.Engine.Sections sections = pReportDocument.ReportDefinition.Sections;
			int nCount = sections.Count;
			int nFound = 0;
			int nIndex = 0;
			if (nIndex < nCount)
			{
				do
				{
					CrystalDecisions.CrystalReports.Engine.Section section = sections[nIndex];
					if (section.Kind == nSection)
					{
						if (nFound == nOffSet)
						{
							section.SectionFormat.EnableSuppress = !bShowSection;
							break;
						}
						nFound++;
					}
					nIndex++;
				}
				while (nIndex < nCount);
			}
		}

		
		/// <summary>
		/// Needs an open document. The name is cached before it is applied; if applying it throws,
		/// m_bError is set and the document's printer name is reset to empty while the cached name
		/// stays.
		/// </summary>
		public void SetPrinterName(string strPrinterName)
		{
			try
			{
				m_strPrinter = strPrinterName;
                m_pReportDocument.PrintOptions.PrinterName = strPrinterName;
			}
			catch (Exception)
			{
				m_bError = true;
				m_pReportDocument.PrintOptions.PrinterName = "";
			}
		}


		/// <summary>
		/// Only 1 (portrait) and 2 (landscape) are acted on, and only when the document is loaded;
		/// any other value is ignored.
		/// </summary>
		public void SetOrientation(short nOrientation)
		{
			if (nOrientation == 1)
			{
				if (m_pReportDocument.IsLoaded)
				{
					m_pReportDocument.PrintOptions.PaperOrientation = PaperOrientation.Portrait;
				}
			}
			else if (nOrientation == 2 && m_pReportDocument.IsLoaded)
			{
				m_pReportDocument.PrintOptions.PaperOrientation = PaperOrientation.Landscape;
			}
		}


		/// <summary>
		/// Only valid settings are applied; their page range and copy count also replace the values
		/// Print passes to PrintToPrinter.
		/// </summary>
		public void SetPrinterSetting(PrinterSettings pPrinterSettings, PageSettings pPageSettings)
		{
			if (pPrinterSettings.IsValid)
			{
				m_pReportDocument.PrintOptions.CopyFrom(pPrinterSettings, pPageSettings);
				m_nStartPage = pPrinterSettings.FromPage;
				m_nEndPage = pPrinterSettings.ToPage;
				m_nReportCopies = pPrinterSettings.Copies;
			}
		}


		public void SetMailToList(string strMailToList)
		{
			m_strMailToList = strMailToList;
		}


		/// <summary>
		/// A new PrinterSettings describes the default printer. It is kept even when invalid, while
		/// page settings and the printer name are taken from it only when it is valid.
		/// </summary>
		public void GetPrinterSetting() 
		{
			try
			{
				PrinterSettings printerSettings = new PrinterSettings();
				m_pPrinterSettings = printerSettings;
				if (printerSettings.IsValid)
				{
					m_pPageSettings = new PageSettings(m_pPrinterSettings);
					m_strPrinter = m_pPrinterSettings.PrinterName;
					m_pReportDocument.PrintOptions.CopyFrom(m_pPrinterSettings, m_pPageSettings);
				}
			}
			catch (Exception exception)
			{
				m_bError = true;
				if (null != exception.InnerException)
				{
					MessageBox.Show(string.Format("{0}\n{1}", exception.Message, exception.InnerException.Message), "Can not retrieve printer setting!", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				else
				{
					MessageBox.Show(exception.Message, "Can not retrieve printer setting!", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
			}
		}


		public PrinterSettings GetPrinterSettings()
		{
			return m_pPrinterSettings;
		}


		public PageSettings GetPageSetting()
		{
			return m_pPageSettings;
		}


        public ReportDocument GetReportDocument()
        {
            return m_pReportDocument;
        }


		public unsafe void* GetPEConnect()
		{
			return this.m_pPEConnect;
		}

		/// <summary>
		/// Creating and discarding these objects loads their assemblies now rather than at first
		/// use.
		/// </summary>
		public void PreloadCrystalDlls()
		{
			new CrystalDecisions.CrystalReports.Engine.ReportDocument();
			new CCrystalViewer();
		}

		public string GetErrorMessage()
		{
			return m_strErrorMessage;
		}
		#endregion
		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.Size = new System.Drawing.Size(300,300);
			this.Text = "Form1";
			this.Padding = new System.Windows.Forms.Padding(0);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		}
		#endregion
		/// <summary>
		/// When disposing, ReleaseReport runs first and the base Dispose follows in a finally
		/// block, so the form is disposed even if ReleaseReport throws.
		/// </summary>
		protected override void Dispose(bool bDisposing)
		{
			if (bDisposing)
			{
				try
				{
					ReleaseReport();
				}
				finally
				{
					base.Dispose(true);
				}
			}
			else
			{
				base.Dispose(false);
			}
		}
	}
}

/*
 * Shows one scanned invoice at a time so a user can check it against its stored OCR result and
 * pass text read from the page to the hosting application. ShowInvoiceForRecordID drives the flow:
 * it fetches the record's multi-page TIFF from the accounting-year waiting table into a per-form
 * temp cache and deserialises the stored OCR XML. It then loads page one at once and the remaining
 * pages on a background thread, and shows page one in the scrolling picture box. Text the user
 * marks on a page is captured from the picture box and raised through context-menu items as
 * OnOCROnTheFly events, typed as string, date or number; ImportFirm raises OnSetFirmEvent after an
 * AddInfo dialog. The page list is shared between the UI thread and the loader thread, so it is
 * guarded by m_oImagePagesLock, and switching invoice must stop the loader first. Window placement
 * persists under the current user's registry key, and the temp cache is deleted on Dispose.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using PELMEVEL.Lib.Controls;
using PELMEVEL.OcrResults;
using System.IO;
using System.Drawing.Imaging;
using System.Data.OleDb;
using Talsatro.Software.ProSCAN.Internal_Classes;
using Talsatro.Software.ProSCAN.Exceptions;
using Talsatro.Software.ProSCAN.UI;
using PELMEVEL.TrainerLib;
using System.Xml.Serialization;
using Microsoft.Win32;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Runtime.InteropServices;
using System.Data;
using System.Security.Cryptography;

namespace Talsatro.Software.ProSCAN.UI
{
	/// <summary>
	/// The host creates the form with an engine and a batch type; the batch type picks the DocType
	/// filter in every waiting-table query and the customer or supplier table used for company
	/// checks.
	/// </summary>
	public class ProSCANVerification : Form
	{
		/// <summary>
		/// Window class style bit (CS_NOCLOSE) that CreateParams ORs in, which disables the
		/// caption's Close button and the matching system-menu item.
		/// </summary>
		private const int CP_NOCLOSE_BUTTON = 512;

		private ScrollPictureBox m_ctlPagePictureBox;
		/// <summary>
		/// Record ID of the invoice on screen; ShowInvoiceForRecordID sets it before the existence
		/// check, so it holds the requested ID even when that check throws.
		/// </summary>
		private int m_iCurrentInvoiceRecordID;
		private ProSCANEngine m_oProSCANEngine;
		private ProSCANUtil m_oProSCANUtil;
		/// <summary>
		/// Deserialised OCR result of the current invoice, or null when the record has no result or
		/// it failed to deserialise; ShowInvoiceForRecordID resets it to null before each load.
		/// </summary>
		private InvoicesResultWebService m_oOCRInvoiceResult;
		/// <summary>
		/// Selects the DocType filter in the SQL (Sales "400", Purchases "300", anything else "0")
		/// and the customer or supplier table in CheckIfCompanyExists.
		/// </summary>
		private enumDocumentBatchType m_oBatchType;
		/// <summary>
		/// True only when m_oOCRInvoiceResult holds document pages; DeletePage and the
		/// DocumentPages binding test this flag rather than the result itself.
		/// </summary>
		private bool m_bInvoiceResultPresent;
		/// <summary>
		/// FirmIDDalmeren taken from the OCR result; zero means none, and a nonzero value makes
		/// CheckIfCompanyExists write it into firm_special of the checked company.
		/// </summary>
		private int _FirmId;
		/// <summary>
		/// These eleven fields mirror the WINDOWPLACEMENT members so LoadPositionInRegistry and
		/// SavePositionInRegistry can move them between the registry and the Win32 calls.
		/// </summary>
		private int m_iXMin;
		private int m_iYMin;
		private int m_iXMax;
		private int m_iYMax;
		private int m_iLeft;
		private int m_iTop;
		private int m_iRight;
		private int m_iBottom;
		private int m_iLenght;
		private int m_iFlag;
		private int m_iShow;
		/// <summary>
		/// When true, ZoomControl changes only the applied zoom and leaves m_PreferedZoomValue
		/// alone; when false, every zoom change also becomes the preferred level.
		/// </summary>
		private bool m_bZoomChangeOnFieldFocus;
		/// <summary>
		/// Page count read from the TIFF; it can run ahead of m_lImagePages.Count while the loader
		/// thread is still adding pages.
		/// </summary>
		private int m_iPageCount;
		private Point m_pSelectedFieldOnControlPoint;
		private int m_iCompanyWebMenuItem;
		private IContainer components;
		private Panel pnlImage;
		private ToolTip toolTip1;
		private ToolStripButton cmdZoomIn;
		private ToolStripButton cmdZoomOut;
		private ToolStripComboBox cboZoom;
		private ToolStripSeparator toolStripSeparator1;
		private ToolStripButton cmdPreviousPage;
		private ToolStripButton cmdNextPage;
		private ToolStripLabel lblPageCount;
		private ToolStripSeparator toolStripSeparator2;
		private ToolStripButton cmdRotateLeft;
		private ToolStripButton cmdRotateRight;
		private ToolStripSeparator toolStripSeparator3;
		private ToolStripButton cmdDeletePage;
		private ToolStripSeparator toolStripSeparator4;
		private ToolStripButton chkRecognizedFields;
		private ToolStripSeparator toolStripSeparator5;
		private ToolStripButton chkTemplateFields;
		private ToolStrip tsMenu;
		private ToolStripButton cmdImportFirm;

		/// <summary>
		/// Path of the cached TIFF of the current invoice inside m_sWorkingDir, named after its
		/// record ID.
		/// </summary>
		private string m_sCurrentInvoiceFileName = "";
		/// <summary>
		/// Per-form temp directory holding the cached invoice TIFFs plus the temporary TIFF files
		/// made for export and rotation; Dispose deletes it with everything in it.
		/// </summary>
		private string m_sWorkingDir = "";
		private PELMEVEL.TemplateManagement.OcrTemplateDocument m_oTemplate = new PELMEVEL.TemplateManagement.OcrTemplateDocument();
		private InvoiceFieldMgr m_oInvoiceFieldMgr = new InvoiceFieldMgr();
		/// <summary>
		/// Last text the picture box read under a marked rectangle; every context-menu handler
		/// forwards this value.
		/// </summary>
		private string m_sOCRText = "";
		private string m_sTemplateColumnName = "";
		/// <summary>
		/// 1-based number of the page on screen, -1 before any page is shown; m_lImagePages and
		/// DocumentPages are indexed with this value minus one, and OCR PageNumber values are
		/// compared against it minus one.
		/// </summary>
		private int m_iCurrentPageShown = -1;
		/// <summary>
		/// Zoom currently applied; it can differ from m_PreferedZoomValue after a zoom made while
		/// m_bZoomChangeOnFieldFocus is set.
		/// </summary>
		private enumZoomType m_ZoomValue = enumZoomType.ZoomFitToPage;
		private enumZoomType m_PreferedZoomValue = enumZoomType.ZoomFitToPage;
		private enumZoomType m_PreferedFieldFocusZoomValue = enumZoomType.Zoom75;
		/// <summary>
		/// Zoom rows bound to cboZoom; the percent rows run from 25 to 200 in order, so the zoom
		/// buttons and keys move one level by stepping SelectedIndex by one.
		/// </summary>
		private DataTable dtZoomItems = new DataTable();
		private DataTable dtTemplateItems = new DataTable();
		/// <summary>
		/// Page images of the current invoice in page order, 0-based; the loader thread appends to
		/// it, so access that can overlap the loader takes m_oImagePagesLock.
		/// </summary>
		private List<Image> m_lImagePages = new List<Image>();
		private string m_sCompanyID = "";
		/// <summary>
		/// Anchor of a right-button drag; (-1, -1) means no drag is in progress.
		/// </summary>
		private Point m_pOldLocation = new Point(-1, -1);
		private int m_iBadOCRLevel = 60;
		private string m_sSelectedFieldOnControl = "";
		private Color m_clrRecognizedFieldFillColor = Color.Transparent;
		private Color m_clrRecognizedFieldOutlineColor = Color.Red;
		private Color m_clrRecognizedFieldFocusColorGoodOCR = Color.Transparent;
		private Color m_clrRecognizedFieldFocusColorBadOCR = Color.Red;
		private Color m_clrRecognizedTableFillColor = Color.Transparent;
		private Color m_clrRecognizedTableOutlineColor = Color.Red;
		private Color m_clrRecognizedTableFocusColor = Color.Transparent;
		private Color m_clrRecognizedColumnFillColor = Color.Transparent;
		private Color m_clrRecognizedColumnOutlineColor = Color.Red;
		private Color m_clrRecognizedColumnFocusColor = Color.Transparent;
		private Color m_clrTemplateFieldFillColor = Color.Aquamarine;
		private Color m_clrTemplateFieldOutlineColor = Color.Transparent;
		private Color m_clrTemplateFieldFocusColor = Color.Transparent;
		private Color m_clrTemplateTableFillColor = Color.Purple;
		private Color m_clrTemplateTableOutlineColor = Color.Transparent;
		private Color m_clrTemplateTableFocusColor = Color.Transparent;
		private Color m_clrTemplateColumnFillColor = Color.Aqua;
		private Color m_clrTemplateColumnOutlineColor = Color.Purple;
		private Color m_clrTemplateColumnFocusColor = Color.Transparent;
		private Guid gBatchID = Guid.NewGuid();
		/// <summary>
		/// Serialises the final check-and-move of a downloaded image into the cache, because the
		/// prefetch thread and the UI thread can fetch the same record at the same time.
		/// </summary>
		private readonly object m_oImageFileLock = new object();
		/// <summary>
		/// Guards m_lImagePages between the UI thread and the page loader thread.
		/// </summary>
		private readonly object m_oImagePagesLock = new object();
		/// <summary>
		/// Thread that loads pages two onward; null when none was started or after
		/// StopLoadingOtherImagePages has joined it.
		/// </summary>
		private Thread m_oPageLoaderThread;
		/// <summary>
		/// Set to ask the loader to stop after its current page; volatile so the loader loop sees
		/// the new value on each pass.
		/// </summary>
		private volatile bool m_bStopLoadingPages;

		/// <summary>
		/// Win32 placement calls used by LoadPositionInRegistry and SavePositionInRegistry, so a
		/// maximised or minimised window also keeps its normal bounds.
		/// </summary>
		[DllImport("user32", EntryPoint = "GetWindowPlacement")]
		private static extern bool GetWindowPlacement(IntPtr handle, ref WindowPlacement wp);

		[DllImport("user32", EntryPoint = "SetWindowPlacement")]
		private static extern bool SetWindowPlacement(IntPtr handle, ref WindowPlacement lwp);

		[DllImport("user32", EntryPoint = "GetForegroundWindow")]
		private static extern int GetForegroundWindow();

		/// <summary>
		/// Adds CP_NOCLOSE_BUTTON to the window class style, so the caption's Close button is
		/// disabled from the moment the handle is created.
		/// </summary>
		protected override CreateParams CreateParams
		{
			get
			{
				CreateParams createParams = base.CreateParams;
				createParams.ClassStyle = createParams.ClassStyle | CP_NOCLOSE_BUTTON;
				return createParams;
			}
		}

		/// <summary>
		/// Order matters: InitializeComponent builds the controls before their texts are
		/// translated, and the picture box must exist before ZoomControl or ShowInvoiceForRecordID
		/// run. Any failure surfaces as UnexpectedProSCANException.
		/// </summary>
		public ProSCANVerification(ProSCANEngine oProSCANEngine, enumDocumentBatchType oBatchType)
		{
			try
			{
				this.InitializeComponent();
				this.tsMenu.Text = ProSCANTranslations.GetTranslatedString("tsMenu");
				this.cmdZoomIn.Text = ProSCANTranslations.GetTranslatedString("ZoomIn");
				this.cmdZoomOut.Text = ProSCANTranslations.GetTranslatedString("ZoomOut");
				this.cmdPreviousPage.Text = ProSCANTranslations.GetTranslatedString("PreviousPage");
				this.cmdNextPage.Text = ProSCANTranslations.GetTranslatedString("NextPage");
				this.lblPageCount.Text = ProSCANTranslations.GetTranslatedString("PageCount");
				this.cmdRotateLeft.Text = ProSCANTranslations.GetTranslatedString("RotateLeft");
				this.cmdRotateRight.Text = ProSCANTranslations.GetTranslatedString("RotateRight");
				this.cmdDeletePage.Text = ProSCANTranslations.GetTranslatedString("DeletePage");
				this.Text = ProSCANTranslations.GetTranslatedString("ProSCANVerification");
				this.cmdImportFirm.Text = ProSCANTranslations.GetTranslatedString("IMPORTFIRM");
				this.m_oProSCANEngine = oProSCANEngine;
				this.m_oProSCANUtil = new ProSCANUtil(this.m_oProSCANEngine);
				this.m_oBatchType = oBatchType;
				// The picture box is built here rather than in InitializeComponent, docked to fill
				// pnlImage, and its mouse, key and menu events are wired to the handlers further
				// down.
				this.m_ctlPagePictureBox = new ScrollPictureBox(Global_Class.m_sDalmerenLicenceKey, true);
				this.m_ctlPagePictureBox.Name = "m_ctlPagePictureBox";
				this.m_ctlPagePictureBox.Location = new Point(8, 8);
				this.m_ctlPagePictureBox.Size = new Size(539, 368);
				this.m_ctlPagePictureBox.TabIndex = 0;
				this.m_ctlPagePictureBox.TabStop = false;
				this.m_ctlPagePictureBox.Dock = DockStyle.Fill;
				this.m_ctlPagePictureBox.TemporaryRectangleOutlineColor = Color.Cyan;
				this.m_ctlPagePictureBox.TemporaryRectangleFillColor = Color.Cyan;
				this.m_ctlPagePictureBox.Click += this.m_ctlPagePictureBox_Click;
				this.m_ctlPagePictureBox.MouseMove += this.m_ctlPagePictureBox_MouseMove;
				this.m_ctlPagePictureBox.MouseUp += this.m_ctlPagePictureBox_MouseUp;
				this.m_ctlPagePictureBox.MouseDown += this.m_ctlPagePictureBox_MouseDown;
				this.m_ctlPagePictureBox.KeyDown += this.m_ctlPagePictureBox_KeyDown;
				this.m_ctlPagePictureBox.MouseOnMarkedField += this.m_ctlPagePictureBox_MouseOnMarkedField;
				this.m_ctlPagePictureBox.ClickMenuContext += this.m_ctlPagePictureBox_ClickMenuContext;
				this.m_ctlPagePictureBox.ClickAddField += this.m_ctlPagePictureBox_ClickAddField;
				this.m_ctlPagePictureBox.ClickAddDataToField += this.m_ctlPagePictureBox_ClickAddDataToField;
				this.pnlImage.Controls.Add(this.m_ctlPagePictureBox);
				// Each form gets its own GUID-named folder under the temp path, so two open forms
				// never share cached files.
				this.m_sWorkingDir = Path.GetTempPath() + Path.DirectorySeparatorChar + Guid.NewGuid().ToString() + Path.DirectorySeparatorChar;
				Directory.CreateDirectory(this.m_sWorkingDir);
				// The row order of this table is the item order of the zoom combo; the step
				// handlers depend on 25 through 200 coming first and the two fit modes last.
				this.dtZoomItems.Columns.Clear();
				this.dtZoomItems.Columns.Add("ZoomLevel", Type.GetType("System.Int32"));
				this.dtZoomItems.Columns.Add("Wording", Type.GetType("System.String"));
				DataRow dataRow = this.dtZoomItems.NewRow();
				dataRow["ZoomLevel"] = (int)enumZoomType.Zoom25;
				dataRow["Wording"] = "25 %";
				this.dtZoomItems.Rows.Add(dataRow);
				dataRow = this.dtZoomItems.NewRow();
				dataRow["ZoomLevel"] = (int)enumZoomType.Zoom50;
				dataRow["Wording"] = "50 %";
				this.dtZoomItems.Rows.Add(dataRow);
				dataRow = this.dtZoomItems.NewRow();
				dataRow["ZoomLevel"] = (int)enumZoomType.Zoom75;
				dataRow["Wording"] = "75 %";
				this.dtZoomItems.Rows.Add(dataRow);
				dataRow = this.dtZoomItems.NewRow();
				dataRow["ZoomLevel"] = (int)enumZoomType.Zoom100;
				dataRow["Wording"] = "100 %";
				this.dtZoomItems.Rows.Add(dataRow);
				dataRow = this.dtZoomItems.NewRow();
				dataRow["ZoomLevel"] = (int)enumZoomType.Zoom150;
				dataRow["Wording"] = "150 %";
				this.dtZoomItems.Rows.Add(dataRow);
				dataRow = this.dtZoomItems.NewRow();
				dataRow["ZoomLevel"] = (int)enumZoomType.Zoom200;
				dataRow["Wording"] = "200 %";
				this.dtZoomItems.Rows.Add(dataRow);
				dataRow = this.dtZoomItems.NewRow();
				dataRow["ZoomLevel"] = (int)enumZoomType.ZoomFitToPage;
				dataRow["Wording"] = ProSCANTranslations.GetTranslatedString("FitToPage");
				this.dtZoomItems.Rows.Add(dataRow);
				dataRow = this.dtZoomItems.NewRow();
				dataRow["ZoomLevel"] = (int)enumZoomType.ZoomFitToWidth;
				dataRow["Wording"] = ProSCANTranslations.GetTranslatedString("FitToWidth");
				this.dtZoomItems.Rows.Add(dataRow);
				// Any SelectedIndexChanged raised by this binding reaches ZoomControl while no
				// image is loaded yet, so it only records the level.
				ComboBox cboZoomComboBox = (ComboBox)this.cboZoom.Control;
				cboZoomComboBox.DataSource = this.dtZoomItems;
				cboZoomComboBox.DisplayMember = "Wording";
				cboZoomComboBox.ValueMember = "ZoomLevel";
				cboZoomComboBox.SelectedValue = this.m_ZoomValue;
				ProSCANTranslations.GetTranslatedString("Invoice");
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Disposes the form, then removes the working directory and every cached file in it; a
		/// failed delete is only traced, so disposal does not throw.
		/// </summary>
		public void Dispose()
		{
			this.Dispose(true);
			try
			{
				if (Directory.Exists(this.m_sWorkingDir))
				{
					Directory.Delete(this.m_sWorkingDir, true);
				}
			}
			catch (Exception ex)
			{
				Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Error Cleaning Up Dir (" + this.m_sWorkingDir + ") During Dispose : " + ex.Message);
			}
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Preferred zoom: setting it applies the level at once and moves the combo to the matching
		/// row; ShowInvoiceForRecordID reapplies it for each new invoice.
		/// </summary>
		public enumZoomType ZoomLevel
		{
			get
			{
				return this.m_PreferedZoomValue;
			}
			set
			{
				try
				{
					this.m_PreferedZoomValue = value;
					this.ZoomControl(this.m_PreferedZoomValue);
					ComboBox cboZoomComboBox = (ComboBox)this.cboZoom.Control;
					cboZoomComboBox.SelectedValue = this.m_PreferedZoomValue;
				}
				catch (ExpectedProSCANException)
				{
					throw;
				}
				catch (UnexpectedProSCANException)
				{
					throw;
				}
				catch (Exception ex)
				{
					throw new UnexpectedProSCANException(ex);
				}
			}
		}

		/// <summary>
		/// Null or empty clears the ID. For Sales and Purchases a new ID must exist in the customer
		/// or supplier table or the setter throws; the stored ID is upper-cased, so "abc" is kept
		/// as "ABC".
		/// </summary>
		public string CompanyID
		{
			get
			{
				return this.m_sCompanyID;
			}
			set
			{
				try
				{
					if (value == null)
					{
						this.SetCompanyID("");
					}
					else if (value == "")
					{
						this.SetCompanyID("");
					}
					else if (this.m_sCompanyID.ToUpper() != value.ToUpper())
					{
						switch (this.m_oBatchType)
						{
						case enumDocumentBatchType.Unknown:
							this.SetCompanyID(value.ToUpper());
							break;
						case enumDocumentBatchType.Sales:
							// CheckIfCompanyExists may also write _FirmId into the company row, so
							// this check can change data before the ID is stored.
							if (this.CheckIfCompanyExists(value))
							{
								this.SetCompanyID(value.ToUpper());
							}
							else
							{
								throw new UnexpectedProSCANException("Customer : " + value.ToUpper() + " not found");
							}
							break;
						case enumDocumentBatchType.Purchases:
							if (this.CheckIfCompanyExists(value))
							{
								this.SetCompanyID(value.ToUpper());
							}
							else
							{
								throw new UnexpectedProSCANException("Supplier : " + value.ToUpper() + " not found");
							}
							break;
						default:
							this.SetCompanyID(value.ToUpper());
							break;
						}
					}
				}
				catch (ExpectedProSCANException)
				{
					throw;
				}
				catch (UnexpectedProSCANException)
				{
					throw;
				}
				catch (Exception ex)
				{
					throw new UnexpectedProSCANException(ex);
				}
			}
		}

		/// <summary>
		/// Zoom level kept for field focus, 75 % unless the host sets another.
		/// </summary>
		public enumZoomType PreferedFieldFocusZoomValue
		{
			get
			{
				return this.m_PreferedFieldFocusZoomValue;
			}
			set
			{
				this.m_PreferedFieldFocusZoomValue = value;
			}
		}

		/// <summary>
		/// Restores the saved window placement; when none is saved, the form starts at the Windows
		/// default location.
		/// </summary>
		public void ScreenPosition()
		{
			try
			{
				if (!this.LoadPositionInRegistry())
				{
					this.StartPosition = FormStartPosition.WindowsDefaultLocation;
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Reads LAYOUT\InputTotalInvoice under the application's registry key: a missing LAYOUT
		/// key or the value "0" gives false, while "1", any other value or a missing value give
		/// true.
		/// </summary>
		public bool GetRegistryEncodageDoc()
		{
			try
			{
				RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(Global_Class.m_sJallavioRegistryLocation);
				// If the application key itself is absent, registryKey is null and this call
				// throws, which surfaces as UnexpectedProSCANException.
				RegistryKey layoutKey = registryKey.OpenSubKey("LAYOUT");
				if (layoutKey == null)
				{
					return false;
				}
				string sInputTotalInvoice;
				try
				{
					// GetValue returns null for a missing value, and ToString on null throws,
					// which the catch below turns into true.
					sInputTotalInvoice = layoutKey.GetValue("InputTotalInvoice").ToString();
				}
				catch (Exception)
				{
					return true;
				}
				if (sInputTotalInvoice == "0")
				{
					return false;
				}
				if (sInputTotalInvoice == "1")
				{
					return true;
				}
				return true;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Returns false when Settings\ProscanVerif or any of its eleven values is missing;
		/// otherwise applies the stored placement to this window and returns true.
		/// </summary>
		public bool LoadPositionInRegistry()
		{
			try
			{
				RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(Global_Class.m_sJallavioRegistryLocation);
				RegistryKey subKey = registryKey.OpenSubKey("Settings");
				if (subKey == null)
				{
					return false;
				}
				subKey = subKey.OpenSubKey("ProscanVerif", true);
				if (subKey == null)
				{
					return false;
				}
				try
				{
					string sValue = subKey.GetValue("XMin").ToString();
					int iValue;
					// TryParse leaves iValue as 0 on failure, so a bad value yields 0 instead of the
					// previous value.
					int.TryParse(sValue, out iValue);
					this.m_iXMin = iValue;
					sValue = subKey.GetValue("YMin").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iYMin = iValue;
					sValue = subKey.GetValue("XMax").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iXMax = iValue;
					sValue = subKey.GetValue("YMax").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iYMax = iValue;
					sValue = subKey.GetValue("Left").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iLeft = iValue;
					sValue = subKey.GetValue("Top").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iTop = iValue;
					sValue = subKey.GetValue("Right").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iRight = iValue;
					sValue = subKey.GetValue("Bottom").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iBottom = iValue;
					sValue = subKey.GetValue("Lenght").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iLenght = iValue;
					sValue = subKey.GetValue("Flag").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iFlag = iValue;
					sValue = subKey.GetValue("Show").ToString();
					int.TryParse(sValue, out iValue);
					this.m_iShow = iValue;
				}
				catch (Exception)
				{
					return false;
				}
				// Rebuilds the WINDOWPLACEMENT from the parsed fields: normalPosition holds the
				// restored bounds, minPosition and maxPosition the minimised and maximised
				// corners.
				WindowPlacement windowPlacement = default(WindowPlacement);
				windowPlacement.flags = this.m_iFlag;
				windowPlacement.showCmd = this.m_iShow;
				windowPlacement.length = this.m_iLenght;
				PointAPI pointAPI = default(PointAPI);
				pointAPI.x = this.m_iXMin;
				pointAPI.y = this.m_iYMin;
				windowPlacement.minPosition = pointAPI;
				pointAPI = default(PointAPI);
				pointAPI.x = this.m_iXMax;
				pointAPI.y = this.m_iYMax;
				windowPlacement.maxPosition = pointAPI;
				Rect rect = default(Rect);
				rect.left = this.m_iLeft;
				rect.right = this.m_iRight;
				rect.top = this.m_iTop;
				rect.bottom = this.m_iBottom;
				windowPlacement.normalPosition = rect;
				// SetWindowPlacement requires length to equal the struct size, so the stored
				// Lenght value is replaced here; the size is positive, so the call below runs.
				windowPlacement.length = Marshal.SizeOf(windowPlacement);
				if (windowPlacement.length > 0)
				{
					// Reading Handle creates the window handle if it does not exist yet, so the
					// placement can be applied before the form is shown.
					ProSCANVerification.SetWindowPlacement(this.Handle, ref windowPlacement);
				}
				return true;
			}
			catch (Exception)
			{
				throw;
			}
		}

		/// <summary>
		/// Reads the window's current placement and writes it as string values under
		/// Settings\ProscanVerif, creating Settings and ProscanVerif when missing; any error is
		/// traced, not thrown.
		/// </summary>
		public void SavePositionInRegistry()
		{
			try
			{
				WindowPlacement windowPlacement = default(WindowPlacement);
				ProSCANVerification.GetForegroundWindow();
				// GetWindowPlacement needs length set to the struct size before the call.
				windowPlacement.length = Marshal.SizeOf(windowPlacement);
				if (windowPlacement.length > 0)
				{
					ProSCANVerification.GetWindowPlacement(this.Handle, ref windowPlacement);
				}
				this.m_iXMin = windowPlacement.minPosition.x;
				this.m_iYMin = windowPlacement.minPosition.y;
				this.m_iXMax = windowPlacement.maxPosition.x;
				this.m_iYMax = windowPlacement.maxPosition.y;
				this.m_iLeft = windowPlacement.normalPosition.left;
				this.m_iTop = windowPlacement.normalPosition.top;
				this.m_iRight = windowPlacement.normalPosition.right;
				this.m_iBottom = windowPlacement.normalPosition.bottom;
				this.m_iLenght = windowPlacement.length;
				this.m_iShow = windowPlacement.showCmd;
				this.m_iFlag = windowPlacement.flags;
				// Opened writable because the subkeys below may need to be created; if the
				// application key is absent, registryKey is null and the resulting exception is
				// only traced.
				RegistryKey registryKey = Registry.CurrentUser.OpenSubKey(Global_Class.m_sJallavioRegistryLocation, true);
				RegistryKey subKey = registryKey.OpenSubKey("Settings", true);
				if (subKey == null)
				{
					registryKey.CreateSubKey("Settings");
					subKey = registryKey.OpenSubKey("Settings", true);
				}
				subKey = subKey.OpenSubKey("ProscanVerif", true);
				if (subKey == null)
				{
					subKey = registryKey.OpenSubKey("Settings", true);
					subKey.CreateSubKey("ProscanVerif");
					subKey = subKey.OpenSubKey("ProscanVerif", true);
				}
				// Values are written as REG_SZ strings, matching the ToString and int.TryParse in
				// LoadPositionInRegistry.
				subKey.SetValue("XMin", this.m_iXMin, RegistryValueKind.String);
				subKey.SetValue("YMin", this.m_iYMin, RegistryValueKind.String);
				subKey.SetValue("XMax", this.m_iXMax, RegistryValueKind.String);
				subKey.SetValue("YMax", this.m_iYMax, RegistryValueKind.String);
				subKey.SetValue("Left", this.m_iLeft, RegistryValueKind.String);
				subKey.SetValue("Top", this.m_iTop, RegistryValueKind.String);
				subKey.SetValue("Right", this.m_iRight, RegistryValueKind.String);
				subKey.SetValue("Bottom", this.m_iBottom, RegistryValueKind.String);
				subKey.SetValue("Lenght", this.m_iLenght, RegistryValueKind.String);
				subKey.SetValue("Flag", this.m_iFlag, RegistryValueKind.String);
				subKey.SetValue("Show", this.m_iShow, RegistryValueKind.String);
				subKey.SetValue("Dir", this.m_sWorkingDir, RegistryValueKind.String);
			}
			catch (Exception ex)
			{
				Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Error in SavePositionInRegistry : " + ex.Message);
			}
		}

		/// <summary>
		/// Downloads the TIFF of every record of this batch's DocType into the working-directory
		/// cache, one record after another; GetImageForInvoice skips records already cached, and a
		/// RecordID that does not parse as an int is passed over.
		/// </summary>
		public void PrefetchImages()
		{
			OleDbConnection oleDbConnection = new OleDbConnection();
			OleDbDataReader oleDbDataReader = null;
			try
			{
				string sDocType = "";
				oleDbConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
				oleDbConnection.Open();
				switch (this.m_oBatchType)
				{
				case enumDocumentBatchType.Unknown:
					sDocType = "0";
					break;
				case enumDocumentBatchType.Sales:
					sDocType = "400";
					break;
				case enumDocumentBatchType.Purchases:
					sDocType = "300";
					break;
				default:
					sDocType = "0";
					break;
				}
				// The table name includes the accounting year from Global_Class, so that year must
				// be set before any query in this form.
				oleDbDataReader = new OleDbCommand(string.Concat(new string[]
				{
					"Select Distinct RecordID From A_",
					Global_Class.ZeroUp(Global_Class.m_iAccountingYear, 2),
					"_WaitingHistoric Where DocType = ",
					sDocType,
					" Order by RecordID"
				}), oleDbConnection).ExecuteReader();
				// Records are fetched synchronously; an exception on one record ends the whole
				// prefetch through the catches below.
				while (oleDbDataReader.Read())
				{
					int iRecordID;
					if (int.TryParse(oleDbDataReader["RecordID"].ToString(), out iRecordID))
					{
						this.GetImageForInvoice(iRecordID);
					}
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException("Error during PrefetchImages : " + ex.Message, ex);
			}
			finally
			{
				if (oleDbDataReader != null)
				{
					oleDbDataReader.Close();
				}
				oleDbConnection.Close();
			}
		}

		/// <summary>
		/// Public wrapper over the parameterless Dispose, so callers also get the working directory
		/// removed.
		/// </summary>
		public void DisposeObject()
		{
			this.Dispose();
		}

		/// <summary>
		/// Returns the current pages as multi-page LZW TIFF bytes; the temp file from
		/// GetCurrentImageInTiffFormatString is deleted once read.
		/// </summary>
		public byte[] GetCurrentImageInTiffFormatBytes()
		{
			try
			{
				string sTiffFile = this.GetCurrentImageInTiffFormatString();
				new FileInfo(sTiffFile);
				FileStream fileStream = new FileStream(sTiffFile, FileMode.Open);
				byte[] byTiff = new byte[fileStream.Length];
				fileStream.Read(byTiff, 0, (int)fileStream.Length);
				fileStream.Close();
				File.Delete(sTiffFile);
				return byTiff;
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException("Error during GetCurrentImageInTiffFormatBytes : " + ex.Message, ex);
			}
		}

		/// <summary>
		/// Encodes m_lImagePages into one multi-page TIFF in the working directory and returns its
		/// path; the caller decides when to delete it, and anything left goes with the directory on
		/// Dispose. At least one page must be loaded, since the final flush uses the bitmap made
		/// from page one.
		/// </summary>
		public string GetCurrentImageInTiffFormatString()
		{
			ImageCodecInfo imageCodecInfo = null;
			Encoder saveFlag = Encoder.SaveFlag;
			EncoderParameters encoderParameters = new EncoderParameters(2);
			ImageCodecInfo[] imageEncoders = ImageCodecInfo.GetImageEncoders();
			// Picks the GDI+ encoder whose MIME type is image/tiff.
			foreach (ImageCodecInfo imageEncoder in imageEncoders)
			{
				if (imageEncoder.MimeType == "image/tiff")
				{
					imageCodecInfo = imageEncoder;
				}
			}
			Bitmap bitmap = null;
			string sTiffFile = this.m_sWorkingDir + Guid.NewGuid().ToString() + ".TIF";
			for (int i = 0; i < this.m_lImagePages.Count; i++)
			{
				// Page one is cloned and saved with MultiFrame to open the file; later pages are
				// appended as frames with FrameDimensionPage, each LZW-compressed. Example: three
				// pages give one Save and two SaveAdd calls, then the flush.
				if (i == 0)
				{
					encoderParameters.Param[0] = new EncoderParameter(saveFlag, (long)EncoderValue.MultiFrame);
					encoderParameters.Param[1] = new EncoderParameter(Encoder.Compression, (long)EncoderValue.CompressionLZW);
					bitmap = (Bitmap)this.m_lImagePages[i].Clone();
					bitmap.Save(sTiffFile, imageCodecInfo, encoderParameters);
				}
				else
				{
					encoderParameters.Param[0] = new EncoderParameter(saveFlag, (long)EncoderValue.FrameDimensionPage);
					encoderParameters.Param[1] = new EncoderParameter(Encoder.Compression, (long)EncoderValue.CompressionLZW);
					bitmap.SaveAdd(this.m_lImagePages[i], encoderParameters);
				}
			}
			// The Flush parameter finishes and closes the multi-frame file before the bitmap is
			// disposed.
			encoderParameters = new EncoderParameters(1);
			encoderParameters.Param[0] = new EncoderParameter(saveFlag, (long)EncoderValue.Flush);
			bitmap.SaveAdd(encoderParameters);
			bitmap.Dispose();
			encoderParameters.Dispose();
			saveFlag = null;
			return sTiffFile;
		}

		/// <summary>
		/// Builds a PDF from the current pages through a temporary TIFF and returns the PDF bytes;
		/// both temp files are deleted afterwards.
		/// </summary>
		public byte[] GetCurrentImageInPDFFormat()
		{
			try
			{
				string sTiffFile = this.GetCurrentImageInTiffFormatString();
				string sPdfFile = this.m_oProSCANUtil.ExportTiffToPdf(sTiffFile);
				new FileInfo(sPdfFile);
				FileStream fileStream = new FileStream(sPdfFile, FileMode.Open);
				byte[] byPdf = new byte[fileStream.Length];
				fileStream.Read(byPdf, 0, (int)fileStream.Length);
				fileStream.Close();
				File.Delete(sTiffFile);
				File.Delete(sPdfFile);
				return byPdf;
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
		}

		/// <summary>
		/// Returns the path of a PDF built from the current pages; the intermediate TIFF stays in
		/// the working directory until Dispose, and the PDF file is left for the caller.
		/// </summary>
		public string GetCurrentImageInPDFFile()
		{
			try
			{
				string file = this.GetCurrentImageInTiffFormatString();
				return this.m_oProSCANUtil.ExportTiffToPdf(file);
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Runs PrefetchImages on a new thread and returns at once; errors there are traced instead
		/// of thrown. That thread shares the cache with ShowInvoiceForRecordID, which is why
		/// GetImageForInvoice moves files into place under a lock.
		/// </summary>
		public void PrefetchImagesAsync()
		{
			try
			{
				Thread thread = new Thread(delegate()
				{
					try
					{
						this.PrefetchImages();
					}
					catch (Exception exPrefetch)
					{
						Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error during PrefetchImages : " + exPrefetch.Message);
					}
				});
				thread.Start();
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Shows the record with an empty company ID, which clears m_sCompanyID.
		/// </summary>
		public void ShowInvoiceForRecordID(int iRecordID)
		{
			try
			{
				this.ShowInvoiceForRecordID(iRecordID, "");
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Converts a phone or fax number to its national form through TelephoneConverter, with
		/// "BE" passed as the country.
		/// </summary>
		public string ConvertPhoneNumberAndFaxNumber(string sNumber)
		{
			try
			{
				TelephoneConverter telephoneConverter = new TelephoneConverter(sNumber, "BE");
				telephoneConverter.ScanCountryCodesWithoutInternatiolPrefix(true);
				return telephoneConverter.NationalNumber();
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Switches the form to another invoice. The previous loader is stopped before the page
		/// list is cleared, so it cannot append old pages to the new list. The record is then
		/// checked, its TIFF fetched from cache or database, its OCR result deserialised, and page
		/// one loaded and shown; with a page count of 0 no page is shown.
		/// </summary>
		public void ShowInvoiceForRecordID(int iRecordID, string sCompanyID)
		{
			try
			{
				this.StopLoadingOtherImagePages();
				this.m_lImagePages.Clear();
				this.m_iCurrentPageShown = -1;
				this.m_oOCRInvoiceResult = null;
				this._FirmId = 0;
				this.m_sCompanyID = sCompanyID;
				this.m_sSelectedFieldOnControl = "";
				this.m_ctlPagePictureBox.FieldMgr = null;
				this.ZoomControl(this.m_PreferedZoomValue);
				this.m_iCurrentInvoiceRecordID = iRecordID;
				if (!this.CheckIfRecordIDExists(iRecordID))
				{
					throw new ExpectedProscanVerifException("No invoice found for recordid " + iRecordID.ToString() + " and BatchType " + this.m_oBatchType.ToString());
				}
				this.m_sCurrentInvoiceFileName = this.GetImageForInvoice(this.m_iCurrentInvoiceRecordID);
				this.GetResultObjectForInvoice(this.m_iCurrentInvoiceRecordID);
				// A failed deserialisation leaves m_oOCRInvoiceResult null even though
				// GetResultObjectForInvoice set the flag, so the flag is cleared here; a result
				// without document pages is handled the same way.
				if (this.m_oOCRInvoiceResult == null || this.m_oOCRInvoiceResult.EngineOCRResult.DocumentPages == null)
				{
					this.m_bInvoiceResultPresent = false;
				}
				this.LoadImagePagesInMemory();
				if (this.m_bInvoiceResultPresent)
				{
					this.m_ctlPagePictureBox.DocumentPages = this.m_oOCRInvoiceResult.EngineOCRResult.DocumentPages;
				}
				else
				{
					this.m_ctlPagePictureBox.DocumentPages = null;
				}
				if(m_iPageCount == 0)
				{
					return;
				}
				// m_iCurrentPageShown was reset to -1 above, so page one is drawn.
				this.ShowSpecificPage(1, true);
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Finds a field by name ignoring case; returns the first match, or null when none matches.
		/// </summary>
		private OcrEngineResultField GetOCRField(OcrEngineResultFieldCollection oOcrResultFields, string sFieldName)
		{
			OcrEngineResultField result;
			try
			{
				foreach (OcrEngineResultField ocrEngineResultField in oOcrResultFields)
				{
					if (ocrEngineResultField.Name.ToUpper() == sFieldName.ToUpper())
					{
						result = ocrEngineResultField;
						return result;
					}
				}
				result = null;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
			return result;
		}

		private void cmdDeletePage_Click(object sender, EventArgs e)
		{
			try
			{
				this.DeletePage();
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
		}

		/// <summary>
		/// Asks for confirmation, then removes the current page from the image list and, when an
		/// OCR result is present, from the picture box's DocumentPages. Located OCR fields and
		/// tables on later pages move down one page; CanDeleteCurrentPage, which gates both the
		/// button and the Delete key, has already ensured none sits on the deleted page.
		/// </summary>
		private void DeletePage()
		{
			try
			{
				DialogResult dialogResult = MessageBox.Show(ProSCANTranslations.GetTranslatedString("CONFIRMDeletePage"), "ProSCAN", MessageBoxButtons.YesNo);
				if (dialogResult == DialogResult.Yes)
				{
					lock (this.m_oImagePagesLock)
					{
						// m_iCurrentPageShown is 1-based and the list 0-based; the lock keeps the
						// removal from overlapping the loader thread's Add.
						this.m_lImagePages.RemoveAt(this.m_iCurrentPageShown - 1);
					}
					if (this.m_bInvoiceResultPresent)
					{
						foreach (OcrEngineResultField ocrEngineResultField in this.m_oOCRInvoiceResult.EngineOCRResult.Fields)
						{
							if (ocrEngineResultField.ResultRectangle.Width != 0)
							{
								if (ocrEngineResultField.ResultRectangle.Height != 0)
								{
									// OCR page numbers are 0-based. Example: deleting page 2
									// removes index 1; a field on index 3 moves to index 2, while
									// one on index 0 stays.
									if (ocrEngineResultField.PageNumber > this.m_iCurrentPageShown - 1)
									{
										ocrEngineResultField.PageNumber -= 1;
									}
								}
							}
						}
						foreach (OcrEngineResultTable ocrEngineResultTable in this.m_oOCRInvoiceResult.EngineOCRResult.Tables)
						{
							if (ocrEngineResultTable.ResultRectangle.Width != 0)
							{
								if (ocrEngineResultTable.ResultRectangle.Height != 0)
								{
									if (ocrEngineResultTable.PageNumber > this.m_iCurrentPageShown - 1)
									{
										ocrEngineResultTable.PageNumber -= 1;
									}
								}
							}
						}
						// Removed only when the control holds that many pages, so a result with
						// fewer document pages than images is left as it is.
						if (this.m_ctlPagePictureBox.DocumentPages.Count >= this.m_iCurrentPageShown)
						{
							this.m_ctlPagePictureBox.DocumentPages.RemoveAt(this.m_iCurrentPageShown - 1);
						}
					}
					// ShowSpecificPage clamps the page, so deleting the last page shows the new
					// last page, and deleting page 3 of 5 shows the page that was 4.
					this.m_iPageCount--;
					this.ShowSpecificPage(this.m_iCurrentPageShown, true);
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Deletion is allowed when no OCR result is loaded, or when no field or table with a
		/// non-empty rectangle lies on the current page. A zero width or height counts as not
		/// located, so such entries never block deletion.
		/// </summary>
		private bool CanDeleteCurrentPage()
		{
			bool result;
			try
			{
				if (this.m_oOCRInvoiceResult == null)
				{
					return true;
				}
				foreach (OcrEngineResultField ocrEngineResultField in this.m_oOCRInvoiceResult.EngineOCRResult.Fields)
				{
					if (ocrEngineResultField.ResultRectangle.Width != 0)
					{
						if (ocrEngineResultField.ResultRectangle.Height != 0)
						{
							if (ocrEngineResultField.PageNumber == this.m_iCurrentPageShown - 1)
							{
								result = false;
								return result;
							}
						}
					}
				}
				foreach (OcrEngineResultTable ocrEngineResultTable in this.m_oOCRInvoiceResult.EngineOCRResult.Tables)
				{
					if (ocrEngineResultTable.ResultRectangle.Width != 0)
					{
						if (ocrEngineResultTable.ResultRectangle.Height != 0)
						{
							if (ocrEngineResultTable.PageNumber == this.m_iCurrentPageShown - 1)
							{
								result = false;
								return result;
							}
						}
					}
				}
				result = true;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
			return result;
		}

		/// <summary>
		/// Raised when a context-menu item assigns the marked text to an invoice or company field.
		/// </summary>
		public event ProSCANVerification.OCROnTheFly OnOCROnTheFly;

		/// <summary>
		/// Builds the event args for one field: text fields carry the string, while dates and
		/// amounts are parsed when possible. Values not listed in the switch leave OCRValue and
		/// ValueType unset and carry only OCRStringValue. Without a subscriber nothing is raised.
		/// </summary>
		private void TriggerOCROnTheFlyEvent(object sender, enumOCRField oOCRField, string sOCRValue)
		{
			try
			{
				OnOCROnTheFlyEventArgs onOCROnTheFlyEventArgs = new OnOCROnTheFlyEventArgs();
				onOCROnTheFlyEventArgs.OCRField = oOCRField;
				onOCROnTheFlyEventArgs.OCRStringValue = sOCRValue;
				DateTime dateTime;
				double dAmount;
				switch (oOCRField)
				{
				case enumOCRField.Unknown:
				case enumOCRField.InvoiceNumber:
				case enumOCRField.InvoiceComment:
				case enumOCRField.InvoiceVCS:
				case enumOCRField.CompanyName:
				case enumOCRField.CompanyVATNumber:
				case enumOCRField.CompanyAccountNumber:
				case enumOCRField.CompanyIBAN:
				case enumOCRField.CompanyBIC:
				case enumOCRField.CompanyAddress:
				case enumOCRField.CompanyZipCode:
				case enumOCRField.CompanyCity:
				case enumOCRField.CompanyPhoneNumber:
				case enumOCRField.CompanyFaxNumber:
				case enumOCRField.CompanyWebVATNumber:
				case enumOCRField.CompanySpecialField:
					onOCROnTheFlyEventArgs.OCRValue = sOCRValue;
					onOCROnTheFlyEventArgs.ValueType = "System.String";
					break;
				case enumOCRField.InvoiceDate:
				case enumOCRField.InvoiceDueDate:
					// Dates are trimmed and parsed with the current culture; text that does not
					// parse is passed on as a string.
					sOCRValue = sOCRValue.Trim();
					if (DateTime.TryParse(sOCRValue, out dateTime))
					{
						onOCROnTheFlyEventArgs.OCRValue = dateTime;
						onOCROnTheFlyEventArgs.ValueType = "System.DateTime";
					}
					else
					{
						onOCROnTheFlyEventArgs.OCRValue = sOCRValue;
						onOCROnTheFlyEventArgs.ValueType = "System.String";
					}
					break;
				case enumOCRField.InvoiceTotal:
				case enumOCRField.InvoiceSubTotal:
				case enumOCRField.InvoiceVATTotal:
					// Spaces are removed first so grouped amounts parse: "1 250,00" becomes
					// "1250,00", which reads as 1250 under a culture with a comma decimal
					// separator.
					sOCRValue = sOCRValue.Replace(" ", "");
					if (double.TryParse(sOCRValue, out dAmount))
					{
						onOCROnTheFlyEventArgs.OCRValue = dAmount;
						onOCROnTheFlyEventArgs.ValueType = "System.Double";
					}
					else
					{
						onOCROnTheFlyEventArgs.OCRValue = sOCRValue;
						onOCROnTheFlyEventArgs.ValueType = "System.String";
					}
					break;
				}
				if (this.OnOCROnTheFly != null)
				{
					this.OnOCROnTheFly(this, onOCROnTheFlyEventArgs);
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Returns HasRows of the waiting-table query for this batch's DocType;
		/// ShowInvoiceForRecordID throws ExpectedProscanVerifException when it is false.
		/// </summary>
		private bool CheckIfRecordIDExists(int iRecordID)
		{
			bool result;
			try
			{
				string sDocType = "";
				OleDbConnection oleDbConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
				oleDbConnection.Open();
				switch (this.m_oBatchType)
				{
				case enumDocumentBatchType.Unknown:
					sDocType = "0";
					break;
				case enumDocumentBatchType.Sales:
					sDocType = "400";
					break;
				case enumDocumentBatchType.Purchases:
					sDocType = "300";
					break;
				default:
					sDocType = "0";
					break;
				}
				OleDbDataReader oleDbDataReader = new OleDbCommand(string.Concat(new string[]
				{
					"Select Distinct RecordID From A_",
					Global_Class.ZeroUp(Global_Class.m_iAccountingYear, 2),
					"_WaitingHistoric Where DocType = ",
					sDocType,
					" Order by RecordID"
				}), oleDbConnection).ExecuteReader();
				oleDbDataReader.Read();
				bool hasRows = oleDbDataReader.HasRows;
				oleDbDataReader.Close();
				oleDbConnection.Close();
				result = hasRows;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException("Error in CheckIfRecordIDExists : " + ex.Message, ex);
			}
			return result;
		}

		/// <summary>
		/// For Sales, looks in the customer table and for Purchases in the supplier table. Other
		/// batch types always give false. When the OCR result carried a FirmIDDalmeren, this also
		/// writes that value into firm_special for the given ID, so the check has a side effect.
		/// </summary>
		private bool CheckIfCompanyExists(string sCompanyID)
		{
			bool result;
			try
			{
				string cmdText = "";
				OleDbConnection oleDbConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
				oleDbConnection.Open();
				switch (this.m_oBatchType)
				{
				case enumDocumentBatchType.Unknown:
					result = false;
					return result;
				case enumDocumentBatchType.Sales:
					cmdText = "Select CustID From D_AcctCustomer Where CustID = ?";
					break;
				case enumDocumentBatchType.Purchases:
					cmdText = "Select SuppID From D_AcctSupplier Where SuppID = ?";
					break;
				default:
					result = false;
					return result;
				}
				// The ID goes in as a positional OleDb parameter for the "?" placeholder, so its
				// text is not spliced into the SQL.
				OleDbCommand oleDbSelectCommand = new OleDbCommand(cmdText, oleDbConnection);
				oleDbSelectCommand.Parameters.AddWithValue("@CompanyID", sCompanyID);
				OleDbDataReader oleDbDataReader = oleDbSelectCommand.ExecuteReader();
				// Read moves to the first row; HasRows tells whether the ID matched.
				oleDbDataReader.Read();
				bool hasRows = oleDbDataReader.HasRows;
				oleDbDataReader.Close();
				// The update reuses the open connection and runs whether or not the select found
				// the ID; the result still comes from the HasRows taken above.
				if (this._FirmId != 0)
				{
					string cmdUpdateText = "";
					OleDbCommand oleDbCommand = new OleDbCommand();
					switch (this.m_oBatchType)
					{
					case enumDocumentBatchType.Unknown:
						{
							result = false;
							return result;
						}
					case enumDocumentBatchType.Sales:
						cmdUpdateText = "Update D_AcctCustomer set firm_special  = ? where CustID = ?";
						oleDbCommand = new OleDbCommand(cmdUpdateText, oleDbConnection);
						oleDbCommand.Parameters.AddWithValue("@FirmSpecial", this._FirmId.ToString());
						oleDbCommand.Parameters.AddWithValue("@CompanyID", sCompanyID);
						oleDbCommand.ExecuteNonQuery();
						break;
					case enumDocumentBatchType.Purchases:
						cmdUpdateText = "Update D_AcctSupplier set firm_special  = ? where SuppID = ?";
						oleDbCommand = new OleDbCommand(cmdUpdateText, oleDbConnection);
						oleDbCommand.Parameters.AddWithValue("@FirmSpecial", this._FirmId.ToString());
						oleDbCommand.Parameters.AddWithValue("@CompanyID", sCompanyID);
						oleDbCommand.ExecuteNonQuery();
						break;
					default:
						{
							result = false;
							return result;
						}
					}
				}
				oleDbConnection.Close();
				result = hasRows;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException("Error in CheckIfCompanyExists : " + ex.Message, ex);
			}
			return result;
		}

		private void SetCompanyID(string sCompanyID)
		{
			try
			{
				if (this.m_oBatchType == enumDocumentBatchType.Purchases)
				{
					this.m_sCompanyID = sCompanyID;
				}
				else
				{
					this.m_sCompanyID = sCompanyID;
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Records the level, then applies it if an image is loaded. Fit modes call the control's
		/// fit methods; other levels use their numeric enum value as a percent and zoom in or out
		/// by the difference from CurrentZoomValue.
		/// </summary>
		private void ZoomControl(enumZoomType ZoomLevel)
		{
			if (!this.m_bZoomChangeOnFieldFocus)
			{
				this.m_PreferedZoomValue = ZoomLevel;
			}
			this.m_ZoomValue = ZoomLevel;
			if (this.m_ctlPagePictureBox.Image == null)
			{
				return;
			}
			// checked makes arithmetic in this block throw on overflow, except for the two
			// differences marked unchecked.
			checked
			{
				if (this.m_ZoomValue == enumZoomType.ZoomFitToPage)
				{
					this.m_ctlPagePictureBox.ImageFitToScreen();
					return;
				}
				if (this.m_ZoomValue == enumZoomType.ZoomFitToWidth)
				{
					this.m_ctlPagePictureBox.ImageFitToWidthScreen();
					return;
				}
				// Example: for a level whose value is 150 with the control at 100, ZoomIn(50)
				// runs; the second check then corrects any overshoot, so a control left at 160
				// would get ZoomOut(10).
				int iZoomPercent = (int)this.m_ZoomValue;
				int currentZoomValue = this.m_ctlPagePictureBox.CurrentZoomValue;
				int iZoomDifference = unchecked(iZoomPercent - currentZoomValue);
				if (iZoomDifference > 0)
				{
					this.m_ctlPagePictureBox.ZoomIn(iZoomPercent - this.m_ctlPagePictureBox.CurrentZoomValue);
				}
				int currentZoomValueAfterZoomIn = this.m_ctlPagePictureBox.CurrentZoomValue;
				int iZoomDifferenceAfterZoomIn = unchecked(iZoomPercent - currentZoomValueAfterZoomIn);
				if (iZoomDifferenceAfterZoomIn < 0)
				{
					this.m_ctlPagePictureBox.ZoomOut(this.m_ctlPagePictureBox.CurrentZoomValue - iZoomPercent);
				}
			}
		}

		/// <summary>
		/// Rotates the current page and redraws it. A page after the first of a multi-page invoice
		/// goes through a temporary TIFF (saved, reloaded, rotated, cloned); page one, or a single
		/// page, is rotated in place.
		/// </summary>
		private void ApplyRotate(RotateFlipType Angle)
		{
			try
			{
				if (this.m_iPageCount > 1 && this.m_iCurrentPageShown > 1)
				{
					string sTempFile = this.m_sWorkingDir + Guid.NewGuid().ToString() + ".TIF";
					this.m_lImagePages[this.m_iCurrentPageShown - 1].Save(sTempFile, ImageFormat.Tiff);
					Image image = Image.FromFile(sTempFile);
					image.RotateFlip(Angle);
					// The clone is kept because an image from Image.FromFile holds its file until
					// disposed; disposing the loaded image first lets the temp file be deleted.
					this.m_lImagePages[this.m_iCurrentPageShown - 1] = (Image)image.Clone();
					image.Dispose();
					File.Delete(sTempFile);
				}
				else
				{
					this.m_lImagePages[this.m_iCurrentPageShown - 1].RotateFlip(Angle);
				}
				// Forced so the picture box takes a fresh clone of the rotated page.
				this.ShowSpecificPage(this.m_iCurrentPageShown, true);
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Fills the translated "Page" text with the current page and the total count, as in page 2
		/// of 5.
		/// </summary>
		private void UpdatePageCountLabel()
		{
			try
			{
				this.lblPageCount.Text = ProSCANTranslations.GetTranslatedStringWithValue("Page", this.m_iCurrentPageShown.ToString(), this.m_iPageCount.ToString());
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException(ex);
			}
		}

		/// <summary>
		/// Loads and deserialises the OCR_Result XML for the record into m_oOCRInvoiceResult and
		/// takes its FirmIDDalmeren. An empty blob leaves the result absent. A record with no row
		/// throws ExpectedProscanVerifException.
		/// </summary>
		private void GetResultObjectForInvoice(int iRecordID)
		{
			try
			{
				Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Fetch OCRInvoiceResult for RecordID  " + iRecordID);
				OleDbConnection oleDbConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
				oleDbConnection.Open();
				OleDbDataReader oleDbDataReader = new OleDbCommand("Select OCR_Result From A_" + Global_Class.ZeroUp(Global_Class.m_iAccountingYear, 2) + "_WaitingHistoric Where RecordID = " + iRecordID, oleDbConnection).ExecuteReader();
				oleDbDataReader.Read();
				if (!oleDbDataReader.HasRows)
				{
					Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "RecordID  " + iRecordID + " not found");
					throw new ExpectedProscanVerifException("GetResultObjectForInvoice : RecordID  " + iRecordID + " not found");
				}
				// GetBytes with a null buffer returns the field's length, which sizes the array;
				// the second call fills it.
				byte[] byOCRResult = new byte[oleDbDataReader.GetBytes(0, 0L, null, 0, int.MaxValue)];
				if (byOCRResult.Length == 0)
				{
					Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "RecordID  " + iRecordID + " has zero-length OCR-Result");
					this.m_bInvoiceResultPresent = false;
				}
				else
				{
					oleDbDataReader.GetBytes(0, 0L, byOCRResult, 0, byOCRResult.Length);
					try
					{
						checked
						{
							// If deserialisation throws, a message box shows the error,
							// m_oOCRInvoiceResult keeps its previous value (null after
							// ShowInvoiceForRecordID), and the flag below is still set; the caller
							// then clears it.
							this.m_oOCRInvoiceResult = (InvoicesResultWebService)new XmlSerializer(typeof(InvoicesResultWebService)).Deserialize(new MemoryStream(byOCRResult));
							this._FirmId = this.m_oOCRInvoiceResult.FirmIDDalmeren;
						}
					}
					catch (Exception ex)
					{
						MessageBox.Show(ex.Message);
					}
					this.m_bInvoiceResultPresent = true;
					byOCRResult = null;
					oleDbDataReader.Close();
					oleDbConnection.Close();
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				// Other failures are traced and not rethrown, so the invoice still opens without
				// OCR data.
				Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, "Could not Deserialize RecordID  " + iRecordID + " : " + ex.Message);
				Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "End GetResultObjectForInvoice:  " + DateTime.Now.ToString());
			}
		}

		/// <summary>
		/// Returns the cached TIFF path for the record, downloading its PDFFile blob from the
		/// waiting table only when the cache lacks it. A missing row or an empty blob throws
		/// ExpectedProscanVerifException.
		/// </summary>
		private string GetImageForInvoice(int iRecordID)
		{
			string result;
			try
			{
				string sImageFile = this.m_sWorkingDir + iRecordID.ToString() + ".TIF";
				if (File.Exists(sImageFile))
				{
					result = sImageFile;
				}
				else
				{
					Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Fetch image for RecordID  " + iRecordID + " to " + sImageFile);
					OleDbConnection oleDbConnection = new OleDbConnection(Global_Class.m_sConnectionStringDossier);
					oleDbConnection.Open();
					OleDbDataReader oleDbDataReader = new OleDbCommand("Select PDFFile From A_" + Global_Class.ZeroUp(Global_Class.m_iAccountingYear, 2) + "_WaitingHistoric Where RecordID = " + iRecordID, oleDbConnection).ExecuteReader();
					oleDbDataReader.Read();
					if (!oleDbDataReader.HasRows)
					{
						Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "RecordID  " + iRecordID + " not found");
						throw new ExpectedProscanVerifException("GetImageForInvoice : RecordID  " + iRecordID + " not found");
					}
					byte[] byImage = new byte[oleDbDataReader.GetBytes(0, 0L, null, 0, int.MaxValue)];
					if (byImage.Length == 0)
					{
						Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "RecordID  " + iRecordID + " has zero-length tif");
						throw new ExpectedProscanVerifException("GetImageForInvoice : RecordID  " + iRecordID + " has zero-length tif");
					}
					oleDbDataReader.GetBytes(0, 0L, byImage, 0, byImage.Length);
					// Checked again because another thread may have cached the record while this
					// one was reading the blob.
					if (File.Exists(sImageFile))
					{
						result = sImageFile;
						return result;
					}
					// Each writer saves to its own GUID-named temp file, and only the first to
					// take the lock moves it into place; a later writer finds the file and deletes
					// its own copy, so readers never see a half-written TIFF.
					string sTempFile = sImageFile + "." + Guid.NewGuid().ToString() + ".tmp";
					Global_Class.SaveByteArrayToDisk(byImage, sTempFile);
					lock (this.m_oImageFileLock)
					{
						if (File.Exists(sImageFile))
						{
							File.Delete(sTempFile);
						}
						else
						{
							File.Move(sTempFile, sImageFile);
						}
					}
					byImage = null;
					oleDbDataReader.Close();
					oleDbConnection.Close();
					result = sImageFile;
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException("Error during GetImageForInvoice for RecordID " + iRecordID.ToString() + " : " + ex.Message, ex);
			}
			return result;
		}

		/// <summary>
		/// Runs on the loader thread and appends indexes 1 onward (page one is already loaded) to
		/// m_lImagePages in order, checking the stop flag before each page. Example: a 4-page TIFF
		/// adds indexes 1, 2 and 3 unless stopped.
		/// </summary>
		private void LoadOtherImagePagesInMemory()
		{
			try
			{
				int tiffNumOfPages = Global_Class.GetTiffNumOfPages(this.m_sCurrentInvoiceFileName);
				for (int i = 1; i < tiffNumOfPages && !this.m_bStopLoadingPages; i++)
				{
					Image oPage = Global_Class.GetTiffSpecificPageToImage(this.m_sCurrentInvoiceFileName, i);
					lock (this.m_oImagePagesLock)
					{
						this.m_lImagePages.Add(oPage);
					}
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				// A read error resets the page count; the thread wrapper traces the rethrown
				// exception.
				this.m_iPageCount = 0;
				throw new UnexpectedProSCANException("Error during LoadImagePagesInMemory : " + ex.Message, ex);
			}
		}

		/// <summary>
		/// Asks the loader to stop and waits for it, so after return no thread writes to
		/// m_lImagePages; the flag is cleared for the next loader. Without a loader it does
		/// nothing.
		/// </summary>
		private void StopLoadingOtherImagePages()
		{
			if (this.m_oPageLoaderThread != null)
			{
				this.m_bStopLoadingPages = true;
				this.m_oPageLoaderThread.Join();
				this.m_bStopLoadingPages = false;
				this.m_oPageLoaderThread = null;
			}
		}

		/// <summary>
		/// Loads page one synchronously so it can be shown at once, then starts a loader thread for
		/// the rest when the TIFF has more pages. m_iPageCount gets the full count straight away,
		/// and ShowSpecificPage waits for the loader when asked for a page not yet loaded. Returns
		/// without loading when there is no current file.
		/// </summary>
		private void LoadImagePagesInMemory()
		{
			try
			{
				if(this.m_sCurrentInvoiceFileName == "")
				{
					return;
				}
				if (!File.Exists(this.m_sCurrentInvoiceFileName))
				{
					return;
				}
				int iPages = Global_Class.GetTiffNumOfPages(this.m_sCurrentInvoiceFileName);
				this.m_lImagePages.Add(Global_Class.GetTiffSpecificPageToImage(this.m_sCurrentInvoiceFileName, 0));
				if (iPages > 1)
				{
					Thread thread = new Thread(delegate()
					{
						try
						{
							this.LoadOtherImagePagesInMemory();
						}
						catch (Exception exLoad)
						{
							Global_Class.trTrace.SendTraceMessage(enumTraceType.Error, "Error during LoadImagePagesInMemory : " + exLoad.Message);
						}
					});
					// Stored so StopLoadingOtherImagePages and ShowSpecificPage can join it.
					this.m_oPageLoaderThread = thread;
					thread.Start();
				}
				m_iPageCount = iPages;
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				this.m_iPageCount = 0;
				throw new UnexpectedProSCANException("Error during LoadImagePagesInMemory : " + ex.Message, ex);
			}
		}

		/// <summary>
		/// Shows a 1-based page clamped to 1..m_iPageCount; with bForce false an unchanged page is
		/// not redrawn. Example: Next on page 5 of 5 asks for 6, which clamps to 5, so nothing
		/// happens.
		/// </summary>
		private void ShowSpecificPage(int iPage, bool bForce)
		{
			try
			{
				if (iPage > this.m_iPageCount)
				{
					iPage = this.m_iPageCount;
				}
				if (iPage < 1)
				{
					iPage = 1;
				}
				if (iPage != this.m_iCurrentPageShown || bForce)
				{
					// The picture box holds its own clone, so disposing it here leaves
					// m_lImagePages intact.
					if (this.m_ctlPagePictureBox.Image != null)
					{
						this.m_ctlPagePictureBox.Image.Dispose();
						this.m_ctlPagePictureBox.Image = null;
					}
					// Copied to a local because StopLoadingOtherImagePages can set the field to
					// null; if the page is past what is loaded, joining waits until the loader has
					// added it.
					Thread oPageLoaderThread = this.m_oPageLoaderThread;
					if (iPage > this.m_lImagePages.Count && oPageLoaderThread != null)
					{
						oPageLoaderThread.Join();
					}
					Image image;
					lock (this.m_oImagePagesLock)
					{
						// Cloned under the lock, so the list cannot change during the copy and the
						// display never shares an Image with the list.
						image = (Image)this.m_lImagePages[iPage - 1].Clone();
					}
					this.m_ctlPagePictureBox.Image = image;
					this.ZoomControl(this.m_ZoomValue);
					this.m_iCurrentPageShown = iPage;
					this.cmdNextPage.Enabled = (this.m_iCurrentPageShown != this.m_iPageCount);
					this.cmdPreviousPage.Enabled = (this.m_iCurrentPageShown != 1);
					this.UpdatePageCountLabel();
					// Delete is enabled only when CanDeleteCurrentPage allows it for the new page.
					this.cmdDeletePage.Enabled = this.CanDeleteCurrentPage();
				}
			}
			catch (ExpectedProSCANException)
			{
				throw;
			}
			catch (UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception ex)
			{
				throw new UnexpectedProSCANException("Error during ShowSpecificPage : " + ex.Message, ex);
			}
		}

		/// <summary>
		/// Asks the control to add an "EMPTY" field on the current 0-based page; nothing happens
		/// when no OCR document pages are bound, and any error is swallowed.
		/// </summary>
		private void m_ctlPagePictureBox_ClickAddDataToField()
		{
			try
			{
				if (this.m_ctlPagePictureBox.DocumentPages == null)
				{
					return;
				}
				if (this.m_ctlPagePictureBox.DocumentPages.Count == 0)
				{
					return;
				}
				this.m_ctlPagePictureBox.OnAddField("EMPTY", this.m_iCurrentPageShown - 1);
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Each mnuOCROnTheFly handler forwards m_sOCRText with one enumOCRField; this one sends it
		/// as the invoice number string.
		/// </summary>
		private void mnuOCROnTheFlyInvoiceNumber(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceNumber, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Becomes a DateTime in the event args when the trimmed text parses as a date.
		/// </summary>
		private void mnuOCROnTheFlyInvoiceDate(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceDate, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Parsed the same way as the invoice date.
		/// </summary>
		private void mnuOCROnTheFlyInvoiceDueDate(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceDueDate, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Passed on as a plain string.
		/// </summary>
		private void mnuOCROnTheFlyInvoiceComment(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceComment, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// The structured communication item; passed on as a plain string.
		/// </summary>
		private void mnuOCROnTheFlyInvoiceVCS(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceVCS, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Spaces are stripped and the text becomes a double when it parses.
		/// </summary>
		private void mnuOCROnTheFlyInvoiceTotal(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceTotal, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// The total excluding VAT, parsed the same way as the total.
		/// </summary>
		private void mnuOCROnTheFlyInvoiceTotalHTVA(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceSubTotal, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// The VAT total, parsed the same way as the total.
		/// </summary>
		private void mnuOCROnTheFlyInvoiceTotalTVA(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceVATTotal, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Company fields from here on are passed on as plain strings.
		/// </summary>
		private void mnuOCROnTheFlyCompanyName(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyName, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyVATNumber(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyVATNumber, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyAccountNumber(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyAccountNumber, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyIBAN(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyIBAN, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyBIC(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyBIC, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyAddress(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyAddress, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyZipCode(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyZipCode, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyCity(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyCity, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Passed on as the raw marked text, without phone-number conversion.
		/// </summary>
		private void mnuOCROnTheFlyCompanyPhoneNumber(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyPhoneNumber, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyFaxNumber(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyFaxNumber, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlyCompanyWebVATNumber(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyWebVATNumber, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuOCROnTheFlySpecialField(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanySpecialField, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// CompanyEmail has no case in the trigger's switch, so the event args carry only
		/// OCRStringValue.
		/// </summary>
		private void mnuOCROnTheFlyCompanyEmail(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyEmail, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// CompanyInternetAdress has no case in the trigger's switch either, so only OCRStringValue
		/// is set.
		/// </summary>
		private void mnuOCROnTheFlyCompanyInternetAdress(object sender, EventArgs e)
		{
			try
			{
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.CompanyInternetAdress, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Template handlers first ask the control to add a field labelled "TEMPLATEFIELD|" plus
		/// its name on the current 0-based page, then raise the matching OnOCROnTheFly event.
		/// </summary>
		private void mnuTemplateSubMenuInvoiceNumber(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddField("TEMPLATEFIELD|Invoice Number", this.m_iCurrentPageShown - 1);
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceNumber, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuTemplateSubMenuInvoiceDate(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddField("TEMPLATEFIELD|Invoice Date", this.m_iCurrentPageShown - 1);
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceDate, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuTemplateSubMenuInvoiceDueDate(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddField("TEMPLATEFIELD|Due Date", this.m_iCurrentPageShown - 1);
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceDueDate, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuTemplateSubMenuInvoiceComment(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddField("TEMPLATEFIELD|Reference", this.m_iCurrentPageShown - 1);
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceComment, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuTemplateSubMenuInvoiceVCS(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddField("TEMPLATEFIELD|Payment Reference", this.m_iCurrentPageShown - 1);
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceVCS, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuTemplateSubMenuInvoiceTotal(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddField("TEMPLATEFIELD|Total Amount", this.m_iCurrentPageShown - 1);
				this.TriggerOCROnTheFlyEvent(sender, enumOCRField.InvoiceTotal, this.m_sOCRText);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// This handler only adds the template field; no OnOCROnTheFly event is raised for the
		/// total excluding VAT.
		/// </summary>
		private void mnuTemplateSubMenuInvoiceSubTotal(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddField("TEMPLATEFIELD|Total Amount (VAT excl.)", this.m_iCurrentPageShown - 1);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Likewise only adds the template field, with no event for the VAT total.
		/// </summary>
		private void mnuTemplateSubMenuInvoiceVATTotal(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddField("TEMPLATEFIELD|Total VAT", this.m_iCurrentPageShown - 1);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Table and column handlers end with OnSaveTable(false) after changing the table.
		/// </summary>
		private void mnuTemplateSubMenuInvoiceTable(object sender, EventArgs e)
		{
			try
			{
				this.m_ctlPagePictureBox.OnAddTable(true);
				this.m_ctlPagePictureBox.OnSaveTable(false);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Records the column name in m_sTemplateColumnName before asking the control to add a
		/// column.
		/// </summary>
		private void mnuTemplateSubMenuInvoiceTableDescription(object sender, EventArgs e)
		{
			try
			{
				this.m_sTemplateColumnName = "Description";
				this.m_ctlPagePictureBox.OnAddColumn();
				this.m_ctlPagePictureBox.OnSaveTable(false);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void mnuTemplateSubMenuInvoiceTableTotal(object sender, EventArgs e)
		{
			try
			{
				this.m_sTemplateColumnName = "Total";
				this.m_ctlPagePictureBox.OnAddColumn();
				this.m_ctlPagePictureBox.OnSaveTable(false);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Relies on ShowSpecificPage clamping: on the last page the request is a no-op.
		/// </summary>
		private void cmdNextPage_Click(object sender, EventArgs e)
		{
			try
			{
				this.ShowSpecificPage(this.m_iCurrentPageShown + 1, false);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// On page 1 the request for page 0 clamps back to 1 and nothing changes.
		/// </summary>
		private void cmdPreviousPage_Click(object sender, EventArgs e)
		{
			try
			{
				this.ShowSpecificPage(this.m_iCurrentPageShown - 1, false);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Left is a 270-degree clockwise turn, right a 90-degree one.
		/// </summary>
		private void cmdRotateLeft_Click(object sender, EventArgs e)
		{
			try
			{
				this.ApplyRotate(RotateFlipType.Rotate270FlipNone);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		private void cmdRotateRight_Click(object sender, EventArgs e)
		{
			try
			{
				this.ApplyRotate(RotateFlipType.Rotate90FlipNone);
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// SelectedValue is null while the combo is binding. The stored int is cast back to
		/// enumZoomType and applied, which also makes it the preferred zoom unless field-focus zoom
		/// is active.
		/// </summary>
		private void cboZoom_SelectedIndexChanged(object sender, EventArgs e)
		{
			int iZoom = 0;
			if (((ComboBox)this.cboZoom.Control).SelectedValue == null)
			{
				return;
			}
			if (int.TryParse(((ComboBox)this.cboZoom.Control).SelectedValue.ToString(), out iZoom))
			{
				this.ZoomControl((enumZoomType)iZoom);
			}
		}

		private void m_ctlPagePictureBox_Click(object sender, EventArgs e)
		{
			try
			{
				if (this.ActiveControl != this.m_ctlPagePictureBox && this.m_ctlPagePictureBox.CanFocus)
				{
					this.m_ctlPagePictureBox.Focus();
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// A right-button drag pans the image: once the pointer moves more than 10 pixels on an
		/// axis, the control scrolls by that delta and the anchor moves on that axis only. Example:
		/// anchor x=100 and pointer at x=85 give Scroll(15, 0) and a new anchor at x=85; smaller
		/// moves accumulate.
		/// </summary>
		private void m_ctlPagePictureBox_MouseMove(object sender, MouseEventArgs e)
		{
			try
			{
				if (e.Button == MouseButtons.Right && this.m_pOldLocation.X != -1)
				{
					int iDeltaX = this.m_pOldLocation.X - e.X;
					int iDeltaY = this.m_pOldLocation.Y - e.Y;
					if (Math.Abs(iDeltaX) > 10)
					{
						this.m_pOldLocation.X = e.X;
						this.m_ctlPagePictureBox.Scroll(iDeltaX, 0);
					}
					if (Math.Abs(iDeltaY) > 10)
					{
						this.m_pOldLocation.Y = e.Y;
						this.m_ctlPagePictureBox.Scroll(0, iDeltaY);
					}
				}
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// A right-button press sets the drag anchor.
		/// </summary>
		private void m_ctlPagePictureBox_MouseDown(object sender, MouseEventArgs e)
		{
			try
			{
				if (e.Button == MouseButtons.Right)
				{
					this.m_pOldLocation = e.Location;
				}
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Releasing the right button clears the anchor to (-1, -1), so MouseMove stops panning.
		/// </summary>
		private void m_ctlPagePictureBox_MouseUp(object sender, MouseEventArgs e)
		{
			try
			{
				if (e.Button == MouseButtons.Right)
				{
					this.m_pOldLocation = new Point(-1, -1);
				}
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Keyboard twins of the toolbar: plus and minus step the zoom combo within the same bounds
		/// as the zoom buttons, the page keys move one page within the count, and Delete removes
		/// the page only when CanDeleteCurrentPage allows it, since the disabled button does not
		/// block the key.
		/// </summary>
		private void m_ctlPagePictureBox_KeyDown(object sender, KeyEventArgs e)
		{
			try
			{
				if (e.KeyData == Keys.Add)
				{
					if (this.m_ZoomValue != enumZoomType.Zoom200 && this.m_ZoomValue != enumZoomType.ZoomFitToPage && this.m_ZoomValue != enumZoomType.ZoomFitToWidth)
					{
						this.cboZoom.SelectedIndex++;
					}
				}
				if (e.KeyData == Keys.Subtract && this.m_ZoomValue != enumZoomType.Zoom25 && this.m_ZoomValue != enumZoomType.ZoomFitToPage && this.m_ZoomValue != enumZoomType.ZoomFitToWidth)
				{
					this.cboZoom.SelectedIndex--;
				}
				if (e.KeyData == Keys.Next && this.m_iPageCount > 1 && this.m_iCurrentPageShown > 1)
				{
					this.ShowSpecificPage(this.m_iCurrentPageShown - 1, false);
				}
				if (e.KeyData == Keys.Prior && this.m_iPageCount > 1 && this.m_iCurrentPageShown < this.m_iPageCount)
				{
					this.ShowSpecificPage(this.m_iCurrentPageShown + 1, false);
				}
				if (e.KeyData == Keys.Delete && this.CanDeleteCurrentPage())
				{
					this.DeletePage();
				}
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Remembers which marked field the pointer is over and where it is.
		/// </summary>
		private void m_ctlPagePictureBox_MouseOnMarkedField(object sender, MouseOnMarkedFieldEventArgs e)
		{
			try
			{
				this.m_sSelectedFieldOnControl = e.FieldId;
				this.m_pSelectedFieldOnControlPoint = e.Location;
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// A marked rectangle (the mouse released on it, or a right click in it) offers the fields
		/// whose value the host takes from the text under it, and the template commands; a mark of
		/// no size (a click) offers none. The picture box empties the menu before it asks for the items.
		/// </summary>
		private void m_ctlPagePictureBox_ClickMenuContext(object sender, ContextMenuEventArgs e)
		{
			try
			{
				if ((e.ActionCode != "Add key fld" && e.ActionCode != "Add data field") || this.m_ctlPagePictureBox.TempRectangle.Size.IsEmpty)
				{
					return;
				}
				// The Template submenu is built first and appended last, after a separator, so its
				// items can reuse the captions of the direct items.
				MenuItem menuItem = new MenuItem("Template");
				menuItem.MenuItems.AddRange(new MenuItem[]
				{
					new MenuItem("Invoice number", this.mnuTemplateSubMenuInvoiceNumber),
					new MenuItem("Invoice date", this.mnuTemplateSubMenuInvoiceDate),
					new MenuItem("Due date", this.mnuTemplateSubMenuInvoiceDueDate),
					new MenuItem("Comment", this.mnuTemplateSubMenuInvoiceComment),
					new MenuItem("Structured communication", this.mnuTemplateSubMenuInvoiceVCS),
					new MenuItem("Total", this.mnuTemplateSubMenuInvoiceTotal),
					new MenuItem("Total excl. VAT", this.mnuTemplateSubMenuInvoiceSubTotal),
					new MenuItem("Total VAT", this.mnuTemplateSubMenuInvoiceVATTotal),
					new MenuItem("Table", this.mnuTemplateSubMenuInvoiceTable),
					new MenuItem("Table column description", this.mnuTemplateSubMenuInvoiceTableDescription),
					new MenuItem("Table column total", this.mnuTemplateSubMenuInvoiceTableTotal)
				});
				e.contextMenu.MenuItems.AddRange(new MenuItem[]
				{
					new MenuItem("Invoice number", this.mnuOCROnTheFlyInvoiceNumber),
					new MenuItem("Invoice date", this.mnuOCROnTheFlyInvoiceDate),
					new MenuItem("Due date", this.mnuOCROnTheFlyInvoiceDueDate),
					new MenuItem("Comment", this.mnuOCROnTheFlyInvoiceComment),
					new MenuItem("Structured communication", this.mnuOCROnTheFlyInvoiceVCS),
					new MenuItem("Total", this.mnuOCROnTheFlyInvoiceTotal),
					new MenuItem("Total excl. VAT", this.mnuOCROnTheFlyInvoiceTotalHTVA),
					new MenuItem("Total VAT", this.mnuOCROnTheFlyInvoiceTotalTVA),
					new MenuItem("-"),
					new MenuItem("Company name", this.mnuOCROnTheFlyCompanyName),
					new MenuItem("VAT number", this.mnuOCROnTheFlyCompanyVATNumber),
					new MenuItem("Web VAT number", this.mnuOCROnTheFlyCompanyWebVATNumber),
					new MenuItem("Account number", this.mnuOCROnTheFlyCompanyAccountNumber),
					new MenuItem("IBAN", this.mnuOCROnTheFlyCompanyIBAN),
					new MenuItem("BIC", this.mnuOCROnTheFlyCompanyBIC),
					new MenuItem("Address", this.mnuOCROnTheFlyCompanyAddress),
					new MenuItem("Zip code", this.mnuOCROnTheFlyCompanyZipCode),
					new MenuItem("City", this.mnuOCROnTheFlyCompanyCity),
					new MenuItem("Phone number", this.mnuOCROnTheFlyCompanyPhoneNumber),
					new MenuItem("Fax number", this.mnuOCROnTheFlyCompanyFaxNumber),
					new MenuItem("Email", this.mnuOCROnTheFlyCompanyEmail),
					new MenuItem("Internet address", this.mnuOCROnTheFlyCompanyInternetAdress),
					new MenuItem("Special field", this.mnuOCROnTheFlySpecialField),
					new MenuItem("-"),
					menuItem
				});
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// The text read under the marked rectangle, which the menu items hand to the host.
		/// </summary>
		private void m_ctlPagePictureBox_ClickAddField(object sender, AddFieldEventArgs e)
		{
			this.m_sOCRText = e.FieldValue;
		}

		/// <summary>
		/// The guard keeps SelectedIndex within the percent rows: 200 has no next percent row, and
		/// in the fit modes nothing changes. Example: at 75 % the index moves one row to 100 %, and
		/// the combo's change handler applies it.
		/// </summary>
		private void cmdZoomIn_Click(object sender, EventArgs e)
		{
			try
			{
				if (this.m_ZoomValue != enumZoomType.Zoom200 && this.m_ZoomValue != enumZoomType.ZoomFitToPage && this.m_ZoomValue != enumZoomType.ZoomFitToWidth)
				{
					this.cboZoom.SelectedIndex++;
				}
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Mirror of zoom in: 25 is the first row, and the fit modes are left alone.
		/// </summary>
		private void cmdZoomOut_Click(object sender, EventArgs e)
		{
			try
			{
				if (this.m_ZoomValue != enumZoomType.Zoom25 && this.m_ZoomValue != enumZoomType.ZoomFitToPage && this.m_ZoomValue != enumZoomType.ZoomFitToWidth)
				{
					this.cboZoom.SelectedIndex--;
				}
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// The button does not check itself on click, so the handler flips Checked by hand; the
		/// template button below works the same way.
		/// </summary>
		private void chkRecognizedFields_Click(object sender, EventArgs e)
		{
			if (this.chkRecognizedFields.Checked)
			{
				this.chkRecognizedFields.Checked = false;
				return;
			}
			if (!this.chkRecognizedFields.Checked)
			{
				this.chkRecognizedFields.Checked = true;
			}
		}

		private void chkTemplateFields_Click(object sender, EventArgs e)
		{
			if (this.chkTemplateFields.Checked)
			{
				this.chkTemplateFields.Checked = false;
				return;
			}
			if (!this.chkTemplateFields.Checked)
			{
				this.chkTemplateFields.Checked = true;
			}
		}

		/// <summary>
		/// Chooses the window icon from the host executable found in the working directory, falling
		/// back to the Jallavio icon.
		/// </summary>
		private void ProSCANVerification_Load(object sender, EventArgs e)
		{
			if (File.Exists("Jallavio.exe"))
			{
				this.Icon = Properties.Resources.Jallavio;
			}
			else if (File.Exists("Dimasys.exe"))
			{
				this.Icon = Properties.Resources.Dimasys;
			}
			else
			{
				this.Icon = Properties.Resources.Jallavio;
			}
		}

		public event ProSCANVerification.SetFirmEvent OnSetFirmEvent;

		/// <summary>
		/// Offers the firms in the TFirm table of the OCR result one by one. Each row fills a
		/// FirmWebService (VAT number normalised by VATNumberConverter, row id as FirmSpecial),
		/// AddInfo lets the user edit it, and on OK OnSetFirmEvent carries the dialog's firm. An
		/// OCR result must be loaded; without one the null access surfaces through
		/// cmdImportFirm_Click.
		/// </summary>
		private void ImportFirm()
		{
			try
			{
				// One FirmWebService is reused, with its properties overwritten for each row.
				FirmWebService firmWebService = new FirmWebService();
				OnSetFirmEventArgs onSetFirmEventArgs = new OnSetFirmEventArgs();
				DataSet resultDalmeren = this.m_oOCRInvoiceResult.ResultDalmeren;
				DataTable dt = resultDalmeren.Tables["TFirm"];
				foreach (DataRow row in dt.Rows)
				{
					firmWebService.Update = true;
					firmWebService.FirmName = row["firm_name"].ToString();
					firmWebService.FirmAdress = row["firm_address"].ToString();
					string sVATNumber = row["firm_vatnumber"].ToString();
					VATNumberReturn vatnumberReturn = new VATNumberReturn();
					VATNumberConverter vatnumberConverter = new VATNumberConverter(sVATNumber.ToUpper());
					vatnumberReturn = vatnumberConverter.GetVATNumber();
					firmWebService.FirmVat = vatnumberReturn.VATNumber;
					firmWebService.FirmSpecial = row["id"].ToString();
					firmWebService.FirmCity = row["firm_city"].ToString();
					firmWebService.FirmZipCode = row["firm_zipcode"].ToString();
					firmWebService.FirmPhone = row["firm_phone"].ToString();
					firmWebService.FirmAccountNumber = row["firm_accountnumber"].ToString();
					firmWebService.FirmInternet = row["firm_internet"].ToString();
					firmWebService.FirmEmail = row["firm_email"].ToString();
					// The name "Diverse Leveranciers" is refused for Purchases and Sales with a
					// translated not-found message that the catch below shows; the exception ends
					// the loop, so later rows are not offered.
					if (firmWebService.FirmName == "Diverse Leveranciers")
					{
						switch (this.m_oBatchType)
						{
						case enumDocumentBatchType.Purchases:
							throw new ExpectedDalmerenException(ProSCANTranslations.GetTranslatedString("SUPPLIERNOTFOUND"));
						case enumDocumentBatchType.Sales:
							throw new ExpectedDalmerenException(ProSCANTranslations.GetTranslatedString("CUSTOMERNOTFOUND"));
						}
					}
					AddInfo addInfo = new AddInfo(this.m_oBatchType, firmWebService);
					if (addInfo.ShowDialog() == DialogResult.OK)
					{
						addInfo.Close();
						onSetFirmEventArgs.Firm = addInfo._FirmWebService;
						if (this.OnSetFirmEvent != null)
						{
							this.OnSetFirmEvent(this, onSetFirmEventArgs);
						}
					}
				}
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception)
			{
				throw;
			}
		}

		private void cmdImportFirm_Click(object sender, EventArgs e)
		{
			try
			{
				this.ImportFirm();
			}
			catch (ExpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (UnexpectedProSCANException ex)
			{
				clsException.ShowException(ex);
			}
			catch (Exception ex)
			{
				clsException.ShowException(new UnexpectedProSCANException(ex));
			}
		}

		/// <summary>
		/// Disposes the components container, which holds the tooltip, then the form itself.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Builds the toolbar and the image panel; the item order given here is the on-screen
		/// order, and the constructor later replaces these texts with translations and docks the
		/// picture box into pnlImage.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new Container();
			ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(ProSCANVerification));
			this.pnlImage = new Panel();
			this.toolTip1 = new ToolTip(this.components);
			this.cmdZoomIn = new ToolStripButton();
			this.cmdZoomOut = new ToolStripButton();
			this.cboZoom = new ToolStripComboBox();
			this.toolStripSeparator1 = new ToolStripSeparator();
			this.cmdPreviousPage = new ToolStripButton();
			this.cmdNextPage = new ToolStripButton();
			this.lblPageCount = new ToolStripLabel();
			this.toolStripSeparator2 = new ToolStripSeparator();
			this.cmdRotateLeft = new ToolStripButton();
			this.cmdRotateRight = new ToolStripButton();
			this.toolStripSeparator3 = new ToolStripSeparator();
			this.cmdDeletePage = new ToolStripButton();
			this.toolStripSeparator4 = new ToolStripSeparator();
			this.chkRecognizedFields = new ToolStripButton();
			this.toolStripSeparator5 = new ToolStripSeparator();
			this.chkTemplateFields = new ToolStripButton();
			this.tsMenu = new ToolStrip();
			this.cmdImportFirm = new ToolStripButton();
			this.tsMenu.SuspendLayout();
			base.SuspendLayout();
			this.pnlImage.Anchor = (AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right);
			this.pnlImage.AutoScroll = true;
			this.pnlImage.Location = new Point(0, 28);
			this.pnlImage.Name = "pnlImage";
			this.pnlImage.Size = new Size(942, 586);
			this.pnlImage.TabIndex = 3;
			this.cmdZoomIn.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.cmdZoomIn.Image = (Image)componentResourceManager.GetObject("cmdZoomIn.Image");
			this.cmdZoomIn.ImageTransparentColor = Color.Magenta;
			this.cmdZoomIn.Name = "cmdZoomIn";
			this.cmdZoomIn.Size = new Size(23, 22);
			this.cmdZoomIn.Text = "Zoom In";
			this.cmdZoomIn.Click += this.cmdZoomIn_Click;
			this.cmdZoomOut.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.cmdZoomOut.Image = (Image)componentResourceManager.GetObject("cmdZoomOut.Image");
			this.cmdZoomOut.ImageTransparentColor = Color.Magenta;
			this.cmdZoomOut.Name = "cmdZoomOut";
			this.cmdZoomOut.Size = new Size(23, 22);
			this.cmdZoomOut.Text = "Zoom Out";
			this.cmdZoomOut.Click += this.cmdZoomOut_Click;
			this.cboZoom.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cboZoom.Name = "cboZoom";
			this.cboZoom.Size = new Size(121, 25);
			this.cboZoom.SelectedIndexChanged += this.cboZoom_SelectedIndexChanged;
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new Size(6, 25);
			this.cmdPreviousPage.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.cmdPreviousPage.Image = (Image)componentResourceManager.GetObject("cmdPreviousPage.Image");
			this.cmdPreviousPage.ImageTransparentColor = Color.Magenta;
			this.cmdPreviousPage.Name = "cmdPreviousPage";
			this.cmdPreviousPage.Size = new Size(23, 22);
			this.cmdPreviousPage.Text = "Previous Page";
			this.cmdPreviousPage.Click += this.cmdPreviousPage_Click;
			this.cmdNextPage.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.cmdNextPage.Image = (Image)componentResourceManager.GetObject("cmdNextPage.Image");
			this.cmdNextPage.ImageTransparentColor = Color.Magenta;
			this.cmdNextPage.Name = "cmdNextPage";
			this.cmdNextPage.Size = new Size(23, 22);
			this.cmdNextPage.Text = "Next Page";
			this.cmdNextPage.Click += this.cmdNextPage_Click;
			this.lblPageCount.Name = "lblPageCount";
			this.lblPageCount.Size = new Size(66, 22);
			this.lblPageCount.Text = "PageCount";
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			this.toolStripSeparator2.Size = new Size(6, 25);
			this.cmdRotateLeft.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.cmdRotateLeft.Image = (Image)componentResourceManager.GetObject("cmdRotateLeft.Image");
			this.cmdRotateLeft.ImageTransparentColor = Color.Magenta;
			this.cmdRotateLeft.Name = "cmdRotateLeft";
			this.cmdRotateLeft.Size = new Size(23, 22);
			this.cmdRotateLeft.Text = "Rotate Left";
			this.cmdRotateLeft.Click += this.cmdRotateLeft_Click;
			this.cmdRotateRight.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.cmdRotateRight.Image = (Image)componentResourceManager.GetObject("cmdRotateRight.Image");
			this.cmdRotateRight.ImageTransparentColor = Color.Magenta;
			this.cmdRotateRight.Name = "cmdRotateRight";
			this.cmdRotateRight.Size = new Size(23, 22);
			this.cmdRotateRight.Text = "Rotate Right";
			this.cmdRotateRight.Click += this.cmdRotateRight_Click;
			this.toolStripSeparator3.Name = "toolStripSeparator3";
			this.toolStripSeparator3.Size = new Size(6, 25);
			this.cmdDeletePage.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.cmdDeletePage.Image = (Image)componentResourceManager.GetObject("cmdDeletePage.Image");
			this.cmdDeletePage.ImageTransparentColor = Color.Magenta;
			this.cmdDeletePage.Name = "cmdDeletePage";
			this.cmdDeletePage.Size = new Size(23, 22);
			this.cmdDeletePage.Text = "Delete Page";
			this.cmdDeletePage.Click += this.cmdDeletePage_Click;
			this.toolStripSeparator4.Name = "toolStripSeparator4";
			this.toolStripSeparator4.Size = new Size(6, 25);
			this.chkRecognizedFields.Name = "chkRecognizedFields";
			this.chkRecognizedFields.Size = new Size(23, 22);
			this.chkRecognizedFields.Text = "Recognized fields";
			this.chkRecognizedFields.Click += this.chkRecognizedFields_Click;
			this.toolStripSeparator5.Name = "toolStripSeparator5";
			this.toolStripSeparator5.Size = new Size(6, 25);
			this.chkTemplateFields.Name = "chkTemplateFields";
			this.chkTemplateFields.Size = new Size(23, 22);
			this.chkTemplateFields.Text = "Template fields";
			this.chkTemplateFields.Click += this.chkTemplateFields_Click;
			this.tsMenu.Items.AddRange(new ToolStripItem[]
			{
				this.cmdZoomIn,
				this.cmdZoomOut,
				this.cboZoom,
				this.toolStripSeparator1,
				this.cmdPreviousPage,
				this.cmdNextPage,
				this.lblPageCount,
				this.toolStripSeparator2,
				this.cmdRotateLeft,
				this.cmdRotateRight,
				this.toolStripSeparator3,
				this.cmdDeletePage,
				this.toolStripSeparator4,
				this.chkRecognizedFields,
				this.toolStripSeparator5,
				this.chkTemplateFields,
				this.cmdImportFirm
			});
			this.tsMenu.Location = new Point(0, 0);
			this.tsMenu.Name = "tsMenu";
			this.tsMenu.Size = new Size(942, 25);
			this.tsMenu.TabIndex = 1;
			this.tsMenu.Text = "tsMenu";
			this.cmdImportFirm.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.cmdImportFirm.Image = (Image)componentResourceManager.GetObject("cmdImportFirm.Image");
			this.cmdImportFirm.ImageTransparentColor = Color.Magenta;
			this.cmdImportFirm.Name = "cmdImportFirm";
			this.cmdImportFirm.Size = new Size(23, 22);
			this.cmdImportFirm.Tag = "";
			this.cmdImportFirm.Text = "ADD INFO";
			this.cmdImportFirm.Click += this.cmdImportFirm_Click;
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new Size(942, 613);
			base.Controls.Add(this.pnlImage);
			base.Controls.Add(this.tsMenu);
			base.Icon = (Icon)componentResourceManager.GetObject("$this.Icon");
			base.MinimizeBox = false;
			base.Name = "ProSCANVerification";
			this.Text = "ProSCANVerification";
			base.Load += this.ProSCANVerification_Load;
			this.tsMenu.ResumeLayout(false);
			this.tsMenu.PerformLayout();
			base.ResumeLayout(false);
			base.PerformLayout();
		}

		public delegate void OCROnTheFly(object sender, OnOCROnTheFlyEventArgs e);

		public delegate void SetFirmEvent(object sender, OnSetFirmEventArgs e);
	}
}

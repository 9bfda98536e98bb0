using System;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;

namespace PrintEngine
{
	/// <summary>
	/// The report name, sub-reports, the temporary data and connection, the formulas PreparePrinting sets,
	/// waiting for the connection, margins and release.
	/// </summary>
	public partial class CCReport
	{
		/// <summary>
		/// The name is kept unless LockReportName has locked it.
		/// </summary>
		public void SetReportName(string strReportName)
		{
			if (!m_bLock)
			{
				m_strReportName = strReportName;
			}
		}


		public ReportDocument GetReportSubDocument(int nIndex)
		{
			if (null == m_pReportDocument)
			{
				return null;
			}
			m_pReportSubDocument = m_pReportDocument.Subreports[nIndex];
			return m_pReportSubDocument;
		}


		/// <summary>
		/// The host's connection writes the temporary data of each table of the report into the temporary
		/// database (m_strDBQTmp).
		/// </summary>
		private unsafe bool CreateTmpData(ReportDocument pReportDocument)
		{
			Tables tables = pReportDocument.Database.Tables;
			for (int i = 0; i < tables.Count; i++)
			{
				if (!m_pPEConnect->CreateTmpData(m_strDBQTmp, tables[i].Name))
				{
					return false;
				}
			}
			return true;
		}


		/// <summary>
		/// Points every table of the report at the temporary database, then tests each one.
		/// </summary>
		private bool ChangeConnectionSettings(ReportDocument pReportDocument)
		{
			Tables tables = pReportDocument.Database.Tables;
			for (int i = 0; i < tables.Count; i++)
			{
				tables[i].Location = Path.Combine(m_strDBQTmp, tables[i].Name + ".csv");
			}
			return CheckConnectivity(pReportDocument);
		}


		private unsafe string GetCommonValue(string strKey)
		{
			return null != m_pCommon ? m_pCommon->GetAt(strKey) : "";
		}


		private static string QuoteFormula(string strText)
		{
			return "\"" + strText.Replace("\"", "\"\"") + "\"";
		}


		/// <summary>
		/// Formulas named Prefix... take the common block's value of the same name, where it holds one.
		/// </summary>
		private void SetCommonFormulas(ReportDocument pReportDocument, string strPrefix)
		{
			FormulaFieldDefinitions formulaFields = pReportDocument.DataDefinition.FormulaFields;
			for (int i = 0; i < formulaFields.Count; i++)
			{
				string strValue = GetCommonValue(formulaFields[i].Name);
				if (formulaFields[i].Name.StartsWith(strPrefix, StringComparison.OrdinalIgnoreCase) && strValue != "")
				{
					formulaFields[i].Text = strValue;
				}
			}
		}


		private void SetVersion(ReportDocument pReportDocument)
		{
			SetFormula(pReportDocument, "Version", QuoteFormula(Application.ProductVersion));
		}


		private void SetOriginData(ReportDocument pReportDocument)
		{
			SetFormula(pReportDocument, "OriginData", QuoteFormula(GetCommonValue("Name")));
		}


		private void SetLangID(ReportDocument pReportDocument)
		{
			SetFormula(pReportDocument, "LangID", m_nLanguage.ToString());
		}


		private void SetDosParam(ReportDocument pReportDocument)
		{
			SetFormula(pReportDocument, "CrcyBase2", m_bCrcyBase2 ? "True" : "False");
			SetFormula(pReportDocument, "SendPageCount", m_bSendPageCount ? "True" : "False");
			if (m_bForceBaseDecimal)
			{
				SetFormula(pReportDocument, "NbrDecimal", m_nForceBaseDecimal.ToString());
			}
		}


		private void SetStockParam(ReportDocument pReportDocument)
		{
			SetCommonFormulas(pReportDocument, "Stock");
		}


		private void InitColorFormula(ReportDocument pReportDocument)
		{
			SetCommonFormulas(pReportDocument, "Color");
		}


		/// <summary>
		/// False while the host's connection is still connecting (after letting the window work a moment), true
		/// once it is ready or when there is none.
		/// </summary>
		public unsafe bool WaitWhileConnecting()
		{
			if (null != m_pPEConnect && m_pPEConnect->IsConnecting())
			{
				Application.DoEvents();
				Thread.Sleep(50);
				return false;
			}
			return true;
		}


		/// <summary>
		/// The report's margins as read at open, in twips.
		/// </summary>
		public unsafe void GetDefaultMargins(int* nLeft, int* nRight, int* nTop, int* nBottom)
		{
			PageMargins margins = (PageMargins)m_pDefaultPageMargins;
			*nLeft = margins.leftMargin;
			*nRight = margins.rightMargin;
			*nTop = margins.topMargin;
			*nBottom = margins.bottomMargin;
		}


		/// <summary>
		/// Margins in twips, applied to the report by PreparePrinting.
		/// </summary>
		public void SetMargins(int nLeft, int nRight, int nTop, int nBottom)
		{
			m_pPageMargins = new PageMargins(nLeft, nTop, nRight, nBottom);
			m_bMarginsChanged = true;
		}


		public void ReleaseReport()
		{
			CloseReportDocument();
			m_pReportSubDocument = null;
			if (null != m_pReportViewer)
			{
				m_pReportViewer.Dispose();
				m_pReportViewer = null;
			}
			if (null != m_pCRViewer)
			{
				m_pCRViewer.Dispose();
				m_pCRViewer = null;
			}
		}
	}
}

/*
 * Hosts a CCrystalViewer that fills a modal preview form whose captions follow the user interface
 * language. SetReportSource must come before Preview, which reads the report's title to extend the
 * window caption and then blocks until the form closes.
 */
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;

namespace PrintEngine
{
	/// <summary>
	/// The preview window: the report in a CCrystalViewer, with the toolbar buttons CCReport allows.
	/// </summary>
	public class CReportViewer : Form
	{
		private readonly CCrystalViewer m_Viewer = new CCrystalViewer();

		public CReportViewer()
		{
			Text = "Preview";
			Size = new Size(900, 700);
			StartPosition = FormStartPosition.CenterScreen;
			m_Viewer.Dock = DockStyle.Fill;
			Controls.Add(m_Viewer);
		}

		public void SetReportSource(ReportDocument pReportDocument)
		{
			m_Viewer.ReportSource = pReportDocument;
		}

		/// <summary>
		/// French, Dutch or English captions, by the user interface language.
		/// </summary>
		public void SetLanguage()
		{
			// Only the two-letter language counts, so any French or Dutch culture matches. Every
			// other language gets English.
			switch (CultureInfo.CurrentUICulture.TwoLetterISOLanguageName)
			{
				case "fr":
					Text = "Aperçu";
					m_Viewer.SetCaptions("Imprimer", "Exporter", "Actualiser", "Rechercher");
					break;
				case "nl":
					Text = "Afdrukvoorbeeld";
					m_Viewer.SetCaptions("Afdrukken", "Exporteren", "Vernieuwen", "Zoeken");
					break;
				default:
					Text = "Preview";
					m_Viewer.SetCaptions("Print", "Export", "Refresh", "Search");
					break;
			}
		}

		public void SetPreviewhasGroupTree(bool bOption) { m_Viewer.DisplayGroupTree = bOption; }
		public void SetPreviewhasSearchButton(bool bOption) { m_Viewer.ShowSearchButton = bOption; }
		public void SetPreviewhasPrintButton(bool bOption) { m_Viewer.ShowPrintButton = bOption; }
		public void SetPreviewhasRefreshButton(bool bOption) { m_Viewer.ShowRefreshButton = bOption; }
		public void SetPreviewhasExportButton(bool bOption) { m_Viewer.ShowExportButton = bOption; }

		public void Preview()
		{
			// The title is appended to whatever caption SetLanguage left, and each further call
			// appends it again.
			Text += " - " + m_Viewer.ReportSource.SummaryInfo.ReportTitle;
			ShowDialog();
		}
	}
}

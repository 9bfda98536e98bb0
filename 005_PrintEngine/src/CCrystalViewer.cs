/*
 * Shows a ReportDocument as plain text. Setting ReportSource exports the report to a temporary
 * text file and loads it into a read-only text box. Each line starting with "[" or "Subreport "
 * becomes a tree node tagged with its character offset. Print, Export and Refresh all act on the
 * current ReportSource, so it has to be set first.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;

namespace PrintEngine
{
	/// <summary>
	/// The report viewer control: a toolbar (print, export, refresh, search), a group tree and the report as the
	/// engine writes it out as text.
	/// </summary>
	public class CCrystalViewer : UserControl
	{
		private readonly ToolStrip m_ToolBar = new ToolStrip();
		private readonly ToolStripButton m_Print = new ToolStripButton("Print");
		private readonly ToolStripButton m_Export = new ToolStripButton("Export");
		private readonly ToolStripButton m_Refresh = new ToolStripButton("Refresh");
		private readonly ToolStripTextBox m_SearchText = new ToolStripTextBox();
		private readonly ToolStripButton m_Search = new ToolStripButton("Search");
		private readonly TreeView m_GroupTree = new TreeView { Dock = DockStyle.Left, Width = 220 };
		private readonly TextBox m_Page = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Font = new Font(FontFamily.GenericMonospace, 9), HideSelection = false };
		private ReportDocument m_ReportSource;

		public CCrystalViewer()
		{
			m_ToolBar.Items.AddRange(new ToolStripItem[] { m_Print, m_Export, m_Refresh, m_SearchText, m_Search });
			m_Print.Click += (s, e) => m_ReportSource.PrintToPrinter(1, false, 0, 0);
			m_Export.Click += (s, e) => ExportReport();
			m_Refresh.Click += (s, e) => { m_ReportSource.Refresh(); ShowReport(); };
			m_Search.Click += (s, e) => Find(m_SearchText.Text);
			// Tag is the offset ShowReport stored for the line. A zero-length selection there
			// places the caret, and ScrollToCaret brings that line into view.
			m_GroupTree.AfterSelect += (s, e) => { m_Page.Select((int)e.Node.Tag, 0); m_Page.ScrollToCaret(); };
			// The fill control is added first and the toolbar last. WinForms docks controls from
			// the end of the collection, so the toolbar takes the top, the tree the left edge, and
			// the text box only the space left over.
			Controls.Add(m_Page);
			Controls.Add(m_GroupTree);
			Controls.Add(m_ToolBar);
		}

		public ReportDocument ReportSource
		{
			get { return m_ReportSource; }
			set { m_ReportSource = value; ShowReport(); }
		}

		public bool DisplayGroupTree { get { return m_GroupTree.Visible; } set { m_GroupTree.Visible = value; } }
		public bool ShowPrintButton { get { return m_Print.Visible; } set { m_Print.Visible = value; } }
		public bool ShowExportButton { get { return m_Export.Visible; } set { m_Export.Visible = value; } }
		public bool ShowRefreshButton { get { return m_Refresh.Visible; } set { m_Refresh.Visible = value; } }
		public bool ShowSearchButton { get { return m_Search.Visible; } set { m_Search.Visible = m_SearchText.Visible = value; } }

		public void SetCaptions(string strPrint, string strExport, string strRefresh, string strSearch)
		{
			m_Print.Text = strPrint;
			m_Export.Text = strExport;
			m_Refresh.Text = strRefresh;
			m_Search.Text = strSearch;
		}

		private void ShowReport()
		{
			// GetTempFileName creates an empty file that the export overwrites. It is read whole
			// and deleted before the tree is rebuilt.
			string strFile = Path.GetTempFileName();
			Export(strFile, ExportFormatType.Text);
			m_Page.Text = File.ReadAllText(strFile).Replace("\n", Environment.NewLine);
			File.Delete(strFile);
			m_Page.Select(0, 0);
			m_GroupTree.Nodes.Clear();
			int nAt = 0;
			foreach (string strLine in m_Page.Lines)
			{
				if (strLine.TrimStart().StartsWith("[") || strLine.TrimStart().StartsWith("Subreport "))
				{
					m_GroupTree.Nodes.Add(new TreeNode(strLine.Trim()) { Tag = nAt });
				}
				// Offsets count each line plus its line break. For lines "ab" and "[G1]" on
				// Windows, the node for "[G1]" gets 2 + 2 = 4, the index where it begins in the
				// text.
				nAt += strLine.Length + Environment.NewLine.Length;
			}
		}

		private void Export(string strFile, ExportFormatType format)
		{
			ExportOptions exportOptions = new ExportOptions();
			exportOptions.ExportFormatType = format;
			exportOptions.ExportDestinationType = ExportDestinationType.DiskFile;
			exportOptions.ExportDestinationOptions = new DiskFileDestinationOptions { DiskFileName = strFile };
			m_ReportSource.Export(exportOptions);
		}

		private void ExportReport()
		{
			using (SaveFileDialog dialog = new SaveFileDialog { Filter = "PDF|*.pdf|Excel|*.xls|Word|*.doc|RTF|*.rtf|Text|*.txt" })
			{
				// This array follows the Filter entries in order. FilterIndex counts from 1, so
				// choosing Excel (2) picks formats[1].
				ExportFormatType[] formats = { ExportFormatType.PortableDocFormat, ExportFormatType.Excel, ExportFormatType.WordForWindows, ExportFormatType.RichText, ExportFormatType.Text };
				if (dialog.ShowDialog(this) == DialogResult.OK)
				{
					Export(dialog.FileName, formats[dialog.FilterIndex - 1]);
				}
			}
		}

		private void Find(string strText)
		{
			// Searching from the end of the current selection lets repeated clicks step to the
			// next match. With no further match, or with empty text, the selection stays where it
			// is.
			int nFound = m_Page.Text.IndexOf(strText, m_Page.SelectionStart + m_Page.SelectionLength, StringComparison.OrdinalIgnoreCase);
			if (strText != "" && nFound >= 0)
			{
				m_Page.Select(nFound, strText.Length);
				m_Page.ScrollToCaret();
			}
		}
	}
}

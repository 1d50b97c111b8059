using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// Tools > Play History Analysis: one row per track shown in the library that has plays in the
	/// current group, from its history string ("@" + OLE date of each play, newest first): total
	/// plays, first and last play, plays in the last 30 days and in the last year. A header click
	/// sorts. Closing it frees the menu item the main window locked while it was built.
	/// </summary>
	public class frmAnalyticsNew : Form
	{
		public bool bReady;
		internal iGrid iGridAnalytics;
		internal Label lblSummary;

		public frmAnalyticsNew()
		{
			Text = "Play History Analysis";
			StartPosition = FormStartPosition.CenterScreen;
			ClientSize = new Size(760, 520);
			iGridAnalytics = new iGrid { Dock = DockStyle.Fill, ReadOnly = true, RowMode = true };
			lblSummary = new Label { Dock = DockStyle.Bottom, Height = 24, TextAlign = ContentAlignment.MiddleLeft };
			Controls.Add(iGridAnalytics);
			Controls.Add(lblSummary);
			Shown += (s, e) => lblSummary.Text = iGridAnalytics.Rows.Count + " tracks, " + iGridAnalytics.Rows.Sum(r => (int)r.Cells["Plays"].Value) + " plays.";
			FormClosed += (s, e) =>
			{
				modCommon.bAnalysisBusy = false;
				Publics.fMain.mnuToolsAnalytics.Enabled = true;
			};
		}

		public void PrepareGrid()
		{
			iGridAnalytics.Cols.Clear();
			iGridAnalytics.Cols.Add("Title", "Title").Width = 260;
			iGridAnalytics.Cols.Add("Plays", "Plays").Width = 70;
			iGridAnalytics.Cols.Add("First", "First Played").Width = 130;
			iGridAnalytics.Cols.Add("Last", "Last Played").Width = 130;
			iGridAnalytics.Cols.Add("Month", "Last 30 Days").Width = 80;
			iGridAnalytics.Cols.Add("Year", "Last Year").Width = 70;
			iGridAnalytics.Cols["First"].CellStyle = iGridAnalytics.Cols["Last"].CellStyle = new iGCellStyle { FormatString = "{0:d}" };
		}

		public void GridAddRow(object dbKey, object name, object playHistory)
		{
			DateTime[] plays = frmHistory.Plays(Convert.ToString(playHistory)).ToArray();
			if (plays.Length == 0)
				return;
			iGRow r = iGridAnalytics.Rows.Add();
			r.Tag = dbKey;
			r.Cells["Title"].Value = name;
			r.Cells["Plays"].Value = plays.Length;
			r.Cells["First"].Value = plays.Min();
			r.Cells["Last"].Value = plays.Max();
			r.Cells["Month"].Value = plays.Count(d => d >= DateTime.Now.AddDays(-30));
			r.Cells["Year"].Value = plays.Count(d => d >= DateTime.Now.AddYears(-1));
		}
	}
}

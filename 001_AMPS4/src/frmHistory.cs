using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The history map of a track (the calendar's Map button, or a click on the calendar): its
	/// plays in the current group (strPlayHistory, Song.HistoryString: "@" before each play's OLE
	/// date, the latest first) marked on a map of the twelve months up to the latest play, one row
	/// a month and one square a day, and listed. The caller names the track in Text and places the
	/// window at Location.
	/// </summary>
	public class frmHistory : Form
	{
		private const int Cell = 14, LabelWidth = 70;
		internal Button btnOK;
		public string strPlayHistory;
		private readonly Panel pnlMap;
		private readonly ListBox lstPlays;
		private readonly Label lblCount;
		private List<DateTime> plays = new List<DateTime>();

		public frmHistory()
		{
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.Manual;
			pnlMap = new Panel { Location = new Point(8, 8), Size = new Size(LabelWidth + 31 * Cell + 1, 13 * Cell + 1), BackColor = Color.White };
			lstPlays = new ListBox { Location = new Point(pnlMap.Right + 8, 8), Size = new Size(150, pnlMap.Height - 24) };
			lblCount = new Label { Location = new Point(lstPlays.Left, lstPlays.Bottom + 4), Size = new Size(150, 20) };
			btnOK = new Button { Size = new Size(80, 28), DialogResult = DialogResult.OK, Text = "OK" };
			ClientSize = new Size(lstPlays.Right + 8, pnlMap.Bottom + btnOK.Height + 16);
			btnOK.Location = new Point(ClientSize.Width - btnOK.Width - 8, pnlMap.Bottom + 8);
			pnlMap.Paint += (s, e) => PaintMap(e.Graphics);
			Controls.AddRange(new Control[] { pnlMap, lstPlays, lblCount, btnOK });
			AcceptButton = btnOK;
			CancelButton = btnOK;
			Load += (s, e) => ShowPlays();
		}

		/// <summary>The plays of a history string, the latest first.</summary>
		public static List<DateTime> Plays(string history)
		{
			var plays = new List<DateTime>();
			foreach (string part in (history ?? "").Split('@'))
			{
				double oaDate;
				if (double.TryParse(part, out oaDate))
					plays.Add(DateTime.FromOADate(oaDate));
			}
			return plays;
		}

		private void ShowPlays()
		{
			// The window stays on the screen it opens on.
			Rectangle screen = Screen.FromPoint(Location).WorkingArea;
			Location = new Point(Math.Max(screen.Left, Math.Min(Left, screen.Right - Width)), Math.Max(screen.Top, Math.Min(Top, screen.Bottom - Height)));
			plays = Plays(strPlayHistory);
			foreach (DateTime played in plays)
				lstPlays.Items.Add(played.ToString("d") + " " + played.ToString("t"));
			lblCount.Text = plays.Count + (AppState.sDisplayLanguage == "HEB" ? " השמעות" : " plays");
		}

		/// <summary>Day numbers on top, then a row for each month, the latest play's month last; played days are red.</summary>
		private void PaintMap(Graphics g)
		{
			DateTime last = plays.Count > 0 ? plays[0] : DateTime.Today;
			DateTime first = new DateTime(last.Year, last.Month, 1).AddMonths(-11);
			using (var font = new Font("Segoe UI", 7f))
			using (var marked = new SolidBrush(Publics.cMarkRed))
			{
				for (int day = 1; day <= 31; day++)
					TextRenderer.DrawText(g, day.ToString(), font, new Rectangle(LabelWidth + (day - 1) * Cell, 0, Cell, Cell), Color.Black, TextFormatFlags.HorizontalCenter);
				for (int row = 0; row < 12; row++)
				{
					DateTime month = first.AddMonths(row);
					int y = (row + 1) * Cell;
					TextRenderer.DrawText(g, month.ToString("MMM yyyy"), font, new Rectangle(0, y, LabelWidth, Cell), Color.Black, TextFormatFlags.Left);
					for (int day = 1; day <= DateTime.DaysInMonth(month.Year, month.Month); day++)
					{
						var square = new Rectangle(LabelWidth + (day - 1) * Cell, y, Cell, Cell);
						if (plays.Exists(p => p.Date == new DateTime(month.Year, month.Month, day)))
							g.FillRectangle(marked, square);
						g.DrawRectangle(Pens.LightGray, square);
					}
				}
			}
		}
	}
}

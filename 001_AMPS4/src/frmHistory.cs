using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The history map of a track (the calendar's Map button, or a click on the calendar): its
	/// plays in the current group (strPlayHistory, Song.HistoryString: "@" before each play's OLE
	/// date, the latest first) as bold days on the six months up to the latest play, and listed.
	/// The caller names the track in Text and places the window at Location.
	/// </summary>
	public class frmHistory : Form
	{
		internal Button btnOK;
		public string strPlayHistory;
		private readonly MonthCalendar calendar;
		private readonly ListBox lstPlays;
		private readonly Label lblCount;

		public frmHistory()
		{
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.Manual;
			calendar = new MonthCalendar { Location = new Point(8, 8), CalendarDimensions = new Size(3, 2), MaxSelectionCount = 1, ShowToday = false };
			lstPlays = new ListBox { Location = new Point(calendar.Right + 8, 8), Size = new Size(170, calendar.Height - 30) };
			lblCount = new Label { Location = new Point(lstPlays.Left, lstPlays.Bottom + 4), Size = new Size(170, 22) };
			btnOK = new Button { Size = new Size(80, 28), DialogResult = DialogResult.OK, Text = "OK" };
			ClientSize = new Size(lstPlays.Right + 8, calendar.Bottom + btnOK.Height + 16);
			btnOK.Location = new Point(ClientSize.Width - btnOK.Width - 8, calendar.Bottom + 8);
			Controls.AddRange(new Control[] { calendar, lstPlays, lblCount, btnOK });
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
			List<DateTime> plays = Plays(strPlayHistory);
			if (plays.Count == 0)
				return;
			var days = new List<DateTime>();
			foreach (DateTime played in plays)
			{
				lstPlays.Items.Add(played.ToString("d") + " " + played.ToString("t"));
				days.Add(played.Date);
			}
			calendar.BoldedDates = days.ToArray();
			// The months shown end with the latest play's month.
			calendar.SetDate(plays[0].AddMonths(-5));
			calendar.SetDate(plays[0]);
			lblCount.Text = plays.Count + (AppState.sDisplayLanguage == "HEB" ? " השמעות" : " plays");
		}
	}
}

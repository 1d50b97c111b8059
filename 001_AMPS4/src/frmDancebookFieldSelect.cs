/*
 * Shows a Dancebook record's values beside the track's current ones and records which of them the
 * user chooses to write. The constructor builds the list, then calls AddRow once per field, each
 * row keyed by a fixed name. On OK, the click handler reads those same keys back through IsChecked
 * into the public Apply flags. The caller reads the flags after ShowDialog returns OK.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// Which values of a Dancebook record to write to the track, as frmDictionaryFieldSelect does
	/// for a catalog record: each value the record has, beside the track's value now, checked where
	/// they differ; OK leaves the checked ones in the Apply flags.
	/// </summary>
	public class frmDancebookFieldSelect : Form
	{
		/// <summary>The track's values now.</summary>
		public class BeforeValues
		{
			public string SongID, Title, TitleHe, Year, Id3Title, Id3Artist, Id3Year;
		}

		/// <summary>
		/// All flags start false and are only set by OK, so after Cancel, or for a field with no
		/// row, they stay false.
		/// </summary>
		public bool ApplySongID, ApplyTitle, ApplyTitleHebrew, ApplyYear, ApplyId3Title, ApplyId3Artist, ApplyId3Year;
		internal ListView lvFields;

		public frmDancebookFieldSelect(DancebookRecord record, BeforeValues before)
		{
			Name = "frmDancebookFieldSelect";
			Text = "Select Fields to Update";
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(560, 300);
			if (AppState.sDisplayLanguage == "HEB")
			{
				RightToLeft = RightToLeft.Yes;
				RightToLeftLayout = true;
			}
			var lblDesc = new Label { Dock = DockStyle.Top, Height = 30, Padding = new Padding(8), Text = "Select which fields to import from the Dancebook track." };
			lvFields = new ListView { Dock = DockStyle.Fill, View = View.Details, CheckBoxes = true, FullRowSelect = true };
			lvFields.Columns.Add("Field", 130);
			lvFields.Columns.Add("Before", 200);
			lvFields.Columns.Add("After", 200);
			var pnlBottom = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 42, FlowDirection = FlowDirection.RightToLeft, Padding = new Padding(0, 6, 8, 0) };
			var btnCancel = new Button { Size = new Size(75, 28), Text = "Cancel", DialogResult = DialogResult.Cancel };
			var btnOK = new Button { Size = new Size(75, 28), Text = "OK", DialogResult = DialogResult.OK };
			// A button with a DialogResult still raises Click before ShowDialog returns, so the
			// flags are set by the time the caller reads them.
			btnOK.Click += (s, e) =>
			{
				ApplySongID = IsChecked("SongID");
				ApplyTitle = IsChecked("Title");
				ApplyTitleHebrew = IsChecked("TitleHe");
				ApplyYear = IsChecked("Year");
				ApplyId3Title = IsChecked("Id3Title");
				ApplyId3Artist = IsChecked("Id3Artist");
				ApplyId3Year = IsChecked("Id3Year");
			};
			pnlBottom.Controls.AddRange(new Control[] { btnCancel, btnOK });
			Controls.Add(lvFields);
			Controls.Add(lblDesc);
			Controls.Add(pnlBottom);
			AcceptButton = btnOK;
			CancelButton = btnCancel;
			Load += (s, e) => modTranslation.ApplyTranslation(this);

			// A null argument counts as every value being empty, so each value the record has
			// shows as changed.
			before = before ?? new BeforeValues();
			AddRow("SongID", "Song ID", before.SongID, record.id);
			AddRow("Title", "Title", before.Title, record.name);
			// Both title rows take the record's name as their new value.
			AddRow("TitleHe", "Title (Hebrew)", before.TitleHe, record.name);
			AddRow("Year", "Year", before.Year, record.year);
			AddRow("Id3Title", "ID3 Title", before.Id3Title, record.id3_title);
			AddRow("Id3Artist", "ID3 Artist", before.Id3Artist, record.id3_artist);
			AddRow("Id3Year", "ID3 Year", before.Id3Year, record.id3_year);
		}

		/// <summary>A row for each value the record has; checked, and green, where it changes the track's.</summary>
		private void AddRow(string key, string field, string beforeValue, string afterValue)
		{
			// Empty record values get no row, and IsChecked then returns false for their key.
			if (string.IsNullOrEmpty(afterValue))
				return;
			// The comparison ignores case, so "hora" against "HORA" is unchanged and unchecked; a
			// null current value compares as "".
			bool changed = !string.Equals(beforeValue ?? "", afterValue, StringComparison.OrdinalIgnoreCase);
			// Without UseItemStyleForSubItems false, the green back colour set on the After cell
			// would not show.
			var item = new ListViewItem(new[] { field, beforeValue ?? "", afterValue }) { Name = key, Checked = changed, UseItemStyleForSubItems = false };
			if (changed)
				item.SubItems[2].BackColor = Color.LightGreen;
			lvFields.Items.Add(item);
		}

		private bool IsChecked(string key)
		{
			// Items[key] finds the row by its Name and gives null when AddRow skipped that key.
			ListViewItem item = lvFields.Items[key];
			return item != null && item.Checked;
		}
	}
}

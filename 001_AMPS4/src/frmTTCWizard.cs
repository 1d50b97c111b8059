/*
 * Applies the ticked cleanup rules to one title field of each visible song row in the main library
 * grid. DoPreview runs Clean over those rows and lists only the titles that change, keeping each
 * library row in the preview row's Tag. DoApply then writes the listed new titles back through
 * modTasks.AdjustFieldValue and refreshes the main window. Apply stays disabled until a preview
 * finds something, and is disabled again after it runs.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// Tools > Track Title Cleanup Wizard: cleans the titles of the tracks shown in the library by
	/// the rules ticked (underscores to spaces, leading track numbers off, spaces trimmed, each word
	/// capitalised). Preview lists each title that would change; Apply writes the new titles.
	/// </summary>
	public class frmTTCWizard : Form
	{
		internal ComboBox cmbField;
		internal CheckBox chkUnderscores, chkNumbers, chkSpaces, chkCapitals;
		internal iGrid iGridPreview;
		internal Button cmdPreview, cmdApply, cmdClose;
		internal Label lblStatus;

		public frmTTCWizard()
		{
			Text = "Track Title Cleanup Wizard";
			MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(620, 460);
			var pnlRules = new Panel { Dock = DockStyle.Top, Height = 96 };
			var lblField = new Label { Location = new Point(10, 10), Size = new Size(60, 20), Text = "Field:" };
			cmbField = new ComboBox { Location = new Point(72, 6), Size = new Size(200, 24), DropDownStyle = ComboBoxStyle.DropDownList };
			cmbField.Items.AddRange(new object[] { "Title", "Title (Hebrew)" });
			cmbField.SelectedIndex = 0;
			chkUnderscores = new CheckBox { Location = new Point(10, 38), Size = new Size(290, 22), Checked = true, Text = "Underscores to spaces" };
			chkNumbers = new CheckBox { Location = new Point(310, 38), Size = new Size(300, 22), Checked = true, Text = "Remove track numbers at the start" };
			chkSpaces = new CheckBox { Location = new Point(10, 62), Size = new Size(290, 22), Checked = true, Text = "Remove extra spaces" };
			chkCapitals = new CheckBox { Location = new Point(310, 62), Size = new Size(300, 22), Text = "Capitalise each word" };
			pnlRules.Controls.AddRange(new Control[] { lblField, cmbField, chkUnderscores, chkNumbers, chkSpaces, chkCapitals });
			iGridPreview = new iGrid { Dock = DockStyle.Fill, ReadOnly = true, RowMode = true };
			iGridPreview.Cols.Add("Old", "Title").Width = 280;
			iGridPreview.Cols.Add("New", "Cleaned title").Width = 280;
			var pnlButtons = new Panel { Dock = DockStyle.Bottom, Height = 44 };
			lblStatus = new Label { Location = new Point(10, 14), Size = new Size(300, 20) };
			cmdPreview = new Button { Location = new Point(318, 8), Size = new Size(94, 28), Text = "Preview" };
			cmdApply = new Button { Location = new Point(418, 8), Size = new Size(94, 28), Text = "Apply", Enabled = false };
			cmdClose = new Button { Location = new Point(518, 8), Size = new Size(94, 28), Text = "Close", DialogResult = DialogResult.Cancel };
			cmdPreview.Click += (s, e) => DoPreview();
			cmdApply.Click += (s, e) => DoApply();
			pnlButtons.Controls.AddRange(new Control[] { lblStatus, cmdPreview, cmdApply, cmdClose });
			Controls.Add(iGridPreview);
			Controls.Add(pnlRules);
			Controls.Add(pnlButtons);
			CancelButton = cmdClose;
		}

		/// <summary>
		/// Index 1 picks the Hebrew title field and any other index the plain one; the key is "#"
		/// followed by the enum member's number, the form that GetField and AdjustFieldValue take
		/// here.
		/// </summary>
		private string FieldKey => "#" + (int)(cmbField.SelectedIndex == 1 ? FieldKeyValue.TitleHEB : FieldKeyValue.Title);

		/// <summary>The title after the rules ticked.</summary>
		private string Clean(string title)
		{
			string s = title;
			if (chkUnderscores.Checked)
				s = s.Replace('_', ' ');
			if (chkNumbers.Checked)
				s = Regex.Replace(s, @"^\s*\d{1,3}\s*[-.)_]?\s+", "");
			if (chkSpaces.Checked)
				s = Regex.Replace(s, @"\s{2,}", " ").Trim();
			if (chkCapitals.Checked)
				s = CultureInfo.CurrentCulture.TextInfo.ToTitleCase(s);
			return s;
		}

		/// <summary>Lists the library's shown tracks whose title the rules change.</summary>
		private void DoPreview()
		{
			iGridPreview.BeginUpdate();
			iGridPreview.Rows.Clear();
			string key = FieldKey;
			foreach (iGRow r in Publics.fMain.iGridLibrary.Rows)
			{
				// Only visible normal rows holding a Song count, so hidden rows and other row
				// types are skipped.
				if (!r.Visible || r.Type != iGRowType.Normal || !(r.Cells["SongObj"].Value is Song s))
					continue;
				string old = Conversions.ToString(s.GetField(key)) ?? "";
				string cleaned = Clean(old);
				// A title that would clean to nothing is left out, so Apply never blanks a title.
				if (cleaned.Length == 0 || cleaned == old)
					continue;
				iGRow p = iGridPreview.Rows.Add();
				// The library row is kept so that Apply can write to it without searching the
				// library again.
				p.Tag = r;
				p.Cells["Old"].Value = old;
				p.Cells["New"].Value = cleaned;
			}
			iGridPreview.EndUpdate();
			lblStatus.Text = iGridPreview.Rows.Count + " titles to clean.";
			cmdApply.Enabled = iGridPreview.Rows.Count > 0;
		}

		private void DoApply()
		{
			if (frmFancyMsgBox.ShowMsg("Change " + iGridPreview.Rows.Count + " titles?", MsgBoxStyle.YesNo, Text, this) != MsgBoxResult.Yes)
				return;
			string key = FieldKey;
			foreach (iGRow p in iGridPreview.Rows)
				modTasks.AdjustFieldValue((iGRow)p.Tag, key, Conversions.ToString(p.Cells["New"].Value));
			lblStatus.Text = iGridPreview.Rows.Count + " titles cleaned.";
			// Because the list is cleared, a second Apply needs a new Preview first.
			iGridPreview.Rows.Clear();
			cmdApply.Enabled = false;
			// The library shows the new values, as after the other bulk changes.
			Publics.fMain.DoRestartWorld(ReBuild: false);
		}
	}
}

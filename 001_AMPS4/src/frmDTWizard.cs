/*
 * Builds a dialog that rewrites one field across the rows the main library grid currently shows.
 * The rule is either copying a source field or a case-insensitive text replacement. DoPreview runs
 * Transform on each shown song and lists only the values that would change, storing each library
 * row in its preview row. DoApply then writes exactly those previewed values, clears the preview
 * and refreshes the main window. Apply is enabled only by a preview that found changes, so each
 * batch needs a fresh preview.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// Tools > Data Transform Wizard: changes one field of the tracks shown in the library, either
	/// copying another field into it (all tracks, or only where it is empty) or replacing a text in
	/// it. Preview lists each value that would change; Apply writes them.
	/// </summary>
	public class frmDTWizard : Form
	{
		internal ComboBox cmbSource, cmbTarget;
		internal RadioButton rbCopy, rbReplace;
		internal CheckBox chkOnlyEmpty;
		internal TextBox txtFind, txtReplace;
		internal iGrid iGridPreview;
		internal Button cmdPreview, cmdApply, cmdClose;
		internal Label lblStatus;

		public frmDTWizard()
		{
			Text = "Data Transform Wizard";
			MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(620, 480);
			var pnlRule = new Panel { Dock = DockStyle.Top, Height = 120 };
			var lblTarget = new Label { Location = new Point(10, 10), Size = new Size(100, 20), Text = "Field to change:" };
			cmbTarget = new ComboBox { Location = new Point(112, 6), Size = new Size(200, 24), DropDownStyle = ComboBoxStyle.DropDownList };
			rbCopy = new RadioButton { Location = new Point(10, 38), Size = new Size(100, 22), Checked = true, Text = "Copy from:" };
			cmbSource = new ComboBox { Location = new Point(112, 36), Size = new Size(200, 24), DropDownStyle = ComboBoxStyle.DropDownList };
			chkOnlyEmpty = new CheckBox { Location = new Point(324, 38), Size = new Size(280, 22), Checked = true, Text = "Only where the field is empty" };
			rbReplace = new RadioButton { Location = new Point(10, 68), Size = new Size(100, 22), Text = "Replace:" };
			txtFind = new TextBox { Location = new Point(112, 68), Size = new Size(200, 24) };
			var lblWith = new Label { Location = new Point(324, 72), Size = new Size(40, 20), Text = "with:" };
			txtReplace = new TextBox { Location = new Point(366, 68), Size = new Size(200, 24) };
			foreach (Field f in Field.GetAll(false))
			{
				// Text fields shown to the user; a read-only one can be a source only.
				if (Conversions.ToInteger(f.GetColumn("DataSource")) != 0 || Conversions.ToInteger(f.GetColumn("AlwaysHidden")) != 0)
					continue;
				// Every listed field can be a source; only the writable ones are also offered as
				// targets.
				cmbSource.Items.Add(new FieldItem(f));
				if (Conversions.ToInteger(f.GetColumn("ReadOnly")) == 0)
					cmbTarget.Items.Add(new FieldItem(f));
			}
			// DoPreview and DoApply cast SelectedItem, which is preset here only when the list has
			// items.
			if (cmbTarget.Items.Count > 0) cmbTarget.SelectedIndex = 0;
			if (cmbSource.Items.Count > 0) cmbSource.SelectedIndex = 0;
			pnlRule.Controls.AddRange(new Control[] { lblTarget, cmbTarget, rbCopy, cmbSource, chkOnlyEmpty, rbReplace, txtFind, lblWith, txtReplace });
			iGridPreview = new iGrid { Dock = DockStyle.Fill, ReadOnly = true, RowMode = true };
			iGridPreview.Cols.Add("Track", "Track").Width = 200;
			iGridPreview.Cols.Add("Old", "Before").Width = 180;
			iGridPreview.Cols.Add("New", "After").Width = 180;
			var pnlButtons = new Panel { Dock = DockStyle.Bottom, Height = 44 };
			lblStatus = new Label { Location = new Point(10, 14), Size = new Size(300, 20) };
			cmdPreview = new Button { Location = new Point(318, 8), Size = new Size(94, 28), Text = "Preview" };
			cmdApply = new Button { Location = new Point(418, 8), Size = new Size(94, 28), Text = "Apply", Enabled = false };
			cmdClose = new Button { Location = new Point(518, 8), Size = new Size(94, 28), Text = "Close", DialogResult = DialogResult.Cancel };
			cmdPreview.Click += (s, e) => DoPreview();
			cmdApply.Click += (s, e) => DoApply();
			pnlButtons.Controls.AddRange(new Control[] { lblStatus, cmdPreview, cmdApply, cmdClose });
			// The Fill grid is added before the two docked panels, so the panels take the top and
			// bottom edges and the grid fills the space left between them.
			Controls.Add(iGridPreview);
			Controls.Add(pnlRule);
			Controls.Add(pnlButtons);
			CancelButton = cmdClose;
		}

		private class FieldItem
		{
			public readonly Field Field;
			public FieldItem(Field f) { Field = f; }
			/// <summary>
			/// The combo boxes show this text for each field.
			/// </summary>
			public override string ToString() => Field.Name;
		}

		/// <summary>The new value of the target field, or null where the rule leaves it.</summary>
		private string Transform(Song s, Field target)
		{
			// A null field value is treated as an empty string.
			string old = Conversions.ToString(s.GetField(target)) ?? "";
			string value = old;
			if (rbCopy.Checked)
			{
				// A value made only of spaces counts as empty here, because the check trims it.
				if (!chkOnlyEmpty.Checked || old.Trim().Length == 0)
					value = Conversions.ToString(s.GetField(((FieldItem)cmbSource.SelectedItem).Field)) ?? "";
			}
			else if (txtFind.Text.Length > 0)
			{
				// CompareMethod.Text matches without regard to case, so "feat" also replaces
				// "Feat". When the find box is empty, the value stays unchanged.
				value = Strings.Replace(old, txtFind.Text, txtReplace.Text, Compare: CompareMethod.Text);
			}
			// Null marks "no change", for example when the copied source already equals the
			// target, so DoPreview can skip that track.
			return value == old ? null : value;
		}

		/// <summary>Lists the library's shown tracks whose field the rule changes.</summary>
		private void DoPreview()
		{
			iGridPreview.BeginUpdate();
			iGridPreview.Rows.Clear();
			Field target = ((FieldItem)cmbTarget.SelectedItem).Field;
			foreach (iGRow r in Publics.fMain.iGridLibrary.Rows)
			{
				// Hidden rows, group rows and rows without a Song are left out.
				if (!r.Visible || r.Type != iGRowType.Normal || !(r.Cells["SongObj"].Value is Song s))
					continue;
				string value = Transform(s, target);
				if (value == null)
					continue;
				iGRow p = iGridPreview.Rows.Add();
				// The Tag keeps the library row, which DoApply passes to AdjustFieldValue.
				p.Tag = r;
				p.Cells["Track"].Value = s.Title;
				p.Cells["Old"].Value = s.GetField(target);
				p.Cells["New"].Value = value;
			}
			iGridPreview.EndUpdate();
			lblStatus.Text = iGridPreview.Rows.Count + " values to change.";
			// Apply is enabled only when the preview found values to change.
			cmdApply.Enabled = iGridPreview.Rows.Count > 0;
		}

		private void DoApply()
		{
			Field target = ((FieldItem)cmbTarget.SelectedItem).Field;
			if (frmFancyMsgBox.ShowMsg("Change " + target.Name + " of " + iGridPreview.Rows.Count + " tracks?", MsgBoxStyle.YesNo, Text, this) != MsgBoxResult.Yes)
				return;
			string key = target.KeyValue;
			// The values written are those computed at preview time; a rule changed afterwards has
			// no effect until Preview runs again.
			foreach (iGRow p in iGridPreview.Rows)
				modTasks.AdjustFieldValue((iGRow)p.Tag, key, Conversions.ToString(p.Cells["New"].Value));
			lblStatus.Text = iGridPreview.Rows.Count + " values changed.";
			// Clearing the preview and disabling Apply stops the same batch from being written
			// twice.
			iGridPreview.Rows.Clear();
			cmdApply.Enabled = false;
			// The library shows the new values, as after the other bulk changes.
			Publics.fMain.DoRestartWorld(ReBuild: false);
		}
	}
}

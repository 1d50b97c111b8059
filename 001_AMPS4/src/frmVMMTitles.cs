/*
 * Lists the visible library tracks in a grid whose column keys are field keys, so each cell reads
 * its field through Song.GetField and each save goes back through modTasks.AdjustFieldValue on the
 * library row kept in the grid row's Tag. Rows are built once, when the form loads. Cell edits and
 * suggestions both go through SaveName, which writes the library first and then the cell.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// Tools > AMPSvmm Tools > Title Editor: the names the video display (VMM) shows for the tracks
	/// shown in the library (fields vmm_Display and vmm_DisplayH; "-" keeps a track off the
	/// display). A cell edit is saved at once; Suggest fills the empty names from the titles, cut
	/// as modTasks.GetVMMTitle does ("Hora - Mix (2)" gives "Hora").
	/// </summary>
	public class frmVMMTitles : Form
	{
		internal iGrid iGridTitles;
		internal Button cmdSuggest, cmdClose;
		/// <summary>
		/// Each column key is "#" followed by the field's number, and the same string is handed to
		/// GetField and AdjustFieldValue, so these keys must stay in the form those calls accept.
		/// </summary>
		private static readonly string KeyTitle = "#" + (int)FieldKeyValue.Title, KeyTitleHeb = "#" + (int)FieldKeyValue.TitleHEB,
			KeyVmm = "#" + (int)FieldKeyValue.vmm_Display, KeyVmmHeb = "#" + (int)FieldKeyValue.vmm_DisplayH;

		public frmVMMTitles()
		{
			Text = "VMM Title Editor";
			MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(760, 520);
			iGridTitles = new iGrid { Dock = DockStyle.Fill };
			// One style is shared by both title columns, so only the two VMM columns can be edited
			// and commit edits.
			var readOnly = new iGCellStyle { ReadOnly = iGBool.True, ForeColor = SystemColors.GrayText };
			iGridTitles.Cols.Add(KeyTitle, "Title").Width = 200;
			iGridTitles.Cols.Add(KeyVmm, "VMM Title").Width = 170;
			iGridTitles.Cols.Add(KeyTitleHeb, "Title (Hebrew)").Width = 200;
			iGridTitles.Cols.Add(KeyVmmHeb, "VMM Title (Hebrew)").Width = 170;
			iGridTitles.Cols[KeyTitle].CellStyle = iGridTitles.Cols[KeyTitleHeb].CellStyle = readOnly;
			iGridTitles.AfterCommitEdit += iGridTitles_AfterCommitEdit;
			var pnlButtons = new Panel { Dock = DockStyle.Bottom, Height = 44 };
			cmdSuggest = new Button { Location = new Point(10, 8), Size = new Size(150, 28), Text = "Suggest empty names" };
			cmdClose = new Button { Location = new Point(656, 8), Size = new Size(94, 28), Text = "Close", DialogResult = DialogResult.Cancel };
			cmdSuggest.Click += cmdSuggest_Click;
			pnlButtons.Controls.AddRange(new Control[] { cmdSuggest, cmdClose });
			Controls.Add(iGridTitles);
			Controls.Add(pnlButtons);
			CancelButton = cmdClose;
			// The grid is filled when the form loads, not when it is built, and it is not
			// refreshed later while the form stays open.
			Load += (s, e) => FillGrid();
		}

		private void FillGrid()
		{
			iGridTitles.BeginUpdate();
			foreach (iGRow r in Publics.fMain.iGridLibrary.Rows)
			{
				// Hidden rows, group rows and rows without a Song are skipped. The Tag holds the
				// library row rather than the Song, because that row is what AdjustFieldValue
				// works on.
				if (!r.Visible || r.Type != iGRowType.Normal || !(r.Cells["SongObj"].Value is Song s))
					continue;
				iGRow t = iGridTitles.Rows.Add();
				t.Tag = r;
				foreach (iGCol c in iGridTitles.Cols)
					t.Cells[c.Key].Value = Conversions.ToString(s.GetField(c.Key)) ?? "";
			}
			iGridTitles.EndUpdate();
		}

		/// <summary>Saves a name as the library saves a cell edit.</summary>
		private void SaveName(iGRow t, string key, string value)
		{
			// The library is written first. The cell then shows the value that was saved.
			modTasks.AdjustFieldValue((iGRow)t.Tag, key, value);
			t.Cells[key].Value = value;
		}

		private void iGridTitles_AfterCommitEdit(object sender, iGAfterCommitEditEventArgs e)
		{
			iGRow t = iGridTitles.Rows[e.RowIndex];
			string key = iGridTitles.Cols[e.ColIndex].Key;
			// A cleared cell may hold null; it is saved as "".
			SaveName(t, key, Conversions.ToString(t.Cells[key].Value) ?? "");
		}

		private void cmdSuggest_Click(object sender, EventArgs e)
		{
			// Each suggestion is saved as soon as it is made, row by row.
			foreach (iGRow t in iGridTitles.Rows)
			{
				// Only an empty VMM name with a non-empty title is filled. A name already set,
				// even "-", is kept.
				if (Conversions.ToString(t.Cells[KeyVmm].Value).Length == 0 && Conversions.ToString(t.Cells[KeyTitle].Value).Length > 0)
					SaveName(t, KeyVmm, modTasks.GetVMMTitle(Conversions.ToString(t.Cells[KeyTitle].Value)));
				if (Conversions.ToString(t.Cells[KeyVmmHeb].Value).Length == 0 && Conversions.ToString(t.Cells[KeyTitleHeb].Value).Length > 0)
					SaveName(t, KeyVmmHeb, modTasks.GetVMMTitle(Conversions.ToString(t.Cells[KeyTitleHeb].Value)));
			}
		}
	}
}

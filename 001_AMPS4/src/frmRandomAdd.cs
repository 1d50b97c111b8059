using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// The random playlist generator (Tools > Random Playlist Generator, the toolbar's Random
	/// Playlist): adds a number of tracks, drawn at random from the library's tracks (or only those
	/// the search shows), to the end of a deck's playlist. Tracks whose file is missing are never
	/// drawn, and tracks already played (red) or on a list (blue) only when asked.
	/// </summary>
	public class frmRandomAdd : Form
	{
		internal Button btnOK, btnCancel;
		internal NumericUpDown numCount;
		internal CheckBox chkShown, chkSkipMarked;
		internal ComboBox cmbList;

		public frmRandomAdd()
		{
			bool heb = AppState.sDisplayLanguage == "HEB";
			frmTranslation t = modCommon.fTranslate;
			Text = "Random Playlist";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(300, 170);
			var lblCount = new Label { Location = new Point(12, 15), Size = new Size(140, 20), Text = "Tracks to add" };
			numCount = new NumericUpDown { Location = new Point(160, 12), Size = new Size(128, 24), Minimum = 1, Maximum = 500, Value = 10 };
			chkShown = new CheckBox { Location = new Point(12, 44), Size = new Size(276, 22), Checked = true, Text = "Only the tracks shown" };
			chkSkipMarked = new CheckBox { Location = new Point(12, 70), Size = new Size(276, 22), Checked = true, Text = "Skip played and listed tracks" };
			var lblList = new Label { Location = new Point(12, 101), Size = new Size(140, 20), Text = "Add to" };
			cmbList = new ComboBox { Location = new Point(160, 98), Size = new Size(128, 24), DropDownStyle = ComboBoxStyle.DropDownList };
			cmbList.Items.AddRange(new object[] { heb ? t.lblPlayer1.Text : "Player 1", heb ? t.lblPlayer2.Text : "Player 2" });
			cmbList.SelectedIndex = 0;
			btnOK = new Button { Location = new Point(118, 132), Size = new Size(80, 28), Text = "OK" };
			btnCancel = new Button { Location = new Point(208, 132), Size = new Size(80, 28), DialogResult = DialogResult.Cancel, Text = "Cancel" };
			btnOK.Click += (s, e) =>
			{
				AddTracks(new Random());
				DialogResult = DialogResult.OK;
			};
			Controls.AddRange(new Control[] { lblCount, numCount, chkShown, chkSkipMarked, lblList, cmbList, btnOK, btnCancel });
			AcceptButton = btnOK;
			CancelButton = btnCancel;
		}

		/// <summary>Draws the tracks and adds them to the chosen playlist; gives the number added.</summary>
		public int AddTracks(Random random)
		{
			frmMain main = Publics.fMain;
			var candidates = new List<Song>();
			foreach (iGRow row in main.iGridLibrary.Rows)
			{
				var s = row.Cells["SongObj"].Value as Song;
				if (s == null || (chkShown.Checked && !row.Visible))
					continue;
				CellColor color = s.Color;
				if (color == CellColor.Invalid || (chkSkipMarked.Checked && color != CellColor.Normal))
					continue;
				candidates.Add(s);
			}
			iGrid grid = cmbList.SelectedIndex == 1 ? main.iGridPlayList2 : main.iGridPlayList1;
			var info = (IK_GridInfo)grid.Tag;
			int count = Math.Min((int)numCount.Value, candidates.Count);
			for (int i = 0; i < count; i++)
			{
				int pick = random.Next(i, candidates.Count);
				Song s = candidates[pick];
				candidates[pick] = candidates[i];
				info.FillRow(grid.Rows.Add(), s, info, true);
			}
			IK_GridManagersHelper.RecalcStartTime(grid);
			int dst = 0;
			IK_GridManagersHelper.ProcessStops(grid, ref dst);
			return count;
		}
	}
}

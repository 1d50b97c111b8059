using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
	/// <summary>
	/// The playlist prompt of Load Playlist, Save Playlist, Save Play History and Clear Playlist:
	/// which list (a deck's playlist, the request list, the play history), and whether from or to a
	/// list stored in the library (picked or named here; lists can be deleted and renamed) or an
	/// .m3u file. The captions are the program's own (frmTranslation, File Dialogs).
	/// </summary>
	public class frmPlayLists : Form
	{
		public enum Mode { Load, Save, Clear }

		/// <summary>ListID of Clear's "All Lists".</summary>
		public const int AllLists = -1;

		private readonly Mode mode;
		private readonly int[] ids;
		internal ComboBox cmbList;
		internal RadioButton rbDatabase, rbM3u;
		internal ListBox lstNames;
		internal TextBox txtName;
		internal Button btnOK, btnDelete, btnRename, btnCancel;

		public frmPlayLists(Mode mode, int listID)
		{
			this.mode = mode;
			bool heb = AppState.sDisplayLanguage == "HEB";
			frmTranslation t = modCommon.fTranslate;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(360, mode == Mode.Clear ? 90 : 330);
			if (heb)
				RightToLeft = RightToLeft.Yes;

			string caption = mode == Mode.Load ? (heb ? t.lblLoadTo.Text : "load to") : mode == Mode.Save ? (heb ? t.lblSaveFrom.Text : "save from") : (heb ? t.lblClear.Text : "Clear");
			Text = mode == Mode.Load ? (heb ? t.lblLoadList.Text : "Load Playlist") : mode == Mode.Save ? (heb ? t.lblSaveList.Text : "Save Playlist") : (heb ? t.lblClear.Text : "Clear Playlist");
			var lblList = new Label { Location = new Point(12, 15), Size = new Size(90, 20), Text = caption };
			cmbList = new ComboBox { Location = new Point(108, 12), Size = new Size(240, 24), DropDownStyle = ComboBoxStyle.DropDownList };
			cmbList.Items.AddRange(new object[] { heb ? t.lblPlayer1.Text : "Player 1", heb ? t.lblPlayer2.Text : "Player 2", heb ? t.lblRequestList.Text : "Request List" });
			ids = new[] { 1, 2, 3 };
			if (mode == Mode.Save)
			{
				cmbList.Items.Add(heb ? t.lblPlayHistory.Text : "Play History");
				ids = new[] { 1, 2, 3, 0 };
			}
			else if (mode == Mode.Clear)
			{
				cmbList.Items.Add(heb ? t.lblAllLists.Text : "All Lists");
				ids = new[] { 1, 2, 3, AllLists };
			}
			cmbList.SelectedIndex = Math.Max(0, Array.IndexOf(ids, listID));
			Controls.AddRange(new Control[] { lblList, cmbList });

			btnOK = new Button { Size = new Size(80, 28), DialogResult = DialogResult.None };
			btnCancel = new Button { Size = new Size(80, 28), DialogResult = DialogResult.Cancel, Text = heb ? t.lblCancel.Text : "Cancel" };
			btnOK.Text = mode == Mode.Load ? (heb ? t.lblLoad.Text : "Load") : mode == Mode.Save ? (heb ? t.lblSave.Text : "Save") : (heb ? t.lblOK.Text : "OK");
			btnOK.Click += (s, e) => Accept();
			AcceptButton = btnOK;
			CancelButton = btnCancel;
			if (mode == Mode.Clear)
			{
				btnOK.Location = new Point(178, 52);
				btnCancel.Location = new Point(268, 52);
				Controls.AddRange(new Control[] { btnOK, btnCancel });
				return;
			}

			rbDatabase = new RadioButton { Location = new Point(12, 44), Size = new Size(160, 22), Checked = true, Text = heb ? t.lblAmps4Database.Text : "AMPS4 Database" };
			rbM3u = new RadioButton { Location = new Point(188, 44), Size = new Size(160, 22), Text = heb ? t.lblM3Uplaylist.Text : "m3u Playlist" };
			lstNames = new ListBox { Location = new Point(12, 72), Size = new Size(336, 170) };
			txtName = new TextBox { Location = new Point(12, 250), Size = new Size(336, 24) };
			btnDelete = new Button { Location = new Point(12, 288), Size = new Size(80, 28), Text = heb ? t.lblDelete.Text : "Delete" };
			btnRename = new Button { Location = new Point(98, 288), Size = new Size(80, 28), Text = heb ? t.lblRename.Text : "Rename" };
			btnOK.Location = new Point(184, 288);
			btnCancel.Location = new Point(268, 288);
			rbM3u.CheckedChanged += (s, e) => lstNames.Enabled = txtName.Enabled = btnDelete.Enabled = btnRename.Enabled = rbDatabase.Checked;
			lstNames.SelectedIndexChanged += (s, e) => { if (lstNames.SelectedItem != null) txtName.Text = lstNames.SelectedItem.ToString(); };
			lstNames.DoubleClick += (s, e) => Accept();
			btnDelete.Click += (s, e) => DeleteList();
			btnRename.Click += (s, e) => RenameList();
			Controls.AddRange(new Control[] { rbDatabase, rbM3u, lstNames, txtName, btnDelete, btnRename, btnOK, btnCancel });
			FillNames();
		}

		/// <summary>The list chosen: 1 or 2 a deck's playlist, 3 the request list, 0 the play history, AllLists.</summary>
		public int ListID => ids[cmbList.SelectedIndex];

		/// <summary>From or to an .m3u file rather than the library.</summary>
		public bool FromFile => rbM3u != null && rbM3u.Checked;

		/// <summary>The name of the stored list.</summary>
		public string ListName => txtName == null ? "" : txtName.Text.Trim();

		/// <summary>
		/// The decks' and request lists' own lists ("Default", "Default2", "Default3",
		/// "group-N-requests") hold what the grids show; they are not offered, nor can be overwritten.
		/// </summary>
		public static bool IsOwnList(string name)
		{
			return name.StartsWith("Default", StringComparison.OrdinalIgnoreCase) || (name.StartsWith("group-", StringComparison.OrdinalIgnoreCase) && name.EndsWith("-requests", StringComparison.OrdinalIgnoreCase));
		}

		private void FillNames()
		{
			lstNames.Items.Clear();
			foreach (PlayList pl in PlayList.GetAll())
			{
				string name = Conversions.ToString(pl.GetColumn("Name"));
				if (!IsOwnList(name))
					lstNames.Items.Add(name);
			}
		}

		private void Accept()
		{
			if (mode != Mode.Clear && !FromFile)
			{
				string name = ListName;
				if (mode == Mode.Load && !lstNames.Items.Contains(name))
					return;
				if (name.Length == 0 || IsOwnList(name))
					return;
				if (mode == Mode.Save && lstNames.Items.Contains(name) && frmFancyMsgBox.ShowMsg("Replace the playlist \"" + name + "\"?", MsgBoxStyle.YesNo, Text, this) != MsgBoxResult.Yes)
					return;
			}
			DialogResult = DialogResult.OK;
		}

		private void DeleteList()
		{
			PlayList pl = lstNames.SelectedItem == null ? null : PlayList.FindByName(lstNames.SelectedItem.ToString());
			if (pl == null || frmFancyMsgBox.ShowMsg("Delete the playlist \"" + lstNames.SelectedItem + "\"?", MsgBoxStyle.YesNo, Text, this) != MsgBoxResult.Yes)
				return;
			pl.Delete();
			txtName.Text = "";
			FillNames();
		}

		private void RenameList()
		{
			PlayList pl = lstNames.SelectedItem == null ? null : PlayList.FindByName(lstNames.SelectedItem.ToString());
			string name = ListName;
			if (pl == null || name.Length == 0 || IsOwnList(name) || PlayList.Exists(name))
				return;
			pl.SetColumn("Name", name);
			FillNames();
			lstNames.SelectedItem = name;
		}
	}
}

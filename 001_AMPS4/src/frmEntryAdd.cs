/*
 * Collects music file paths in a list, skipping exact duplicates, and on Add hands each to the
 * main window's AddFileToLibrary, counting the non-null results. Only if at least one counts does
 * it set bSuccess, run AfterDropCleanup once and close with OK; otherwise the dialog stays open
 * with a status message.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// Add Tracks (Edit > Add): music files chosen one by one go into the library as new songs
	/// with their tags, the files it holds already are left out. bSuccess: tracks were added, and
	/// the library's search and filter were brought up to date for them.
	/// </summary>
	public class frmEntryAdd : Form
	{
		public bool bSuccess;
		internal ListBox lstFiles;
		internal Label lblStatus;

		public frmEntryAdd()
		{
			Name = "frmEntryAdd";
			Text = "Add Tracks";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(520, 320);
			lstFiles = new ListBox { Location = new Point(12, 12), Size = new Size(400, 260), HorizontalScrollbar = true, SelectionMode = SelectionMode.MultiExtended };
			var btnBrowse = new Button { Location = new Point(418, 12), Size = new Size(90, 28), Text = "Files..." };
			var btnRemove = new Button { Location = new Point(418, 46), Size = new Size(90, 28), Text = "Remove" };
			lblStatus = new Label { Location = new Point(12, 282), Size = new Size(300, 28), TextAlign = ContentAlignment.MiddleLeft };
			var btnOK = new Button { Location = new Point(322, 282), Size = new Size(90, 28), Text = "Add" };
			var btnCancel = new Button { Location = new Point(418, 282), Size = new Size(90, 28), Text = "Cancel", DialogResult = DialogResult.Cancel };
			btnBrowse.Click += btnBrowse_Click;
			btnRemove.Click += (s, e) =>
			{
				// Removes from the highest selected index down, because removing a lower one first
				// shifts the rest: with 1 and 3 selected, removing 1 first would move the old item
				// 3 to index 2.
				for (int i = lstFiles.SelectedIndices.Count - 1; i >= 0; i--)
					lstFiles.Items.RemoveAt(lstFiles.SelectedIndices[i]);
			};
			btnOK.Click += btnOK_Click;
			Controls.AddRange(new Control[] { lstFiles, btnBrowse, btnRemove, lblStatus, btnOK, btnCancel });
			AcceptButton = btnOK;
			CancelButton = btnCancel;
			Load += (s, e) => modTranslation.ApplyTranslation(this);
		}

		private void btnBrowse_Click(object sender, EventArgs e)
		{
			using (var dlg = new OpenFileDialog())
			{
				dlg.Multiselect = true;
				dlg.Filter = "All Files (*.*)|*.*|Music Files|*.wav;*.mp*;*.m4a;*.flac;*.ogg;*.opus";
				// FilterIndex counts from 1, so 2 opens on the Music Files filter.
				dlg.FilterIndex = 2;
				if (dlg.ShowDialog(this) != DialogResult.OK)
					return;
				foreach (string file in dlg.FileNames)
				{
					// Contains matches exact strings, so the same path in a different letter case
					// is added twice.
					if (!lstFiles.Items.Contains(file))
						lstFiles.Items.Add(file);
				}
			}
		}

		private void btnOK_Click(object sender, EventArgs e)
		{
			int added = 0;
			// The finally block puts the cursor back even if adding a file throws.
			Cursor = Cursors.WaitCursor;
			try
			{
				foreach (string file in lstFiles.Items)
				{
					if (Publics.fMain.AddFileToLibrary(file) != null)
						added++;
				}
			}
			finally
			{
				Cursor = Cursors.Default;
			}
			if (added == 0)
			{
				// Tells an empty list apart from one whose files all gave null.
				lblStatus.Text = lstFiles.Items.Count == 0 ? "No files chosen" : "These files are in the library already";
				return;
			}
			bSuccess = true;
			// The cleanup runs once for the whole batch, after every file has been added.
			Publics.fMain.AfterDropCleanup();
			DialogResult = DialogResult.OK;
		}
	}
}

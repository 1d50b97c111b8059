/*
 * Lists the stored music folders as a ticked list, lets the user add or delete folders, and scans
 * the ticked ones for audio files to add to the library. FillFolders rebuilds the list from
 * MusicPath.GetAll on load and after each Add or Remove. btnScan_Click walks MusicFiles for each
 * ticked folder and hands each path to the main window's AddFileToLibrary. It stays responsive
 * through Application.DoEvents, and the bScanning and bCancel flags, shared with the close
 * handler, let a second click or a close stop it.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
	/// <summary>
	/// Music Scan (Edit > Music Scan Wizard): the music folders (MusicPaths) to look in, with their
	/// subfolders or not; each music file found there that the library lacks goes into it as a
	/// new song with its tags.
	/// </summary>
	public class frmScanWiz : Form
	{
		internal CheckedListBox lstFolders;
		internal CheckBox chkSubFolders;
		internal Button btnScan;
		internal Label lblStatus;
		internal ListBox lstAdded;
		/// <summary>
		/// bScanning marks that btnScan_Click's loop is running; bCancel is checked before each
		/// file, set by a click on Stop or by any close attempt, and cleared when a scan starts.
		/// </summary>
		private bool bScanning, bCancel;

		public frmScanWiz()
		{
			Name = "frmScanWiz";
			Text = "Music Scan";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(560, 420);
			var lblFolders = new Label { Location = new Point(12, 8), Size = new Size(420, 20), Text = "Music folders to scan:" };
			lstFolders = new CheckedListBox { Location = new Point(12, 30), Size = new Size(430, 124), CheckOnClick = true, HorizontalScrollbar = true };
			var btnAdd = new Button { Location = new Point(452, 30), Size = new Size(96, 28), Text = "Add Folder..." };
			var btnRemove = new Button { Location = new Point(452, 64), Size = new Size(96, 28), Text = "Remove" };
			chkSubFolders = new CheckBox { Location = new Point(12, 160), Size = new Size(300, 24), Text = "Include subfolders", Checked = true };
			lstAdded = new ListBox { Location = new Point(12, 190), Size = new Size(536, 176), HorizontalScrollbar = true };
			lblStatus = new Label { Location = new Point(12, 378), Size = new Size(330, 28), TextAlign = ContentAlignment.MiddleLeft };
			btnScan = new Button { Location = new Point(356, 378), Size = new Size(92, 30), Text = "Scan" };
			var btnClose = new Button { Location = new Point(456, 378), Size = new Size(92, 30), Text = "Close", DialogResult = DialogResult.Cancel };
			btnAdd.Click += btnAdd_Click;
			btnRemove.Click += btnRemove_Click;
			btnScan.Click += btnScan_Click;
			FormClosing += (s, e) =>
			{
				// Closing while scanning stops the scan first.
				bCancel = true;
				// A close during a scan is refused, so the form stays open until the loop sees
				// bCancel and ends; closing again then succeeds.
				e.Cancel = bScanning;
			};
			Controls.AddRange(new Control[] { lblFolders, lstFolders, btnAdd, btnRemove, chkSubFolders, lstAdded, lblStatus, btnScan, btnClose });
			CancelButton = btnClose;
			Load += (s, e) =>
			{
				modTranslation.ApplyTranslation(this);
				FillFolders();
			};
		}

		private void FillFolders()
		{
			lstFolders.Items.Clear();
			// Every folder comes back ticked, so anything unticked before an Add or Remove does
			// not stay unticked.
			foreach (MusicPath mp in MusicPath.GetAll())
				lstFolders.Items.Add(new FolderItem(mp), true);
		}

		private void btnAdd_Click(object sender, EventArgs e)
		{
			using (var dlg = new FolderBrowserDialog())
			{
				if (dlg.ShowDialog(this) != DialogResult.OK)
					return;
				string path = dlg.SelectedPath;
				string name = path.TrimEnd('\\', '/');
				// For example, D:\Music\Rock\ trims to D:\Music\Rock and keeps Rock, while a drive
				// root D:\ keeps D:.
				name = name.Substring(name.LastIndexOfAny(new[] { '\\', '/' }) + 1);
				MusicPath mp = MusicPath.MakeNew(name.Length > 0 ? name : path);
				mp.SetColumn("Path", path);
				FillFolders();
			}
		}

		private void btnRemove_Click(object sender, EventArgs e)
		{
			var item = lstFolders.SelectedItem as FolderItem;
			if (item == null)
				return;
			item.Path.Delete();
			FillFolders();
		}

		private void btnScan_Click(object sender, EventArgs e)
		{
			// DoEvents runs inside the loop, so a click on the button, which now reads Stop,
			// re-enters this handler.
			if (bScanning)
			{
				bCancel = true;
				return;
			}
			bScanning = true;
			bCancel = false;
			btnScan.Text = "Stop";
			lstAdded.Items.Clear();
			int found = 0;
			int added = 0;
			try
			{
				foreach (FolderItem item in lstFolders.CheckedItems)
				{
					foreach (string file in MusicFiles(item.Path.GetColumn("Path"), chkSubFolders.Checked))
					{
						// break leaves only this folder's loop, so each later ticked folder is
						// still read until its first file turns up, and then its loop stops as
						// well.
						if (bCancel)
							break;
						found++;
						lblStatus.Text = file;
						// This lets the status line repaint and lets Stop or Close clicks be
						// handled between files.
						Application.DoEvents();
						Song s = Publics.fMain.AddFileToLibrary(file);
						if (s != null)
						{
							added++;
							lstAdded.Items.Add(file);
						}
					}
				}
			}
			finally
			{
				bScanning = false;
				btnScan.Text = "Scan";
			}
			// A null from AddFileToLibrary is counted as a file already in the library, so found
			// minus added is that count.
			lblStatus.Text = string.Format("{0} tracks added, {1} in the library already", added, found - added) + (bCancel ? " (stopped)" : "");
		}

		/// <summary>
		/// The music files in a folder, then in its subfolders when asked, each as the folder and
		/// the file's name joined with "\" as the library keeps paths; folders that can't be read
		/// are passed over.
		/// </summary>
		private static IEnumerable<string> MusicFiles(string folder, bool subFolders)
		{
			if (string.IsNullOrEmpty(folder))
				yield break;
			string[] files, dirs;
			try
			{
				files = Directory.GetFiles(folder);
				dirs = subFolders ? Directory.GetDirectories(folder) : new string[0];
			}
			catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException || ex is ArgumentException)
			{
				// An unreadable folder yields nothing, its subfolders included; the caller's loop
				// still goes on to the other ticked folders.
				yield break;
			}
			// Paths are rebuilt from the folder string as given plus a backslash, so C:\Music/
			// gives C:\Music\song.mp3.
			string root = folder.TrimEnd('\\', '/') + "\\";
			// Files within one folder come in case-insensitive name order and before any
			// subfolder; subfolders keep the order GetDirectories gives.
			Array.Sort(files, StringComparer.OrdinalIgnoreCase);
			foreach (string file in files)
			{
				if (AudioFiles.IsAudioFile(file) && !AudioFiles.IsWorkTempName(file))
					yield return root + Path.GetFileName(file);
			}
			foreach (string dir in dirs)
			{
				foreach (string file in MusicFiles(root + Path.GetFileName(dir), true))
					yield return file;
			}
		}

		/// <summary>
		/// Shows each folder in the list as Name  (Path) and keeps its MusicPath for Remove and
		/// Scan.
		/// </summary>
		private sealed class FolderItem
		{
			public readonly MusicPath Path;

			public FolderItem(MusicPath path)
			{
				Path = path;
			}

			public override string ToString()
			{
				return Path.GetColumn("Name") + "  (" + Path.GetColumn("Path") + ")";
			}
		}
	}
}

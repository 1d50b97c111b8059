using System;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// AudioBox.Live: the Live menu (the Live window and the sync tool), the live grid's payload
	/// box and filter, the zoom menu of the live lyrics pane, and the live session saved from the
	/// last run (its history reloaded, LiveAgent started again) once the library is loaded.
	/// </summary>
	public partial class frmMain
	{
		private bool _liveRestored;

		/// <summary>LiveAgent answered ("I am awake") since it was last woken.</summary>
		internal bool LiveAgentAwake => bAwake;

		private void mnuAudioBoxLive_Click(object sender, EventArgs e)
		{
			if (fLiveSingleton == null || fLiveSingleton.IsDisposed)
			{
				fLiveSingleton = new frmLive();
				if (AppState.sDisplayLanguage == "HEB")
					fLiveSingleton.RightToLeft = RightToLeft.Yes;
			}
			fLiveSingleton.Show(this);
			fLiveSingleton.Activate();
		}

		private void mnuLiveSync_Click(object sender, EventArgs e)
		{
			using (var sync = new frmLiveSync())
			{
				sync.SetStore(LiveStore);
				sync.ShowDialog(this);
			}
			// Events or whole days may have been removed from the store: the grid shows what is left.
			SwitchLiveSession(modCommon.liveSession);
		}

		/// <summary>
		/// The live settings of the last run, read once the library is loaded: the machines' names
		/// come back, the session's saved history comes back into the live grid and LiveAgent is
		/// started when Live was on.
		/// </summary>
		private void RestoreLiveSession()
		{
			frmLive.LoadSettings();
			LiveMachineAliases.Load();
			SwitchLiveSession(modCommon.liveSession);
			if (_liveRestored)
				return;
			_liveRestored = true;
			if (modCommon.bLiveOnAir || modCommon.bLiveBroadcast)
				StartLiveAgentProcess(true);
		}

		/// <summary>Ctrl + right-click on the live grid shows or hides the raw event of the current row.</summary>
		private void iGridLive_MouseUp(object sender, MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Right || (ModifierKeys & Keys.Control) == 0)
				return;
			txtLivePayload.Visible = !txtLivePayload.Visible;
			if (txtLivePayload.Visible)
				iGridLive_CurRowChanged(iGridLive, EventArgs.Empty);
		}

		/// <summary>Escape hides the payload box, Ctrl+A selects all of it (for copying).</summary>
		private void txtLivePayload_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Escape)
			{
				txtLivePayload.Visible = false;
				iGridLive.Focus();
				e.SuppressKeyPress = true;
			}
			else if (e.Control && e.KeyCode == Keys.A)
			{
				txtLivePayload.SelectAll();
				e.SuppressKeyPress = true;
			}
		}

		/// <summary>After filtering, the current row is one that is still shown, and the grid has the focus.</summary>
		private void liveGridFilterManager_FilterBoxClosed(object sender, EventArgs e)
		{
			if (iGridLive.CurRow == null || !iGridLive.CurRow.Visible)
			{
				foreach (iGRow row in iGridLive.Rows)
				{
					if (row.Visible)
					{
						iGridLive.SetCurRow(row.Index);
						break;
					}
				}
			}
			iGridLive_CurRowChanged(iGridLive, EventArgs.Empty);
			iGridLive.Focus();
		}

		/// <summary>The zoom presets of the live lyrics pane: the one in use is checked.</summary>
		private void cmsLiveZoom_Opening(object sender, CancelEventArgs e)
		{
			foreach (ToolStripItem item in cmsLiveZoom.Items)
			{
				var menu = item as ToolStripMenuItem;
				if (menu == null)
					continue;
				foreach (ToolStripItem sub in menu.DropDownItems)
				{
					var preset = sub as ToolStripMenuItem;
					if (preset != null)
						preset.Checked = preset.Tag is int percent ? percent == LiveZoomLevel : !Array.Exists(new[] { 25, 50, 75, 100, 150, 200 }, p => p == LiveZoomLevel);
				}
			}
		}

		/// <summary>A preset, Custom (asks for a percent) or Reset sets the zoom of the live lyrics pane, kept in Options/LiveZoomLevel.</summary>
		private void LiveZoomMenu_Click(object sender, EventArgs e)
		{
			object tag = ((ToolStripItem)sender).Tag;
			int level;
			if (tag is int percent)
			{
				level = percent;
			}
			else
			{
				string answer = Interaction.InputBox("Zoom level (25 - 200 %):", "Live Zoom", LiveZoomLevel.ToString());
				if (string.IsNullOrEmpty(answer) || !int.TryParse(answer.Trim().TrimEnd('%'), out level))
					return;
			}
			LiveZoomLevel = Math.Max(25, Math.Min(200, level));
			modReg.WriteSetting("Options", "LiveZoomLevel", LiveZoomLevel.ToString());
			if (livePane != null)
				livePane.Zoom = LiveZoomLevel / 100.0;
		}
	}
}

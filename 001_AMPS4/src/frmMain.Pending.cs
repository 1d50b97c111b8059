using System;
using System.ComponentModel;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// The main window's handlers and members that the designer and the code name and that later
	/// issues write, with the jobs they belong to (see README, "AMPS4"). The hover and tooltip
	/// handlers do nothing meanwhile; the others say that their job is not written yet.
	/// </summary>
	public partial class frmMain
	{
		private void iGridLibrary_ColHdrMouseEnter(object sender, iGColHdrMouseEnterLeaveEventArgs e)
		{
		}

		private void iGridLibrary_ColHdrMouseLeave(object sender, iGColHdrMouseEnterLeaveEventArgs e)
		{
		}


		private void btSearch_Click(object sender, EventArgs e) { throw Pending.Job("btSearch_Click"); }
		private void btVersionGroup_Click(object sender, EventArgs e) { throw Pending.Job("btVersionGroup_Click"); }
		private void btnMoreInfo_Click(object sender, EventArgs e) { throw Pending.Job("btnMoreInfo_Click"); }
		private void mnuHelpSupport_Click(object sender, EventArgs e) { throw Pending.Job("mnuHelpSupport_Click"); }
		private void mnuHelpTips_Click(object sender, EventArgs e) { throw Pending.Job("mnuHelpTips_Click"); }
		private void mnuToolsDanceKeyBulk_Click(object sender, EventArgs e) { throw Pending.Job("mnuToolsDanceKeyBulk_Click"); }
		private void mnuToolsDanceKeys_Click(object sender, EventArgs e) { throw Pending.Job("mnuToolsDanceKeys_Click"); }
		private void mnuToolsDuplicates_Click(object sender, EventArgs e) { throw Pending.Job("mnuToolsDuplicates_Click"); }
		private void mnuWinProCustom_Click(object sender, EventArgs e) { throw Pending.Job("mnuWinProCustom_Click"); }
		private void txtSearch_KeyDown(object sender, KeyEventArgs e) { throw Pending.Job("txtSearch_KeyDown"); }
		private void txtSearch_TextChanged(object sender, EventArgs e) { throw Pending.Job("txtSearch_TextChanged"); }
		private void IGridFields_RequestEdit(object sender, iGRequestEditEventArgs e) { throw Pending.Job("IGridFields_RequestEdit"); }

		private void DoSetFindMode() { throw Pending.Job("DoSetFindMode"); }
		private void DoVisibleColumns() { throw Pending.Job("DoVisibleColumns"); }
		private void PrepareRMenu() { throw Pending.Job("PrepareRMenu"); }
		public void MarkAssociatedVersions(Song s) { throw Pending.Job("MarkAssociatedVersions"); }
		public void RefreshAllGridColors() { throw Pending.Job("RefreshAllGridColors"); }
		public void RefreshValidatedSong(Song s) { throw Pending.Job("RefreshValidatedSong"); }
		public void SyncFileLocation(Song s) { throw Pending.Job("SyncFileLocation"); }
	}

	public partial class frmPreferences
	{
		private void InitializeFxFontsTab() { throw Pending.Job("InitializeFxFontsTab"); }
		private void FxFonts_ValueChanged(object sender, EventArgs e) { throw Pending.Job("FxFonts_ValueChanged"); }
	}
}

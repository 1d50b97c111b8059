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
		private void mnuHelpSupport_Click(object sender, EventArgs e) { throw Pending.Job("mnuHelpSupport_Click"); }
		private void mnuHelpTips_Click(object sender, EventArgs e) { throw Pending.Job("mnuHelpTips_Click"); }
		private void mnuToolsDanceKeyBulk_Click(object sender, EventArgs e) { throw Pending.Job("mnuToolsDanceKeyBulk_Click"); }
		private void mnuToolsDanceKeys_Click(object sender, EventArgs e) { throw Pending.Job("mnuToolsDanceKeys_Click"); }
		private void mnuToolsDuplicates_Click(object sender, EventArgs e) { throw Pending.Job("mnuToolsDuplicates_Click"); }
		private void mnuWinProCustom_Click(object sender, EventArgs e) { throw Pending.Job("mnuWinProCustom_Click"); }

		private void DoVisibleColumns() { throw Pending.Job("DoVisibleColumns"); }
	}

	public partial class frmPreferences
	{
		private void InitializeFxFontsTab() { throw Pending.Job("InitializeFxFontsTab"); }
		private void FxFonts_ValueChanged(object sender, EventArgs e) { throw Pending.Job("FxFonts_ValueChanged"); }
	}
}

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
		private void cmsLiveZoom_Opening(object sender, CancelEventArgs e) { throw Pending.Job("cmsLiveZoom_Opening"); }
		private void iGridLive_MouseUp(object sender, MouseEventArgs e) { throw Pending.Job("iGridLive_MouseUp"); }
		private void liveGridFilterManager_FilterBoxClosed(object sender, EventArgs e) { throw Pending.Job("liveGridFilterManager_FilterBoxClosed"); }
		private void LiveZoomMenu_Click(object sender, EventArgs e) { throw Pending.Job("LiveZoomMenu_Click"); }
		private void mnuAudioBoxLive_Click(object sender, EventArgs e) { throw Pending.Job("mnuAudioBoxLive_Click"); }
		private void mnuLiveSync_Click(object sender, EventArgs e) { throw Pending.Job("mnuLiveSync_Click"); }
		private void txtLivePayload_KeyDown(object sender, KeyEventArgs e) { throw Pending.Job("txtLivePayload_KeyDown"); }
	}
}

using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The group picker shown at the start when more than one group is active: the group to work
	/// in, and whether to clear the red marks. Closing it without OK aborts the start (bAbortLoad).
	/// </summary>
	public class frmStartSelect : Form
	{
		public bool bAbortLoad = true;
		internal ListBox lstGroups;
		internal CheckBox chkClearRed;
		internal Button cmdOK;

		public frmStartSelect()
		{
			Text = "Groups";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterScreen;
			ClientSize = new Size(280, 260);
			lstGroups = new ListBox { Location = new Point(12, 12), Size = new Size(256, 170) };
			chkClearRed = new CheckBox { Location = new Point(12, 190), Size = new Size(256, 24), Text = "Clear red marks" };
			cmdOK = new Button { Location = new Point(178, 222), Size = new Size(90, 28), Text = "OK" };
			cmdOK.Click += (s, e) => { bAbortLoad = false; Close(); };
			lstGroups.DoubleClick += (s, e) => cmdOK.PerformClick();
			Controls.AddRange(new Control[] { lstGroups, chkClearRed, cmdOK });
			AcceptButton = cmdOK;
		}
	}
}

using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// Tools > Play Parameters Wizard: picks one of its pages (volume, speed and pitch, show), each
	/// of which scans the library and lets the user choose an action. The page's action and target
	/// group come back through this form, and the main window runs the matching modTasks.Bulk* job.
	/// </summary>
	public class frmParamsWizard : Form
	{
		public int GroupCount;
		public int TargetGroupID = -1;
		public string action = "";
		internal Button cmdVolume, cmdSpeed, cmdShow, cmdClose;

		public frmParamsWizard()
		{
			Text = "Play Parameters Wizard";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(360, 220);
			var lblInfo = new Label { Location = new Point(12, 10), Size = new Size(336, 20), Text = "Which play parameters do you want to review?" };
			cmdVolume = new Button { Location = new Point(12, 38), Size = new Size(336, 36), Text = "Volume adjustments" };
			cmdSpeed = new Button { Location = new Point(12, 80), Size = new Size(336, 36), Text = "Speed and pitch adjustments" };
			cmdShow = new Button { Location = new Point(12, 122), Size = new Size(336, 36), Text = "Show settings" };
			cmdClose = new Button { Location = new Point(248, 178), Size = new Size(100, 30), Text = "Close", DialogResult = DialogResult.Cancel };
			cmdVolume.Click += (s, e) => RunPage(new frmParamsWizVolume { GroupCount = GroupCount }, p => ((frmParamsWizVolume)p).action, p => TargetGroupID);
			cmdSpeed.Click += (s, e) => RunPage(new frmParamsWizSpeed { GroupCount = GroupCount }, p => ((frmParamsWizSpeed)p).action, p => ((frmParamsWizSpeed)p).TargetGroupID);
			cmdShow.Click += (s, e) => RunPage(new frmParamWizShow { GroupCount = GroupCount }, p => ((frmParamWizShow)p).action, p => ((frmParamWizShow)p).TargetGroupID);
			Controls.AddRange(new Control[] { lblInfo, cmdVolume, cmdSpeed, cmdShow, cmdClose });
			CancelButton = cmdClose;
		}

		/// <summary>Shows the page; an OK there takes its action and target group and closes the wizard with OK.</summary>
		private void RunPage(Form page, Func<Form, string> pageAction, Func<Form, int> pageTarget)
		{
			page.RightToLeft = RightToLeft;
			if (page.ShowDialog(this) == DialogResult.OK && !string.IsNullOrEmpty(pageAction(page)))
			{
				action = pageAction(page);
				TargetGroupID = pageTarget(page);
				page.Dispose();
				DialogResult = DialogResult.OK;
				return;
			}
			page.Dispose();
		}
	}
}

using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The trial notice shown at the start with a trial licence: when the trial key expires, which
	/// edition to try (AMPS or AMPSpro), and Continue or Exit. It grants nothing; the licence
	/// check that leads here is done before it.
	/// </summary>
	public class frmTrial : Form
	{
		internal Label lblExpires;
		internal RadioButton rbStd;
		internal RadioButton rbPro;

		public frmTrial()
		{
			Text = "AMPS Trial";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterScreen;
			ClientSize = new Size(380, 170);
			lblExpires = new Label { Location = new Point(16, 16), Size = new Size(350, 24) };
			rbStd = new RadioButton { Location = new Point(16, 50), Size = new Size(300, 24), Text = "Try AMPS", Checked = true };
			rbPro = new RadioButton { Location = new Point(16, 76), Size = new Size(300, 24), Text = "Try AMPSpro" };
			var cmdContinue = new Button { Location = new Point(180, 126), Size = new Size(90, 28), Text = "Continue", DialogResult = DialogResult.OK };
			var cmdExit = new Button { Location = new Point(276, 126), Size = new Size(90, 28), Text = "Exit", DialogResult = DialogResult.Cancel };
			Controls.AddRange(new Control[] { lblExpires, rbStd, rbPro, cmdContinue, cmdExit });
			AcceptButton = cmdContinue;
			CancelButton = cmdExit;
		}
	}
}

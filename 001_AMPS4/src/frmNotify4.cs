using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The small window a long scan shows over its tool while it runs (its caption says what is
	/// running), with a moving bar; the tool hides and disposes it at the end.
	/// </summary>
	public class frmNotify4 : Form
	{
		public frmNotify4()
		{
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			ControlBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(280, 44);
			Controls.Add(new ProgressBar { Style = ProgressBarStyle.Marquee, Bounds = new Rectangle(12, 12, 256, 20) });
		}

		protected override void OnShown(System.EventArgs e)
		{
			base.OnShown(e);
			// Shown without a modal loop: centred over the tool that shows it.
			if (Owner != null)
				Location = new Point(Owner.Left + (Owner.Width - Width) / 2, Owner.Top + (Owner.Height - Height) / 2);
		}
	}
}

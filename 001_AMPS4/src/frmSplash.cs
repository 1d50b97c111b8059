/*
 * Shows a borderless, topmost window centred on screen, with the program's name in large bold type
 * filling it and one status line along its bottom that UpdateStatus rewrites as start-up moves on.
 */
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>The start-up window: the program's name and the step that the start is at.</summary>
	public class frmSplash : Form
	{
		private readonly Label lblStatus;

		public frmSplash()
		{
			FormBorderStyle = FormBorderStyle.None;
			StartPosition = FormStartPosition.CenterScreen;
			ShowInTaskbar = false;
			TopMost = true;
			Size = new Size(420, 180);
			BackColor = Color.FromArgb(28, 56, 96);
			ForeColor = Color.White;
			Controls.Add(new Label { Text = "AMPS4", Font = new Font("Segoe UI", 28f, FontStyle.Bold), AutoSize = false, TextAlign = ContentAlignment.MiddleCenter, Dock = DockStyle.Fill });
			lblStatus = new Label { Font = new Font("Segoe UI", 9f), Height = 28, TextAlign = ContentAlignment.MiddleCenter, Dock = DockStyle.Bottom };
			Controls.Add(lblStatus);
		}

		public void UpdateStatus(string text)
		{
			// Each call replaces the previous step's text.
			lblStatus.Text = text;
		}
	}
}

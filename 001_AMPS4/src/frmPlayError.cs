using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The notice a player shows when a track cannot be played: its title, what the player does
	/// next and the error with the file. The one window is reused, shown without taking the focus.
	/// </summary>
	public class frmPlayError : Form
	{
		private readonly Label lblMessage = new Label { Dock = DockStyle.Top, Height = 40, Font = new Font("Segoe UI", 11f, FontStyle.Bold) };
		private readonly TextBox txtDetail = new TextBox { Dock = DockStyle.Fill, Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical };

		public frmPlayError()
		{
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			StartPosition = FormStartPosition.CenterScreen;
			ShowInTaskbar = false;
			TopMost = true;
			Size = new Size(440, 200);
			var btnClose = new Button { Text = "OK", Dock = DockStyle.Bottom };
			btnClose.Click += (s, e) => Hide();
			Controls.Add(txtDetail);
			Controls.Add(lblMessage);
			Controls.Add(btnClose);
		}

		protected override bool ShowWithoutActivation => true;

		protected override void OnFormClosing(FormClosingEventArgs e)
		{
			// Closing by the user only hides it, so that the next error can show it again.
			if (e.CloseReason == CloseReason.UserClosing)
			{
				e.Cancel = true;
				Hide();
			}
			base.OnFormClosing(e);
		}

		public void ShowError(string title, string message, string detail)
		{
			Text = title;
			lblMessage.Text = message;
			txtDetail.Text = detail;
			RightToLeft = AppState.sDisplayLanguage == "HEB" ? RightToLeft.Yes : RightToLeft.No;
			if (!Visible)
				Show();
			else
				Refresh();
		}
	}
}

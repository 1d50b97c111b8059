using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// The track tip the library and the lists show over a row: a title, a subtitle and detail
	/// lines in a small window at a screen point, right to left in Hebrew, without taking the focus.
	/// </summary>
	public class TrackInfoPopup : Form
	{
		private readonly Label lblTitle = new Label { AutoSize = true, Font = new Font("Segoe UI", 10f, FontStyle.Bold) };
		private readonly Label lblSubtitle = new Label { AutoSize = true, ForeColor = Color.DimGray };
		private readonly Label lblBody = new Label { AutoSize = true };

		public TrackInfoPopup()
		{
			FormBorderStyle = FormBorderStyle.None;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.Manual;
			TopMost = true;
			BackColor = Color.FromArgb(255, 255, 225);
			AutoSize = true;
			AutoSizeMode = AutoSizeMode.GrowAndShrink;
			Padding = new Padding(8);
			var layout = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, AutoSize = true, Dock = DockStyle.Fill };
			layout.Controls.AddRange(new Control[] { lblTitle, lblSubtitle, lblBody });
			Controls.Add(layout);
		}

		protected override bool ShowWithoutActivation => true;

		public void ShowTip(string title, string subtitle, string body, Point screenLocation, bool rightToLeft, IWin32Window owner)
		{
			lblTitle.Text = title ?? "";
			lblSubtitle.Text = subtitle ?? "";
			lblSubtitle.Visible = !string.IsNullOrEmpty(subtitle);
			lblBody.Text = body ?? "";
			RightToLeft = rightToLeft ? RightToLeft.Yes : RightToLeft.No;
			Location = screenLocation;
			if (!Visible)
				Show(owner);
		}

		public void HideTip()
		{
			Hide();
		}
	}
}

using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// The progress window of the long library jobs (validate, bulk changes): a title, the item at
	/// work, a progress bar and a grid of the events met (status image, track, message, changes).
	/// The button cancels while the job works (bWorking) and closes the window after it.
	/// </summary>
	public class frmNotify2 : Form
	{
		public bool bWorking = true;
		public bool bCancel;
		internal Panel panelInfo;
		internal Label lblTitle;
		internal Label lblName;
		internal ProgressBar progress;
		internal Button btnClose;
		internal iGrid iGridEvents;

		public frmNotify2()
		{
			Text = "AMPS";
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterScreen;
			ClientSize = new Size(520, 320);

			panelInfo = new Panel { Dock = DockStyle.Top, Height = 92 };
			lblTitle = new Label { Location = new Point(10, 8), Size = new Size(500, 24), Font = new Font("Segoe UI", 11f, FontStyle.Bold) };
			lblName = new Label { Location = new Point(10, 34), Size = new Size(500, 20) };
			progress = new ProgressBar { Location = new Point(10, 58), Size = new Size(400, 22), Maximum = 100 };
			btnClose = new Button { Location = new Point(420, 57), Size = new Size(90, 24), Text = "Cancel" };
			btnClose.Click += (s, e) =>
			{
				if (bWorking)
					bCancel = true;
				else
					Close();
			};
			panelInfo.Controls.AddRange(new Control[] { lblTitle, lblName, progress, btnClose });

			// Status images 0 to 2 (done, note, error) are blank placeholders: their art is not in the part.
			var images = new ImageList { ImageSize = new Size(16, 16) };
			for (int i = 0; i < 3; i++)
				images.Images.Add(new Bitmap(16, 16));
			iGridEvents = new iGrid { Dock = DockStyle.Fill, ReadOnly = true, ImageList = images };
			iGridEvents.Cols.Add("Status", "").Width = 22;
			iGridEvents.Cols.Add("Track", "Track").Width = 160;
			iGridEvents.Cols.Add("Event", "Event").Width = 200;
			iGridEvents.Cols.Add("Changes", "Changes").Width = 120;
			Controls.Add(iGridEvents);
			Controls.Add(panelInfo);
		}
	}
}

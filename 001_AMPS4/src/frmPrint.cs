using System;
using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using TenTec.Windows.iGridLib.Printing;

namespace AMPS4
{
	/// <summary>
	/// File > Print: prints one list of the main window as it is shown (the library, a player's
	/// play list or play history, or the whole play history), with a header line, through the
	/// print preview. The second player's lists and the whole history are the pro panels' only.
	/// </summary>
	public class frmPrint : Form
	{
		internal RadioButton rbLibrary, rbPlaylist1, rbPlaylist2, rbHistory1, rbHistory2, rbHistory0;
		internal TextBox txtHeader;
		internal Button btnPreview, btnClose;

		public frmPrint()
		{
			Text = "Print";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(340, 262);
			// The choices stand one under the other; those hidden for the standard panels leave no gap.
			var choices = new FlowLayoutPanel { Location = new Point(12, 8), Size = new Size(316, 150), FlowDirection = FlowDirection.TopDown, WrapContents = false };
			RadioButton Choice(string text)
			{
				var rb = new RadioButton { Size = new Size(300, 22), Text = text };
				choices.Controls.Add(rb);
				return rb;
			}
			rbLibrary = Choice("Library (the tracks shown)");
			rbPlaylist1 = Choice("Playlist 1");
			rbPlaylist2 = Choice("Playlist 2");
			rbHistory1 = Choice("Play History 1");
			rbHistory2 = Choice("Play History 2");
			rbHistory0 = Choice("Play History (all)");
			rbPlaylist1.Checked = true;
			var lblHeader = new Label { Location = new Point(12, 176), Size = new Size(60, 20), Text = "Header:" };
			txtHeader = new TextBox { Location = new Point(74, 172), Size = new Size(254, 24), Text = "AMPS" };
			btnPreview = new Button { Location = new Point(142, 222), Size = new Size(90, 28), Text = "Preview" };
			btnClose = new Button { Location = new Point(238, 222), Size = new Size(90, 28), Text = "Close", DialogResult = DialogResult.Cancel };
			btnPreview.Click += btnPreview_Click;
			Controls.AddRange(new Control[] { choices, lblHeader, txtHeader, btnPreview, btnClose });
			AcceptButton = btnPreview;
			CancelButton = btnClose;
		}

		/// <summary>The main window's list of the choice made.</summary>
		internal iGrid Chosen
		{
			get
			{
				frmMain f = Publics.fMain;
				if (rbLibrary.Checked) return f.iGridLibrary;
				if (rbPlaylist2.Checked) return f.iGridPlayList2;
				if (rbHistory1.Checked) return f.iGridHistoryList1;
				if (rbHistory2.Checked) return f.iGridHistoryList2;
				if (rbHistory0.Checked) return f.iGridHistoryAll;
				return f.iGridPlayList1;
			}
		}

		private void btnPreview_Click(object sender, EventArgs e)
		{
			var print = new iGPrintManager();
			print.PageHeader.MiddleSection.Text = txtHeader.Text;
			print.PageFooter.MiddleSection.Text = DateTime.Now.ToString("g");
			print.PrintPreview(Chosen);
		}
	}
}

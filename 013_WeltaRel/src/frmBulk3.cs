using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
    /// <summary>
    /// The progress of a bulk copy or move: one row per track (Title, Source, Target, Status). It cannot be
    /// closed while bBusy; Finished() enables Close.
    /// </summary>
    public class frmBulk3 : Form
    {
        public bool bBusy;

        internal iGrid iGridTracks;
        internal ProgressBar pbProgress;
        internal StatusStrip StatusStrip1;
        internal ToolStripStatusLabel sbText;
        internal Button cmdClose;

        public frmBulk3()
        {
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(700, 420);
            Font = new Font("Tahoma", 9f);
            iGridTracks = new iGrid { Dock = DockStyle.Fill, ReadOnly = true, RowMode = true };
            foreach (string key in new[] { "Title", "Source", "Target", "Status" })
                iGridTracks.Cols.Add(key, key);
            Panel pnlBottom = new Panel { Dock = DockStyle.Bottom, Height = 44, Width = ClientSize.Width };
            pbProgress = new ProgressBar { Bounds = new Rectangle(8, 12, 580, 20), Anchor = AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Top };
            cmdClose = new Button { Text = "Close", Enabled = false, Bounds = new Rectangle(603, 7, 85, 30), Anchor = AnchorStyles.Right | AnchorStyles.Top };
            cmdClose.Click += (s, e) => Close();
            pnlBottom.Controls.AddRange(new Control[] { pbProgress, cmdClose });
            StatusStrip1 = new StatusStrip();
            sbText = new ToolStripStatusLabel();
            StatusStrip1.Items.Add(sbText);
            Controls.Add(iGridTracks);
            Controls.Add(pnlBottom);
            Controls.Add(StatusStrip1);
            FormClosing += (s, e) => e.Cancel = bBusy;
        }

        public void Finished()
        {
            foreach (iGCol col in iGridTracks.Cols)
                col.AutoWidth();
            cmdClose.Enabled = true;
        }
    }
}

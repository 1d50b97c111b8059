using System;
using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    /// <summary>
    /// "Loading N tracks" while a large library fills the grid. It closes itself once modCommon.bLoadingDone is set.
    /// </summary>
    public class frmLoading : Form
    {
        public int iRowsToRead;

        private readonly Label lblInfo;
        private readonly Timer tmrDone;

        public frmLoading()
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            TopMost = true;
            ControlBox = false;
            Text = "AMPS Media Manager";
            ClientSize = new Size(320, 90);
            lblInfo = new Label { Bounds = new Rectangle(16, 16, 288, 20), Font = new Font("Tahoma", 9f) };
            ProgressBar pb = new ProgressBar { Style = ProgressBarStyle.Marquee, Bounds = new Rectangle(16, 48, 288, 20) };
            Controls.AddRange(new Control[] { lblInfo, pb });
            tmrDone = new Timer { Interval = 250 };
            tmrDone.Tick += (s, e) =>
            {
                if (modCommon.bLoadingDone)
                {
                    tmrDone.Stop();
                    Close();
                }
            };
            Load += (s, e) =>
            {
                lblInfo.Text = "Loading " + string.Format("{0:n0}", iRowsToRead) + " tracks...";
                tmrDone.Start();
            };
            FormClosed += (s, e) => tmrDone.Dispose();
        }

        /// <summary>
        /// The main window starts this from a thread of its own. The window is shown on the main window's thread,
        /// which owns the program's windows; this call returns at once.
        /// </summary>
        public new DialogResult ShowDialog()
        {
            Form main = AppForms.frmMain;
            if (main.InvokeRequired)
                main.BeginInvoke(new Action(() => Show(main)));
            else
                Show(main);
            return DialogResult.None;
        }
    }
}

using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    /// <summary>A small note (lblInfo) shown while something slow starts, such as the audio engine.</summary>
    public class frmNotify : Form
    {
        internal Label lblInfo;

        public frmNotify()
        {
            FormBorderStyle = FormBorderStyle.FixedSingle;
            ControlBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            ClientSize = new Size(300, 60);
            lblInfo = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter, Font = new Font("Tahoma", 9f) };
            Controls.Add(lblInfo);
        }
    }
}

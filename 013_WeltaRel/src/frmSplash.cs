using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    /// <summary>The window shown while the main window loads (when the Splash option is on).</summary>
    public class frmSplash : Form
    {
        public frmSplash()
        {
            FormBorderStyle = FormBorderStyle.None;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            TopMost = true;
            ClientSize = new Size(420, 160);
            BackColor = Color.FromArgb(0, 103, 192);
            ForeColor = Color.White;
            Controls.Add(new Label { Text = AppInfo.Title, Font = new Font("Segoe UI Semibold", 18f), Bounds = new Rectangle(24, 36, 380, 40) });
            Controls.Add(new Label { Text = "Version " + Application.ProductVersion + "\r\nLoading...", Font = new Font("Segoe UI", 10f), Bounds = new Rectangle(26, 86, 380, 50) });
        }
    }
}

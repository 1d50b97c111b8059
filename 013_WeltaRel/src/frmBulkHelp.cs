using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    /// <summary>How the bulk tool works; shown before it opens unless turned off here (bHideBulkHelp).</summary>
    public class frmBulkHelp : Form
    {
        internal CheckBox chkHide;

        public frmBulkHelp()
        {
            Text = "Bulk File Operations Help";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(460, 320);
            Font = new Font("Tahoma", 9f);
            TextBox txtHelp = new TextBox
            {
                Multiline = true,
                ReadOnly = true,
                TabStop = false,
                Dock = DockStyle.Fill,
                Text = "Bulk File Operations copy or move the visible tracks of the library to new names made from their tags.\r\n\r\n"
                    + "1. Choose a base path: the folder the tracks go into.\r\n"
                    + "2. Choose the folders below it (none, album, artist, artist and album, or year) and the file name "
                    + "(title, artist and title, with track number or year).\r\n"
                    + "3. Preview shows the target of every checked track. Uncheck those to leave alone.\r\n"
                    + "4. Save asks whether to copy or move. A move updates the library and can send the folders left empty "
                    + "to the Recycle Bin. A target that exists already gets \" - Copy\" in its name.\r\n\r\n"
                    + "Tracks whose tags were never read are left out: run Analyze Tracks first."
            };
            Panel pnlBottom = new Panel { Dock = DockStyle.Bottom, Height = 44, Width = ClientSize.Width };
            chkHide = new CheckBox { Text = "Don't show this again", Bounds = new Rectangle(12, 12, 250, 24), Checked = Properties.Settings.Default.bHideBulkHelp };
            Button cmdClose = new Button { Text = "Close", DialogResult = DialogResult.OK, Bounds = new Rectangle(363, 7, 85, 30) };
            pnlBottom.Controls.AddRange(new Control[] { chkHide, cmdClose });
            Controls.Add(txtHelp);
            Controls.Add(pnlBottom);
            AcceptButton = cmdClose;
            FormClosing += (s, e) =>
            {
                Properties.Settings.Default.bHideBulkHelp = chkHide.Checked;
                modCommon.bBulkHelpBusy = false;
            };
        }
    }
}

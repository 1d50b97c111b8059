using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    /// <summary>A yes/no question (lblInfo) with "Don't ask me again" (chkHideDialog); the caller sets the title.</summary>
    public class frmConfirm1 : Form
    {
        internal Label lblInfo;
        internal CheckBox chkHideDialog;

        public frmConfirm1()
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(400, 150);
            Font = new Font("Tahoma", 9f);
            lblInfo = new Label { Bounds = new Rectangle(16, 16, 368, 60), UseMnemonic = false };
            chkHideDialog = new CheckBox { Text = "Don't ask me again", Bounds = new Rectangle(16, 112, 170, 24) };
            Button cmdOK = new Button { Text = "OK", DialogResult = DialogResult.OK, Bounds = new Rectangle(204, 108, 85, 30) };
            Button cmdCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(299, 108, 85, 30) };
            Controls.AddRange(new Control[] { lblInfo, chkHideDialog, cmdOK, cmdCancel });
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;
        }
    }
}

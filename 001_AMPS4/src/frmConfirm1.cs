using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// A question to confirm (the caller sets Text and lblInfo): OK or Cancel, and "don't ask
	/// again" (chkHideDialog), which the caller keeps in its prompt setting.
	/// </summary>
	public class frmConfirm1 : Form
	{
		internal Label lblInfo;
		internal CheckBox chkHideDialog;
		internal Button btnOK, btnCancel;

		public frmConfirm1()
		{
			Name = "frmConfirm1";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(380, 160);
			lblInfo = new Label { Location = new Point(12, 12), Size = new Size(356, 80), UseMnemonic = false };
			chkHideDialog = new CheckBox { Location = new Point(12, 96), Size = new Size(356, 24), Text = "Don't ask me again" };
			btnOK = new Button { Location = new Point(182, 124), Size = new Size(90, 28), Text = "OK", DialogResult = DialogResult.OK };
			btnCancel = new Button { Location = new Point(278, 124), Size = new Size(90, 28), Text = "Cancel", DialogResult = DialogResult.Cancel };
			Controls.AddRange(new Control[] { lblInfo, chkHideDialog, btnOK, btnCancel });
			AcceptButton = btnOK;
			CancelButton = btnCancel;
			Load += (s, e) => modTranslation.ApplyTranslation(this);
		}
	}
}

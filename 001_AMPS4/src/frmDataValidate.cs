using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// Tools > Validate Database: the choices of modTasks.ValidateDatabase, which the main window
	/// runs after OK (chkFileExt: look in the file's own folder; chkFileDir: search the music
	/// paths, chkRecursive: with their sub-folders; chkPlayLength: read the play lengths again;
	/// chkPlayModf: only of files changed since the last check).
	/// </summary>
	public class frmDataValidate : Form
	{
		internal CheckBox chkFileExt, chkFileDir, chkRecursive, chkPlayLength, chkPlayModf;
		internal Button btnOK, btnCancel;

		public frmDataValidate()
		{
			Text = "Validate Database";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(420, 214);
			var lblInfo = new Label { Location = new Point(12, 10), Size = new Size(396, 20), Text = "Checks that each track's file is still there." };
			chkFileExt = new CheckBox { Location = new Point(12, 36), Size = new Size(396, 22), Checked = true, Text = "Look for a missing file in its own folder (other extension)" };
			chkFileDir = new CheckBox { Location = new Point(12, 60), Size = new Size(396, 22), Text = "Search the music paths for missing files" };
			chkRecursive = new CheckBox { Location = new Point(32, 84), Size = new Size(376, 22), Enabled = false, Text = "Include sub-folders (slow)" };
			chkPlayLength = new CheckBox { Location = new Point(12, 108), Size = new Size(396, 22), Text = "Read the play lengths of the files" };
			chkPlayModf = new CheckBox { Location = new Point(32, 132), Size = new Size(376, 22), Checked = true, Enabled = false, Text = "Only of files changed since the last check" };
			chkFileDir.CheckedChanged += (s, e) => chkRecursive.Enabled = chkFileDir.Checked;
			chkPlayLength.CheckedChanged += (s, e) => chkPlayModf.Enabled = chkPlayLength.Checked;
			btnOK = new Button { Location = new Point(228, 174), Size = new Size(86, 28), Text = "OK", DialogResult = DialogResult.OK };
			btnCancel = new Button { Location = new Point(322, 174), Size = new Size(86, 28), Text = "Cancel", DialogResult = DialogResult.Cancel };
			Controls.AddRange(new Control[] { lblInfo, chkFileExt, chkFileDir, chkRecursive, chkPlayLength, chkPlayModf, btnOK, btnCancel });
			AcceptButton = btnOK;
			CancelButton = btnCancel;
		}
	}
}

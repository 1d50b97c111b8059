using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// More about the shown track (modTasks.DoShowMoreInfo): its title as the caption and its file
	/// (lblFileName), with where the file is, its size and when it changed, or that it is missing.
	/// </summary>
	public class frmMoreInfo : Form
	{
		internal Label lblFileName;
		internal ListView lvDetails;

		public frmMoreInfo()
		{
			Name = "frmMoreInfo";
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(460, 200);
			lblFileName = new Label { Dock = DockStyle.Top, Height = 40, Padding = new Padding(8), UseMnemonic = false };
			lvDetails = new ListView { Dock = DockStyle.Fill, View = View.Details, HeaderStyle = ColumnHeaderStyle.None, FullRowSelect = true };
			lvDetails.Columns.Add("", 120);
			lvDetails.Columns.Add("", 320);
			var btnClose = new Button { Dock = DockStyle.Bottom, Height = 30, Text = "Close" };
			btnClose.Click += (s, e) => Close();
			Controls.Add(lvDetails);
			Controls.Add(lblFileName);
			Controls.Add(btnClose);
			CancelButton = btnClose;
			Load += frmMoreInfo_Load;
		}

		private void frmMoreInfo_Load(object sender, EventArgs e)
		{
			modTranslation.ApplyTranslation(this);
			string path = lblFileName.Text;
			var fi = new FileInfo(path);
			Add("Folder", path.Substring(0, Math.Max(0, path.LastIndexOfAny(new[] { '\\', '/' }))));
			if (!fi.Exists)
			{
				Add("File", "Not found");
				return;
			}
			Add("Size", string.Format("{0:n0} bytes", fi.Length));
			Add("Created", fi.CreationTime.ToString());
			Add("Modified", fi.LastWriteTime.ToString());
		}

		private void Add(string name, string value)
		{
			lvDetails.Items.Add(new ListViewItem(new[] { name, value ?? "" }));
		}
	}
}

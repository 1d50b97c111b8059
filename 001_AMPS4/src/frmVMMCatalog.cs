using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// Tools > AMPSvmm Tools > Export Catalog to request board: lists the library's tracks that the
	/// video display may show (a VMM title other than "-") and writes them, each as Song.ToXML
	/// gives it, into one catalog file (&lt;Catalog&gt;...&lt;/Catalog&gt;) that the request board reads.
	/// </summary>
	public class frmVMMCatalog : Form
	{
		public bool bReady;
		internal iGrid iGridCatalog;
		internal Label lblCount;
		internal Button cmdExport, cmdClose;

		public frmVMMCatalog()
		{
			Text = "Export Catalog to Request Board";
			MinimizeBox = ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(640, 480);
			iGridCatalog = new iGrid { Dock = DockStyle.Fill, ReadOnly = true, RowMode = true };
			var pnlButtons = new Panel { Dock = DockStyle.Bottom, Height = 44 };
			lblCount = new Label { Location = new Point(10, 14), Size = new Size(300, 20) };
			cmdExport = new Button { Location = new Point(436, 8), Size = new Size(94, 28), Text = "Export" };
			cmdClose = new Button { Location = new Point(536, 8), Size = new Size(94, 28), Text = "Close", DialogResult = DialogResult.Cancel };
			cmdExport.Click += cmdExport_Click;
			pnlButtons.Controls.AddRange(new Control[] { lblCount, cmdExport, cmdClose });
			Controls.Add(iGridCatalog);
			Controls.Add(pnlButtons);
			CancelButton = cmdClose;
			Shown += (s, e) => lblCount.Text = iGridCatalog.Rows.Count + " tracks in the catalog.";
		}

		public void PrepareGrid()
		{
			iGridCatalog.Cols.Clear();
			iGridCatalog.Cols.Add("Title", "Title").Width = 300;
			iGridCatalog.Cols.Add("Type", "Type").Width = 150;
		}

		/// <summary>Takes a library row's track unless it is kept off the display.</summary>
		public void GridAddRow(iGRow row)
		{
			if (row.Type != iGRowType.Normal || !(row.Cells["SongObj"].Value is Song s) || s.VMMTitle == "-" || string.IsNullOrEmpty(s.VMMTitle))
				return;
			iGRow r = iGridCatalog.Rows.Add();
			r.Tag = s;
			r.Cells["Title"].Value = s.VMMTitle;
			r.Cells["Type"].Value = s.GetField(FieldKeyValue.SongType);
		}

		private void cmdExport_Click(object sender, EventArgs e)
		{
			string file;
			modTasks.CheckMakePath(@"C:\AMPS\vmm\xml\");
			using (var dlg = new SaveFileDialog { Filter = "Catalog (*.xml)|*.xml", InitialDirectory = @"C:\AMPS\vmm\xml", FileName = "Catalog.xml" })
			{
				if (dlg.ShowDialog(this) != DialogResult.OK)
					return;
				file = dlg.FileName;
			}
			var xml = new StringBuilder("<?xml version=\"1.0\" encoding=\"utf-8\"?><Catalog>");
			foreach (iGRow r in iGridCatalog.Rows)
				xml.Append(((Song)r.Tag).ToXML());
			xml.Append("</Catalog>");
			File.WriteAllText(file, xml.ToString(), Encoding.UTF8);
			frmFancyMsgBox.ShowMsg(iGridCatalog.Rows.Count + " tracks written to " + file, MsgBoxStyle.OkOnly, Text, this);
		}
	}
}

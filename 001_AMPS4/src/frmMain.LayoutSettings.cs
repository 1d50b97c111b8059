using System;
using System.Windows.Forms;
using Infragistics.Win.UltraWinDock;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	public partial class frmMain : Form
	{
		/// <summary>
		/// Customize Panel Names: column 0 names each panel by its control, column 1 holds its
		/// caption. Saved captions go to the panes, and a saved layout keeps them.
		/// </summary>
		private void mnuWinProCustom_Click(object sender, EventArgs e)
		{
			using (var frmCustomPanels = new frmCustomPanels())
			{
				if (AppState.sDisplayLanguage == "HEB")
				{
					frmCustomPanels.RightToLeft = RightToLeft.Yes;
				}
				iGrid grid = frmCustomPanels.iGridPanels;
				grid.Cols.Add("Panel", "Panel").Width = 200;
				grid.Cols.Add("Name", "Name").Width = 330;
				foreach (DockableControlPane pane in DockManager.ControlPanes)
				{
					iGRow row = grid.Rows.Add();
					row.Cells[0].Value = pane.Control.Name.Substring(3);
					row.Cells[1].Value = pane.Text;
					row.Tag = pane;
				}
				if (frmCustomPanels.ShowDialog(this) != DialogResult.OK)
				{
					return;
				}
				foreach (iGRow row in grid.Rows)
				{
					((DockableControlPane)row.Tag).Text = Conversions.ToString(row.Cells[1].Value);
				}
			}
		}

		/// <summary>
		/// Select Library Columns: a check list of the library's field columns at the mouse. Each
		/// click shows or hides its column, and the fields keep the choice (LibraryHide) and the
		/// search box's column list follows. Fields that are always hidden are not offered.
		/// </summary>
		private void DoVisibleColumns()
		{
			var menu = new ContextMenuStrip();
			foreach (iGCol col in iGridLibrary.Cols)
			{
				Field field = Field.GetByKeyValue(col.Key);
				if (field == null || Conversions.ToInteger(field.GetColumn("AlwaysHidden")) == 1 || Conversions.ToInteger(field.GetColumn("AlwaysHidden")) == 3)
				{
					continue;
				}
				string text = Conversions.ToString(col.Text);
				var item = new ToolStripMenuItem(string.IsNullOrEmpty(text) ? Conversions.ToString(field.GetColumn("Name")) : text)
				{
					Checked = col.Visible,
					CheckOnClick = true,
					Tag = col
				};
				// Each tick is kept at once: Mono raises no Closed after an item click whose closing was cancelled.
				item.CheckedChanged += (s, e) =>
				{
					((iGCol)((ToolStripMenuItem)s).Tag).Visible = ((ToolStripMenuItem)s).Checked;
					CommitLibraryColumnFormat();
					PrepareSearchCombo();
				};
				menu.Items.Add(item);
			}
			menu.Closing += (s, e) => e.Cancel = e.CloseReason == ToolStripDropDownCloseReason.ItemClicked;
			menu.Show(Cursor.Position);
		}

		private void mnuHelpTips_Click(object sender, EventArgs e)
		{
			new frmTips().Show(this);
		}

		/// <summary>Product Support shows only when the support page is installed (frmMain_Load).</summary>
		private void mnuHelpSupport_Click(object sender, EventArgs e)
		{
			modCommon.MediaPlay(@"C:\ProgramData\Contoso Media\AMPS\support\index.htm");
		}
	}
}

using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinDock;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    /// <summary>
    /// The panel design editor, opened beside the main window once its panel size rules are
    /// unlocked: each panel of the dock manager with its shown state and size, which an edit sets;
    /// resizing and dragging are switched as the Window menu does, and the layout is saved there.
    /// </summary>
    public partial class frmPanelDesign
    {
        private bool bFilling;

        public frmPanelDesign()
        {
            InitializeComponent();
        }

        private void frmPanelDesign_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            FillPanels();
        }

        /// <summary>The sizes are read again whenever the editor comes forward, as splitters move panels meanwhile.</summary>
        private void frmPanelDesign_Activated(object sender, EventArgs e)
        {
            if (!gridPanels.IsCurrentCellInEditMode)
            {
                FillPanels();
            }
        }

        private void FillPanels()
        {
            bFilling = true;
            gridPanels.Rows.Clear();
            foreach (DockableControlPane pane in Publics.fMain.DockManager.ControlPanes)
            {
                int i = gridPanels.Rows.Add(string.IsNullOrEmpty(pane.Text) ? pane.Control.Name : pane.Text, !pane.Closed, pane.Size.Width, pane.Size.Height);
                gridPanels.Rows[i].Tag = pane;
            }
            chkResize.Checked = Publics.fMain.mnuWinProResize.Checked;
            chkDrag.Checked = Publics.fMain.mnuWinProDrag.Checked;
            bFilling = false;
        }

        private void gridPanels_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            // A check box counts at once, not when the cell is left.
            if (gridPanels.CurrentCell is DataGridViewCheckBoxCell)
            {
                gridPanels.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        private void gridPanels_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (bFilling || e.RowIndex < 0)
            {
                return;
            }
            DataGridViewRow row = gridPanels.Rows[e.RowIndex];
            var pane = (DockableControlPane)row.Tag;
            if (e.ColumnIndex == colShown.Index)
            {
                if (Conversions.ToBoolean(row.Cells[e.ColumnIndex].Value))
                    pane.Show();
                else
                    pane.Close();
            }
            else
            {
                pane.Size = new Size(Conversions.ToInteger(row.Cells[colWidth.Index].Value), Conversions.ToInteger(row.Cells[colHeight.Index].Value));
                // Across its edge the pane is as wide (or high) as its docking area.
                if (pane.DockAreaPane != null)
                    pane.DockAreaPane.Size = pane.Size;
            }
        }

        private void chkResize_CheckedChanged(object sender, EventArgs e)
        {
            if (!bFilling && chkResize.Checked != Publics.fMain.mnuWinProResize.Checked)
            {
                Publics.fMain.mnuWinProResize.PerformClick();
            }
        }

        private void chkDrag_CheckedChanged(object sender, EventArgs e)
        {
            if (!bFilling && chkDrag.Checked != Publics.fMain.mnuWinProDrag.Checked)
            {
                Publics.fMain.mnuWinProDrag.PerformClick();
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            Publics.fMain.mnuWinProSave.PerformClick();
            FillPanels();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}

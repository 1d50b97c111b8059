/*
 * Lists the .mdb files of the library data folder in a read-only, row-select grid and keeps the
 * current row's values for the caller. On load the columns are built first, because PopulateGrid
 * and CurRowChanged find cells by the column keys "Name" and "Database". Then the grid is filled
 * and the first row is made current. Each current-row change copies that row into _DataPath and
 * _FileName. A double click closes the dialog with OK, as the OK button does through its
 * DialogResult.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
    public partial class frmPickDatabase
    {
        public string _DataPath = "";
        public string _FileName = "";
        /// <summary>
        /// Counts rows added by PopulateGrid and is never reset, so it only grows across calls.
        /// </summary>
        private int iCountLibraries = 0;

        private void frmPickDatabase_Load(object sender, EventArgs e)
        {
            PrepareGrid();
            PopulateGrid(modCommon.LibraryDataFolder());
            iGrid.PerformAction(iGActions.GoToFirstRow);
        }

        private void PrepareGrid()
        {
            iGrid _grid = iGrid;
            _grid.Cols.AddRange(2);
            _grid.Rows.AddRange(2);
            // The row height is measured while the placeholder rows and columns exist; both are
            // cleared right after.
            _grid.DefaultRow.Height = _grid.GetPreferredRowHeight(true, false);
            _grid.RowMode = true;
            _grid.ReadOnly = true;
            _grid.RowResizeMode = iGRowResizeMode.None;
            _grid.AllowDrop = false;
            _grid.Header.AllowPress = false;
            _grid.FocusRect = false;
            _grid.Rows.Clear();
            _grid.Cols.Clear();
            // Hidden column that PopulateGrid never fills.
            iGCol position0 = iGrid.Cols.Add();
            position0.Key = "zOrder";
            position0.Text = "";
            position0.Visible = false;
            position0.AllowSizing = false;
            position0.Width = 30;
            position0.AllowMoving = false;
            iGCol position1 = iGrid.Cols.Add();
            position1.Key = "Name";
            position1.Text = "Media Library";
            position1.Visible = true;
            position1.AllowSizing = true;
            position1.AllowMoving = true;
            // Hidden column holding the full file path, read back in iGrid_CurRowChanged.
            iGCol position2 = iGrid.Cols.Add();
            position2.Key = "Database";
            position2.Text = "Database";
            position2.Visible = false;
            position2.AllowSizing = true;
            position2.AllowMoving = true;
            _grid.AutoResizeCols = true;
        }

        private void PopulateGrid(string myPath)
        {
            string _LOCAL_FOLDER = myPath;
            var _myTree_Row = default(iGRow);
            // A missing folder returns with an empty grid and skips the exit below.
            if (!System.IO.Directory.Exists(_LOCAL_FOLDER))
            {
                return;
            }
            // System.IO lists a drive path on Mono too (its VB FileSystem does not), joining the names with "/".
            foreach (string _FILE in System.IO.Directory.GetFiles(_LOCAL_FOLDER, "*.mdb"))
            {
                _myTree_Row = iGrid.Rows.Add();
                // Slashes become backslashes before trimming, so "/data/lib.mdb" is passed as
                // "\data\lib.mdb"; the Database cell keeps the path unchanged.
                _myTree_Row.Cells["Name"].Value = modTasks.TrimFSOName(_FILE.Replace('/', '\\'));
                _myTree_Row.Cells["Database"].Value = _FILE;
                iCountLibraries += 1;
            }
            // A folder with no .mdb file ends the whole process, not just this dialog.
            if (iCountLibraries == 0)
            {
                Interaction.MsgBox("No database to load!", MsgBoxStyle.OkOnly, "Data error");
                Environment.Exit(0);
            }
        }

        private void iGrid_Click(object sender, EventArgs e)
        {
        }

        private void iGrid_CurRowChanged(object sender, EventArgs e)
        {
            // _DataPath receives the displayed library name and _FileName the full path.
            _DataPath = Conversions.ToString(iGrid.CurRow.Cells["Name"].Text);
            _FileName = Conversions.ToString(iGrid.CurRow.Cells["Database"].Text);
        }

        private void iGrid_DoubleClick(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
        }
    }
}

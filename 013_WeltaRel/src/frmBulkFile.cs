/*
 * Lets the user copy or move the tracks currently visible in the main library grid into a folder
 * and file-name layout built from their ID3 tags. On load, the tagged library rows are copied into
 * a local grid, and the base path and two layout combos are combined into a %token% template.
 * Preview expands that template per checked row into the Target column, and Save then runs the
 * copy or move. After a move, the new location is written back to the database and to the main
 * library grid, and emptied source folders may go to the recycle bin. Save is enabled only after a
 * preview with no option change since.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using FolderGenieNS;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
    [DesignerGenerated]
    public partial class frmBulkFile : Form
    {
        /// <summary>
        /// The designer wires every event handler here, including Load, so no handler runs before
        /// this call returns.
        /// </summary>
        public frmBulkFile()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Number of rows placed in the local grid at load; it is only used for the count label.
        /// </summary>
        private int iTrackcount;
        /// <summary>
        /// Validated base folder, ending in "\" once CheckBasePath accepts it, or "" while the path
        /// does not exist.
        /// </summary>
        private string sBasePath = "";
        /// <summary>
        /// Template made of sBasePath plus %id3...% tokens, which GenerateFileName expands per row;
        /// "" while the base path is offline.
        /// </summary>
        private string sTargetPath = "";
        /// <summary>
        /// Set only by CheckBasePath; Preview and Save refuse to run while it is false.
        /// </summary>
        private bool bBaseOnline = false;
        /// <summary>
        /// True once an option has changed since the last preview; DoSetDirty keeps btSave disabled
        /// while it is set.
        /// </summary>
        private bool bDirty = true;
        /// <summary>
        /// Copied from the commit dialog's recycle option before each move; DoProcess and its
        /// summary text read it.
        /// </summary>
        private bool bRecycleFolders = false;
        /// <summary>
        /// Distinct source folders of moved files, used as a set (key equals value) and emptied at
        /// the start of each DoProcess run.
        /// </summary>
        private SortedList<string, string> RecycleList = new SortedList<string, string>();

        /// <summary>
        /// The order matters: the combos and grid columns must exist before target building and
        /// population, and CheckBasePath must run before BuildTargetPath, which reads bBaseOnline
        /// and sBasePath.
        /// </summary>
        private void frmBulkFile_Load(object sender, EventArgs e)
        {
            // Reuses the base path stored in the settings by BuildTargetPath on an earlier run.
            sBasePath = Properties.Settings.Default.sBulkTargetPath;
            if (string.IsNullOrEmpty(sBasePath))
            {
                sBasePath = "c:\\My Music";
            }

            txtBasePath.Text = sBasePath;
            sbProgress.Value = 0;
            sbProgress.Visible = false;
            sbText.Text = "";
            btSave.Enabled = false;
            // Setting SelectedIndex in the combo builders fires their SelectedIndexChanged
            // handlers; at that point bBaseOnline is still false, so the target box briefly shows
            // the error text until the calls below run.
            BuildFolderCombo();
            BuildFileCombo();
            CheckBasePath();
            BuildTargetPath();
            PrepareGridTracks();
            PopulateGridTracks();
            // Assigning Checked in code does not raise the Click event, so the stored detail
            // setting is applied explicitly on the next line.
            chkShowDetails.Checked = Properties.Settings.Default.bShowBulkDetails;
            DoShowDetails(chkShowDetails.Checked);
            this.iTrackcount = iGridTracks.Rows.Count;
            lblCount.Text = this.iTrackcount + " tracks";
        }

        /// <summary>
        /// Builds the fixed column set whose keys the rest of the form addresses cells by; it must
        /// run before PopulateGridTracks and DoShowDetails.
        /// </summary>
        private void PrepareGridTracks()
        {
            ((System.Windows.Forms.Control)iGridTracks).SuspendLayout();
            {
                var withBlock = iGridTracks;
                // Temporary columns and rows exist only so GetPreferredRowHeight can measure a
                // row; both are cleared again straight after.
                withBlock.Cols.AddRange(3);
                withBlock.Rows.AddRange(3);
                withBlock.DefaultRow.Height = withBlock.GetPreferredRowHeight(true, true);
                withBlock.Rows.Clear();
                withBlock.Cols.Clear();
                var withBlock1 = iGridTracks;
                withBlock1.RowMode = true;
                withBlock1.SelectionMode = iGSelectionMode.One;

                // CHECK
                var withBlock2 = iGridTracks.Cols.Add();
                withBlock2.Key = "Check";
                withBlock2.Text = "";
                withBlock2.ColHdrStyle.TextAlign = iGContentAlignment.MiddleCenter;
                withBlock2.CellStyle.Type = iGCellType.Check;
                withBlock2.CellStyle.SingleClickEdit = iGBool.True;
                withBlock2.CellStyle.ImageAlign = iGContentAlignment.MiddleCenter;
                withBlock2.Width = 20;
                withBlock2.AllowSizing = false;

                // STATUS
                var withBlock3 = iGridTracks.Cols.Add();
                withBlock3.Text = "";
                withBlock3.Key = "Status";
                withBlock3.Visible = false;

                // ROW#
                var withBlock4 = iGridTracks.Cols.Add();
                withBlock4.Text = "LibraryRow";
                withBlock4.Key = "LibraryRow";
                withBlock4.Visible = false;

                // Title
                var withBlock5 = iGridTracks.Cols.Add();
                withBlock5.Key = "Title";
                // Header text is taken from the main library's "filename" column so both grids
                // label the name alike.
                withBlock5.Text = AppForms.frmMain.iGridLibrary.Cols["filename"].Text;

                // Path
                var withBlock6 = iGridTracks.Cols.Add();
                withBlock6.Text = "Source Path";
                withBlock6.Key = "Path";

                // Target Path
                var withBlock7 = iGridTracks.Cols.Add();
                withBlock7.Text = "Target Path";
                withBlock7.Key = "Target";

                // id3title
                var withBlock8 = iGridTracks.Cols.Add();
                withBlock8.Text = "id3_title";
                withBlock8.Key = "id3title";

                // id3artist
                var withBlock9 = iGridTracks.Cols.Add();
                withBlock9.Text = "id3_artist";
                withBlock9.Key = "id3artist";

                // id3album
                var withBlock10 = iGridTracks.Cols.Add();
                withBlock10.Text = "id3_album";
                withBlock10.Key = "id3album";

                // id3track
                var withBlock11 = iGridTracks.Cols.Add();
                withBlock11.Text = "id3_track";
                withBlock11.Key = "id3track";

                // id3year
                var withBlock12 = iGridTracks.Cols.Add();
                withBlock12.Text = "id3_year";
                withBlock12.Key = "id3year";

                iGridTracks.Cols["Title"].Visible = true;

                var withBlock13 = iGridTracks;
                withBlock13.AutoResizeCols = true;
            }

            ((System.Windows.Forms.Control)iGridTracks).ResumeLayout();
        }

        /// <summary>
        /// Copies every visible normal row of the main library into the local grid, checked, with
        /// its full source path and tag values.
        /// </summary>
        private void PopulateGridTracks()
        {
            int iWarningCount = 0;
            foreach (iGRow RowRead in AppForms.frmMain.iGridLibrary.Rows)
            {
                if (RowRead.Visible && RowRead.Type == iGRowType.Normal)
                {
                    // Rows with no tag_stamp are left out and only counted, so untagged files
                    // never get a tag-based target.
                    if (string.IsNullOrEmpty(RowRead.Cells["tag_stamp"].Text))
                    {
                        iWarningCount += 1;
                    }
                    else
                    {
                        var iGridRow = iGridTracks.Rows.Add();
                        iGridRow.Cells["check"].Value = 1;
                        // Stores the library row index, not its ID; the write-back in DoProcess
                        // resolves the ID through this index.
                        iGridRow.Cells["LibraryRow"].Value = RowRead.Index;
                        iGridRow.Cells["Title"].Value = RowRead.Cells["filename"].Value;
                        // For example, filepath "C:\Music" and filename "a.mp3" give
                        // "C:\Music\a.mp3".
                        iGridRow.Cells["Path"].Value = System.IO.Path.Combine(RowRead.Cells["filepath"].Text, RowRead.Cells["filename"].Text);

                        // ID3 for renaming
                        iGridRow.Cells["id3title"].Value = RowRead.Cells["tag_title"].Value;
                        iGridRow.Cells["id3artist"].Value = RowRead.Cells["tag_artist"].Value;
                        iGridRow.Cells["id3album"].Value = RowRead.Cells["tag_album"].Value;
                        iGridRow.Cells["id3track"].Value = RowRead.Cells["tag_track"].Value;
                        iGridRow.Cells["id3year"].Value = RowRead.Cells["tag_year"].Value;
                    }
                }
            }

            // Sort by Track Title
            iGridTracks.SortObject.Clear();
            // The rows are ordered by the Title column, which holds the file name.
            iGridTracks.SortObject.Add("Title");
            iGridTracks.Sort();
            // The warning dialog is modal and only appears when at least one untagged row was
            // skipped.
            if (iWarningCount > 0)
            {
                var frmWarning = new frmBulkWarning()
                {
                    iWarningCount = iWarningCount
                };
                frmWarning.ShowDialog();
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void iGridTracks_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Cancels editing for every column except Check, so tag and path cells stay read-only.
        /// </summary>
        private void iGridTracks_RequestEdit(object sender, iGRequestEditEventArgs e)
        {
            if (e.ColIndex != iGridTracks.Cols["Check"].Index)
            {
                e.DoDefault = false;
            }
        }

        /// <summary>
        /// The three menu handlers act only on visible rows.
        /// </summary>
        private void cmImportCheckAll_Click(object sender, EventArgs e)
        {
            DoCheckAll(iGridTracks);
            RefreshStatus();
        }

        private void cmImportUncheckAll_Click(object sender, EventArgs e)
        {
            DoUnCheckAll(iGridTracks);
            RefreshStatus();
        }

        private void cmImportToggle_Click(object sender, EventArgs e)
        {
            DoCheckToggle(iGridTracks);
            RefreshStatus();
        }

        /// <summary>
        /// Sets the Check value of every visible row to 0; hidden rows keep their state. The grid's
        /// layout is suspended during the loop.
        /// </summary>
        public void DoUnCheckAll(iGrid fGrid)
        {
            ((System.Windows.Forms.Control)fGrid).SuspendLayout();
            foreach (iGRow RowRead in fGrid.Rows)
            {
                if (RowRead.Visible)
                {
                    RowRead.Cells["Check"].Value = 0;
                }
            }

            ((System.Windows.Forms.Control)fGrid).ResumeLayout();
        }

        /// <summary>
        /// Sets the Check value of every visible row to 1.
        /// </summary>
        public void DoCheckAll(iGrid fGrid)
        {
            ((System.Windows.Forms.Control)fGrid).SuspendLayout();
            foreach (iGRow RowRead in fGrid.Rows)
            {
                if (RowRead.Visible)
                {
                    RowRead.Cells["Check"].Value = 1;
                }
            }

            ((System.Windows.Forms.Control)fGrid).ResumeLayout();
        }

        /// <summary>
        /// Flips each visible row: a value equal to 0 becomes 1, and anything else becomes 0.
        /// </summary>
        public void DoCheckToggle(iGrid fGrid)
        {
            ((System.Windows.Forms.Control)fGrid).SuspendLayout();
            foreach (iGRow RowRead in fGrid.Rows)
            {
                if (RowRead.Visible)
                {
                    if (Operators.ConditionalCompareObjectEqual(RowRead.Cells["Check"].Value, 0, false))
                    {
                        RowRead.Cells["Check"].Value = 1;
                    }
                    else
                    {
                        RowRead.Cells["Check"].Value = 0;
                    }
                }
            }

            ((System.Windows.Forms.Control)fGrid).ResumeLayout();
        }

        private void RefreshStatus()
        {
        }

        /// <summary>
        /// Expands the %token% template in sTargetPath with one row's tag values and returns a full
        /// path without extension; tokens that are not present are left alone.
        /// </summary>
        private string GenerateFileName(iGRow row)
        {
            string sNewName = "";
            string sNewPart = "";
            sNewName = sTargetPath;
            // The title goes through modTasks.SafeFileName before it is put into the path.
            if (sNewName.Contains("%id3title%"))
            {
                sNewPart = modTasks.SafeFileName(row.Cells["id3title"].Text);
                sNewName = sNewName.Replace("%id3title%", sNewPart);
            }

            if (sNewName.Contains("%id3artist%"))
            {
                sNewPart = "";
                string sArtist = row.Cells["id3artist"].Text ?? "";
                // A "?" or empty artist becomes "unknown artist", so the folder or name part is
                // never blank.
                if (sArtist == "?")
                {
                    sNewPart = "unknown artist";
                }
                else if (sArtist == "")
                {
                    sNewPart = "unknown artist";
                }
                else
                {
                    sNewPart = modTasks.SafeFileName(row.Cells["id3artist"].Text);
                }

                sNewName = sNewName.Replace("%id3artist%", sNewPart);
            }

            if (sNewName.Contains("%id3album%"))
            {
                string sAlbum = row.Cells["id3album"].Text ?? "";
                // The album gets the same fallback as the artist, here "unknown album".
                if (sAlbum == "?")
                {
                    sNewPart = "unknown album";
                }
                else if (sAlbum == "")
                {
                    sNewPart = "unknown album";
                }
                else
                {
                    sNewPart = modTasks.SafeFileName(row.Cells["id3album"].Text);
                }

                sNewName = sNewName.Replace("%id3album%", sNewPart);
            }

            // "%id3track%" does not match inside "%id3track:00%" because of the colon, so the
            // plain and padded forms can be mixed in any order.
            if (sNewName.Contains("%id3track%"))
            {
                sNewPart = row.Cells["id3track"].Text;
                sNewName = sNewName.Replace("%id3track%", sNewPart);
            }

            if (sNewName.Contains("%id3track:00%"))
            {
                sNewPart = row.Cells["id3track"].Text;
                // Val reads the leading number, so "7/12" becomes 7 and formats as "07"; a value
                // such as 123 stays "123", since "00" only sets a minimum width.
                sNewPart = Strings.Format(Conversion.Val(sNewPart), "00");
                sNewName = sNewName.Replace("%id3track:00%", sNewPart);
            }

            if (sNewName.Contains("%id3track:000%"))
            {
                sNewPart = row.Cells["id3track"].Text;
                // Same as above but three digits wide: "7" gives "007".
                sNewPart = Strings.Format(Conversion.Val(sNewPart), "000");
                sNewName = sNewName.Replace("%id3track:000%", sNewPart);
            }

            if (sNewName.Contains("%id3year%"))
            {
                sNewPart = row.Cells["id3year"].Text;
                // The year is padded to four digits; an empty tag gives Val 0, so "0000".
                sNewPart = Strings.Format(Conversion.Val(sNewPart), "0000");
                sNewName = sNewName.Replace("%id3year%", sNewPart);
            }

            return sNewName;
        }

        /// <summary>
        /// Returns the lowercase extension of the row's source path; if FileInfo rejects the path,
        /// the row is unchecked and "" is returned.
        /// </summary>
        private string GetExtension(iGRow row)
        {
            string sReturn;
            bool bDeselect = false;
            try
            {
                var fso = new System.IO.FileInfo(row.Cells["Path"].Text);
                sReturn = fso.Extension;
            }
            catch (System.Exception ex)
            {
                bDeselect = true;
                sReturn = "";
            }

            if (bDeselect)
            {
                row.Cells["check"].Value = 0;
            }

            return sReturn.ToLower();
        }

        /// <summary>
        /// Clears the Target column for all rows, then fills it for checked rows by expanding the
        /// template and adding the source file's extension. DoProcess only acts on rows that have a
        /// non-empty Target.
        /// </summary>
        private void DoRefreshTargets()
        {
            string sName;
            string sExt;
            string sFullSource;

            Cursor = Cursors.WaitCursor;
            ((System.Windows.Forms.Control)iGridTracks).SuspendLayout();

            // Clear targets
            foreach (iGRow RowRead in iGridTracks.Rows)
                RowRead.Cells["Target"].Value = "";

            // build targets
            foreach (iGRow RowRead1 in iGridTracks.Rows)
            {
                // Check holds 1 or 0, which ToBoolean turns into true or false.
                if (Conversions.ToBoolean(RowRead1.Cells["check"].Value) == true)
                {
                    sFullSource = RowRead1.Cells["Path"].Text;
                    sName = GenerateFileName(RowRead1);
                    // The extension keeps the source's letter case, for example ".MP3".
                    sExt = System.IO.Path.GetExtension(sFullSource);
                    sName = sName + sExt;

                    // special
                    if ((sFullSource ?? "") == (sName ?? ""))
                    {
                        sName = "";
                    }

                    // process
                    try
                    {
                        if (!string.IsNullOrEmpty(sName))
                        {
                            // filechecking -----------------------------------------------------
                            if (!System.IO.File.Exists(sFullSource))
                            {
                                RowRead1.Cells["check"].Value = 0;
                            }

                            if (System.IO.File.Exists(sName))
                            {
                                RowRead1.Cells["Target"].Value = sName;
                            }
                            else
                            {
                                RowRead1.Cells["Target"].Value = sName;
                            }
                        }
                    }
                    catch (System.Exception ex)
                    {
                    }
                }
            }

            ((System.Windows.Forms.Control)iGridTracks).ResumeLayout();
            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Runs after Validating has filled in a default. A changed path clears the status image,
        /// then it is checked again, the template rebuilt and Save disabled until the next preview.
        /// </summary>
        private void txtBasePath_Validated(object sender, EventArgs e)
        {
            if ((txtBasePath.Text ?? "") != (sBasePath ?? ""))
            {
                DoClear();
            }

            CheckBasePath();
            BuildTargetPath();
            DoSetDirty(true);
        }

        private void txtBasePath_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // An empty box gets a default folder, so CheckBasePath always has a path to test.
            if (string.IsNullOrEmpty(txtBasePath.Text))
            {
                txtBasePath.Text = "C:\\My Music";
            }
        }

        private void DoBaseError()
        {
            Interaction.MsgBox("Please select a valid base path.", MsgBoxStyle.OkOnly, "Error: Base Path invalid");
        }

        /// <summary>
        /// Preview is the only action that clears the dirty flag, and with it enables Save.
        /// </summary>
        private void btPreview_Click(object sender, EventArgs e)
        {
            if (!bBaseOnline)
            {
                DoBaseError();
                return;
            }

            DoRefreshTargets();
            btSave.Enabled = true;
            DoSetDirty(false);
        }

        /// <summary>
        /// Targets are rebuilt here as well, so the files processed match the current options even
        /// if they changed after the preview.
        /// </summary>
        private void btSave_Click(object sender, EventArgs e)
        {
            if (!bBaseOnline)
            {
                DoBaseError();
                return;
            }

            DoRefreshTargets();
            var frmCommit = new frmBulk2();
            if (modCommon.bRTL)
                frmCommit.RightToLeft = RightToLeft.Yes;
            // The frmBulk2 dialog chooses move or copy and whether emptied folders are recycled.
            frmCommit.ShowDialog();
            // Cancel closes this whole form; the commit dialog is still disposed at the end.
            if (frmCommit.DialogResult == DialogResult.Cancel)
            {
                this.Close();
            }

            if (frmCommit.DialogResult == DialogResult.OK)
            {
                if (modCommon.fError.Visible)
                {
                    modCommon.fError.Visible = false;
                }

                // Hides the audio preview before files are touched.
                modCommon.fAudio.DoHidePreview();
                if (frmCommit.rbMove.Checked)
                {
                    if (frmCommit.chkRecycle.Checked)
                    {
                        bRecycleFolders = true;
                    }
                    else
                    {
                        bRecycleFolders = false;
                    }

                    DoProcess(true);
                }
                else
                {
                    DoProcess(false);
                }
            }

            frmCommit.Dispose();
        }

        /// <summary>
        /// Processes checked rows that have a Target, one at a time, and logs a title, source,
        /// target and status row for each in a frmBulk3 window. Moves also update the database, the
        /// main library grid and the local row.
        /// </summary>
        private void DoProcess(bool bMove)
        {
            int iCount = 0;
            int iProcessCount = 0;
            int iPercent = 0;
            int iSuccess = 0;
            RecycleList.Clear();
            foreach (iGRow RowRead in iGridTracks.Rows)
            {
                // The first pass counts the rows to process, so progress can be shown as a
                // percentage.
                if (Operators.ConditionalCompareObjectEqual(RowRead.Cells["check"].Value, 1, false) && !string.IsNullOrEmpty(RowRead.Cells["target"].Text))
                {
                    iCount += 1;
                }
            }

            if (iCount > 0)
            {
                Cursor = Cursors.WaitCursor;
                ((System.Windows.Forms.Control)iGridTracks).SuspendLayout();
                ((System.Windows.Forms.Control)iGridTracks).Visible = false;
                var fProgress = new frmBulk3();
                fProgress.bBusy = true;
                if (modCommon.bRTL)
                    fProgress.RightToLeft = RightToLeft.Yes;
                if (bMove)
                {
                    fProgress.Text = "Moving tracks...";
                }
                else
                {
                    fProgress.Text = "Copying tracks...";
                }

                var withBlock = fProgress.pbProgress;
                withBlock.Value = 0;
                withBlock.Visible = true;
                fProgress.Show();
                fProgress.iGridTracks.Cols["Title"].Text = iGridTracks.Cols["Title"].Text;
                foreach (iGRow RowRead in iGridTracks.Rows)
                {
                    string sSource = RowRead.Cells["Path"].Text;
                    string sTarget = RowRead.Cells["Target"].Text;
                    // AndObject combines the stored 1/0 with the Boolean, so a row needs both a
                    // check and a target.
                    if (Conversions.ToBoolean(Operators.AndObject(RowRead.Cells["check"].Value, !string.IsNullOrEmpty(sTarget))))
                    {
                        iProcessCount += 1;
                        string sStatus = "";
                        string sTitle = "";
                        sTitle = RowRead.Cells["Title"].Text;
                        try
                        {
                            var fTarget = new System.IO.FileInfo(sTarget);
                            // The case-insensitive compare catches targets that differ from the
                            // source only in letter case, which the exact comparison in
                            // DoRefreshTargets lets through.
                            bool bSource = string.Equals(sSource, sTarget, System.StringComparison.OrdinalIgnoreCase);
                            // Copying a file onto itself is reported and skipped.
                            if (bSource && !bMove)
                            {
                                sStatus = "Same file";
                            }
                            else if (fTarget.Exists && !bSource)
                            {
                                // An existing different file is never overwritten; a " - Copy"
                                // name is tried instead, and if that also exists the row fails.
                                sTarget = GetNewTarget(sTarget);
                                fTarget = new System.IO.FileInfo(sTarget);
                                if (fTarget.Exists)
                                {
                                    sStatus = "Fail";
                                }
                            }

                            if (sStatus != "Fail" && sStatus != "Same file")
                            {
                                var fSource = new System.IO.FileInfo(sSource);
                                // Creates the whole target folder chain, so tag-based folders such
                                // as artist or album need not exist beforehand.
                                // The path is split at each "\", also where the platform's separator is another one.
                                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(sTarget.Replace('\\', System.IO.Path.DirectorySeparatorChar)));
                                if (bMove)
                                {
                                    fSource.MoveTo(sTarget);
                                }
                                else
                                {
                                    fSource.CopyTo(sTarget);
                                }

                                // Only moves change what the library refers to; copies leave the
                                // database and the main grid as they were.
                                if (bMove)
                                {
                                    var refileInfo = new System.IO.FileInfo(sTarget);
                                    var clsFileX = new clsFile();
                                    clsFileX.GetFSO(refileInfo);
                                    clsFileX.Found = true;
                                    try
                                    {
                                        // Looks up the library row ID through the stored
                                        // LibraryRow index and saves the new file details under
                                        // it.
                                        WeltaRel.DBStuff.dbSaveFileInfo(Conversions.ToInteger(AppForms.frmMain.iGridLibrary.Cells[Conversions.ToInteger(RowRead.Cells["LibraryRow"].Value), "ID"].Value), clsFileX);
                                    }
                                    catch
                                    {
                                        // Move back for consistency
                                        try { System.IO.File.Move(@sTarget, @sSource); } catch { }
                                        // Rethrowing lands in the outer catch, so the row is
                                        // logged as "Error" and is not counted as a success.
                                        throw;
                                    }

                                    AppForms.frmMain.iGridLibrary.Cells[Conversions.ToInteger(RowRead.Cells["LibraryRow"].Value), "FilePath"].Value = clsFileX.Path;
                                    AppForms.frmMain.iGridLibrary.Cells[Conversions.ToInteger(RowRead.Cells["LibraryRow"].Value), "FileName"].Value = clsFileX.Name;
                                    sStatus = "Move OK";
                                    iSuccess += 1;

                                    // update file cells
                                    RowRead.Cells["Path"].Value = sTarget;
                                    RowRead.Cells["Target"].Value = "";
                                    if (bRecycleFolders)
                                    {
                                        // Records the folder the file left, for DoRecycleFolders
                                        // after the loop.
                                        string orgPath = System.IO.Path.GetDirectoryName(sSource);
                                        if (!RecycleList.ContainsKey(orgPath))
                                        {
                                            RecycleList.Add(orgPath, orgPath);
                                        }
                                    }
                                }
                                else
                                {
                                    sStatus = "Copy OK";
                                    iSuccess += 1;
                                }
                            }
                        }
                        catch (System.Exception ex)
                        {
                            sStatus = "Error";
                        }

                        var iGridRow = fProgress.iGridTracks.Rows.Add();
                        iGridRow.Cells["Title"].Value = sTitle;
                        iGridRow.Cells["Source"].Value = sSource;
                        iGridRow.Cells["Target"].Value = sTarget;
                        iGridRow.Cells["Status"].Value = sStatus;
                        // DoEvents keeps the progress window repainting, since this loop runs on
                        // the UI thread.
                        System.Windows.Forms.Application.DoEvents();
                        // For example, 3 of 8 rows gives 37.5, which Math.Round turns into 38.
                        iPercent = (int)System.Math.Round(iProcessCount / (double)iCount * 100d);
                        var withBlock1 = fProgress;
                        withBlock1.pbProgress.Value = iPercent;
                        withBlock1.sbText.Text = iSuccess.ToString();
                    }
                }

                // Folders are only checked after every row is done, so a folder emptied by several
                // moves is seen empty.
                if (bRecycleFolders)
                {
                    DoRecycleFolders();
                }

                fProgress.bBusy = false;
                var withBlock2 = fProgress;
                withBlock2.pbProgress.Visible = false;
                withBlock2.pbProgress.Value = 0;
                withBlock2.Text = "Done";
                fProgress.Finished();
                if (bMove)
                {
                    fProgress.sbText.Text = "Done.   " + iSuccess + " files moved.";
                    if (bRecycleFolders)
                    {
                        fProgress.sbText.Text += " (Empty Folders Recycled)";
                    }
                }
                else
                {
                    fProgress.sbText.Text = "Done.   " + iSuccess + " files copied.";
                }

                ((System.Windows.Forms.Control)iGridTracks).Visible = true;
                ((System.Windows.Forms.Control)iGridTracks).ResumeLayout();
                Cursor = Cursors.Default;
            }
            else
            {
                // Shown when no checked row has a Target, for example when no preview has filled
                // them.
                Interaction.MsgBox("Nothing do to.", MsgBoxStyle.OkOnly, "No Tracks Selected");
            }
        }

        /// <summary>
        /// Finds a free name next to an existing target: first "name - Copy.ext", then numbered
        /// variants. Example: for "C:\a.mp3", if "C:\a - Copy.mp3" exists, iCount becomes 2 before
        /// the loop and 3 in it, so the first numbered try is "C:\a - Copy (3).mp3".
        /// </summary>
        private string GetNewTarget(string fullpath)
        {
            string sNewNameFull = "";
            int iCount = 1;
            bool bWorkit = true;
            string sFolder = System.IO.Path.GetDirectoryName(fullpath);
            string sName = System.IO.Path.GetFileNameWithoutExtension(fullpath);
            string sExt = System.IO.Path.GetExtension(fullpath);
            // GetDirectoryName of a root file already ends in "\" (such as "C:\"), so it is only
            // appended when missing.
            if (!sFolder.EndsWith("\\"))
            {
                sFolder = sFolder + "\\";
            }

            sNewNameFull = sFolder + sName + " - Copy" + sExt;
            if (System.IO.File.Exists(sNewNameFull))
            {
                bWorkit = true;
                iCount += 1;
                // The loop stops at iCount 999 and returns the last candidate whether or not it
                // exists; DoProcess checks existence again and marks the row "Fail".
                while (bWorkit && iCount < 999)
                {
                    iCount += 1;
                    sNewNameFull = sFolder + sName + " - Copy (" + iCount + ")" + sExt;
                    if (System.IO.File.Exists(sNewNameFull))
                    {
                        bWorkit = true;
                    }
                    else
                    {
                        bWorkit = false;
                    }
                }
            }

            return sNewNameFull;
        }

        /// <summary>
        /// Normalises the base path text, checks that the folder exists, and updates bBaseOnline,
        /// sBasePath, the status icon and the browser root together.
        /// </summary>
        private void CheckBasePath()
        {

            // CleanBasePath
            if (txtBasePath.Text.Length > 1 && !txtBasePath.Text.EndsWith("\\"))
            {
                txtBasePath.Text = txtBasePath.Text + "\\";
            }

            // Online
            string sPath = txtBasePath.Text;
            if (string.IsNullOrEmpty(sPath))
            {
                bBaseOnline = false;
            }
            else
            {
                bBaseOnline = System.IO.Directory.Exists(sPath);
            }

            if (!bBaseOnline)
            {
                // The image indexes follow the designer's ImageList keys: 0 is "ok.png" and 1 is
                // "error.png".
                pbStatus.Image = ImageList1.Images[1];
                sbText.Text = sPath + " is an invalid directory";
                sBasePath = "";
                FolderBrowser.RootFolder = "c:\\";
            }
            else
            {
                pbStatus.Image = ImageList1.Images[0];
                sBasePath = sPath;
                FolderBrowser.RootFolder = sPath;
            }
        }

        private void DoClear()
        {
            pbStatus.Image = null;
        }

        /// <summary>
        /// Opens the folder browser at the typed path when it exists; cancel, an empty choice or
        /// the same folder changes nothing and returns focus to the text box.
        /// </summary>
        private void cmdBrowse_Click(object sender, EventArgs e)
        {
            string sRoot = txtBasePath.Text;
            if (System.IO.Directory.Exists(sRoot))
                FolderBrowser.RootFolder = sRoot;
            FolderBrowser.Title = "Select a base path.";
            if (FolderBrowser.ShowDialog() != DialogResult.OK)
            {
                txtBasePath.Focus();
                return;
            }

            if (string.IsNullOrEmpty(FolderBrowser.SelectedPath))
            {
                txtBasePath.Focus();
                return;
            }

            if ((FolderBrowser.SelectedPath ?? "") == (sRoot ?? ""))
            {
                txtBasePath.Focus();
                return;
            }

            txtBasePath.Text = FolderBrowser.SelectedPath;
            CheckBasePath();
            BuildTargetPath();
        }

        /// <summary>
        /// Combines sBasePath with the folder and file combo choices into the %token% template.
        /// With "C:\Music\", "\Artist" and "Artist - Title" it gives
        /// "C:\Music\%id3artist%\%id3artist% - %id3title%".
        /// </summary>
        private void BuildTargetPath()
        {
            string sFolder = "";
            string sFile = "";
            string sPath;
            if (!bBaseOnline)
            {
                sTargetPath = "";
                txtTargetPath.Text = "<Base Path Error>";
                return;
            }

            sPath = sBasePath;
            sTargetPath = sPath;

            // Folders
            sFolder = cbFolder.Text;
            sFile = cbFileName.Text;
            // With both combos empty, sTargetPath is just the base path and neither the text box
            // nor the saved setting is updated.
            if (string.IsNullOrEmpty(sFolder) && string.IsNullOrEmpty(sFile))
            {
                return;
            }

            string sFolderChoice = sFolder ?? "";
            // The folder choice "\" matches no branch, so files go straight into the base folder.
            if (sFolderChoice == "\\Album")
            {
                sTargetPath += "%id3album%\\";
            }
            else if (sFolderChoice == "\\Artist")
            {
                sTargetPath += "%id3artist%\\";
            }
            else if (sFolderChoice == "\\Artist\\Album")
            {
                sTargetPath += "%id3artist%\\%id3album%\\";
            }
            else if (sFolderChoice == "\\Year")
            {
                sTargetPath += "%id3year%\\";
            }

            // File
            string sFileChoice = sFile ?? "";
            if (sFileChoice == "Title")
            {
                sTargetPath += "%id3title%";
            }
            else if (sFileChoice == "Artist - Title")
            {
                sTargetPath += "%id3artist% - %id3title%";
            }
            else if (sFileChoice == "Title - Artist")
            {
                sTargetPath += "%id3title% - %id3artist%";
            }
            else if (sFileChoice == "Track Artist - Title")
            {
                sTargetPath += "%id3track:00% %id3artist% - %id3title%";
            }
            else if (sFileChoice == "Track Title - Artist")
            {
                sTargetPath += "%id3track:00% %id3title% - %id3artist%";
            }
            else if (sFileChoice == "Year-Track Artist - Title")
            {
                sTargetPath += "%id3year%-%id3track:000% %id3artist% - %id3title%";
            }
            else if (sFileChoice == "Year-Track Title - Artist")
            {
                sTargetPath += "%id3year%-%id3track:000% %id3title% - %id3artist%";
            }

            txtTargetPath.Text = sTargetPath;

            // save path
            if ((sBasePath ?? "") != (Properties.Settings.Default.sBulkTargetPath ?? ""))
            {
                Properties.Settings.Default.sBulkTargetPath = sBasePath;
            }
        }

        /// <summary>
        /// Stretches the path box to the group's width and aligns the Browse button's right edge
        /// with it; at width 274 this gives 274 - (26 + 20) = 228 and Browse.Left = 26 + 228 - 65 =
        /// 189.
        /// </summary>
        private void grpBase_Layout(object sender, LayoutEventArgs e)
        {
            txtBasePath.Width = grpBase.Width - (txtBasePath.Left + 20);
            cmdBrowse.Left = txtBasePath.Left + txtBasePath.Width - cmdBrowse.Width;
        }

        private void grpFolders_Layout(object sender, LayoutEventArgs e)
        {
            cbFolder.Width = grpFolders.Width - 24;
        }

        private void grpFile_Layout(object sender, LayoutEventArgs e)
        {
            cbFileName.Width = grpFile.Width - 24;
        }

        /// <summary>
        /// These strings are matched exactly in BuildTargetPath, so any text change must be made in
        /// both places.
        /// </summary>
        private void BuildFolderCombo()
        {
            cbFolder.Items.Clear();
            cbFolder.Items.Add("\\");
            cbFolder.Items.Add("\\Album");
            cbFolder.Items.Add("\\Artist");
            cbFolder.Items.Add("\\Artist\\Album");
            cbFolder.Items.Add("\\Year");
            // Setting the index raises SelectedIndexChanged, which rebuilds the target and marks
            // the options dirty.
            cbFolder.SelectedIndex = 0;
        }

        /// <summary>
        /// As with the folder combo, these entries must match the choices tested in
        /// BuildTargetPath.
        /// </summary>
        private void BuildFileCombo()
        {
            cbFileName.Items.Clear();
            cbFileName.Items.Add("Title");
            cbFileName.Items.Add("Artist - Title");
            cbFileName.Items.Add("Title - Artist");
            cbFileName.Items.Add("Track Title - Artist");
            cbFileName.Items.Add("Year-Track Artist - Title");
            cbFileName.Items.Add("Year-Track Title - Artist");
            cbFileName.SelectedIndex = 0;
        }

        private void cbFolder_SelectedIndexChanged(object sender, EventArgs e)
        {
            BuildTargetPath();
            DoSetDirty(true);
        }

        private void cbFileName_SelectedIndexChanged(object sender, EventArgs e)
        {
            BuildTargetPath();
            DoSetDirty(true);
        }

        /// <summary>
        /// While the options are dirty, Save is disabled, so a commit always follows a preview made
        /// with the current settings.
        /// </summary>
        private void DoSetDirty(bool dirty)
        {
            bDirty = dirty;
            btSave.Enabled = !bDirty;
        }

        private void chkShowDetails_Click(object sender, EventArgs e)
        {
            DoShowDetails(chkShowDetails.Checked);
        }

        /// <summary>
        /// Sizes a column to its content, then caps it at the given width.
        /// </summary>
        private void FixWidth(string col, int size)
        {
            iGridTracks.Cols[col].AutoWidth();
            if (iGridTracks.Cols[col].Width > size)
            {
                iGridTracks.Cols[col].Width = size;
            }
        }

        /// <summary>
        /// Shows or hides the source path and tag columns, caps their widths, and stores the choice
        /// in the settings for the next load.
        /// </summary>
        private void DoShowDetails(bool show)
        {
            // Each detail column is capped at a seventh of the grid width, for example 841 / 7 =
            // 120.
            int iColWidth = (int)System.Math.Round(iGridTracks.Width / 7d);
            {
                var withBlock = iGridTracks;
                ((System.Windows.Forms.Control)withBlock).SuspendLayout();
                withBlock.Cols["path"].Visible = show;
                withBlock.Cols["id3title"].Visible = show;
                withBlock.Cols["id3artist"].Visible = show;
                withBlock.Cols["id3album"].Visible = show;
                withBlock.Cols["id3year"].Visible = show;
                withBlock.Cols["id3track"].Visible = show;
                // Turning AutoResizeCols off and on again makes the grid refit its columns after
                // the visibility change.
                withBlock.AutoResizeCols = false;
                withBlock.AutoResizeCols = true;
                if (show)
                {
                    FixWidth("id3year", iColWidth);
                    FixWidth("id3track", iColWidth);
                    FixWidth("id3album", iColWidth);
                    FixWidth("id3artist", iColWidth);
                    FixWidth("id3title", iColWidth);
                    FixWidth("target", iColWidth);
                    FixWidth("path", iColWidth);
                }

                ((System.Windows.Forms.Control)withBlock).ResumeLayout();
            }

            Properties.Settings.Default.bShowBulkDetails = show;
        }

        /// <summary>
        /// Visits the recorded folders from last to first in sorted order; a parent path sorts
        /// before its subfolders, so subfolders are tried first and their removal can leave the
        /// parent empty.
        /// </summary>
        private void DoRecycleFolders()
        {
            int i;
            string sPath;
            if (RecycleList.Count == 0)
            {
                return;
            }

            for (i = RecycleList.Count; i >= 1; i -= 1)
            {
                sPath = RecycleList.Values[i - 1];
                RecycleFolder(sPath);
            }
        }

        /// <summary>
        /// Sends a folder to the recycle bin only if it still exists and has no subfolders and no
        /// files; a delete failure is shown in a message box and does not stop the rest.
        /// </summary>
        private void RecycleFolder(string path)
        {
            if (!System.IO.Directory.Exists(path))
            {
                return;
            }

            // Make sure no sub-folders or files
            foreach (string sFolder in Microsoft.VisualBasic.FileIO.FileSystem.GetDirectories(path))
            {
                return;
            }

            foreach (string sFolder1 in Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(path))
            {
                return;
            }

            // No files or folders
            try
            {
                Microsoft.VisualBasic.FileIO.FileSystem.DeleteDirectory(path, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin);
            }
            catch (System.Exception ex)
            {
                Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Error");
            }
        }
    }
}

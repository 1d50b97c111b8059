/*
 * Filters the library grid from the search box, sub-tab, type tab, category, view and marked
 * settings, using a BackgroundWorker to order the runs. DoFilterRequest copies the current UI
 * choices into form fields and starts the worker. DoWork marshals DoFilter onto the UI thread,
 * where RowFilterTest judges each row and DoFilter stores the result in bShown. RunWorkerCompleted
 * then applies bShown to row visibility, updates the status line and, on the first run only,
 * finishes startup. A request made while the worker is busy cancels that run, and the completion
 * handler replays it with force = true.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using static System.Math;
using System.ComponentModel;
using TenTec.Windows.iGridLib;
using VB = Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Infragistics.Win.UltraWinTabs;

namespace AMPS4
{
    public partial class frmMain
    {
        /// <summary>
        /// Pass force = true to rerun with an unchanged query, as the completion handler does for a
        /// replayed request; otherwise a query equal to the last one filtered returns without work.
        /// </summary>
        internal void DoFilterRequest(bool force = false)
        {
            // Requests made while the library loads or while bBlockFilter is set are dropped, not
            // queued.
            if (library.Loading)
                return;
            if (bBlockFilter)
                return;

            if (iGridLibrary.SelectedRows.Count > 1)
                iGridLibrary.PerformAction(iGActions.DeselectAllRows);

            sQueryCurrent = txtSearch.Text;
            if (!force)
            {
                // sQueryLast is set only inside DoFilter, so this compares against the last query
                // that actually ran; null and empty count as equal.
                if ((sQueryLast ?? "") == (sQueryCurrent ?? ""))
                    return;
            }

            sFilter = txtSearch.Text;
            if (string.IsNullOrEmpty(sFilter))
                bNoFilter = true;
            else
                bNoFilter = false;

            // Only one run at a time: the pending flag makes RunWorkerCompleted call back in with
            // force = true once this pass ends, so the newest settings are filtered.
            if (bgwData.IsBusy)
            {
                bRequestPending = true;
                bgwData.CancelAsync();
                return;
            }

            // Snapshot of the UI into fields that RowFilterTest reads for every row. A tab value
            // is used only when both the sub-tab combo and the bottom tab are past index 0, e.g.
            // sub-tab 2 with bottom tab "Rock" compares column SubTabKeys["2"] with "rock".
            key = "";
            selectedtext = "";
            sText = txtSearch.Text;
            if (cmbSubTab.SelectedIndex > 0)
            {
                key = Conversions.ToString(SubTabKeys[cmbSubTab.SelectedIndex.ToString()]);
                if (uTabsBtm.SelectedTab != null)
                {
                    if (uTabsBtm.SelectedTab.Index > 0)
                    {
                        selectedtext = uTabsBtm.SelectedTab.Text.ToLower();
                    }
                }
            }

            // With no search column chosen, searchkey keeps its previous value.
            if (cmbSearch.SelectedIndex >= 0)
                searchkey = Conversions.ToString(SearchKeys[cmbSearch.SelectedIndex.ToString()]);

            SelectedCategories = CheckedCats();

            // Tab level 0 means no type filter; higher levels filter on that top tab's Tag string.
            if (iTabLevel > 0)
                sTypeKey = ((object)uTabsTop.Tabs[iTabLevel].Tag).ToString();
            else
                sTypeKey = "";

            bWorkerBusy = true;
            bgwData.RunWorkerAsync();
        }

        private void bgwData_DoWork(object sender, DoWorkEventArgs e)
        {
            // Invoke runs DoFilter on the UI thread, because it reads grid rows; the worker thread
            // blocks until it returns.
            this.Invoke((Action)DoFilter);
        }

        private void DoFilter()
        {
            var dTest = new DebugLog();
            sQueryLast = sQueryCurrent;
            iVisibleRows = 0;
            // Clamps the count so the loop never indexes past the grid rows; bShown must hold at
            // least iTotalRows entries.
            iTotalRows = Min(iTotalRows, Publics.fMain.iGridLibrary.Rows.Count);
            for (int iRow = 0, loopTo = iTotalRows - 1; iRow <= loopTo; iRow++)
            {
                // Stops at the next row once a newer request has asked this run to cancel.
                if (bgwData.CancellationPending)
                {
                    return;
                }
                if (RowFilterTest(Publics.fMain.iGridLibrary.Rows[iRow]))
                {
                    bShown[iRow] = true;
                    iVisibleRows += 1;
                }
                else
                    bShown[iRow] = false;
            }

            dTest.Tick("DoFilter, Stopwatch = ");
        }

        private bool RowFilterTest(TenTec.Windows.iGridLib.iGRow row)
        {
            // The first failing test rejects the row. View filter 1 keeps rows whose column #14 is
            // 0, 2 keeps rows where it is nonzero, and any other value keeps all rows.
            switch (iViewFilter)
            {
                case 1:
                    {
                        if (Conversions.ToInteger(row.Cells["#" + 14].Value) != 0)
                            return false;
                        break;
                    }
                case 2:
                    {
                        if (Conversions.ToInteger(row.Cells["#" + 14].Value) == 0)
                            return false;
                        break;
                    }
            }

            if (iTabLevel > 0)
            {
                // A cell that can't be converted counts as a mismatch, not an error.
                try
                {
                    if ((Conversions.ToString(row.Cells["#" + 18].Value) ?? "") != (sTypeKey ?? ""))
                        return false;
                }
                catch (Exception ex)
                {
                    return false;
                }

            }
            if (bShowCats)
            {
                if (!((Song)row.Cells["SongObj"].Value).HasCategory(SelectedCategories, bCatAny))
                    return false;
            }

            if (bShowMarked)
            {
                try
                {
                    if (Conversions.ToBoolean(row.Cells["#" + 9].Value) == false)
                        return false;
                }
                catch (Exception ex2)
                {
                    return false;
                }

            }
            // Falls back to the cell value's string when the display text is empty. Outside find
            // mode the match must start the text: "world" in "Hello World" gives index 6 and
            // fails, "hello" gives 0 and passes.
            if (sText.Length > 0)
            {
                string text = row.Cells[searchkey].Text;
                if (string.IsNullOrEmpty(text) && row.Cells[searchkey].Value != null)
                    text = ((object)row.Cells[searchkey].Value).ToString();
                int iStart = text.IndexOf(sText, StringComparison.CurrentCultureIgnoreCase);
                if (iStart <= -1)
                {
                    return false;
                }

                if (!bFindMode & iStart > 0)
                    return false;
            }

            // The tab text "-" keeps rows whose key column is null or blank; any other text needs
            // a case-insensitive exact match, and with no key column no row matches.
            if (selectedtext != null && selectedtext.Length > 0)
            {
                // for any content
                if (selectedtext != "-")
                {
                    if (key.Length == 0)
                        return false;
                    if (row.Cells[key].Value == null)
                        return false;
                    if ((((object)row.Cells[key].Value).ToString().ToLower() ?? "") != (selectedtext ?? ""))
                        return false;
                }
                if (selectedtext == "-")
                {
                    if (key.Length > 0)
                    {
                        if (row.Cells[key].Value != null)
                        {
                            if (!string.IsNullOrEmpty(((object)row.Cells[key].Value).ToString().Trim()))
                                return false;
                        }
                    }
                }
            }

            return true;
        }

        private void bgwData_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Visibility, status and the visible list are only refreshed when the worker reports
            // that it was not cancelled.
            if (!e.Cancelled)
            {
                DoShowVisible();
                RefreshStatus();
                ForceFirstRow();
                library.FillVisible();
            }

            bWorkerBusy = false;
    
            // Runs once, after the first filter completes: the splash closes, the form becomes
            // opaque, the deferred timer starts and tips are queued with BeginInvoke so they show
            // after this handler returns.
            if (!bStartupComplete)
            {
                bStartupComplete = true;

                // Close and dispose the splash window now that the grid is filled.
                if (modCommon.fSplash != null)
                {
                    try { modCommon.fSplash.Hide(); modCommon.fSplash.Dispose(); modCommon.fSplash = null; }
                    catch (Exception ex) { }
                }
                this.Opacity = 1;
                // A box of frmMain_Load runs the messages, so a first pass can end within the Load; under Mono
                // a maximized form made visible there, inside its own first showing, waits for ever, so the
                // Load has it shown after it ends.
                if (bStartupLoadDone)
                    this.Visible = true;

                tmrDeferredVMM.Start();

                if (Conversions.ToBoolean(modReg.ReadSetting("Options", "ShowTips", "1")))
                {
                    BeginInvoke((MethodInvoker)DoShowTips);
                }
            }

            if (bRequestPending)
            {
                bRequestPending = false;
                DoFilterRequest(true);
            }
        }

        private void DoShowVisible()
        {
            iGridLibrary.BeginUpdate();

            // Only rows whose state differs are written, between BeginUpdate and EndUpdate, so the
            // grid redraws once.
            for (int iRow = 0, loopTo = iTotalRows - 1; iRow <= loopTo; iRow++)
            {
                if (iGridLibrary.Rows[iRow].Visible != bShown[iRow])
                {
                    iGridLibrary.Rows[iRow].Visible = bShown[iRow];
                }
            }

            iGridLibrary.EndUpdate();
        }

        private void RefreshStatus()
        {
            // Counts only visible normal rows, so hidden or non-normal rows in the selection are
            // not reported.
            int iSel = 0;
            foreach (iGRow getrow in iGridLibrary.SelectedRows)
            {
                if (getrow.Visible && getrow.Type == iGRowType.Normal)
                {
                    iSel += 1;
                }
            }

            if ((AppState.sDisplayLanguage ?? "") == "HEB")
            {
                if (iVisibleRows == 1)
                {
                    lblStatus.Text = Conversions.ToString(iVisibleRows) + " קבצים מוצגים";
                }
                else
                {
                    lblStatus.Text = Conversions.ToString(iVisibleRows) + " קבצים מוצגים";
                }

                if (iSel > 1)
                    lblStatus.Text += " - " + Conversions.ToString(iSel) + " selected";
            }
            else if (iVisibleRows == 1)
            {
                lblStatus.Text = iVisibleRows + " track displayed";
            }
            else
            {
                lblStatus.Text = iVisibleRows + " tracks displayed";
                if (iSel > 1)
                    lblStatus.Text += " - " + iSel + " selected";
            }
        }

        private void LaunchSoftReg()
        {
            string sPath = "";
            sPath = AppInfo.DirectoryPath + "\\" + "welrivel.exe";
            // Starts the helper program from the application folder; start errors are ignored, and
            // only a missing file shows a message.
            if (System.IO.File.Exists(sPath))
            {
                try
                {
                    Process.Start(sPath);
                }
                catch (Exception ex)
                {
                }
            }
            else
            {
                frmFancyMsgBox.ShowMsg("Missing critical files" + VB.Constants.vbCrLf + VB.Constants.vbCrLf + "Please install AMPS again", VB.MsgBoxStyle.OkOnly, "Application Error");
            }
        }
    }
}

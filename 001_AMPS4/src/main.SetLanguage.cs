/*
 * Switches the main form between the Hebrew right-to-left layout and the default left-to-right
 * one, then rebuilds the grids, columns and search controls for that language. FocusReset returns
 * keyboard focus to the library grid with a current row. CommitLibraryColumnFormat writes the
 * library columns' order, visibility and width back into their Field settings. The closing handler
 * sends a user's close through a shutdown request instead of closing at once.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using VB = Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;
using Infragistics.Win;
using Infragistics.Win.UltraWinTabs;
using Infragistics.Win.UltraWinDock;

namespace AMPS4
{
    public partial class frmMain
    {
        /// <summary>
        /// Only "HEB" selects the right-to-left layout; any other value, including null, takes the
        /// default branch.
        /// </summary>
        private void SetLanguage(string sTargetLang)
        {
            if (Publics.fVersionInfo != null && !Publics.fVersionInfo.IsDisposed)
                Publics.fVersionInfo.RefreshColumns();

            // Show the dance database menu entries only when that feature is on.
            ApplyDanceDatabaseFlag();
            mnuLangHybrid.Visible = AppState.bDanceDatabase;
            mnuToolsDanceKeys.Visible = AppState.bDanceDatabase;
            mnuToolsDanceKeyBulk.Visible = AppState.bDanceDatabase;
            mnuToolsDictionary.Visible = AppState.bDanceDatabase;

            // All three language marks are cleared, hybrid is then set from AppState, and the
            // switch checks exactly one of English or Hebrew.
            mnuLangEng.Checked = false;
            mnuLangHeb.Checked = false;
            mnuLangHybrid.Checked = false;

            mnuLangHybrid.Checked = AppState.bHybridLanguage;

            switch ((sTargetLang ?? ""))
            {
                case "HEB":
                    mnuLangHeb.Checked = true;

                    // Mirror the form, data panel, grids and flags menu.
                    RightToLeft = RightToLeft.Yes;
                    pnlData.RightToLeft = RightToLeft.Yes;
                    iGridLibrary.RightToLeft = RightToLeft.Yes;
                    IGridFields.RightToLeft = RightToLeft.Yes;
                    cmFlags.RightToLeft     = RightToLeft.Yes;

                    // The FX canvas itself stays left-to-right while the controls on it
                    // are mirrored; the fader panels stay left-to-right.
                    pnlMiniFxCanvas.RightToLeft = RightToLeft.No;
                    pnlMiniFx.RightToLeft       = RightToLeft.Yes;
                    foreach (Control ctl in pnlMiniFxCanvas.Controls)
                        ctl.RightToLeft         = RightToLeft.Yes;
                    // The current FX bank is redrawn only when the canvas holds controls, after
                    // their direction has been flipped.
                    if (pnlMiniFxCanvas.Controls.Count > 0)
                        ShowFxBank(modCommon.iFXCurrentBank);
                    pnlFadePre.RightToLeft      = RightToLeft.No;
                    pnlFader.RightToLeft        = RightToLeft.No;

                    // Tab strips mirror to right-to-left so Hebrew labels read 
                    // naturally (the first tab sits at the right end). The search
                    // checkboxes also flip their alignment to the right.
                    uTabsTop.RightToLeft           = RightToLeft.Yes;
                    uTabsBtm.RightToLeft            = RightToLeft.Yes;
                    chkSearchShow.CheckAlign        = ContentAlignment.MiddleRight;
                    chkSearchShow.Appearance.TextHAlign = HAlign.Right;
                    chkSubCats.CheckAlign           = ContentAlignment.MiddleRight;
                    chkSubCats.Appearance.TextHAlign = HAlign.Right;

                    modTranslation.ApplyTranslation(this);
                    break;

                // Besides undoing the Hebrew settings, this branch also resets the top tabs'
                // orientation and image alignment, which the Hebrew branch leaves as they are.
                default:
                    mnuLangEng.Checked = true;

                    RightToLeft = RightToLeft.No;
                    pnlData.RightToLeft = RightToLeft.No;
                    iGridLibrary.RightToLeft = RightToLeft.No;
                    IGridFields.RightToLeft = RightToLeft.No;
                    cmFlags.RightToLeft     = RightToLeft.No;

                    pnlMiniFxCanvas.RightToLeft = RightToLeft.No;
                    pnlMiniFx.RightToLeft       = RightToLeft.No;
                    foreach (Control ctl in pnlMiniFxCanvas.Controls)
                        ctl.RightToLeft         = RightToLeft.No;
                    if (pnlMiniFxCanvas.Controls.Count > 0)
                        ShowFxBank(modCommon.iFXCurrentBank);
                    // Restore the left-to-right tab layout and checkbox alignment.
                    uTabsTop.RightToLeft         = RightToLeft.No;
                    uTabsTop.TabOrientation       = TabOrientation.TopLeft;
                    uTabsTop.Appearance.ImageHAlign = HAlign.Left;
                    uTabsBtm.RightToLeft          = RightToLeft.No;
                    chkSearchShow.CheckAlign        = ContentAlignment.MiddleLeft;
                    chkSearchShow.Appearance.TextHAlign = HAlign.Left;
                    chkSubCats.CheckAlign           = ContentAlignment.MiddleLeft;
                    chkSubCats.Appearance.TextHAlign = HAlign.Left;

                    modTranslation.ApplyTranslation(this);
                    break;
            }

            // Column, property and playlist layouts are rebuilt after the direction and
            // translation have been set.
            DoFixupLowProfile();
            MatrixLoad();

            PrepareLibraryHideCols();
            PreparePropertyHideRows();
            PrepareLibraryColLanguage();
            PreparePlayListHideCols();
            InitializeTypes();

            // Resetting the tab level clears any type tab filter, so the next DoFilterRequest uses
            // an empty type key.
            iTabLevel = 0;
            InitColumnSearch();

            PrepareLiveColLanguage();
            UpdateLiveGrid();

            PrepareFields();
            ClearSearch1();
            // Without complex language support the language menu is hidden and disabled.
            if (!AppState.bComplexLanguage)
            {
                mnuLang.Visible = false;
                mnuLang.Enabled = false;
            }

            PrepareSearchCombo();

            // Turning TopMost on and off raises the form above other windows without leaving it
            // topmost, before Activate gives it focus.
            this.TopMost = true;
            this.TopMost = false;
            this.Activate();

            // Defer the calendar grid layout until the form has been laid out.
            this.BeginInvoke((Action)ampsCalendarGrid1.RefreshLayout);

            FocusReset();
        }

        private void FocusReset()
        {
            try
            {
                // If the grid has no current row the first row is made current; any failure falls
                // back to one more attempt at that action, whose own errors are ignored.
                iGridLibrary.Focus();
                if (iGridLibrary.CurRow != null)
                {
                    _ = iGridLibrary.CurRow.Index;
                }
                else
                {
                    iGridLibrary.PerformAction(TenTec.Windows.iGridLib.iGActions.GoFirstRow);
                }
                iGridLibrary.Focus();
            }
            catch (Exception ex)
            {
                try
                {
                    iGridLibrary.PerformAction(TenTec.Windows.iGridLib.iGActions.GoFirstRow);
                }
                catch { }
            }
        }

        private void CommitLibraryColumnFormat()
        {
            // Only columns with a matching Field are saved. The order is always stored, while hide
            // and width are stored when the field's language matches the display language, when it
            // has a positive key in hybrid mode, or when the column is visible.
            foreach (TenTec.Windows.iGridLib.iGCol oColumn in iGridLibrary.Cols)
            {
                Field oField = Field.GetByKeyValue(oColumn.Key);
                if (oField != null)
                {
                    oField.SetColumn("LibraryZOrder", oColumn.Order);
                    if ((Conversions.ToString(oField.GetColumn("Language")) ?? "") == (AppState.sDisplayLanguage ?? "") | oField.Key > 0 & AppState.bHybridLanguage | oColumn.Visible)
                    {
                        bool bHide = oColumn.Visible;
                        // Columns #8 and #43 share one visibility: in Hebrew both take #43's,
                        // otherwise #8's, if that column exists. bHide holds visibility, so
                        // LibraryHide stores its inverse.
                        if ((oColumn.Key ?? "") == ("#" + Conversions.ToString(8)) || (oColumn.Key ?? "") == ("#" + Conversions.ToString(43)))
                        {
                            if (AppState.sDisplayLanguage == "HEB")
                            {
                                if (iGridLibrary.Cols.KeyExists("#" + Conversions.ToString(43)))
                                {
                                    bHide = iGridLibrary.Cols["#" + Conversions.ToString(43)].Visible;
                                }
                            }
                            else if (iGridLibrary.Cols.KeyExists("#" + Conversions.ToString(8)))
                            {
                                bHide = iGridLibrary.Cols["#" + Conversions.ToString(8)].Visible;
                            }
                        }
                        oField.SetColumn("LibraryHide", !bHide);
                        oField.SetColumn("LibraryWidth", oColumn.Width);
                    }
                }
            }
        }

        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            // A close already under way, or one from Application.Exit, is let through.
            if (bShuttingDown || e.CloseReason == CloseReason.ApplicationExitCall)
            {
                e.Cancel = false;
                return;
            }

            // A user close is cancelled and handed to DoShutDownRequest; other reasons, such as a
            // system shutdown, run DoShutDown and let the close proceed.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                DoShutDownRequest();
                e.Cancel = true;
            }
            else
            {
                DoShutDown();
            }
        }
    }
}

/*
 * Manages the main form's docked panel layout: it resets panes to a layout captured in
 * memoryStream, turns resize and drag modes on and off, and saves or loads named layouts in a pro
 * or standard folder. It also shows and hides single panes from menu items. PrepareProductType
 * reads the registration, sets modCommon.bProPanels, and reads the starting iPanelMode and
 * sPanelLayout from the registry. bProPanels then decides which folder and which registry keys the
 * reset, save and load methods use. State shared across these methods includes iPanelMode,
 * sPanelLayout, bProResize, bProDrag and bSuppressPlayerLayout.
 */
using System;
using Infragistics.Win.UltraWinDock;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using RectangleF = System.Drawing.RectangleF;
using Color = System.Drawing.Color;
using Size = System.Drawing.Size;
using Point = System.Drawing.Point;
using Font = System.Drawing.Font;

namespace AMPS4;

public partial class frmMain
{
    /// <summary>
    /// Clears the in-memory mode to -1 and the layout name to empty, then persists them: pro mode
    /// writes both PanelMode and PanelLayout, while standard mode writes only StdPanelMode. When
    /// memoryStream holds a captured layout, the method reloads it, turns resize and drag off, and
    /// patches pane sizes inside one batched dock update. A failure while patching is logged and
    /// the success message still appears. A failure while loading shows a warning and skips the
    /// success message.
    /// </summary>
    private void DoPanelsReset()
    {
        {
            // withBlock is this form, so members reached through it or directly are the same
            // objects.
            var withBlock = this;
            withBlock.iPanelMode = -1;
            withBlock.sPanelLayout = "";
            if (modCommon.bProPanels)
            {
                modReg.WriteSetting("Options", "PanelMode", withBlock.iPanelMode.ToString());
                modReg.WriteSetting("Options", "PanelLayout", withBlock.sPanelLayout);
            }
            else
            {
                modReg.WriteSetting("Options", "StdPanelMode", withBlock.iPanelMode.ToString());
            }

            // With no captured layout, the registry is already cleared, but nothing is reloaded
            // and no message is shown.
            if (memoryStream is null)
                return;
            try
            {
                // Rewinding lets the same captured stream be reloaded on every reset, whatever
                // position an earlier read left it at.
                memoryStream.Position = 0L;
                // Stays true until the pane sizes are patched; the inner catch and the finally
                // both clear it, so a failure cannot leave it set.
                withBlock.bSuppressPlayerLayout = true;
                withBlock.DockManager.LoadFromBinary(memoryStream);
                bProResize = false;
                bProDrag = false;
                StopDragPoll();
                withBlock.mnuWindowUnlock.Enabled = false;

                withBlock.ApplyResolutionScaling();
                withBlock.DoSetDisplayMode(myDisplayMode, false);

                // Tracks an open BeginUpdate batch. It is cleared right after the normal
                // EndUpdate, so the catch ends a batch only if one is still open, and a later
                // failure in PanelsLock or the census does not end it twice.
                bool dsBatched = false;
                try
                {
                    withBlock.DockManager.BeginUpdate();
                    dsBatched = true;
                    // Base sizes are multiplied by _activeZoomSf and rounded away from zero, e.g.
                    // a zoom of 1.25 gives 310*1.25 = 387.5 → 388 and 226*1.25 = 282.5 → 283. The
                    // checked casts make an overflow throw into the inner catch. The search height
                    // is not zoomed: it is 8 pixels below whichever search control ends lower.
                    int mpw = checked((int)Math.Round(Math.Round(310d * _activeZoomSf, MidpointRounding.AwayFromZero)));
                    int mph = checked((int)Math.Round(Math.Round(226d * _activeZoomSf, MidpointRounding.AwayFromZero)));
                    int smw = checked((int)Math.Round(Math.Round(225d * _activeZoomSf, MidpointRounding.AwayFromZero)));
                    int smh = checked(Math.Max(withBlock.pnlSearchText.Bottom, withBlock.ugSearchOptions.Bottom) + 8);
                    int spw = checked((int)Math.Round(Math.Round(200d * _activeZoomSf, MidpointRounding.AwayFromZero)));

                    // A pane that is absent, or whose MinimumSize is already (0,0) in the reloaded
                    // layout, is skipped, so only panes that carry a minimum get these values.
                    // Players are resized to their new minimum; playlists only get a 10x10
                    // minimum.
                    if (DockManager.ControlPanes[(Control) pnlPlayer] is not null && DockManager.ControlPanes[(Control) pnlPlayer].MinimumSize != new Size(0, 0))
                    {
                        DockManager.ControlPanes[(Control) pnlPlayer].MinimumSize = new Size(mpw, mph);
                        DockManager.ControlPanes[(Control) pnlPlayer].MaximumSize = new Size(0, 0);
                        DockManager.ControlPanes[(Control) pnlPlayer].Size = new Size(mpw, mph);
                    }
                    if (DockManager.ControlPanes[(Control) pnlPlayList1] is not null && DockManager.ControlPanes[(Control) pnlPlayList1].MinimumSize != new Size(0, 0))
                    {
                        DockManager.ControlPanes[(Control) pnlPlayList1].MinimumSize = new Size(10, 10);
                        DockManager.ControlPanes[(Control) pnlPlayList1].MaximumSize = new Size(0, 0);
                    }
                    if (DockManager.ControlPanes[(Control) pnlPlayer2] is not null && DockManager.ControlPanes[(Control) pnlPlayer2].MinimumSize != new Size(0, 0))
                    {
                        DockManager.ControlPanes[(Control) pnlPlayer2].MinimumSize = new Size(mpw, mph);
                        DockManager.ControlPanes[(Control) pnlPlayer2].MaximumSize = new Size(0, 0);
                        DockManager.ControlPanes[(Control) pnlPlayer2].Size = new Size(mpw, mph);
                    }
                    if (DockManager.ControlPanes[(Control) pnlPlayList2] is not null && DockManager.ControlPanes[(Control) pnlPlayList2].MinimumSize != new Size(0, 0))
                    {
                        DockManager.ControlPanes[(Control) pnlPlayList2].MinimumSize = new Size(10, 10);
                        DockManager.ControlPanes[(Control) pnlPlayList2].MaximumSize = new Size(0, 0);
                    }
                    if (DockManager.ControlPanes[(Control) pnlSearch] is not null && DockManager.ControlPanes[(Control) pnlSearch].MinimumSize != new Size(0, 0))
                    {
                        // Search and show panes get a maximum height equal to their minimum, which
                        // fixes their height at smh. The search pane's dock area is also given
                        // that height while it keeps its current width.
                        DockManager.ControlPanes[(Control) pnlSearch].MinimumSize = new Size(smw, smh);
                        DockManager.ControlPanes[(Control) pnlSearch].MaximumSize = new Size(0, smh);
                        if (DockManager.ControlPanes[(Control) pnlSearch].DockAreaPane is not null)
                        {
                            DockManager.ControlPanes[(Control) pnlSearch].DockAreaPane.MinimumSize = new Size(0, smh);
                            DockManager.ControlPanes[(Control) pnlSearch].DockAreaPane.Size = new Size(DockManager.ControlPanes[(Control) pnlSearch].DockAreaPane.Size.Width, smh);
                        }
                    }
                    if (DockManager.ControlPanes[(Control) pnlShow] is not null && DockManager.ControlPanes[(Control) pnlShow].MinimumSize != new Size(0, 0))
                    {
                        DockManager.ControlPanes[(Control) pnlShow].MinimumSize = new Size(spw, smh);
                        DockManager.ControlPanes[(Control) pnlShow].MaximumSize = new Size(0, smh);
                    }

                    // These sizes use Publics.scaleFactor rather than the zoom, with Math.Round's
                    // default rounding to even. For example, a factor of 1.5 gives a logo height
                    // of 67.5 → 68, and a clock height of 37.5 → 38 plus a fixed 30 = 68. The
                    // calendar height is taken as already scaled.
                    int dsLogoH = checked((int)Math.Round(45d * Publics.scaleFactor));
                    int dsNextH = checked((int)Math.Round(80d * Publics.scaleFactor));
                    int dsCalH = _calendarScaledHeight;
                    int dsClkW = checked((int)Math.Round(175d * Publics.scaleFactor));
                    int dsClkH = checked((int)Math.Round(25d * Publics.scaleFactor) + 30);
                    // Logo, fader, fade-pre and clock panes get equal minimum and maximum heights,
                    // fixing their height while their width is kept.
                    if (DockManager.ControlPanes[(Control) pnlLogo] is not null && DockManager.ControlPanes[(Control) pnlLogo].MinimumSize != new Size(0, 0))
                    {
                        DockManager.ControlPanes[(Control) pnlLogo].MinimumSize = new Size(0, dsLogoH);
                        DockManager.ControlPanes[(Control) pnlLogo].MaximumSize = new Size(0, dsLogoH);
                        DockManager.ControlPanes[(Control) pnlLogo].Size = new Size(DockManager.ControlPanes[(Control) pnlLogo].Size.Width, dsLogoH);
                    }
                    if ((DockManager.ControlPanes[(Control) pnlFader] is not null && DockManager.ControlPanes[(Control) pnlFader].MinimumSize != new Size(0, 0)))
                    {
                        DockManager.ControlPanes[(Control) pnlFader].MinimumSize = new Size(0, dsNextH);
                        DockManager.ControlPanes[(Control) pnlFader].MaximumSize = new Size(0, dsNextH);
                        DockManager.ControlPanes[(Control) pnlFader].Size = new Size(DockManager.ControlPanes[(Control) pnlFader].Size.Width, dsNextH);
                    }
                    if ((DockManager.ControlPanes[(Control) pnlFadePre] is not null && DockManager.ControlPanes[(Control) pnlFadePre].MinimumSize != new Size(0, 0)))
                    {
                        DockManager.ControlPanes[(Control) pnlFadePre].MinimumSize = new Size(0, dsNextH);
                        DockManager.ControlPanes[(Control) pnlFadePre].MaximumSize = new Size(0, dsNextH);
                        DockManager.ControlPanes[(Control) pnlFadePre].Size = new Size(DockManager.ControlPanes[(Control) pnlFadePre].Size.Width, dsNextH);
                    }
                    if (DockManager.ControlPanes[(Control) pnlClock] is not null && DockManager.ControlPanes[(Control) pnlClock].MinimumSize != new Size(0, 0))
                    {
                        DockManager.ControlPanes[(Control) pnlClock].MinimumSize = new Size(0, dsClkH);
                        DockManager.ControlPanes[(Control) pnlClock].MaximumSize = new Size(0, dsClkH);
                        DockManager.ControlPanes[(Control) pnlClock].Size = new Size(DockManager.ControlPanes[(Control) pnlClock].Size.Width, dsClkH);
                    }
                    if ((DockManager.ControlPanes[(Control) pnlCalendar] is not null && DockManager.ControlPanes[(Control) pnlCalendar].MinimumSize != new Size(0, 0)))
                    {
                        DockManager.ControlPanes[(Control) pnlCalendar].MinimumSize = new Size(dsClkW, dsCalH);
                        DockManager.ControlPanes[(Control) pnlCalendar].MaximumSize = new Size(0, 0);
                        DockManager.ControlPanes[(Control) pnlCalendar].Size = new Size(dsClkW, dsCalH);
                    }
                    // The requests pane gets a 1x100 minimum and a height request of 9999 instead
                    // of a scaled value, so the space the layout can spare decides its actual
                    // height.
                    if (DockManager.ControlPanes[(Control) pnlRequests] is not null && DockManager.ControlPanes[(Control) pnlRequests].MinimumSize != new Size(0, 0))
                    {
                        DockManager.ControlPanes[(Control) pnlRequests].MinimumSize = new Size(1, 100);
                        DockManager.ControlPanes[(Control) pnlRequests].MaximumSize = new Size(0, 0);
                        DockManager.ControlPanes[(Control) pnlRequests].Size = new Size(DockManager.ControlPanes[(Control) pnlRequests].Size.Width, 9999);
                    }

                    // Suppression is cleared before the two PerformLayout calls, so those layout
                    // passes run with it off; the fill check and the census run last, on the final
                    // sizes.
                    withBlock.DockManager.EndUpdate();
                    dsBatched = false;
                    withBlock.PanelsLock();
                    withBlock.bSuppressPlayerLayout = false;
                    withBlock.pnlPlayer.PerformLayout();
                    withBlock.pnlPlayer2.PerformLayout();
                    withBlock.SchedulePlayerFillCheck();
                    withBlock.DoPanelCensus();
                }
                catch (Exception ex)
                {
                    // Any error from EndUpdate is swallowed here, so the exception that gets
                    // logged is the original patching failure.
                    if (dsBatched)
                    {
                        try
                        {
                            withBlock.DockManager.EndUpdate();
                        }
                        catch
                        {
                        }
                    }

                    withBlock.bSuppressPlayerLayout = false;
                    // Logged only at Info level; because the layout itself loaded, execution goes
                    // on to the success message.
                    AppState.Log("Panels reset: patching the default layout failed: " + ex.Message, AppState.LogLevels.Info);
                }
            }
            catch (Exception ex)
            {
                // A failure in loading, scaling or display mode logs the whole exception and warns
                // the user. The return skips the success message, though the finally still clears
                // the suppression flag.
                AppState.Log("Panels reset failed: " + ex.ToString(), AppState.LogLevels.Err);
                frmFancyMsgBox.ShowMsg("The panels could not be fully reset; the details are in the log.", global::Microsoft.VisualBasic.MsgBoxStyle.Exclamation, "AMPS Panels");
                return;
            }
            finally
            {
                withBlock.bSuppressPlayerLayout = false;
            }

            frmFancyMsgBox.ShowMsg("All panels reset", global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "AMPS Panels");
        }
    }

    /// <summary>
    /// Flips pro resize mode and reapplies locking and publishing; unlike the standard toggle,
    /// nothing is saved here.
    /// </summary>
    private void mnuWinProResize_Click(object sender, EventArgs e)
    {
        if (bProResize)
        {
            bProResize = false;
        }
        else
        {
            bProResize = true;
        }

        PanelsLock();
        PublishPanels(myDisplayMode, false);
    }

    private void mnuWinStdResize_Click(object sender, EventArgs e)
    {
        // Standard-mode resizing: turning it off saves the current
        // arrangement as the standard layout (amps.bin).
        bProResize = !bProResize;
        // Turning resize off marks the standard layout as customised: mode 1, layout "amps", with
        // the mode written to StdPanelMode.
        if (!bProResize)
        {
            iPanelMode = 1;
            sPanelLayout = "amps";
            modReg.WriteSetting("Options", "StdPanelMode", iPanelMode.ToString());
            try
            {
                // SavePanelsBinary already catches write errors and reports them itself. This
                // catch only silences failures outside its try, such as in PublishPanels.
                SavePanelsBinary("amps");
            }
            catch (Exception)
            {
            }
        }

        PanelsLock();
        PublishPanels(myDisplayMode, false);
    }

    private void mnuWinStdReset_Click(object sender, EventArgs e)
    {
        // Back to the standard default and discard the saved standard
        // layout (amps.bin), so the next launch starts there too.
        DoPanelsReset();
        // Written whatever bProPanels is, whereas DoPanelsReset writes this key only in standard
        // mode; the standard file is then deleted and any delete error is ignored.
        modReg.WriteSetting("Options", "StdPanelMode", "-1");
        string std = modCommon.sStdPanelPath + "amps.bin";
        try
        {
            if (System.IO.File.Exists(std))
                System.IO.File.Delete(std);
        }
        catch (Exception)
        {
        }

        frmFancyMsgBox.ShowMsg("All panels reset", global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "AMPS Panels");
    }

    /// <summary>
    /// Decides the product name and the panel mode at startup. It reads the license type, key and
    /// expiry from SongPlayObject; if the expiry cannot be parsed, the error is logged and the
    /// expiry date stays at the current time.
    /// </summary>
    private void PrepareProductType()
    {
        {
            var withBlock = this;
            string sLicenseType = SongPlayObject.get_Registration("LicenseType");
            string sLicenseKey = SongPlayObject.get_Registration("LicenseKey");
            var datTmp = DateTime.Now;
            try
            {
                datTmp = SongPlayObject.ParseLicenceDate(SongPlayObject.get_Registration("Expires").ToString());
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Err);
            }

            // The match on "Trial" is case-sensitive. The trial dialog is modal, and the splash is
            // hidden while it is open, then shown again only if it was visible before and has not
            // been disposed since. Any result other than OK ends the process with exit code 0.
            if (sLicenseType.Contains("Trial"))
            {
                var tForm = new frmTrial();
                tForm.lblExpires.Text = "Your trial key expires on " + datTmp.ToString("D");
                bool wasSplah = false;
                if (modCommon.fSplash is not null && modCommon.fSplash.Visible)
                {
                    wasSplah = true;
                    modCommon.fSplash.Hide();
                }

                tForm.ShowDialog(this);
                if (wasSplah && modCommon.fSplash is not null && !modCommon.fSplash.IsDisposed)
                    modCommon.fSplash.Show();
                if (tForm.DialogResult != DialogResult.OK)
                    Environment.Exit(0);
                // TimeSpan.Days truncates, so an expiry 2.9 days ahead gives 2 and shows "Only 2
                // days left". Counts from 2 to 21 get that warning and exactly 1 gets the last-day
                // message. A count of 0 or less gets no message, as happens when the expiry failed
                // to parse and datTmp stayed at the earlier time.
                var daysLeft = datTmp.Subtract(DateTime.Now);
                int lDays = daysLeft.Days;
                if (lDays < 22 && lDays > 1)
                    frmFancyMsgBox.ShowMsg("Only " + lDays.ToString() + " days left in your software trial.", global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "TRIAL Expiration Warning");
                if (lDays == 1)
                    frmFancyMsgBox.ShowMsg("This is the last day of your software trial.", global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "TRIAL Expiration Warning");
                // If that purchase-activity file exists, the user is offered LaunchSoftReg to
                // fetch the key.
                if (System.IO.File.Exists("C:\\AMPS_47\\PurchaseActivity.txt"))
                {
                    if (frmFancyMsgBox.ShowMsg("It looks like you attempted to purchase a license key, but that key has not yet been downloaded from the license server to this computer.\r\n\r\nDo you want to connect to the license server and download the key now?",
                        global::Microsoft.VisualBasic.MsgBoxStyle.YesNo, "Software License") == global::Microsoft.VisualBasic.MsgBoxResult.Yes)
                    {
                        LaunchSoftReg();
                    }
                }

                // The radio choice on the trial form picks the name; "AMPSpro Trial" contains
                // "pro", which enables pro panels below.
                if (tForm.rbPro.Checked)
                {
                    sProduct = "AMPSpro Trial";
                }
                else
                {
                    sProduct = "AMPS Trial";
                }

                tForm.Dispose();
            }
            else
            {
                // Licensed users get the license type verbatim as the product; the live key is
                // stored only when it contains "pro" or "vmm" in any case.
                sProduct = sLicenseType;
                if (sProduct.ToLower().Contains("pro") | sProduct.ToLower().Contains("vmm"))
                    modCommon.liveKey = sLicenseKey;
            }

            // A /std argument, matched in any case, downgrades a pro product to "AMPS". That name
            // has neither "pro" nor "vmm", so bProPanels ends up false, although liveKey may
            // already be set.
            if (sProduct.ToLower().Contains("pro") | sProduct.ToLower().Contains("vmm"))
            {
                foreach (string arg in Environment.GetCommandLineArgs())
                {
                    var argLower = arg.ToLower();
                    if (argLower == "/std")
                    {
                        sProduct = "AMPS";
                        break;
                    }
                }
            }

            // A non-empty Register/Name in the ini file replaces the registered name.
            string tmpProductUser = SongPlayObject.get_Registration("Name");
            string overrideUser = AppState.iniABCS.GetSetting("Register/Name", "");
            if (!string.IsNullOrEmpty(overrideUser))
                sProductUser = overrideUser;
            else
                sProductUser = tmpProductUser;

            // Pro mode reads PanelMode (default 0) and the saved layout name. Standard mode reads
            // StdPanelMode (default -1); any value of 0 or more fixes the layout to "amps", and
            // otherwise sPanelLayout is left unchanged.
            if (sProduct.ToLower().Contains("pro") | sProduct.ToLower().Contains("vmm"))
            {
                modCommon.bProPanels = true;
                iPanelMode = Conversions.ToInteger(modReg.ReadSetting("Options", "PanelMode", "0"));
                sPanelLayout = modReg.ReadSetting("Options", "PanelLayout", "");
            }
            else
            {
                modCommon.bProPanels = false;
                iPanelMode = Conversions.ToInteger(modReg.ReadSetting("Options", "StdPanelMode", "-1"));
                if (iPanelMode > -1)
                {
                    sPanelLayout = "amps";
                }
            }
        }
    }

    /// <summary>
    /// Drag mode starts or stops the drag poll together with the flag; unlike the resize toggles,
    /// it does not call PanelsLock.
    /// </summary>
    private void mnuWinProDrag_Click(object sender, EventArgs e)
    {
        if (bProDrag)
        {
            bProDrag = false;
            StopDragPoll();
        }
        else
        {
            bProDrag = true;
            StartDragPoll();
        }

        PublishPanels(myDisplayMode, false);
    }

    /// <summary>
    /// Builds the path from the mode's folder, sPanelLayout and ".bin". A missing file shows a
    /// message and falls back to DoPanelsReset, which also clears the stored mode.
    /// </summary>
    private void LoadPanelsBinary()
    {
        string myDir;
        System.IO.FileStream fs = null;
        bool fileExists = false;
        if (modCommon.bProPanels)
        {
            myDir = modCommon.sPanelPath;
        }
        else
        {
            myDir = modCommon.sStdPanelPath;
        }

        myDir = myDir + sPanelLayout + ".bin";
        if (!System.IO.File.Exists(myDir))
        {
            frmFancyMsgBox.ShowMsg("Panel layout not defined" + Constants.vbCrLf + sPanelLayout + Constants.vbCrLf + Constants.vbCrLf + "You must save a layout before you can load it.", global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Panel error");
            DoPanelsReset();
            return;
        }

        try
        {
            DebugLog.Print("Load layout " + myDir);
            // fileExists becomes true only after the open succeeds. A failure to open therefore
            // only reports and sets mode -1, while a failure while loading also renames the file
            // and clears the stored mode.
            fs = new System.IO.FileStream(myDir, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read);
            fileExists = true;
            // Layouts are saved and loaded as XML.
            DockManager.LoadFromXML(fs);
            mnuWindowUnlock.Enabled = true;
        }
        catch (Exception ex)
        {
            AppState.Log(ex, AppState.LogLevels.Err);
            DebugLog.Print("exception:" + ex.Message);
            frmFancyMsgBox.ShowMsg("Load Error" + Constants.vbCrLf + sPanelLayout, global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "AMPS Panels");
            iPanelMode = -1;
            mnuWindowUnlock.Enabled = false;
            if (fileExists)
            {
                try
                {
                    if (fs != null)
                    {
                        // Drop the locking reference first, then rename
                        fs.Close();
                        fs = null;
                    }

                    // An older ".bad" copy is replaced, so only the most recent failed layout is
                    // kept. Nulling fs above stops the finally from closing it a second time.
                    string bad = myDir + ".bad";
                    if (System.IO.File.Exists(bad))
                        System.IO.File.Delete(bad);
                    System.IO.File.Move(myDir, bad);
                }
                catch (Exception logEx)
                {
                    AppState.Log(logEx, AppState.LogLevels.Err);
                }
            }

            if (fileExists)
            {
                // Forget the bad layout — otherwise the next launch tries to load it again and fails the same way.
                try
                {
                    // The key chosen here matches the one that PrepareProductType reads for the
                    // current product mode.
                    modReg.WriteSetting("Options", modCommon.bProPanels ? "PanelMode" : "StdPanelMode", "-1");
                }
                catch (Exception logEx)
                {
                    AppState.Log(logEx, AppState.LogLevels.Err);
                }
            }
        }
        finally
        {
            if (fs is not null)
            {
                fs.Close();
            }
        }
    }

    /// <summary>
    /// In utility mode the method returns at once and saves nothing. Otherwise drag and resize are
    /// switched off and published before writing, so the saved layout is taken with both modes off.
    /// SafeWriteFile receives a callback that writes the XML into its stream.
    /// </summary>
    private void SavePanelsBinary(string myCaption)
    {
        if (modCommon.bUtilityMode)
            return;
        bProDrag = false;
        StopDragPoll();
        bProResize = false;
        PublishPanels(myDisplayMode, false);
        System.IO.FileStream fs = null;
        string myDir;
        if (modCommon.bProPanels)
        {
            myDir = modCommon.sPanelPath;
        }
        else
        {
            myDir = modCommon.sStdPanelPath;
        }

        myDir = myDir + myCaption + ".bin";
        try
        {
            DebugLog.Print("save panels " + myDir);
            // Layouts are saved and loaded as XML.
            FileHelpers.SafeWriteFile(myDir, (System.IO.Stream st) => { DockManager.SaveAsXML(st); }, false);
            // A confirmation appears only for pro layouts with a mode above 0, so the standard
            // save from mnuWinStdResize shows none.
            if (modCommon.bProPanels && iPanelMode > 0)
            {
                frmFancyMsgBox.ShowMsg("Saved layout" + Constants.vbCrLf + myCaption, global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "AMPS Panels");
            }
        }
        catch (Exception ex)
        {
            AppState.Log(ex, AppState.LogLevels.Err);
            frmFancyMsgBox.ShowMsg("Error saving layout" + Constants.vbCrLf + myCaption, global::Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "AMPS Panels");
        }
        finally
        {
            if (fs is not null)
            {
                fs.Close();
            }
        }
    }

    private void mnuWinProShowClock_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlClock], mnuWinProShowClock);
    }

    /// <summary>
    /// The fader and the fade-pre pane switch together, driven by the fader's Closed state, so
    /// fade-pre follows it whatever its own state is.
    /// </summary>
    private void mnuWinProShowFader_Click(object sender, EventArgs e)
    {
        var dPane = DockManager.ControlPanes[(Control) pnlFader];
        if (dPane.Closed)
        {
            dPane.Show();
            DockManager.ControlPanes[(Control) pnlFadePre].Show();
            mnuWinProShowFader.Checked = true;
        }
        else
        {
            dPane.Close();
            DockManager.ControlPanes[(Control) pnlFadePre].Close();
            mnuWinProShowFader.Checked = false;
        }
    }

    private void mnuWinProShowRequests_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlRequests], mnuWinProShowRequests);
    }

    private void mnuWinProShowNotepad_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlNotepad], mnuWinProShowNotepad);
    }

    /// <summary>
    /// Each player switches together with its playlist pane, driven by the player's state, and the
    /// menu check follows the player.
    /// </summary>
    private void mnuWinProShowPlayer1_Click(object sender, EventArgs e)
    {
        var dPane = DockManager.ControlPanes[(Control) pnlPlayer];
        if (dPane.Closed)
        {
            dPane.Show();
            DockManager.ControlPanes[(Control) pnlPlayList1].Show();
            mnuWinProShowPlayer1.Checked = true;
        }
        else
        {
            dPane.Close();
            DockManager.ControlPanes[(Control) pnlPlayList1].Close();
            mnuWinProShowPlayer1.Checked = false;
        }
    }

    private void mnuWinProShowPlayer2_Click(object sender, EventArgs e)
    {
        var dPane = DockManager.ControlPanes[(Control) pnlPlayer2];
        if (dPane.Closed)
        {
            dPane.Show();
            DockManager.ControlPanes[(Control) pnlPlayList2].Show();
            mnuWinProShowPlayer2.Checked = true;
        }
        else
        {
            dPane.Close();
            DockManager.ControlPanes[(Control) pnlPlayList2].Close();
            mnuWinProShowPlayer2.Checked = false;
        }
    }

    private void mnuWinProShowLive_Click(object sender, EventArgs e)
    {
        // Toggles the live pane from its Closed state and keeps the menu check in step.
        var dPane = DockManager.ControlPanes[(Control) pnlAudioBoxLive];
        if (dPane.Closed)
        {
            dPane.Show();
            DockManager.ControlPanes[(Control) pnlAudioBoxLive].Show();
            mnuWinProShowLive.Checked = true;
        }
        else
        {
            dPane.Close();
            DockManager.ControlPanes[(Control) pnlAudioBoxLive].Close();
            mnuWinProShowLive.Checked = false;
        }
    }

    private void mnuWinProShowHistory0_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlHistory0], mnuWinProShowHistory0);
    }

    private void mnuWinProShowLogo_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlDJLogo], mnuWinProShowLogo);
    }

    private void mnuWinProShowLiveNotes_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlLiveNotes], mnuWinProShowLiveNotes);
    }

    private void mnuWinProShowLiveLyrics_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlLiveLyrics], mnuWinProShowLiveLyrics);
    }

    /// <summary>
    /// Shows a closed pane or closes an open one, and sets the menu item's check to match the new
    /// state.
    /// </summary>
    private void DoPanelToggle(DockableControlPane panel, ToolStripMenuItem m)
    {
        if (panel.Closed)
        {
            panel.Show();
            m.Checked = true;
        }
        else
        {
            panel.Close();
            m.Checked = false;
        }
    }

    /// <summary>
    /// Each spacer pane has its own menu item and toggles independently through DoPanelToggle.
    /// </summary>
    private void mnuWinProShowSpacer1_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlSpacer1], mnuWinProShowSpacer1);
    }

    private void mnuWinProShowSpacer2_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlSpacer2], mnuWinProShowSpacer2);
    }

    private void mnuWinProShowSpacer3_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlSpacer3], mnuWinProShowSpacer3);
    }

    private void mnuWinProShowSpacer4_Click(object sender, EventArgs e)
    {
        DoPanelToggle(DockManager.ControlPanes[(Control) pnlSpacer4], mnuWinProShowSpacer4);
    }

    private void mnuProWinShow_DropDownOpened(object sender, EventArgs e)
    {
        // In pro mode, an unset mode becomes 0 (pro, not customised) in memory only, without being
        // written to the registry, before the census runs for the menu.
        if (modCommon.bProPanels && iPanelMode == -1)
        {
            {
                var withBlock = this;
                withBlock.iPanelMode = 0;
                DebugLog.Print("set to pro mode, uncustomized");
            }
        }

        DoPanelCensus();
    }

    private void PlayProgressBar1_Load(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// Each mode button for player 2 passes one PlayModeEnum value to LockPlayer2Mode.
    /// </summary>
    private void btnModeAuto2_Click(object sender, EventArgs e)
    {
        LockPlayer2Mode(PlayModeEnum.AutoPlay);
    }

    private void btnModePlay2_Click(object sender, EventArgs e)
    {
        LockPlayer2Mode(PlayModeEnum.PlayStop);
    }

    private void btnModeLoop2_Click(object sender, EventArgs e)
    {
        LockPlayer2Mode(PlayModeEnum.PlayLoop);
    }
}

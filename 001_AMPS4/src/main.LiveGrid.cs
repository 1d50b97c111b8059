using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using VB = Microsoft.VisualBasic;
using TenTec.Windows.iGridLib.Filtering;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmMain
    {
        /// <summary>
        /// The setter moves the FilterBoxClosed handler from the old manager to the new one, so the
        /// event never stays wired to a replaced manager.
        /// </summary>
        private iGAutoFilterManager liveGridFilterManager
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            get
            {
                return _liveGridFilterManager;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_liveGridFilterManager != null)
                    _liveGridFilterManager.FilterBoxClosed -= liveGridFilterManager_FilterBoxClosed;
                _liveGridFilterManager = value;
                if (_liveGridFilterManager != null)
                    _liveGridFilterManager.FilterBoxClosed += liveGridFilterManager_FilterBoxClosed;
            }
        }

        /// <summary>
        /// Builds the live-events columns. The hidden rowID, JSON, maker and status columns hold
        /// data for code use only. The Color strip is 5 pixels wide and is the only column left
        /// fixed in size.
        /// </summary>
        private void SetupLiveGrid()
        {
            txtLivePayload.Visible = false;

            var fgmgr = new TenTec.Windows.iGridLib.Filtering.iGAutoFilterManager();
            liveGridFilterManager = fgmgr;
            fgmgr.Grid = iGridLive;

            var cols = iGridLive.Cols;
            var col = cols.Add();
            col.Key = "Color";
            col.Text = "";
            col.AllowSizing = false;
            col.AllowMoving = false;
            col.SortType = iGSortType.None;
            col.Width = 5;
            col.IncludeInSelect = false;

            cols.Add("rowID", "rowID");
            cols.Add("JSON", "JSON");
            cols.Add("name", "Name");
            cols.Add("nameHebrew", "שם");
            cols.Add("Type", "Type");
            cols.Add("TypeHebrew", "סוג");

            iGridLive.Cols["Type"].Width = 80;
            iGridLive.Cols["TypeHebrew"].Width = 80;

            cols.Add("maker", "maker");
            cols.Add("makerHebrew", "makerHebrew");

            cols.Add("Time", "Time");
            cols.Add("status", "status");

            var coInfo = cols.Add();
            coInfo.Key = "info";
            coInfo.Text = "";
            // The info column is 20 pixels wide and cannot be resized.
            coInfo.Width = 20;
            coInfo.AllowSizing = false;

            cols["maker"].Visible = false;
            cols["makerHebrew"].Visible = false;
            cols["rowID"].Visible = false;
            cols["JSON"].Visible = false;
            cols["status"].Visible = false;

            cols["name"].Width = 150;
            cols["nameHebrew"].Width = 150;
            iGridLive.RowMode = true;

            foreach (iGCol col1 in iGridLive.Cols)
            {
                col1.SortType = iGSortType.None;
                if (col1.Key != "Color")
                    col1.AllowSizing = true;
            }
        }

        private void ApplyBlueTheme()
        {
            // Apply a base font to the form and its controls at load time.
            // Individual controls can still override it later.
            var baseFont = new Font("Segoe UI", 9.75f);
            this.Font = baseFont;
            ApplyThemeToControls(this.Controls, baseFont);

            // Apply FX fonts last so nothing above overrides them.
            ApplyFxFonts();
        }

        public void ApplyFxFonts()
        {
            // The FX bank and track fonts come from the Fonts settings and
            // default to Segoe UI. When name and size are unchanged the existing
            // font instance is reused instead of creating a new one.
            string bankName = modReg.ReadSetting("Fonts", "FontFxBankName", "Segoe UI");
            // Val reads the leading number and gives 0 for text that is not a number; 0 or a
            // negative size falls back to 8 points (9 for the track font below).
            float  bankSize = (float)VB.Conversion.Val(modReg.ReadSetting("Fonts", "FontFxBankSize", "8"));
            if (bankSize <= 0) bankSize = 8f;
            var newBank = SameFont(_fxBankFont, bankName, bankSize)
                          ? _fxBankFont
                          : new Font(bankName, bankSize, FontStyle.Regular);

            string trackName = modReg.ReadSetting("Fonts", "FontFxTrackName", "Segoe UI");
            float  trackSize = (float)VB.Conversion.Val(modReg.ReadSetting("Fonts", "FontFxTrackSize", "9"));
            if (trackSize <= 0) trackSize = 9f;
            var newTrack = SameFont(_fxTrackFont, trackName, trackSize)
                           ? _fxTrackFont
                           : new Font(trackName, trackSize, FontStyle.Regular);

            // Both fonts are stored before the controls get them, so the next call can compare
            // against them and reuse them.
            _fxBankFont  = newBank;
            _fxTrackFont = newTrack;

            // The FX bank label uses the bank font.
            if (lblFxBank != null) lblFxBank.Font = newBank;

            // Each FX media object on the canvas gets the track font and uses
            // the bank font for its time display.
            if (pnlMiniFxCanvas != null)
            {
                foreach (Control c in pnlMiniFxCanvas.Controls)
                {
                    if (c is MiniFxMediaObject.MiniFxMediaObject fx)
                    {
                        fx.TrackFont = newTrack;
                        fx.TimeFont  = newBank;
                    }
                }
            }
        }

        // True when the font has the same name (case-insensitive), size and a
        // regular style; a null font never matches.
        private static bool SameFont(Font f, string name, float size)
        {
            return f != null
                   && string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase)
                   && Math.Abs(f.Size - size) < 0.01f
                   && f.Style == FontStyle.Regular;
        }

        private void ApplyThemeToControls(Control.ControlCollection parentControls, Font baseFont)
        {
            foreach (Control ctrl in parentControls)
            {
                // Skip iGrid controls entirely - they manage their own fonts
                if (ctrl is TenTec.Windows.iGridLib.iGrid)
                    continue;

                // Skip Infragistics controls - they manage their own themes
                if (ctrl.GetType().Namespace != null && ctrl.GetType().Namespace.StartsWith("Infragistics"))
                    continue;

                // Skip the FX media objects and the FX bank label; ApplyFxFonts
                // owns their fonts.
                if (ctrl is MiniFxMediaObject.MiniFxMediaObject || ctrl.Name == "lblFxBank")
                    continue;

                // Apply the base font.
                try
                {
                    // Font errors on a single control are ignored so the rest of the tree still
                    // gets themed.
                    ctrl.Font = baseFont;
                }
                catch (Exception ex)
                {
                }

                // Modern light theme styling
                if (ctrl is TextBox || ctrl is RichTextBox || ctrl is ComboBox)
                {
                    ctrl.BackColor = Color.White;
                    ctrl.ForeColor = Color.Black;
                }
                else if (ctrl is Button btn)
                {
                    btn.FlatStyle = FlatStyle.Flat;
                    btn.FlatAppearance.BorderSize = 0;
                    btn.BackColor = Color.WhiteSmoke;
                    btn.ForeColor = Color.Black;
                }
                else if (ctrl is Label || ctrl is CheckBox || ctrl is RadioButton)
                {
                    ctrl.ForeColor = Color.Black;
                }

                // Recurse into child containers
                if (ctrl.HasChildren)
                    ApplyThemeToControls(ctrl.Controls, baseFont);
            }
        }

        /// <summary>
        /// Re-applies the manual scaling to the player button rows, the calendar,
        /// search and fader panels. Does nothing until a scale factor has been set
        /// (_activeManualSf == 0).
        /// </summary>
        public void ReapplyComponentScaling()
        {
            if (_activeManualSf == 0) return;
            // Each player row is scaled by the factor matching its own panel width.
            double sfP1 = _activeManualSf;
            // 310 is the unscaled player width; for example, a 465-pixel panel gives a factor of
            // 1.5.
            if (pnlPlayer != null && pnlPlayer.Width > 0)
                sfP1 = pnlPlayer.Width / 310d;
            ScaleButtonPanel(panelButtons, btnBack, btnPlay, btnPause, btnStop, btnNext,
                             lblTrackName, PlayProgressBar1, sfP1);

            double sfP2 = _activeManualSf;
            if (pnlPlayer2 != null && pnlPlayer2.Width > 0)
                sfP2 = pnlPlayer2.Width / 310d;
            ScaleButtonPanel(panelButtons2, btnBack2, btnPlay2, btnPause2, btnStop2, btnNext2,
                             lblTrackName2, PlayProgressBar2, sfP2);

            ScaleCalendarPanel(_activeManualSf);
            ScaleSearchPanel(_activeManualSf);
            // The fader panels scale by the system factor, not the manual one.
            ScaleFaderPanels(Publics.scaleFactor);
        }

        /// <summary>
        /// Runs once per form; the flag blocks a second pass. The working area is scaled by the
        /// system factor before the tier tests.
        /// </summary>
        public void ApplyResolutionScaling()
        {
            if (_bResolutionScaled) return;
            _bResolutionScaled = true;

            var workArea = Screen.PrimaryScreen.WorkingArea;
            double pw = workArea.Width  * Publics.scaleFactor;
            double ph = workArea.Height * Publics.scaleFactor;

            // Target scale factor based on physical screen dimensions (modest steps in pixel tier breaks)
            double targetSf;
            // For example, a 2560x1400 work area at system factor 1 passes the 1.50 tier (2560 >
            // 2100 and 1400 > 1200).
            if (pw > 3000 && ph > 1800) targetSf = 2.00;
            else if (pw > 2600 && ph > 1500) targetSf = 1.75;
            else if (pw > 2100 && ph > 1200) targetSf = 1.50;
            else if (pw > 1200 && ph >= 1000) targetSf = 1.00;
            else targetSf = 0.80;

            // The zoom levels step in 25% increments; pick the tier nearest to the
            // residual factor left after the system scaling.
            double remainingFactor = targetSf / Publics.scaleFactor;
            _activeManualSf  = remainingFactor;
            _baseTargetSf    = targetSf;

            double tierSf;
            if (remainingFactor >= 2.375) {
                player1.ZoomLevel = AmpsZoom.Zoom250; player2.ZoomLevel = AmpsZoom.Zoom250;
                tierSf = 2.5;
            } else if (remainingFactor >= 2.125) {
                player1.ZoomLevel = AmpsZoom.Zoom225; player2.ZoomLevel = AmpsZoom.Zoom225;
                tierSf = 2.25;
            } else if (remainingFactor >= 1.875) {
                player1.ZoomLevel = AmpsZoom.Zoom200; player2.ZoomLevel = AmpsZoom.Zoom200;
                tierSf = 2.0;
            } else if (remainingFactor >= 1.625) {
                player1.ZoomLevel = AmpsZoom.Zoom175; player2.ZoomLevel = AmpsZoom.Zoom175;
                tierSf = 1.75;
            } else if (remainingFactor >= 1.375) {
                player1.ZoomLevel = AmpsZoom.Zoom150; player2.ZoomLevel = AmpsZoom.Zoom150;
                tierSf = 1.5;
            } else if (remainingFactor >= 1.125) {
                player1.ZoomLevel = AmpsZoom.Zoom125; player2.ZoomLevel = AmpsZoom.Zoom125;
                tierSf = 1.25;
            } else if (remainingFactor >= 0.9) {
                player1.ZoomLevel = AmpsZoom.Zoom100; player2.ZoomLevel = AmpsZoom.Zoom100;
                tierSf = 1.0;
            } else {
                player1.ZoomLevel = AmpsZoom.Zoom80; player2.ZoomLevel = AmpsZoom.Zoom80;
                tierSf = 0.8;
            }
            _activeZoomSf = tierSf;

            player1.ApplyZoom(); player2.ApplyZoom();

            // The player panel is 310x226 at 100%; at tier 1.25 it becomes 388x283, with halves
            // rounded away from zero.
            int playerW = (int)Math.Round(Math.Round(310d * tierSf, MidpointRounding.AwayFromZero));
            int playerH = (int)Math.Round(Math.Round(226d * tierSf, MidpointRounding.AwayFromZero));

            pnlPlayer.Size = new Size(playerW, playerH);
            // The dock pane is resized only when it already has a minimum size. Its minimum
            // becomes the new player size, and a maximum of 0,0 means no upper limit.
            if (DockManager.ControlPanes[pnlPlayer] != null &&
                DockManager.ControlPanes[pnlPlayer].MinimumSize != new Size(0, 0)) {
                pnlPlayer.MinimumSize = new Size(1, 1);
                DockManager.ControlPanes[pnlPlayer].MinimumSize = new Size(playerW, playerH);
                DockManager.ControlPanes[pnlPlayer].MaximumSize = new Size(0, 0);
                DockManager.ControlPanes[pnlPlayer].Size        = new Size(playerW, playerH);
            }

            pnlPlayer2.Size = new Size(playerW, playerH);
            if (DockManager.ControlPanes[pnlPlayer2] != null &&
                DockManager.ControlPanes[pnlPlayer2].MinimumSize != new Size(0, 0)) {
                pnlPlayer2.MinimumSize = new Size(1, 1);
                DockManager.ControlPanes[pnlPlayer2].MinimumSize = new Size(playerW, playerH);
                DockManager.ControlPanes[pnlPlayer2].MaximumSize = new Size(0, 0);
                DockManager.ControlPanes[pnlPlayer2].Size        = new Size(playerW, playerH);
            }

            ReapplyComponentScaling();
        }

        // Updates the splash status line; does nothing once the splash has
        // been closed.
        private void SplashStatus(string text)
        {
            try
            {
                // Errors are ignored so a failing splash never stops startup.
                if (modCommon.fSplash != null && modCommon.fSplash.Visible)
                {
                    modCommon.fSplash.UpdateStatus(text);
                    modCommon.fSplash.Refresh();
                }
            }
            catch { }
        }
    }
}

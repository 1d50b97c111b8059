/*
 * Themes the main player form, and the audio form whenever modCommon.fAudio is set, from a skin
 * folder of small PNG files, and writes the current look back out in the same folder layout.
 * CacheDefaultSkin records the stock colors, images, image-list entries and button settings into
 * DefaultValues once, and ResetToDefaultSkin puts them back. ApplySkinToPlayerCore resets first,
 * so each skin starts from the stock look, but only after CacheDefaultSkin has run. Color files
 * load into the shared cTemp field and image files into the shared bmpTemp field, so each caller
 * reads that field right after the loader returns true. ApplySkinToPlayer wraps the whole pass and
 * falls back to the stock look on any exception, while ExportSkin writes files under the same
 * names the loader reads.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using SharpLibrary.WinControls;

namespace AMPS4
{

    /// <summary>
    /// Applies directory skins to the player: every color is read from the first
    /// pixel of a small PNG file, panel, button and slider images are loaded
    /// without locking the files. The stock look is cached once so that each
    /// skin starts from the defaults, and the current look can be exported back
    /// to a skin folder.
    /// </summary>
    internal static class modSkins
    {
        /// <summary>
        /// Holds the bitmap from the last successful GetBmpFromFile. The next call replaces it, so
        /// callers copy it into controls right after a true result. When a call returns false, it
        /// keeps the earlier value.
        /// </summary>
        private static Bitmap bmpTemp;
        /// <summary>
        /// Holds the pixel color from the last successful GetColorFromFile. The next call
        /// overwrites it, so each section of ApplySkinToPlayerCore reads it directly after the call
        /// that filled it.
        /// </summary>
        private static Color cTemp;
        /// <summary>
        /// Folder name of the skin being applied. ApplySkinToPlayerCore sets it only after the
        /// folder has been found. DoSetButtonGraphics and DoSetButtonFace build their paths from
        /// it, so they must run after that assignment.
        /// </summary>
        private static string strSkin;
        /// <summary>
        /// Root folder of all skins. A skin lives in strPath plus a backslash plus its name.
        /// ExportSkin writes under the same root, so an exported skin can be applied again by that
        /// name.
        /// </summary>
        internal static string strPath = @"C:\AMPS\custom\4800\skins";
        /// <summary>
        /// Stock-look snapshot keyed as "&lt;control&gt;_&lt;property&gt;" or
        /// "&lt;list&gt;_img&lt;n&gt;". Values are boxed Colors, enums and bools, plus references
        /// to the Image objects the controls held. A non-empty dictionary is what
        /// ResetToDefaultSkin and CacheDefaultSkin test to decide that the snapshot exists.
        /// </summary>
        private static Dictionary<string, object> DefaultValues = new Dictionary<string, object>();

        /// <summary>Maps the button style setting to an Infragistics button style.</summary>
        public static UIElementButtonStyle StyleButtons(int iStyle)
        {
            UIElementButtonStyle style;
            // Codes 2 to 8 each pick one style. Any other value, including 0, 1 and negatives,
            // falls to WindowsVistaButton. For example, iStyle 5 returns ScenicRibbonButton and
            // iStyle 9 returns WindowsVistaButton.
            switch (iStyle)
            {
                case 2:
                    style = UIElementButtonStyle.Office2007ScrollbarButton;
                    break;
                case 3:
                    style = UIElementButtonStyle.Office2007RibbonButton;
                    break;
                case 4:
                    style = UIElementButtonStyle.OfficeXPToolbarButton;
                    break;
                case 5:
                    style = UIElementButtonStyle.ScenicRibbonButton;
                    break;
                case 6:
                    style = UIElementButtonStyle.ButtonSoft;
                    break;
                case 7:
                    style = UIElementButtonStyle.Office2003ToolbarButton;
                    break;
                case 8:
                    style = UIElementButtonStyle.Button3D;
                    break;
                default:
                    style = UIElementButtonStyle.WindowsVistaButton;
                    break;
            }
            return style;
        }

        /// <summary>
        /// Applies the named directory skin. When it fails, the default skin is
        /// restored and false is returned.
        /// </summary>
        public static bool ApplySkinToPlayer(string sSkinName)
        {
            try
            {
                // The core pass writes straight into live controls. If it throws halfway, some
                // controls already hold skin values and others still hold stock ones, which is why
                // the catch below resets everything rather than leaving a mixed look.
                ApplySkinToPlayerCore(sSkinName);
                Publics.fMain.SyncIntroButtonStyle();
                // True is also returned when the named folder does not exist, because
                // ApplySkinToPlayerCore then returns quietly and the stock look stays in place.
                return true;
            }
            catch (Exception ex)
            {
                // The message carries the skin name and the full exception text, so the failing
                // file can be traced from the log.
                AppState.Log("Skin '" + sSkinName + "' could not be applied; using the default skin: " + ex.ToString(), AppState.LogLevels.Important);
                // Recovery has its own try so that a failure while restoring is only logged. The
                // method still returns false rather than throwing to the caller.
                try
                {
                    // ResetToDefaultSkin undoes whatever part of the skin got applied. Mode colors
                    // and the intro button style are then refreshed to match the stock look.
                    ResetToDefaultSkin();
                    Publics.fMain.DoRefreshModeColors();
                    Publics.fMain.SyncIntroButtonStyle();
                }
                catch (Exception ex2) { AppState.Log(ex2, AppState.LogLevels.Important); }
                return false;
            }
        }

        /// <summary>
        /// Reads the skin folder section by section in a fixed order: colors first, then panel
        /// images, clock, buttons, sliders and fader. Any section whose files are absent leaves the
        /// values that the reset at the top restored.
        /// </summary>
        private static void ApplySkinToPlayerCore(string sSkinName)
        {
            // Resetting first clears whatever the previous skin set. For example, if the last skin
            // had a clock_text.png and this one does not, lblTime goes back to its stock color
            // instead of keeping the old skin's color.
            ResetToDefaultSkin();
            // A null or empty name means the stock look. This is the only path in this method that
            // calls DoRefreshModeColors.
            if (string.IsNullOrEmpty(sSkinName))
            {
                Publics.fMain.DoRefreshModeColors();
                return;
            }
            // A missing folder is not an error: the stock look from the reset stays, strSkin keeps
            // its previous value, and the caller still sees success.
            if (!Directory.Exists(strPath + @"\" + sSkinName))
                return;
            // Must be set before any path below is built, because the button helpers read strSkin
            // rather than taking the name as a parameter.
            strSkin = sSkinName;

            // These three locals are reused by every section below. Each section sets cFore and
            // cBack afresh before using them, and cBase is read later for all panel backgrounds.
            Color cFore = default(Color);
            Color cBack = default(Color);
            Color cBase = default(Color);
            frmMain f = Publics.fMain;

            // Base background.
            string sPath = strPath + @"\" + strSkin + @"\base_back.png";
            // If base_back.png is missing or unreadable, cBase stays default(Color), which is
            // Color.Empty. The panel section further down assigns that value as it is.
            if (GetColorFromFile(sPath))
                cBase = cTemp;

            // Progress bars.
            sPath = strPath + @"\" + strSkin + @"\progress0.png";
            // Progress colors change only when their file reads. Otherwise they keep the stock
            // value from the reset. cTemp is used inside the branch because the next
            // GetColorFromFile call overwrites it.
            if (GetColorFromFile(sPath))
            {
                f.PlayProgressBar1.BackColor = cTemp;
                f.PlayProgressBar2.BackColor = cTemp;
                // The audio form is optional, so each use of modCommon.fAudio in this method is
                // guarded by its own null check.
                if (modCommon.fAudio != null)
                    modCommon.fAudio.PlayProgressBar1.BackColor = cTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\progress1.png";
            if (GetColorFromFile(sPath))
            {
                f.PlayProgressBar1.ProgressBarColor = cTemp;
                f.PlayProgressBar2.ProgressBarColor = cTemp;
                if (modCommon.fAudio != null)
                    modCommon.fAudio.PlayProgressBar1.ProgressBarColor = cTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\progress2.png";
            if (GetColorFromFile(sPath))
            {
                f.PlayProgressBar1.ProgressBarColor2 = cTemp;
                f.PlayProgressBar2.ProgressBarColor2 = cTemp;
                if (modCommon.fAudio != null)
                    modCommon.fAudio.PlayProgressBar1.ProgressBarColor2 = cTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\progress3.png";
            if (GetColorFromFile(sPath))
            {
                f.PlayProgressBar1.ProgressBarText = cTemp;
                f.PlayProgressBar2.ProgressBarText = cTemp;
                if (modCommon.fAudio != null)
                    modCommon.fAudio.PlayProgressBar1.ProgressBarText = cTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\progress4.png";
            if (GetColorFromFile(sPath))
            {
                f.PlayProgressBar1.ProgressBarText2 = cTemp;
                f.PlayProgressBar2.ProgressBarText2 = cTemp;
                if (modCommon.fAudio != null)
                    modCommon.fAudio.PlayProgressBar1.ProgressBarText2 = cTemp;
            }

            // Clock text.
            sPath = strPath + @"\" + strSkin + @"\clock_text.png";
            if (GetColorFromFile(sPath))
                f.lblTime.ForeColor = cTemp;

            // Track titles.
            sPath = strPath + @"\" + strSkin + @"\title_text.png";
            // Unlike the progress colors, the title, LED, text, library and request sections fall
            // back to fixed colors rather than the stock ones. For example, a skin without
            // title_text.png and title_back.png gives all four title labels Yellow text on Black.
            cFore = GetColorFromFile(sPath) ? cTemp : Color.Yellow;
            sPath = strPath + @"\" + strSkin + @"\title_back.png";
            cBack = GetColorFromFile(sPath) ? cTemp : Color.Black;
            f.lblTrackName.ForeColor = cFore;
            f.lblTrackName.BackColor = cBack;
            f.lblTrackName2.ForeColor = cFore;
            f.lblTrackName2.BackColor = cBack;
            f.lblLiveLyricsTitle.ForeColor = cFore;
            f.lblLiveLyricsTitle.BackColor = cBack;
            f.lblLiveNotes.ForeColor = cFore;
            f.lblLiveNotes.BackColor = cBack;

            // LED displays.
            sPath = strPath + @"\" + strSkin + @"\led_text.png";
            // A missing led_text.png gives the fixed RGB (255, 255, 128), and a missing
            // led_back.png gives Black. Both apply to every LED label below.
            cFore = GetColorFromFile(sPath) ? cTemp : Color.FromArgb(255, 255, 128);
            sPath = strPath + @"\" + strSkin + @"\led_back.png";
            cBack = GetColorFromFile(sPath) ? cTemp : Color.Black;
            f.lblVolumeStatus.ForeColor = cFore;
            f.lblSpeedStatus.ForeColor = cFore;
            f.lblPitchStatus.ForeColor = cFore;
            f.lblPitchBStatus.ForeColor = cFore;
            f.lblPitchTStatus.ForeColor = cFore;
            f.lblVolumeStatus2.ForeColor = cFore;
            f.lblSpeedStatus2.ForeColor = cFore;
            f.lblPitchStatus2.ForeColor = cFore;
            f.lblPitchBStatus2.ForeColor = cFore;
            f.lblPitchTStatus2.ForeColor = cFore;
            // The audio form's three status labels take only the LED text color; their backgrounds
            // are not skinned.
            if (modCommon.fAudio != null)
            {
                modCommon.fAudio.lblVolumeStatus.ForeColor = cFore;
                modCommon.fAudio.lblPitchStatus.ForeColor = cFore;
                modCommon.fAudio.lblSpeedStatus.ForeColor = cFore;
            }
            // Only the two playlist-end labels and lblLED take both colors. The status labels
            // above take only the foreground.
            f.lblPlayList1Ends.ForeColor = cFore;
            f.lblPlayList2Ends.ForeColor = cFore;
            f.lblLED.ForeColor = cFore;
            f.lblPlayList1Ends.BackColor = cBack;
            f.lblPlayList2Ends.BackColor = cBack;
            f.lblLED.BackColor = cBack;

            // General text.
            sPath = strPath + @"\" + strSkin + @"\text.png";
            // text.png sets only foreground colors; a missing file makes them all Black.
            cFore = GetColorFromFile(sPath) ? cTemp : Color.Black;
            f.chkSearchShow.ForeColor = cFore;
            f.chkSubCats.ForeColor = cFore;
            f.lblFxBank.ForeColor = cFore;
            f.lblPlayList1Footer.ForeColor = cFore;
            f.lblPlayList1TrackCount.ForeColor = cFore;
            f.lblPlayList2Footer.ForeColor = cFore;
            f.lblPlayList2TrackCount.ForeColor = cFore;

            // Library, playlists and history.
            sPath = strPath + @"\" + strSkin + @"\library_text.png";
            // One text/back pair covers the library grid, both playlists, all three history grids,
            // the library caption and the calendar text box. With neither file present, they all
            // become Black on White.
            cFore = GetColorFromFile(sPath) ? cTemp : Color.Black;
            sPath = strPath + @"\" + strSkin + @"\library_back.png";
            cBack = GetColorFromFile(sPath) ? cTemp : Color.White;
            f.lblLibraryText.ForeColor = cFore;
            f.lblLibraryText.BackColor = cBack;
            f.iGridLibrary.ForeColor = cFore;
            f.iGridLibrary.BackColor = cBack;
            f.iGridPlayList1.ForeColor = cFore;
            f.iGridPlayList1.BackColor = cBack;
            f.iGridPlayList2.ForeColor = cFore;
            f.iGridPlayList2.BackColor = cBack;
            f.iGridHistoryList1.ForeColor = cFore;
            f.iGridHistoryList1.BackColor = cBack;
            f.iGridHistoryList2.ForeColor = cFore;
            f.iGridHistoryList2.BackColor = cBack;
            f.iGridHistoryAll.ForeColor = cFore;
            f.iGridHistoryAll.BackColor = cBack;
            f.txtCalendarInfo.ForeColor = cFore;
            f.txtCalendarInfo.BackColor = cBack;

            // Request list.
            sPath = strPath + @"\" + strSkin + @"\request_text.png";
            cFore = GetColorFromFile(sPath) ? cTemp : Color.Black;
            sPath = strPath + @"\" + strSkin + @"\request_back.png";
            cBack = GetColorFromFile(sPath) ? cTemp : Color.White;
            f.iGridRequestList1.ForeColor = cFore;
            f.iGridRequestList1.BackColor = cBack;

            // Panels take the base background color.
            cBack = cBase;
            f.player1.BackColor = cBack;
            f.pnlPlayer.BackColor = cBack;
            f.pnlPlayer2.BackColor = cBack;
            f.pnlLogo.BackColor = cBack;
            f.pnlLibraryData.BackColor = cBack;
            f.pnlSpacer0.BackColor = cBack;
            f.pnlSpacer1.BackColor = cBack;
            f.pnlSpacer2.BackColor = cBack;
            f.pnlSpacer3.BackColor = cBack;
            f.pnlSpacer4.BackColor = cBack;
            f.pnlLogo.BackColor = cBack;
            f.pnlClock.BackColor = cBack;
            f.pnlClockFace.BackColor = cBack;
            f.pnlCalendar.BackColor = cBack;
            f.pnlFadePre.BackColor = cBack;
            f.pnlFader.BackColor = cBack;
            f.pnlPlayList1C.BackColor = cBack;
            f.pnlPlayList2C.BackColor = cBack;
            f.pnlRequestC.BackColor = cBack;
            f.pnlPlayList1Info.BackColor = cBack;
            f.pnlPlayList2Info.BackColor = cBack;
            f.pnlSearch.BackColor = cBack;
            f.pnlShow.BackColor = cBack;
            f.panelLibraryGrid.BackColor = cBack;
            // Grid borders and both tab header areas also take the base color, so changing
            // base_back.png recolors them along with the panels.
            f.iGridPlayList1.BorderColor = cBack;
            f.iGridPlayList2.BorderColor = cBack;
            f.iGridHistoryAll.BorderColor = cBack;
            f.iGridHistoryList1.BorderColor = cBack;
            f.iGridHistoryList2.BorderColor = cBack;
            f.uTabsTop.TabHeaderAreaAppearance.BackColor = cBack;
            f.uTabsBtm.TabHeaderAreaAppearance.BackColor = cBack;
            f.pnlDJLogo.BackColor = cBack;
            f.pbDJLogo.BackColor = cBack;
            f.pnlNotepad.BackColor = cBack;
            f.pnlAudioBoxLive.BackColor = cBack;
            f.pnlLiveHeader.BackColor = cBack;
            f.pnlLiveTop.BackColor = cBack;
            f.picCloudPublish.BackColor = cBack;
            f.picCloudSubscribe.BackColor = cBack;
            f.picLive.BackColor = cBack;
            f.picLiveDark.BackColor = cBack;
            f.pnlLiveLyrics.BackColor = cBack;
            f.pnlLiveNotes.BackColor = cBack;
            f.PlayListContainer1.Panel1.BackColor = cBack;
            f.PlayListContainer2.Panel1.BackColor = cBack;
            if (modCommon.fAudio != null)
                modCommon.fAudio.panelPlayControls.BackColor = cBack;

            // Panel images.
            sPath = strPath + @"\" + strSkin + @"\panel_player1.png";
            modCommon.SetBmpFromFile(sPath, Publics.fMain.player1);
            sPath = strPath + @"\" + strSkin + @"\panel_player2.png";
            modCommon.SetBmpFromFile(sPath, Publics.fMain.player2);
            // The same panel_buttons.png is applied to both button panels.
            sPath = strPath + @"\" + strSkin + @"\panel_buttons.png";
            modCommon.SetBmpFromFile(sPath, Publics.fMain.panelButtons);
            modCommon.SetBmpFromFile(sPath, Publics.fMain.panelButtons2);
            sPath = strPath + @"\" + strSkin + @"\panel_preview.png";
            // The preview panel exists only on the audio form, so its image is set only when that
            // form is open.
            if (modCommon.fAudio != null)
                modCommon.SetBmpFromFile(sPath, modCommon.fAudio.PanelPlayer);
            sPath = strPath + @"\" + strSkin + @"\panel_fader.png";
            modCommon.SetBmpFromFile(sPath, Publics.fMain.pnlFader);
            sPath = strPath + @"\" + strSkin + @"\panel_fadepre.png";
            modCommon.SetBmpFromFile(sPath, Publics.fMain.pnlFadePre);

            // Clock face: the previous skin's image is released unless it is the stock one.
            sPath = strPath + @"\" + strSkin + @"\panel_clock.png";
            // The clock image is replaced only when the file exists. After ResetToDefaultSkin has
            // run, RawClockImage normally already is the stock image, and the reference comparison
            // keeps that shared object from being disposed. With no snapshot the stock reference
            // is null, so any current image is disposed.
            if (File.Exists(sPath))
            {
                Image oDefaultClock = (Image)GetCache("pnlClockFace_BgImage", null);
                if (Publics.fMain.RawClockImage != null && Publics.fMain.RawClockImage != oDefaultClock)
                    Publics.fMain.RawClockImage.Dispose();
                Publics.fMain.RawClockImage = LoadImageUnlocked(sPath);
                // UpdateClockBackground is called after RawClockImage changes so the clock face is
                // redrawn from the new image.
                Publics.fMain.UpdateClockBackground();
            }
            sPath = strPath + @"\" + strSkin + @"\panel_logo.png";
            modCommon.SetBmpFromFile(sPath, Publics.fMain.pnlLogo);

            // Buttons: back layer and face of every transport and mode button.
            DoSetButtonGraphics(Publics.fMain.btnBack, "back", null, 0);
            DoSetButtonFace(Publics.fMain.btnBack, "back", null, 0);
            // The list slots come in pairs: normal image at the index and pressed image at index +
            // 1. So play uses slots 0 and 1 and pause uses 2 and 3, while the mode buttons use
            // 0/1, 2/3 and 4/5 of the mode lists.
            DoSetButtonGraphics(Publics.fMain.btnPlay, "play", Publics.fMain.ImageListPlayPauseBack, 0);
            DoSetButtonFace(Publics.fMain.btnPlay, "play", Publics.fMain.ImageListPlayPause, 0);
            DoSetButtonGraphics(Publics.fMain.btnPause, "pause", Publics.fMain.ImageListPlayPauseBack, 2);
            DoSetButtonFace(Publics.fMain.btnPause, "pause", Publics.fMain.ImageListPlayPause, 2);
            DoSetButtonGraphics(Publics.fMain.btnStop, "stop", null, 0);
            DoSetButtonFace(Publics.fMain.btnStop, "stop", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnNext, "next", null, 0);
            DoSetButtonFace(Publics.fMain.btnNext, "next", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnModeAuto, "modeauto", Publics.fMain.ImageListPlayModeBack, 0);
            DoSetButtonFace(Publics.fMain.btnModeAuto, "modeauto", Publics.fMain.ImageListPlayMode, 0);
            DoSetButtonGraphics(Publics.fMain.btnModePlay, "modeplay", Publics.fMain.ImageListPlayModeBack, 2);
            DoSetButtonFace(Publics.fMain.btnModePlay, "modeplay", Publics.fMain.ImageListPlayMode, 2);
            DoSetButtonGraphics(Publics.fMain.btnModeLoop, "modeloop", Publics.fMain.ImageListPlayModeBack, 4);
            DoSetButtonFace(Publics.fMain.btnModeLoop, "modeloop", Publics.fMain.ImageListPlayMode, 4);
            // The second set of buttons reads the same files but passes no image lists. Only the
            // button appearances change, and the pressed back image goes to PressedAppearance
            // instead of a list slot.
            DoSetButtonGraphics(Publics.fMain.btnBack2, "back", null, 0);
            DoSetButtonFace(Publics.fMain.btnBack2, "back", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnPlay2, "play", null, 0);
            DoSetButtonFace(Publics.fMain.btnPlay2, "play", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnPause2, "pause", null, 0);
            DoSetButtonFace(Publics.fMain.btnPause2, "pause", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnStop2, "stop", null, 0);
            DoSetButtonFace(Publics.fMain.btnStop2, "stop", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnNext2, "next", null, 0);
            DoSetButtonFace(Publics.fMain.btnNext2, "next", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnModeAuto2, "modeauto", null, 0);
            DoSetButtonFace(Publics.fMain.btnModeAuto2, "modeauto", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnModePlay2, "modeplay", null, 0);
            DoSetButtonFace(Publics.fMain.btnModePlay2, "modeplay", null, 0);
            DoSetButtonGraphics(Publics.fMain.btnModeLoop2, "modeloop", null, 0);
            DoSetButtonFace(Publics.fMain.btnModeLoop2, "modeloop", null, 0);

            // Slider backgrounds and tracker images.
            sPath = strPath + @"\" + strSkin + @"\slider_volume\slider_back.png";
            // The same Bitmap instance becomes the background of both main volume sliders and the
            // audio form's volume slider. The same sharing happens for speed and pitch below.
            if (GetBmpFromFile(sPath))
            {
                Publics.fMain.slVolSlider.SliderBackground = bmpTemp;
                Publics.fMain.slVolSlider2.SliderBackground = bmpTemp;
                if (modCommon.fAudio != null)
                    modCommon.fAudio.slVolSlider.SliderBackground = bmpTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\slider_volume\";
            // Tracker images go only into the image list given here. The path ends with a
            // backslash because the helper appends cold.png, warm.png and hot.png directly.
            GetVSliderSkin(sPath, Publics.fMain.slVolSlider, Publics.fMain.slImageVolume);

            sPath = strPath + @"\" + strSkin + @"\slider_speed\slider_back.png";
            if (GetBmpFromFile(sPath))
            {
                Publics.fMain.slSpeedSlider.SliderBackground = bmpTemp;
                Publics.fMain.slSpeedSlider2.SliderBackground = bmpTemp;
                if (modCommon.fAudio != null)
                    modCommon.fAudio.slSpeedSlider.SliderBackground = bmpTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\slider_speed\";
            GetVSliderSkin(sPath, Publics.fMain.slSpeedSlider, Publics.fMain.slImageSpeed);

            sPath = strPath + @"\" + strSkin + @"\slider_pitch\slider_back.png";
            if (GetBmpFromFile(sPath))
            {
                Publics.fMain.slPitchSlider.SliderBackground = bmpTemp;
                Publics.fMain.slPitchSlider2.SliderBackground = bmpTemp;
                if (modCommon.fAudio != null)
                    modCommon.fAudio.slPitchSlider.SliderBackground = bmpTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\slider_pitch\";
            GetVSliderSkin(sPath, Publics.fMain.slPitchSlider, Publics.fMain.slImagePitch);

            // The pitch bend slider has no audio form counterpart. It is horizontal, so it goes
            // through GetHSliderSkin.
            sPath = strPath + @"\" + strSkin + @"\slider_bend\slider_back.png";
            if (GetBmpFromFile(sPath))
            {
                Publics.fMain.slPitchBend.SliderBackground = bmpTemp;
                Publics.fMain.slPitchBend2.SliderBackground = bmpTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\slider_bend\";
            GetHSliderSkin(sPath, Publics.fMain.slPitchBend, Publics.fMain.slImageBend);

            // Fader colors.
            sPath = strPath + @"\" + strSkin + @"\fade0.png";
            // fade0 sets the FaderScale black color and the backgrounds of all six fade boxes.
            // fade1 to fade3 set only FaderScale colors, and fade4 sets the six border shadows.
            if (GetColorFromFile(sPath))
            {
                FaderScale.cMyFadeBlack = cTemp;
                f.picFade1.BackColor = cTemp;
                f.picFade2.BackColor = cTemp;
                f.picFade3.BackColor = cTemp;
                f.picFade4.BackColor = cTemp;
                f.picFade5.BackColor = cTemp;
                f.picFade6.BackColor = cTemp;
            }
            sPath = strPath + @"\" + strSkin + @"\fade1.png";
            if (GetColorFromFile(sPath))
                FaderScale.cMyFadeYellow = cTemp;
            sPath = strPath + @"\" + strSkin + @"\fade2.png";
            if (GetColorFromFile(sPath))
                FaderScale.cMyFadeRed = cTemp;
            sPath = strPath + @"\" + strSkin + @"\fade3.png";
            if (GetColorFromFile(sPath))
                FaderScale.cMyFadeBlue = cTemp;
            sPath = strPath + @"\" + strSkin + @"\fade4.png";
            if (GetColorFromFile(sPath))
            {
                f.picFade1.BorderShadowColor = cTemp;
                f.picFade2.BorderShadowColor = cTemp;
                f.picFade3.BorderShadowColor = cTemp;
                f.picFade4.BorderShadowColor = cTemp;
                f.picFade5.BorderShadowColor = cTemp;
                f.picFade6.BorderShadowColor = cTemp;
            }
            // The fader layout is reapplied and redrawn after all fader colors are set.
            // RefreshSkinButtons comes last, after every button image is in place.
            FaderScale.ApplyFaderLayout(Publics.fMain.picFade);
            Publics.fMain.picFade.Refresh();
            Publics.fMain.RefreshSkinButtons();
        }

        /// <summary>Loads the cold/warm/hot tracker images of a vertical slider;
        /// missing warm or hot images repeat the previous one.</summary>
        private static void GetVSliderSkin(string sPath, VSkinnedSlider control, ImageListEx imglist)
        {
            // Nothing changes unless cold.png exists, so a skin can leave a slider's trackers
            // stock. The list is then rebuilt with four entries. A missing warm or hot image
            // repeats the last image loaded: with only cold.png and hot.png present, the list
            // becomes cold, cold, hot, hot.
            if (File.Exists(sPath + "cold.png"))
            {
                imglist.Images.Clear();
                Image oImage = LoadImageUnlocked(sPath + "cold.png");
                imglist.Images.Add(oImage);
                if (File.Exists(sPath + "warm.png"))
                    oImage = LoadImageUnlocked(sPath + "warm.png");
                imglist.Images.Add(oImage);
                if (File.Exists(sPath + "hot.png"))
                    oImage = LoadImageUnlocked(sPath + "hot.png");
                imglist.Images.Add(oImage);
                // The fourth entry is the same Image object as the third. The same object may
                // appear up to four times when only cold.png exists.
                imglist.Images.Add(oImage);
            }
        }

        /// <summary>Loads the cold/warm/hot tracker images of a horizontal slider.</summary>
        private static void GetHSliderSkin(string sPath, HSkinnedSlider control, ImageListEx imglist)
        {
            // Builds the same four-entry list as GetVSliderSkin, for the horizontal bend slider.
            if (File.Exists(sPath + "cold.png"))
            {
                imglist.Images.Clear();
                Image oImage = LoadImageUnlocked(sPath + "cold.png");
                imglist.Images.Add(oImage);
                if (File.Exists(sPath + "warm.png"))
                    oImage = LoadImageUnlocked(sPath + "warm.png");
                imglist.Images.Add(oImage);
                if (File.Exists(sPath + "hot.png"))
                    oImage = LoadImageUnlocked(sPath + "hot.png");
                imglist.Images.Add(oImage);
                imglist.Images.Add(oImage);
            }
        }

        /// <summary>Sets a button's background layer from &lt;name&gt;_back.png with
        /// optional pressed (_back_hot) and hover (_back_warm) images.</summary>
        private static void DoSetButtonGraphics(UltraButton control, string sObject, ImageList imgControl = null, int index = 0)
        {
            // Without <name>_back.png the button keeps the look restored by the reset, including
            // its stock hot tracking. With the file, the button is switched to a borderless,
            // theme-free style so the image is drawn as the whole button.
            if (GetBmpFromFile(strPath + @"\" + strSkin + @"\buttons\" + sObject + "_back.png"))
            {
                control.UseOsThemes = DefaultableBoolean.False;
                control.ShowFocusRect = false;
                control.Appearance.ImageBackground = bmpTemp;
                control.ButtonStyle = UIElementButtonStyle.Borderless;
                // The back image also goes into the list slot for this button. For example,
                // btnPause with index 2 fills slot 2 of ImageListPlayPauseBack.
                if (imgControl != null)
                    imgControl.Images[index] = bmpTemp;

                if (GetBmpFromFile(strPath + @"\" + strSkin + @"\buttons\" + sObject + "_back_hot.png"))
                {
                    // The pressed back image goes to PressedAppearance only when no list is given.
                    // With a list, it fills the slot after the normal one, for example slot 3 for
                    // pause.
                    if (imgControl == null)
                        control.PressedAppearance.ImageBackground = bmpTemp;
                    else
                        imgControl.Images[index + 1] = bmpTemp;
                    // These flags are set only when a pressed back image exists for play, pause or
                    // modeauto. The second set of buttons, which uses the same names, sets them as
                    // well.
                    if (sObject == "play")
                        modCommon.bSkinPlay = true;
                    if (sObject == "pause")
                        modCommon.bSkinPause = true;
                    if (sObject == "modeauto")
                        modCommon.bSkinPlayMode = true;
                }
                // A warm back image turns hot tracking on and ends the method. Otherwise, hot
                // tracking is set to Default.
                if (GetBmpFromFile(strPath + @"\" + strSkin + @"\buttons\" + sObject + "_back_warm.png"))
                {
                    control.HotTrackAppearance.ImageBackground = bmpTemp;
                    control.UseHotTracking = DefaultableBoolean.True;
                    return;
                }
                control.UseHotTracking = DefaultableBoolean.Default;
            }
        }

        /// <summary>Sets a button's face image from &lt;name&gt;.png with optional
        /// pressed (_hot) and hover (_warm) images.</summary>
        private static void DoSetButtonFace(UltraButton control, string sObject, ImageList imgControl = null, int index = 0)
        {
            // Without <name>.png, neither the face nor its pressed and hover variants change, even
            // if those files exist.
            string sPath = strPath + @"\" + strSkin + @"\buttons\" + sObject + ".png";
            if (GetBmpFromFile(sPath))
            {
                control.Appearance.Image = bmpTemp;
                if (imgControl != null)
                    imgControl.Images[index] = bmpTemp;
                // Mode button faces are also kept in ModeIconSkinFaces at the same index as in
                // ImageListPlayMode. ResetToDefaultSkin clears that array.
                if (imgControl == Publics.fMain.ImageListPlayMode)
                    Publics.fMain.ModeIconSkinFaces[index] = bmpTemp;

                sPath = strPath + @"\" + strSkin + @"\buttons\" + sObject + "_hot.png";
                if (GetBmpFromFile(sPath))
                {
                    control.PressedAppearance.Image = bmpTemp;
                    if (imgControl != null)
                        imgControl.Images[index + 1] = LoadImageUnlocked(sPath);
                    if (imgControl == Publics.fMain.ImageListPlayMode)
                        Publics.fMain.ModeIconSkinFaces[index + 1] = LoadImageUnlocked(sPath);
                }

                sPath = strPath + @"\" + strSkin + @"\buttons\" + sObject + "_warm.png";
                // A warm face image is set as the hover image, but unlike the warm back image it
                // does not change UseHotTracking.
                if (GetBmpFromFile(sPath))
                    control.HotTrackAppearance.Image = bmpTemp;
            }
        }

        /// <summary>Loads an image through memory so the file stays unlocked.</summary>
        public static Image LoadImageUnlocked(string sPath)
        {
            // The file is read fully into memory, so its handle closes at once and the file can be
            // replaced or deleted while the image is in use. The MemoryStream is left open because
            // an image created from a stream reads from it for its whole lifetime.
            return Image.FromStream(new MemoryStream(File.ReadAllBytes(sPath)));
        }

        /// <summary>Reads the top-left pixel of a color file into cTemp.</summary>
        private static bool GetColorFromFile(string sTargetPath)
        {
            // A missing file returns false without touching cTemp. Only the top-left pixel counts,
            // so a 3×3 solid file from SaveColorFile yields its fill color, and a larger image
            // yields just its corner pixel.
            if (!File.Exists(sTargetPath))
                return false;
            try
            {
                // The bitmap is disposed at once because only the Color value is kept. A decode
                // error or a non-bitmap image ends in the catch and returns false.
                using (Bitmap bmp = (Bitmap)LoadImageUnlocked(sTargetPath))
                {
                    cTemp = bmp.GetPixel(0, 0);
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>Loads an image file into bmpTemp.</summary>
        private static bool GetBmpFromFile(string sTargetPath)
        {
            // There is no catch here: an existing file that cannot be decoded throws out of
            // ApplySkinToPlayerCore. ApplySkinToPlayer then restores the stock look.
            if (!File.Exists(sTargetPath))
                return false;
            bmpTemp = (Bitmap)LoadImageUnlocked(sTargetPath);
            return true;
        }

        /// <summary>Writes the current look as a skin folder with the given name.</summary>
        public static void ExportSkin(string sSkinName)
        {
            // CreateDirectory does nothing for folders that already exist, so exporting over an
            // existing skin name writes into that folder. All five subfolders are created even if
            // some end up empty.
            string sFolder = strPath + @"\" + sSkinName;
            Directory.CreateDirectory(sFolder);
            Directory.CreateDirectory(sFolder + @"\buttons");
            Directory.CreateDirectory(sFolder + @"\slider_volume");
            Directory.CreateDirectory(sFolder + @"\slider_speed");
            Directory.CreateDirectory(sFolder + @"\slider_pitch");
            Directory.CreateDirectory(sFolder + @"\slider_bend");

            // Each color is taken from one representative control, for example base_back from
            // pnlPlayer, led_back from lblLED and text from lblPlayList1Footer. Loading the skin
            // later spreads each value back over its whole group.
            SaveColorFile(sFolder + @"\base_back.png", Publics.fMain.pnlPlayer.BackColor);
            SaveColorFile(sFolder + @"\progress0.png", Publics.fMain.PlayProgressBar1.BackColor);
            SaveColorFile(sFolder + @"\progress1.png", Publics.fMain.PlayProgressBar1.ProgressBarColor);
            SaveColorFile(sFolder + @"\progress2.png", Publics.fMain.PlayProgressBar1.ProgressBarColor2);
            SaveColorFile(sFolder + @"\progress3.png", Publics.fMain.PlayProgressBar1.ProgressBarText);
            SaveColorFile(sFolder + @"\progress4.png", Publics.fMain.PlayProgressBar1.ProgressBarText2);
            SaveColorFile(sFolder + @"\clock_text.png", Publics.fMain.lblTime.ForeColor);
            SaveColorFile(sFolder + @"\title_text.png", Publics.fMain.lblTrackName.ForeColor);
            SaveColorFile(sFolder + @"\title_back.png", Publics.fMain.lblTrackName.BackColor);
            SaveColorFile(sFolder + @"\led_text.png", Publics.fMain.lblVolumeStatus.ForeColor);
            SaveColorFile(sFolder + @"\led_back.png", Publics.fMain.lblLED.BackColor);
            SaveColorFile(sFolder + @"\text.png", Publics.fMain.lblPlayList1Footer.ForeColor);
            SaveColorFile(sFolder + @"\library_text.png", Publics.fMain.iGridLibrary.ForeColor);
            SaveColorFile(sFolder + @"\library_back.png", Publics.fMain.iGridLibrary.BackColor);
            SaveColorFile(sFolder + @"\request_text.png", Publics.fMain.iGridRequestList1.ForeColor);
            SaveColorFile(sFolder + @"\request_back.png", Publics.fMain.iGridRequestList1.BackColor);
            SaveColorFile(sFolder + @"\fade0.png", FaderScale.cMyFadeBlack);
            SaveColorFile(sFolder + @"\fade1.png", FaderScale.cMyFadeYellow);
            SaveColorFile(sFolder + @"\fade2.png", FaderScale.cMyFadeRed);
            SaveColorFile(sFolder + @"\fade3.png", FaderScale.cMyFadeBlue);
            // fade4.png is written only when the border shadow color is set. When it is
            // Color.Empty, no file is written and loading keeps the stock shadow.
            if (Publics.fMain.picFade1.BorderShadowColor != Color.Empty)
                SaveColorFile(sFolder + @"\fade4.png", Publics.fMain.picFade1.BorderShadowColor);

            // Panels without a background image produce no file, so loading the exported skin
            // leaves those panels stock.
            SavePanelImage(sFolder + @"\panel_player1.png", Publics.fMain.player1);
            SavePanelImage(sFolder + @"\panel_player2.png", Publics.fMain.player2);
            SavePanelImage(sFolder + @"\panel_buttons.png", Publics.fMain.panelButtons);
            SavePanelImage(sFolder + @"\panel_fader.png", Publics.fMain.pnlFader);
            SavePanelImage(sFolder + @"\panel_fadepre.png", Publics.fMain.pnlFadePre);
            // The clock file is taken from pnlClockFace's background image, not from
            // RawClockImage.
            SavePanelImage(sFolder + @"\panel_clock.png", Publics.fMain.pnlClockFace);
            SavePanelImage(sFolder + @"\panel_logo.png", Publics.fMain.pnlLogo);
            // The empty catch covers the audio form being closed, when modCommon.fAudio is null,
            // and any failure saving its preview image. Either way there is no preview file and
            // export continues.
            try
            {
                SavePanelImage(sFolder + @"\panel_preview.png", modCommon.fAudio.PanelPlayer);
            }
            catch
            {
            }

            // The two arrays are parallel: entry i of the names matches entry i of the buttons.
            // Only the first button set is exported; loading applies the same files to both sets.
            string[] sButtonNames = { "back", "play", "pause", "stop", "next", "modeauto", "modeplay", "modeloop" };
            UltraButton[] oButtons =
            {
                Publics.fMain.btnBack, Publics.fMain.btnPlay, Publics.fMain.btnPause, Publics.fMain.btnStop,
                Publics.fMain.btnNext, Publics.fMain.btnModeAuto, Publics.fMain.btnModePlay, Publics.fMain.btnModeLoop
            };
            for (int i = 0; i < sButtonNames.Length; i++)
                ExportButtonImages(sFolder + @"\buttons", sButtonNames[i], oButtons[i]);

            // Slider backs and trackers come only from the main form's first slider of each kind.
            // The bend slider uses the horizontal overload.
            SaveSliderBack(sFolder + @"\slider_volume\slider_back.png", Publics.fMain.slVolSlider);
            SaveSliderTracker(sFolder + @"\slider_volume", Publics.fMain.slImageVolume);
            SaveSliderBack(sFolder + @"\slider_speed\slider_back.png", Publics.fMain.slSpeedSlider);
            SaveSliderTracker(sFolder + @"\slider_speed", Publics.fMain.slImageSpeed);
            SaveSliderBack(sFolder + @"\slider_pitch\slider_back.png", Publics.fMain.slPitchSlider);
            SaveSliderTracker(sFolder + @"\slider_pitch", Publics.fMain.slImagePitch);
            SaveHSliderBack(sFolder + @"\slider_bend\slider_back.png", Publics.fMain.slPitchBend);
            SaveSliderTracker(sFolder + @"\slider_bend", Publics.fMain.slImageBend);
        }

        /// <summary>Saves a color as a small solid PNG.</summary>
        private static void SaveColorFile(string path, Color c)
        {
            // Writes a 3×3 solid square in the given color. Any size of at least one pixel would
            // work, because GetColorFromFile reads only pixel (0, 0). For example, an LED text
            // color of (255, 255, 128) is stored and read back unchanged.
            using (Bitmap bmp = new Bitmap(3, 3))
            {
                for (int x = 0; x <= 2; x++)
                {
                    for (int y = 0; y <= 2; y++)
                        bmp.SetPixel(x, y, c);
                }
                bmp.Save(path, ImageFormat.Png);
            }
        }

        private static void SavePanelImage(string path, Control ctrl)
        {
            // Panels without a background image are skipped, so no file is written for them.
            if (ctrl.BackgroundImage != null)
                ctrl.BackgroundImage.Save(path, ImageFormat.Png);
        }

        private static void ExportButtonImages(string folder, string sName, UltraButton btn)
        {
            // Appearance.Image is read with "as", so a value that is not an Image becomes null and
            // is skipped. The file suffixes mirror the loader: plain for the face, _hot for
            // pressed and _warm for hover, each with a _back variant for the background layer.
            Image oFace = btn.Appearance.Image as Image;
            if (oFace != null)
                oFace.Save(folder + @"\" + sName + ".png", ImageFormat.Png);
            Image oPressed = btn.PressedAppearance.Image as Image;
            if (oPressed != null)
                oPressed.Save(folder + @"\" + sName + "_hot.png", ImageFormat.Png);
            Image oHot = btn.HotTrackAppearance.Image as Image;
            if (oHot != null)
                oHot.Save(folder + @"\" + sName + "_warm.png", ImageFormat.Png);
            Image oBack = btn.Appearance.ImageBackground;
            if (oBack != null)
                oBack.Save(folder + @"\" + sName + "_back.png", ImageFormat.Png);
            // Only PressedAppearance is read here. DoSetButtonGraphics stores a pressed back image
            // there only for buttons it was given no image list for.
            Image oPressedBack = btn.PressedAppearance.ImageBackground;
            if (oPressedBack != null)
                oPressedBack.Save(folder + @"\" + sName + "_back_hot.png", ImageFormat.Png);
            Image oHotBack = btn.HotTrackAppearance.ImageBackground;
            if (oHotBack != null)
                oHotBack.Save(folder + @"\" + sName + "_back_warm.png", ImageFormat.Png);
        }

        /// <summary>
        /// Separate methods exist for the vertical and horizontal slider types. Each skips a slider
        /// that has no background.
        /// </summary>
        private static void SaveSliderBack(string path, VSkinnedSlider sl)
        {
            if (sl.SliderBackground != null)
                sl.SliderBackground.Save(path, ImageFormat.Png);
        }

        private static void SaveHSliderBack(string path, HSkinnedSlider sl)
        {
            if (sl.SliderBackground != null)
                sl.SliderBackground.Save(path, ImageFormat.Png);
        }

        private static void SaveSliderTracker(string folder, ImageListEx imgList)
        {
            // Writes at most three files, for entries 0 to 2. A four-entry list built by
            // GetVSliderSkin, such as cold, warm, hot, hot, gives cold.png, warm.png and hot.png.
            if (imgList == null || imgList.Images.Count == 0)
                return;
            if (imgList.Images.Count > 0)
                imgList.Images[0].Save(folder + @"\cold.png", ImageFormat.Png);
            if (imgList.Images.Count > 1)
                imgList.Images[1].Save(folder + @"\warm.png", ImageFormat.Png);
            if (imgList.Images.Count > 2)
                imgList.Images[2].Save(folder + @"\hot.png", ImageFormat.Png);
        }

        /// <summary>
        /// The first value stored under a key wins, and later calls cannot overwrite it. Null
        /// values are stored too. For example, a button without a pressed image caches null, and
        /// ResetButton later clears any pressed image a skin set.
        /// </summary>
        private static void SafeCache(string key, object value)
        {
            if (!DefaultValues.ContainsKey(key))
                DefaultValues.Add(key, value);
        }

        /// <summary>
        /// Callers pass the control's current value as the fallback, so a missing key leaves the
        /// property unchanged. For example, if the audio form was closed at caching time, its fa_
        /// keys are absent and reset keeps whatever it shows.
        /// </summary>
        private static object GetCache(string key, object defaultValue)
        {
            if (DefaultValues.ContainsKey(key))
                return DefaultValues[key];
            return defaultValue;
        }

        /// <summary>Remembers the stock look once, before any skin is applied.</summary>
        public static void CacheDefaultSkin()
        {
            // Runs once: any later call returns here. An audio form opened after the first call
            // never gets its fa_ keys recorded.
            if (DefaultValues.Count > 0)
                return;
            frmMain f = Publics.fMain;

            // The snapshot records whatever the controls hold at call time, so this must run
            // before any skin is applied or the skin's values become the "stock" look.
            SafeCache("pb1_BackColor", f.PlayProgressBar1.BackColor);
            SafeCache("pb1_ProgColor", f.PlayProgressBar1.ProgressBarColor);
            SafeCache("pb1_ProgColor2", f.PlayProgressBar1.ProgressBarColor2);
            SafeCache("pb1_ProgText", f.PlayProgressBar1.ProgressBarText);
            SafeCache("pb1_ProgText2", f.PlayProgressBar1.ProgressBarText2);
            SafeCache("pb2_BackColor", f.PlayProgressBar2.BackColor);
            SafeCache("pb2_ProgColor", f.PlayProgressBar2.ProgressBarColor);
            SafeCache("pb2_ProgColor2", f.PlayProgressBar2.ProgressBarColor2);
            SafeCache("pb2_ProgText", f.PlayProgressBar2.ProgressBarText);
            SafeCache("pb2_ProgText2", f.PlayProgressBar2.ProgressBarText2);
            if (modCommon.fAudio != null)
            {
                SafeCache("fa_pb1_BackColor", modCommon.fAudio.PlayProgressBar1.BackColor);
                SafeCache("fa_pb1_ProgColor", modCommon.fAudio.PlayProgressBar1.ProgressBarColor);
                SafeCache("fa_pb1_ProgColor2", modCommon.fAudio.PlayProgressBar1.ProgressBarColor2);
                SafeCache("fa_pb1_ProgText", modCommon.fAudio.PlayProgressBar1.ProgressBarText);
                SafeCache("fa_pb1_ProgText2", modCommon.fAudio.PlayProgressBar1.ProgressBarText2);
            }

            SafeCache("lblTime_ForeColor", f.lblTime.ForeColor);
            SafeCache("lblTrackName_ForeColor", f.lblTrackName.ForeColor);
            SafeCache("lblTrackName_BackColor", f.lblTrackName.BackColor);
            SafeCache("lblTrackName2_ForeColor", f.lblTrackName2.ForeColor);
            SafeCache("lblTrackName2_BackColor", f.lblTrackName2.BackColor);
            SafeCache("lblLiveLyricsTitle_ForeColor", f.lblLiveLyricsTitle.ForeColor);
            SafeCache("lblLiveLyricsTitle_BackColor", f.lblLiveLyricsTitle.BackColor);
            SafeCache("lblLiveNotes_ForeColor", f.lblLiveNotes.ForeColor);
            SafeCache("lblLiveNotes_BackColor", f.lblLiveNotes.BackColor);

            SafeCache("lblVolumeStatus_ForeColor", f.lblVolumeStatus.ForeColor);
            SafeCache("lblSpeedStatus_ForeColor", f.lblSpeedStatus.ForeColor);
            SafeCache("lblPitchStatus_ForeColor", f.lblPitchStatus.ForeColor);
            SafeCache("lblPitchBStatus_ForeColor", f.lblPitchBStatus.ForeColor);
            SafeCache("lblPitchTStatus_ForeColor", f.lblPitchTStatus.ForeColor);
            SafeCache("lblVolumeStatus2_ForeColor", f.lblVolumeStatus2.ForeColor);
            SafeCache("lblSpeedStatus2_ForeColor", f.lblSpeedStatus2.ForeColor);
            SafeCache("lblPitchStatus2_ForeColor", f.lblPitchStatus2.ForeColor);
            SafeCache("lblPitchBStatus2_ForeColor", f.lblPitchBStatus2.ForeColor);
            SafeCache("lblPitchTStatus2_ForeColor", f.lblPitchTStatus2.ForeColor);
            if (modCommon.fAudio != null)
            {
                SafeCache("fa_lblVolumeStatus_ForeColor", modCommon.fAudio.lblVolumeStatus.ForeColor);
                SafeCache("fa_lblSpeedStatus_ForeColor", modCommon.fAudio.lblSpeedStatus.ForeColor);
                SafeCache("fa_lblPitchStatus_ForeColor", modCommon.fAudio.lblPitchStatus.ForeColor);
            }
            SafeCache("lblPlayList1Ends_ForeColor", f.lblPlayList1Ends.ForeColor);
            SafeCache("lblPlayList1Ends_BackColor", f.lblPlayList1Ends.BackColor);
            SafeCache("lblPlayList2Ends_ForeColor", f.lblPlayList2Ends.ForeColor);
            SafeCache("lblPlayList2Ends_BackColor", f.lblPlayList2Ends.BackColor);
            SafeCache("lblLED_ForeColor", f.lblLED.ForeColor);
            SafeCache("lblLED_BackColor", f.lblLED.BackColor);

            SafeCache("chkSearchShow_ForeColor", f.chkSearchShow.ForeColor);
            SafeCache("chkSubCats_ForeColor", f.chkSubCats.ForeColor);
            SafeCache("lblFxBank_ForeColor", f.lblFxBank.ForeColor);
            SafeCache("lblPlayList1Footer_ForeColor", f.lblPlayList1Footer.ForeColor);
            SafeCache("lblPlayList1TrackCount_ForeColor", f.lblPlayList1TrackCount.ForeColor);
            SafeCache("lblPlayList2Footer_ForeColor", f.lblPlayList2Footer.ForeColor);
            SafeCache("lblPlayList2TrackCount_ForeColor", f.lblPlayList2TrackCount.ForeColor);

            SafeCache("lblLibraryText_ForeColor", f.lblLibraryText.ForeColor);
            SafeCache("lblLibraryText_BackColor", f.lblLibraryText.BackColor);
            SafeCache("iGridLibrary_ForeColor", f.iGridLibrary.ForeColor);
            SafeCache("iGridLibrary_BackColor", f.iGridLibrary.BackColor);
            SafeCache("iGridPlayList1_ForeColor", f.iGridPlayList1.ForeColor);
            SafeCache("iGridPlayList1_BackColor", f.iGridPlayList1.BackColor);
            SafeCache("iGridPlayList2_ForeColor", f.iGridPlayList2.ForeColor);
            SafeCache("iGridPlayList2_BackColor", f.iGridPlayList2.BackColor);
            SafeCache("iGridHistoryList1_ForeColor", f.iGridHistoryList1.ForeColor);
            SafeCache("iGridHistoryList1_BackColor", f.iGridHistoryList1.BackColor);
            SafeCache("iGridHistoryList2_ForeColor", f.iGridHistoryList2.ForeColor);
            SafeCache("iGridHistoryList2_BackColor", f.iGridHistoryList2.BackColor);
            SafeCache("iGridHistoryAll_ForeColor", f.iGridHistoryAll.ForeColor);
            SafeCache("iGridHistoryAll_BackColor", f.iGridHistoryAll.BackColor);
            SafeCache("txtCalendarInfo_ForeColor", f.txtCalendarInfo.ForeColor);
            SafeCache("txtCalendarInfo_BackColor", f.txtCalendarInfo.BackColor);
            SafeCache("iGridRequestList1_ForeColor", f.iGridRequestList1.ForeColor);
            SafeCache("iGridRequestList1_BackColor", f.iGridRequestList1.BackColor);

            SafeCache("player1_BackColor", f.player1.BackColor);
            SafeCache("pnlPlayer_BackColor", f.pnlPlayer.BackColor);
            SafeCache("pnlPlayer2_BackColor", f.pnlPlayer2.BackColor);
            SafeCache("pnlLogo_BackColor", f.pnlLogo.BackColor);
            SafeCache("pnlLibraryData_BackColor", f.pnlLibraryData.BackColor);
            SafeCache("pnlSpacer0_BackColor", f.pnlSpacer0.BackColor);
            SafeCache("pnlSpacer1_BackColor", f.pnlSpacer1.BackColor);
            SafeCache("pnlSpacer2_BackColor", f.pnlSpacer2.BackColor);
            SafeCache("pnlSpacer3_BackColor", f.pnlSpacer3.BackColor);
            SafeCache("pnlSpacer4_BackColor", f.pnlSpacer4.BackColor);
            SafeCache("pnlClock_BackColor", f.pnlClock.BackColor);
            SafeCache("pnlClockFace_BackColor", f.pnlClockFace.BackColor);
            SafeCache("pnlCalendar_BackColor", f.pnlCalendar.BackColor);
            SafeCache("pnlFadePre_BackColor", f.pnlFadePre.BackColor);
            SafeCache("pnlFader_BackColor", f.pnlFader.BackColor);
            SafeCache("pnlPlayList1C_BackColor", f.pnlPlayList1C.BackColor);
            SafeCache("pnlPlayList2C_BackColor", f.pnlPlayList2C.BackColor);
            SafeCache("pnlRequestC_BackColor", f.pnlRequestC.BackColor);
            SafeCache("pnlPlayList1Info_BackColor", f.pnlPlayList1Info.BackColor);
            SafeCache("pnlPlayList2Info_BackColor", f.pnlPlayList2Info.BackColor);
            SafeCache("pnlSearch_BackColor", f.pnlSearch.BackColor);
            SafeCache("pnlShow_BackColor", f.pnlShow.BackColor);
            SafeCache("panelLibraryGrid_BackColor", f.panelLibraryGrid.BackColor);
            // These five panels are cached and restored even though ApplySkinToPlayerCore never
            // sets them.
            SafeCache("pnlData_BackColor", f.pnlData.BackColor);
            SafeCache("pnlCategories_BackColor", f.pnlCategories.BackColor);
            SafeCache("panelCats_BackColor", f.panelCats.BackColor);
            SafeCache("pnlMiniFx_BackColor", f.pnlMiniFx.BackColor);
            SafeCache("pnlGroupInfo_BackColor", f.pnlGroupInfo.BackColor);
            SafeCache("iGridPlayList1_BorderColor", f.iGridPlayList1.BorderColor);
            SafeCache("iGridPlayList2_BorderColor", f.iGridPlayList2.BorderColor);
            SafeCache("iGridHistoryAll_BorderColor", f.iGridHistoryAll.BorderColor);
            SafeCache("iGridHistoryList1_BorderColor", f.iGridHistoryList1.BorderColor);
            SafeCache("iGridHistoryList2_BorderColor", f.iGridHistoryList2.BorderColor);
            SafeCache("uTabsTop_BackColor", f.uTabsTop.TabHeaderAreaAppearance.BackColor);
            SafeCache("uTabsBtm_BackColor", f.uTabsBtm.TabHeaderAreaAppearance.BackColor);
            SafeCache("pnlDJLogo_BackColor", f.pnlDJLogo.BackColor);
            SafeCache("pbDJLogo_BackColor", f.pbDJLogo.BackColor);
            SafeCache("pnlNotepad_BackColor", f.pnlNotepad.BackColor);
            SafeCache("pnlAudioBoxLive_BackColor", f.pnlAudioBoxLive.BackColor);
            SafeCache("pnlLiveHeader_BackColor", f.pnlLiveHeader.BackColor);
            SafeCache("pnlLiveTop_BackColor", f.pnlLiveTop.BackColor);
            SafeCache("picCloudPublish_BackColor", f.picCloudPublish.BackColor);
            SafeCache("picCloudSubscribe_BackColor", f.picCloudSubscribe.BackColor);
            SafeCache("picLive_BackColor", f.picLive.BackColor);
            SafeCache("picLiveDark_BackColor", f.picLiveDark.BackColor);
            SafeCache("pnlLiveLyrics_BackColor", f.pnlLiveLyrics.BackColor);
            SafeCache("pnlLiveNotes_BackColor", f.pnlLiveNotes.BackColor);
            SafeCache("PlayListContainer1_BackColor", f.PlayListContainer1.Panel1.BackColor);
            SafeCache("PlayListContainer2_BackColor", f.PlayListContainer2.Panel1.BackColor);
            if (modCommon.fAudio != null)
                SafeCache("fa_panelPlayControls_BackColor", modCommon.fAudio.panelPlayControls.BackColor);

            // Images are stored as references to the objects the panels hold. The clock code
            // relies on that, comparing against this reference before disposing. None of these
            // cached objects may be disposed elsewhere while the snapshot is in use.
            SafeCache("player1_BgImage", f.player1.BackgroundImage);
            SafeCache("player2_BgImage", f.player2.BackgroundImage);
            SafeCache("panelButtons_BgImage", f.panelButtons.BackgroundImage);
            SafeCache("panelButtons2_BgImage", f.panelButtons2.BackgroundImage);
            SafeCache("pnlFader_BgImage", f.pnlFader.BackgroundImage);
            SafeCache("pnlFadePre_BgImage", f.pnlFadePre.BackgroundImage);
            SafeCache("pnlClockFace_BgImage", f.pnlClockFace.BackgroundImage);
            SafeCache("pnlLogo_BgImage", f.pnlLogo.BackgroundImage);
            if (modCommon.fAudio != null)
                SafeCache("fa_PanelPlayer_BgImage", modCommon.fAudio.PanelPlayer.BackgroundImage);

            SafeCache("slVolSlider_Bg", f.slVolSlider.SliderBackground);
            SafeCache("slVolSlider2_Bg", f.slVolSlider2.SliderBackground);
            SafeCache("slSpeedSlider_Bg", f.slSpeedSlider.SliderBackground);
            SafeCache("slSpeedSlider2_Bg", f.slSpeedSlider2.SliderBackground);
            SafeCache("slPitchSlider_Bg", f.slPitchSlider.SliderBackground);
            SafeCache("slPitchSlider2_Bg", f.slPitchSlider2.SliderBackground);
            SafeCache("slPitchBend_Bg", f.slPitchBend.SliderBackground);
            SafeCache("slPitchBend2_Bg", f.slPitchBend2.SliderBackground);
            if (modCommon.fAudio != null)
            {
                SafeCache("fa_slVolSlider_Bg", modCommon.fAudio.slVolSlider.SliderBackground);
                SafeCache("fa_slSpeedSlider_Bg", modCommon.fAudio.slSpeedSlider.SliderBackground);
                SafeCache("fa_slPitchSlider_Bg", modCommon.fAudio.slPitchSlider.SliderBackground);
            }

            // Each image list is stored entry by entry under numbered keys, so ResetImageList can
            // rebuild it in the same order.
            CacheImageList("slImageVolume", f.slImageVolume);
            CacheImageList("slImageSpeed", f.slImageSpeed);
            CacheImageList("slImagePitch", f.slImagePitch);
            CacheImageList("slImageBend", f.slImageBend);
            CacheImageList("ImageListPlayModeBack", f.ImageListPlayModeBack);
            CacheImageList("ImageListPlayMode", f.ImageListPlayMode);
            CacheImageList("ImageListPlayPauseBack", f.ImageListPlayPauseBack);
            CacheImageList("ImageListPlayPause", f.ImageListPlayPause);

            SafeCache("cMyFadeBlack", FaderScale.cMyFadeBlack);
            SafeCache("cMyFadeYellow", FaderScale.cMyFadeYellow);
            SafeCache("cMyFadeRed", FaderScale.cMyFadeRed);
            SafeCache("cMyFadeBlue", FaderScale.cMyFadeBlue);
            SafeCache("picFade1_BackColor", f.picFade1.BackColor);
            SafeCache("picFade1_BorderColor", f.picFade1.BorderShadowColor);
            SafeCache("picFade2_BackColor", f.picFade2.BackColor);
            SafeCache("picFade2_BorderColor", f.picFade2.BorderShadowColor);
            SafeCache("picFade3_BackColor", f.picFade3.BackColor);
            SafeCache("picFade3_BorderColor", f.picFade3.BorderShadowColor);
            SafeCache("picFade4_BackColor", f.picFade4.BackColor);
            SafeCache("picFade4_BorderColor", f.picFade4.BorderShadowColor);
            SafeCache("picFade5_BackColor", f.picFade5.BackColor);
            SafeCache("picFade5_BorderColor", f.picFade5.BorderShadowColor);
            SafeCache("picFade6_BackColor", f.picFade6.BackColor);
            SafeCache("picFade6_BorderColor", f.picFade6.BorderShadowColor);

            // All sixteen buttons, both sets, are cached with ten keys each. ResetButton reads
            // those keys without a fallback.
            CacheButton("btnBack", f.btnBack);
            CacheButton("btnPlay", f.btnPlay);
            CacheButton("btnPause", f.btnPause);
            CacheButton("btnStop", f.btnStop);
            CacheButton("btnNext", f.btnNext);
            CacheButton("btnModeAuto", f.btnModeAuto);
            CacheButton("btnModePlay", f.btnModePlay);
            CacheButton("btnModeLoop", f.btnModeLoop);
            CacheButton("btnBack2", f.btnBack2);
            CacheButton("btnPlay2", f.btnPlay2);
            CacheButton("btnPause2", f.btnPause2);
            CacheButton("btnStop2", f.btnStop2);
            CacheButton("btnNext2", f.btnNext2);
            CacheButton("btnModeAuto2", f.btnModeAuto2);
            CacheButton("btnModePlay2", f.btnModePlay2);
            CacheButton("btnModeLoop2", f.btnModeLoop2);
        }

        /// <summary>Restores the cached stock look; does nothing before it was cached.</summary>
        public static void ResetToDefaultSkin()
        {
            // Before CacheDefaultSkin has run, there is nothing to restore, so the controls are
            // left exactly as they are.
            if (DefaultValues.Count == 0)
                return;
            frmMain f = Publics.fMain;

            // Progress bars.
            f.PlayProgressBar1.BackColor = (Color)GetCache("pb1_BackColor", f.PlayProgressBar1.BackColor);
            f.PlayProgressBar1.ProgressBarColor = (Color)GetCache("pb1_ProgColor", f.PlayProgressBar1.ProgressBarColor);
            f.PlayProgressBar1.ProgressBarColor2 = (Color)GetCache("pb1_ProgColor2", f.PlayProgressBar1.ProgressBarColor2);
            f.PlayProgressBar1.ProgressBarText = (Color)GetCache("pb1_ProgText", f.PlayProgressBar1.ProgressBarText);
            f.PlayProgressBar1.ProgressBarText2 = (Color)GetCache("pb1_ProgText2", f.PlayProgressBar1.ProgressBarText2);
            // Each progress bar is refreshed after its five colors are set so it redraws once with
            // the restored colors.
            f.PlayProgressBar1.Refresh();
            f.PlayProgressBar2.BackColor = (Color)GetCache("pb2_BackColor", f.PlayProgressBar2.BackColor);
            f.PlayProgressBar2.ProgressBarColor = (Color)GetCache("pb2_ProgColor", f.PlayProgressBar2.ProgressBarColor);
            f.PlayProgressBar2.ProgressBarColor2 = (Color)GetCache("pb2_ProgColor2", f.PlayProgressBar2.ProgressBarColor2);
            f.PlayProgressBar2.ProgressBarText = (Color)GetCache("pb2_ProgText", f.PlayProgressBar2.ProgressBarText);
            f.PlayProgressBar2.ProgressBarText2 = (Color)GetCache("pb2_ProgText2", f.PlayProgressBar2.ProgressBarText2);
            f.PlayProgressBar2.Refresh();
            if (modCommon.fAudio != null)
            {
                // PlayProgressBarOf returns the same control as fAudio.PlayProgressBar1, typed as
                // Control, so this line sets that bar's BackColor like the four lines after it.
                PlayProgressBarOf(modCommon.fAudio).BackColor = (Color)GetCache("fa_pb1_BackColor", modCommon.fAudio.PlayProgressBar1.BackColor);
                modCommon.fAudio.PlayProgressBar1.ProgressBarColor = (Color)GetCache("fa_pb1_ProgColor", modCommon.fAudio.PlayProgressBar1.ProgressBarColor);
                modCommon.fAudio.PlayProgressBar1.ProgressBarColor2 = (Color)GetCache("fa_pb1_ProgColor2", modCommon.fAudio.PlayProgressBar1.ProgressBarColor2);
                modCommon.fAudio.PlayProgressBar1.ProgressBarText = (Color)GetCache("fa_pb1_ProgText", modCommon.fAudio.PlayProgressBar1.ProgressBarText);
                modCommon.fAudio.PlayProgressBar1.ProgressBarText2 = (Color)GetCache("fa_pb1_ProgText2", modCommon.fAudio.PlayProgressBar1.ProgressBarText2);
                modCommon.fAudio.PlayProgressBar1.Refresh();
            }

            // Clock, titles and LED displays.
            f.lblTime.ForeColor = (Color)GetCache("lblTime_ForeColor", f.lblTime.ForeColor);
            f.lblTrackName.ForeColor = (Color)GetCache("lblTrackName_ForeColor", f.lblTrackName.ForeColor);
            f.lblTrackName.BackColor = (Color)GetCache("lblTrackName_BackColor", f.lblTrackName.BackColor);
            f.lblTrackName2.ForeColor = (Color)GetCache("lblTrackName2_ForeColor", f.lblTrackName2.ForeColor);
            f.lblTrackName2.BackColor = (Color)GetCache("lblTrackName2_BackColor", f.lblTrackName2.BackColor);
            f.lblLiveLyricsTitle.ForeColor = (Color)GetCache("lblLiveLyricsTitle_ForeColor", f.lblLiveLyricsTitle.ForeColor);
            f.lblLiveLyricsTitle.BackColor = (Color)GetCache("lblLiveLyricsTitle_BackColor", f.lblLiveLyricsTitle.BackColor);
            f.lblLiveNotes.ForeColor = (Color)GetCache("lblLiveNotes_ForeColor", f.lblLiveNotes.ForeColor);
            f.lblLiveNotes.BackColor = (Color)GetCache("lblLiveNotes_BackColor", f.lblLiveNotes.BackColor);
            f.lblVolumeStatus.ForeColor = (Color)GetCache("lblVolumeStatus_ForeColor", f.lblVolumeStatus.ForeColor);
            f.lblSpeedStatus.ForeColor = (Color)GetCache("lblSpeedStatus_ForeColor", f.lblSpeedStatus.ForeColor);
            f.lblPitchStatus.ForeColor = (Color)GetCache("lblPitchStatus_ForeColor", f.lblPitchStatus.ForeColor);
            f.lblPitchBStatus.ForeColor = (Color)GetCache("lblPitchBStatus_ForeColor", f.lblPitchBStatus.ForeColor);
            f.lblPitchTStatus.ForeColor = (Color)GetCache("lblPitchTStatus_ForeColor", f.lblPitchTStatus.ForeColor);
            f.lblVolumeStatus2.ForeColor = (Color)GetCache("lblVolumeStatus2_ForeColor", f.lblVolumeStatus2.ForeColor);
            f.lblSpeedStatus2.ForeColor = (Color)GetCache("lblSpeedStatus2_ForeColor", f.lblSpeedStatus2.ForeColor);
            f.lblPitchStatus2.ForeColor = (Color)GetCache("lblPitchStatus2_ForeColor", f.lblPitchStatus2.ForeColor);
            f.lblPitchBStatus2.ForeColor = (Color)GetCache("lblPitchBStatus2_ForeColor", f.lblPitchBStatus2.ForeColor);
            f.lblPitchTStatus2.ForeColor = (Color)GetCache("lblPitchTStatus2_ForeColor", f.lblPitchTStatus2.ForeColor);
            if (modCommon.fAudio != null)
            {
                modCommon.fAudio.lblVolumeStatus.ForeColor = (Color)GetCache("fa_lblVolumeStatus_ForeColor", modCommon.fAudio.lblVolumeStatus.ForeColor);
                modCommon.fAudio.lblSpeedStatus.ForeColor = (Color)GetCache("fa_lblSpeedStatus_ForeColor", modCommon.fAudio.lblSpeedStatus.ForeColor);
                modCommon.fAudio.lblPitchStatus.ForeColor = (Color)GetCache("fa_lblPitchStatus_ForeColor", modCommon.fAudio.lblPitchStatus.ForeColor);
            }
            f.lblPlayList1Ends.ForeColor = (Color)GetCache("lblPlayList1Ends_ForeColor", f.lblPlayList1Ends.ForeColor);
            f.lblPlayList1Ends.BackColor = (Color)GetCache("lblPlayList1Ends_BackColor", f.lblPlayList1Ends.BackColor);
            f.lblPlayList2Ends.ForeColor = (Color)GetCache("lblPlayList2Ends_ForeColor", f.lblPlayList2Ends.ForeColor);
            f.lblPlayList2Ends.BackColor = (Color)GetCache("lblPlayList2Ends_BackColor", f.lblPlayList2Ends.BackColor);
            f.lblLED.ForeColor = (Color)GetCache("lblLED_ForeColor", f.lblLED.ForeColor);
            f.lblLED.BackColor = (Color)GetCache("lblLED_BackColor", f.lblLED.BackColor);

            // General text, library and grids.
            f.chkSearchShow.ForeColor = (Color)GetCache("chkSearchShow_ForeColor", f.chkSearchShow.ForeColor);
            f.chkSubCats.ForeColor = (Color)GetCache("chkSubCats_ForeColor", f.chkSubCats.ForeColor);
            f.lblFxBank.ForeColor = (Color)GetCache("lblFxBank_ForeColor", f.lblFxBank.ForeColor);
            f.lblPlayList1Footer.ForeColor = (Color)GetCache("lblPlayList1Footer_ForeColor", f.lblPlayList1Footer.ForeColor);
            f.lblPlayList1TrackCount.ForeColor = (Color)GetCache("lblPlayList1TrackCount_ForeColor", f.lblPlayList1TrackCount.ForeColor);
            f.lblPlayList2Footer.ForeColor = (Color)GetCache("lblPlayList2Footer_ForeColor", f.lblPlayList2Footer.ForeColor);
            f.lblPlayList2TrackCount.ForeColor = (Color)GetCache("lblPlayList2TrackCount_ForeColor", f.lblPlayList2TrackCount.ForeColor);
            f.lblLibraryText.ForeColor = (Color)GetCache("lblLibraryText_ForeColor", f.lblLibraryText.ForeColor);
            f.lblLibraryText.BackColor = (Color)GetCache("lblLibraryText_BackColor", f.lblLibraryText.BackColor);
            f.iGridLibrary.ForeColor = (Color)GetCache("iGridLibrary_ForeColor", f.iGridLibrary.ForeColor);
            f.iGridLibrary.BackColor = (Color)GetCache("iGridLibrary_BackColor", f.iGridLibrary.BackColor);
            f.iGridPlayList1.ForeColor = (Color)GetCache("iGridPlayList1_ForeColor", f.iGridPlayList1.ForeColor);
            f.iGridPlayList1.BackColor = (Color)GetCache("iGridPlayList1_BackColor", f.iGridPlayList1.BackColor);
            f.iGridPlayList2.ForeColor = (Color)GetCache("iGridPlayList2_ForeColor", f.iGridPlayList2.ForeColor);
            f.iGridPlayList2.BackColor = (Color)GetCache("iGridPlayList2_BackColor", f.iGridPlayList2.BackColor);
            f.iGridHistoryList1.ForeColor = (Color)GetCache("iGridHistoryList1_ForeColor", f.iGridHistoryList1.ForeColor);
            f.iGridHistoryList1.BackColor = (Color)GetCache("iGridHistoryList1_BackColor", f.iGridHistoryList1.BackColor);
            f.iGridHistoryList2.ForeColor = (Color)GetCache("iGridHistoryList2_ForeColor", f.iGridHistoryList2.ForeColor);
            f.iGridHistoryList2.BackColor = (Color)GetCache("iGridHistoryList2_BackColor", f.iGridHistoryList2.BackColor);
            f.iGridHistoryAll.ForeColor = (Color)GetCache("iGridHistoryAll_ForeColor", f.iGridHistoryAll.ForeColor);
            f.iGridHistoryAll.BackColor = (Color)GetCache("iGridHistoryAll_BackColor", f.iGridHistoryAll.BackColor);
            f.txtCalendarInfo.ForeColor = (Color)GetCache("txtCalendarInfo_ForeColor", f.txtCalendarInfo.ForeColor);
            f.txtCalendarInfo.BackColor = (Color)GetCache("txtCalendarInfo_BackColor", f.txtCalendarInfo.BackColor);
            f.iGridRequestList1.ForeColor = (Color)GetCache("iGridRequestList1_ForeColor", f.iGridRequestList1.ForeColor);
            f.iGridRequestList1.BackColor = (Color)GetCache("iGridRequestList1_BackColor", f.iGridRequestList1.BackColor);

            // Panels.
            f.player1.BackColor = (Color)GetCache("player1_BackColor", f.player1.BackColor);
            f.pnlPlayer.BackColor = (Color)GetCache("pnlPlayer_BackColor", f.pnlPlayer.BackColor);
            f.pnlPlayer2.BackColor = (Color)GetCache("pnlPlayer2_BackColor", f.pnlPlayer2.BackColor);
            f.pnlLogo.BackColor = (Color)GetCache("pnlLogo_BackColor", f.pnlLogo.BackColor);
            f.pnlLibraryData.BackColor = (Color)GetCache("pnlLibraryData_BackColor", f.pnlLibraryData.BackColor);
            f.pnlSpacer0.BackColor = (Color)GetCache("pnlSpacer0_BackColor", f.pnlSpacer0.BackColor);
            f.pnlSpacer1.BackColor = (Color)GetCache("pnlSpacer1_BackColor", f.pnlSpacer1.BackColor);
            f.pnlSpacer2.BackColor = (Color)GetCache("pnlSpacer2_BackColor", f.pnlSpacer2.BackColor);
            f.pnlSpacer3.BackColor = (Color)GetCache("pnlSpacer3_BackColor", f.pnlSpacer3.BackColor);
            f.pnlSpacer4.BackColor = (Color)GetCache("pnlSpacer4_BackColor", f.pnlSpacer4.BackColor);
            f.pnlClock.BackColor = (Color)GetCache("pnlClock_BackColor", f.pnlClock.BackColor);
            f.pnlClockFace.BackColor = (Color)GetCache("pnlClockFace_BackColor", f.pnlClockFace.BackColor);
            f.pnlCalendar.BackColor = (Color)GetCache("pnlCalendar_BackColor", f.pnlCalendar.BackColor);
            f.pnlFadePre.BackColor = (Color)GetCache("pnlFadePre_BackColor", f.pnlFadePre.BackColor);
            f.pnlFader.BackColor = (Color)GetCache("pnlFader_BackColor", f.pnlFader.BackColor);
            f.pnlPlayList1C.BackColor = (Color)GetCache("pnlPlayList1C_BackColor", f.pnlPlayList1C.BackColor);
            f.pnlPlayList2C.BackColor = (Color)GetCache("pnlPlayList2C_BackColor", f.pnlPlayList2C.BackColor);
            f.pnlRequestC.BackColor = (Color)GetCache("pnlRequestC_BackColor", f.pnlRequestC.BackColor);
            f.pnlPlayList1Info.BackColor = (Color)GetCache("pnlPlayList1Info_BackColor", f.pnlPlayList1Info.BackColor);
            f.pnlPlayList2Info.BackColor = (Color)GetCache("pnlPlayList2Info_BackColor", f.pnlPlayList2Info.BackColor);
            f.pnlSearch.BackColor = (Color)GetCache("pnlSearch_BackColor", f.pnlSearch.BackColor);
            f.pnlShow.BackColor = (Color)GetCache("pnlShow_BackColor", f.pnlShow.BackColor);
            f.panelLibraryGrid.BackColor = (Color)GetCache("panelLibraryGrid_BackColor", f.panelLibraryGrid.BackColor);
            f.pnlData.BackColor = (Color)GetCache("pnlData_BackColor", f.pnlData.BackColor);
            f.pnlCategories.BackColor = (Color)GetCache("pnlCategories_BackColor", f.pnlCategories.BackColor);
            f.panelCats.BackColor = (Color)GetCache("panelCats_BackColor", f.panelCats.BackColor);
            f.pnlMiniFx.BackColor = (Color)GetCache("pnlMiniFx_BackColor", f.pnlMiniFx.BackColor);
            f.pnlGroupInfo.BackColor = (Color)GetCache("pnlGroupInfo_BackColor", f.pnlGroupInfo.BackColor);
            f.iGridPlayList1.BorderColor = (Color)GetCache("iGridPlayList1_BorderColor", f.iGridPlayList1.BorderColor);
            f.iGridPlayList2.BorderColor = (Color)GetCache("iGridPlayList2_BorderColor", f.iGridPlayList2.BorderColor);
            f.iGridHistoryAll.BorderColor = (Color)GetCache("iGridHistoryAll_BorderColor", f.iGridHistoryAll.BorderColor);
            f.iGridHistoryList1.BorderColor = (Color)GetCache("iGridHistoryList1_BorderColor", f.iGridHistoryList1.BorderColor);
            f.iGridHistoryList2.BorderColor = (Color)GetCache("iGridHistoryList2_BorderColor", f.iGridHistoryList2.BorderColor);
            f.uTabsTop.TabHeaderAreaAppearance.BackColor = (Color)GetCache("uTabsTop_BackColor", f.uTabsTop.TabHeaderAreaAppearance.BackColor);
            f.uTabsBtm.TabHeaderAreaAppearance.BackColor = (Color)GetCache("uTabsBtm_BackColor", f.uTabsBtm.TabHeaderAreaAppearance.BackColor);
            f.pnlDJLogo.BackColor = (Color)GetCache("pnlDJLogo_BackColor", f.pnlDJLogo.BackColor);
            f.pbDJLogo.BackColor = (Color)GetCache("pbDJLogo_BackColor", f.pbDJLogo.BackColor);
            f.pnlNotepad.BackColor = (Color)GetCache("pnlNotepad_BackColor", f.pnlNotepad.BackColor);
            f.pnlAudioBoxLive.BackColor = (Color)GetCache("pnlAudioBoxLive_BackColor", f.pnlAudioBoxLive.BackColor);
            f.pnlLiveHeader.BackColor = (Color)GetCache("pnlLiveHeader_BackColor", f.pnlLiveHeader.BackColor);
            f.pnlLiveTop.BackColor = (Color)GetCache("pnlLiveTop_BackColor", f.pnlLiveTop.BackColor);
            f.picCloudPublish.BackColor = (Color)GetCache("picCloudPublish_BackColor", f.picCloudPublish.BackColor);
            f.picCloudSubscribe.BackColor = (Color)GetCache("picCloudSubscribe_BackColor", f.picCloudSubscribe.BackColor);
            f.picLive.BackColor = (Color)GetCache("picLive_BackColor", f.picLive.BackColor);
            f.picLiveDark.BackColor = (Color)GetCache("picLiveDark_BackColor", f.picLiveDark.BackColor);
            f.pnlLiveLyrics.BackColor = (Color)GetCache("pnlLiveLyrics_BackColor", f.pnlLiveLyrics.BackColor);
            f.pnlLiveNotes.BackColor = (Color)GetCache("pnlLiveNotes_BackColor", f.pnlLiveNotes.BackColor);
            f.PlayListContainer1.Panel1.BackColor = (Color)GetCache("PlayListContainer1_BackColor", f.PlayListContainer1.Panel1.BackColor);
            f.PlayListContainer2.Panel1.BackColor = (Color)GetCache("PlayListContainer2_BackColor", f.PlayListContainer2.Panel1.BackColor);
            if (modCommon.fAudio != null)
                modCommon.fAudio.panelPlayControls.BackColor = (Color)GetCache("fa_panelPlayControls_BackColor", modCommon.fAudio.panelPlayControls.BackColor);

            // Panel images; a skin clock image is released unless it is the stock one.
            f.player1.BackgroundImage = (Image)GetCache("player1_BgImage", f.player1.BackgroundImage);
            f.player2.BackgroundImage = (Image)GetCache("player2_BgImage", f.player2.BackgroundImage);
            f.panelButtons.BackgroundImage = (Image)GetCache("panelButtons_BgImage", f.panelButtons.BackgroundImage);
            f.panelButtons2.BackgroundImage = (Image)GetCache("panelButtons2_BgImage", f.panelButtons2.BackgroundImage);
            f.pnlFader.BackgroundImage = (Image)GetCache("pnlFader_BgImage", f.pnlFader.BackgroundImage);
            f.pnlFadePre.BackgroundImage = (Image)GetCache("pnlFadePre_BgImage", f.pnlFadePre.BackgroundImage);
            // The stock clock image is always present once the snapshot exists. A skin image in
            // RawClockImage is disposed, then replaced by the stock reference, which is never
            // disposed because of the reference comparison.
            Image oDefaultClock = (Image)GetCache("pnlClockFace_BgImage", f.pnlClockFace.BackgroundImage);
            if (f.RawClockImage != null && f.RawClockImage != oDefaultClock)
                f.RawClockImage.Dispose();
            f.RawClockImage = oDefaultClock;
            // The clock face is redrawn after RawClockImage changes.
            f.UpdateClockBackground();
            f.pnlLogo.BackgroundImage = (Image)GetCache("pnlLogo_BgImage", f.pnlLogo.BackgroundImage);
            if (modCommon.fAudio != null)
                modCommon.fAudio.PanelPlayer.BackgroundImage = (Image)GetCache("fa_PanelPlayer_BgImage", modCommon.fAudio.PanelPlayer.BackgroundImage);

            // Sliders.
            f.slVolSlider.SliderBackground = (Bitmap)GetCache("slVolSlider_Bg", f.slVolSlider.SliderBackground);
            f.slVolSlider2.SliderBackground = (Bitmap)GetCache("slVolSlider2_Bg", f.slVolSlider2.SliderBackground);
            f.slSpeedSlider.SliderBackground = (Bitmap)GetCache("slSpeedSlider_Bg", f.slSpeedSlider.SliderBackground);
            f.slSpeedSlider2.SliderBackground = (Bitmap)GetCache("slSpeedSlider2_Bg", f.slSpeedSlider2.SliderBackground);
            f.slPitchSlider.SliderBackground = (Bitmap)GetCache("slPitchSlider_Bg", f.slPitchSlider.SliderBackground);
            f.slPitchSlider2.SliderBackground = (Bitmap)GetCache("slPitchSlider2_Bg", f.slPitchSlider2.SliderBackground);
            f.slPitchBend.SliderBackground = (Bitmap)GetCache("slPitchBend_Bg", f.slPitchBend.SliderBackground);
            f.slPitchBend2.SliderBackground = (Bitmap)GetCache("slPitchBend2_Bg", f.slPitchBend2.SliderBackground);
            if (modCommon.fAudio != null)
            {
                modCommon.fAudio.slVolSlider.SliderBackground = (Bitmap)GetCache("fa_slVolSlider_Bg", modCommon.fAudio.slVolSlider.SliderBackground);
                modCommon.fAudio.slSpeedSlider.SliderBackground = (Bitmap)GetCache("fa_slSpeedSlider_Bg", modCommon.fAudio.slSpeedSlider.SliderBackground);
                modCommon.fAudio.slPitchSlider.SliderBackground = (Bitmap)GetCache("fa_slPitchSlider_Bg", modCommon.fAudio.slPitchSlider.SliderBackground);
            }

            // Image lists.
            ResetImageList("slImageVolume", f.slImageVolume);
            ResetImageList("slImageSpeed", f.slImageSpeed);
            ResetImageList("slImagePitch", f.slImagePitch);
            ResetImageList("slImageBend", f.slImageBend);
            ResetImageList("ImageListPlayModeBack", f.ImageListPlayModeBack);
            ResetImageList("ImageListPlayMode", f.ImageListPlayMode);
            // Clearing sets every entry to null, so mode icons fall back to non-skin faces until
            // DoSetButtonFace fills slots again.
            Array.Clear(f.ModeIconSkinFaces, 0, f.ModeIconSkinFaces.Length);
            ResetImageList("ImageListPlayPauseBack", f.ImageListPlayPauseBack);
            ResetImageList("ImageListPlayPause", f.ImageListPlayPause);

            // Fader.
            FaderScale.cMyFadeBlack = (Color)GetCache("cMyFadeBlack", FaderScale.cMyFadeBlack);
            FaderScale.cMyFadeYellow = (Color)GetCache("cMyFadeYellow", FaderScale.cMyFadeYellow);
            FaderScale.cMyFadeRed = (Color)GetCache("cMyFadeRed", FaderScale.cMyFadeRed);
            FaderScale.cMyFadeBlue = (Color)GetCache("cMyFadeBlue", FaderScale.cMyFadeBlue);
            f.picFade1.BackColor = (Color)GetCache("picFade1_BackColor", f.picFade1.BackColor);
            f.picFade1.BorderShadowColor = (Color)GetCache("picFade1_BorderColor", f.picFade1.BorderShadowColor);
            f.picFade2.BackColor = (Color)GetCache("picFade2_BackColor", f.picFade2.BackColor);
            f.picFade2.BorderShadowColor = (Color)GetCache("picFade2_BorderColor", f.picFade2.BorderShadowColor);
            f.picFade3.BackColor = (Color)GetCache("picFade3_BackColor", f.picFade3.BackColor);
            f.picFade3.BorderShadowColor = (Color)GetCache("picFade3_BorderColor", f.picFade3.BorderShadowColor);
            f.picFade4.BackColor = (Color)GetCache("picFade4_BackColor", f.picFade4.BackColor);
            f.picFade4.BorderShadowColor = (Color)GetCache("picFade4_BorderColor", f.picFade4.BorderShadowColor);
            f.picFade5.BackColor = (Color)GetCache("picFade5_BackColor", f.picFade5.BackColor);
            f.picFade5.BorderShadowColor = (Color)GetCache("picFade5_BorderColor", f.picFade5.BorderShadowColor);
            f.picFade6.BackColor = (Color)GetCache("picFade6_BackColor", f.picFade6.BackColor);
            f.picFade6.BorderShadowColor = (Color)GetCache("picFade6_BorderColor", f.picFade6.BorderShadowColor);
            // The fader layout is reapplied and redrawn once all fader colors are restored.
            FaderScale.ApplyFaderLayout(f.picFade);
            f.picFade.Refresh();

            // Buttons.
            ResetButton("btnBack", f.btnBack);
            ResetButton("btnPlay", f.btnPlay);
            ResetButton("btnPause", f.btnPause);
            ResetButton("btnStop", f.btnStop);
            ResetButton("btnNext", f.btnNext);
            ResetButton("btnModeAuto", f.btnModeAuto);
            ResetButton("btnModePlay", f.btnModePlay);
            ResetButton("btnModeLoop", f.btnModeLoop);
            ResetButton("btnBack2", f.btnBack2);
            ResetButton("btnPlay2", f.btnPlay2);
            ResetButton("btnPause2", f.btnPause2);
            ResetButton("btnStop2", f.btnStop2);
            ResetButton("btnNext2", f.btnNext2);
            ResetButton("btnModeAuto2", f.btnModeAuto2);
            ResetButton("btnModePlay2", f.btnModePlay2);
            ResetButton("btnModeLoop2", f.btnModeLoop2);
            // RefreshSkinButtons runs after all buttons are restored, as it does at the end of
            // ApplySkinToPlayerCore.
            f.RefreshSkinButtons();
        }

        /// <summary>
        /// Returns the audio form's first progress bar as a plain Control, giving access to its
        /// BackColor.
        /// </summary>
        private static Control PlayProgressBarOf(frmAudio fAudio)
        {
            return fAudio.PlayProgressBar1;
        }

        /// <summary>
        /// Keys are the prefix plus "_img" plus the index. For example, a four-image slImageVolume
        /// gives slImageVolume_img0 to slImageVolume_img3. A null or empty list caches nothing.
        /// </summary>
        private static void CacheImageList(string prefix, ImageListEx imgList)
        {
            if (imgList != null)
            {
                for (int i = 0; i < imgList.Images.Count; i++)
                    SafeCache(prefix + "_img" + i.ToString(), imgList.Images[i]);
            }
        }

        /// <summary>
        /// After clearing, entries are re-added from index 0 upward until the first missing key. A
        /// list that was empty at caching time stays empty after reset.
        /// </summary>
        private static void ResetImageList(string prefix, ImageListEx imgList)
        {
            if (imgList != null)
            {
                imgList.Images.Clear();
                for (int i = 0; DefaultValues.ContainsKey(prefix + "_img" + i.ToString()); i++)
                    imgList.Images.Add((Image)DefaultValues[prefix + "_img" + i.ToString()]);
            }
        }

        /// <summary>
        /// The same caching as the ImageListEx overload, for a standard WinForms ImageList.
        /// </summary>
        private static void CacheImageList(string prefix, ImageList imgList)
        {
            if (imgList != null)
            {
                for (int i = 0; i < imgList.Images.Count; i++)
                    SafeCache(prefix + "_img" + i.ToString(), imgList.Images[i]);
            }
        }

        /// <summary>
        /// The same rebuild as the ImageListEx overload, for a standard WinForms ImageList.
        /// </summary>
        private static void ResetImageList(string prefix, ImageList imgList)
        {
            if (imgList != null)
            {
                imgList.Images.Clear();
                for (int i = 0; DefaultValues.ContainsKey(prefix + "_img" + i.ToString()); i++)
                    imgList.Images.Add((Image)DefaultValues[prefix + "_img" + i.ToString()]);
            }
        }

        /// <summary>
        /// Records the six face and back images and the four style settings that
        /// DoSetButtonGraphics and DoSetButtonFace can change.
        /// </summary>
        private static void CacheButton(string prefix, UltraButton btn)
        {
            SafeCache(prefix + "_Image", btn.Appearance.Image);
            SafeCache(prefix + "_ImageBackground", btn.Appearance.ImageBackground);
            SafeCache(prefix + "_PressedImage", btn.PressedAppearance.Image);
            SafeCache(prefix + "_PressedImageBackground", btn.PressedAppearance.ImageBackground);
            SafeCache(prefix + "_HotTrackImage", btn.HotTrackAppearance.Image);
            SafeCache(prefix + "_HotTrackImageBackground", btn.HotTrackAppearance.ImageBackground);
            SafeCache(prefix + "_ButtonStyle", btn.ButtonStyle);
            SafeCache(prefix + "_UseOsThemes", btn.UseOsThemes);
            SafeCache(prefix + "_ShowFocusRect", btn.ShowFocusRect);
            SafeCache(prefix + "_UseHotTracking", btn.UseHotTracking);
        }

        /// <summary>
        /// Uses the dictionary indexer without a fallback, so a button that was never passed to
        /// CacheButton throws KeyNotFoundException. The face images are assigned as object, while
        /// back images, enums and the bool are cast back to their types.
        /// </summary>
        private static void ResetButton(string prefix, UltraButton btn)
        {
            btn.Appearance.Image = DefaultValues[prefix + "_Image"];
            btn.Appearance.ImageBackground = (Image)DefaultValues[prefix + "_ImageBackground"];
            btn.PressedAppearance.Image = DefaultValues[prefix + "_PressedImage"];
            btn.PressedAppearance.ImageBackground = (Image)DefaultValues[prefix + "_PressedImageBackground"];
            btn.HotTrackAppearance.Image = DefaultValues[prefix + "_HotTrackImage"];
            btn.HotTrackAppearance.ImageBackground = (Image)DefaultValues[prefix + "_HotTrackImageBackground"];
            btn.ButtonStyle = (UIElementButtonStyle)DefaultValues[prefix + "_ButtonStyle"];
            btn.UseOsThemes = (DefaultableBoolean)DefaultValues[prefix + "_UseOsThemes"];
            btn.ShowFocusRect = (bool)DefaultValues[prefix + "_ShowFocusRect"];
            btn.UseHotTracking = (DefaultableBoolean)DefaultValues[prefix + "_UseHotTracking"];
        }
    }
}

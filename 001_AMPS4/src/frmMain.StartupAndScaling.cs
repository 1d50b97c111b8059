/*
 * Restores and saves the main form's startup choices through modReg, and picks the working group
 * before the form is used. It also runs the per-tick and end-of-track handlers for preview slot 0
 * and playlist slots 1 and 2, whose shared state lives in Publics.SongPlaying. On a tick, a
 * playlist slot may start its crossfade early once NextSongWillStart finds a playable next row.
 * The rest sizes the form for large fonts and scale factors: FontRuler sets modCommon.bLargeFonts,
 * which FontFixer reads. ScaleFaderPanels resizes pnlClockFace before it rebuilds the clock face,
 * because UpdateClockBackground reads that size.
 */
using Microsoft.VisualBasic;
using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using Switch;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;
using System.Resources;

namespace AMPS4
{
    public partial class frmMain : Form
    {
        /// <summary>
        /// Applies the values DoSaveStartupSettings writes under "Startup". A saved Search or
        /// SubTab text is applied only if its combo still holds that exact item; otherwise the
        /// current selection is kept.
        /// </summary>
        private void DoLoadLastSearchSettings()
        {
            // A stored "True", which is also the default, selects the first Find entry; any other
            // value selects the second.
            if ( Conversions.ToBoolean( modReg.ReadSetting( "Startup", "Find", "True" ) ) == true )
            {
                cmbFind.SelectedIndex = 0;
            }
            else
            {
                cmbFind.SelectedIndex = 1;
            }

            string strSetting = modReg.ReadSetting( "Startup", "Search", "" );
            if ( !string.IsNullOrEmpty( strSetting ) == true )
            {
                if ( cmbSearch.Items.Contains( strSetting ) == true )
                {
                    cmbSearch.Text = strSetting;
                }
            }

            chkSearchShow.Checked = Conversions.ToBoolean( modReg.ReadSetting( "Startup", "Show", "False" ) );
            chkSubCats.Checked = Conversions.ToBoolean( modReg.ReadSetting( "Startup", "Categories", "False" ) );

            strSetting = modReg.ReadSetting( "Startup", "SubTab", "" );
            if ( !string.IsNullOrEmpty( strSetting ) == true )
            {
                if ( cmbSubTab.Items.Contains( strSetting ) == true )
                {
                    cmbSubTab.Text = strSetting;
                }
            }
        }

        /// <summary>
        /// Writes the fader values, the two time modes, the search controls and the column widths
        /// of every grid. DoLoadLastSearchSettings reads the search values back. Booleans are
        /// written as the literal strings "True" or "False" so that Conversions.ToBoolean can parse
        /// them on load.
        /// </summary>
        private void DoSaveStartupSettings()
        {
            modReg.WriteSetting( "Startup", "RedA", iFadeRedA.ToString() );
            modReg.WriteSetting( "Startup", "RedB", iFadeRedB.ToString() );
            modReg.WriteSetting( "Startup", "BlueA", iFadeBlueA.ToString() );
            modReg.WriteSetting( "Startup", "BlueB", iFadeBlueB.ToString() );
            modReg.WriteSetting( "Startup", "TimeMode1", modCommon.iTimeMode1.ToString() );
            modReg.WriteSetting( "Startup", "TimeMode2", modCommon.iTimeMode2.ToString() );

            if ( cmbFind.SelectedIndex == 0 )
            {
                modReg.WriteSetting( "Startup", "Find", "True" );
            }
            else
            {
                modReg.WriteSetting( "Startup", "Find", "False" );
            }

            string setting = "";
            // Index 0 is saved as an empty string, and the loader skips empty strings, so the
            // first entry is never restored explicitly.
            if ( cmbSearch.SelectedIndex > 0 )
            {
                setting = cmbSearch.Text;
            }
            modReg.WriteSetting( "Startup", "Search", setting );

            if ( chkSearchShow.Checked == true )
            {
                modReg.WriteSetting( "Startup", "Show", "True" );
            }
            else
            {
                modReg.WriteSetting( "Startup", "Show", "False" );
            }

            if ( chkSubCats.Checked == true )
            {
                modReg.WriteSetting( "Startup", "Categories", "True" );
            }
            else
            {
                modReg.WriteSetting( "Startup", "Categories", "False" );
            }

            setting = "";
            if ( cmbSubTab.SelectedIndex > 0 )
            {
                setting = cmbSubTab.Text;
            }
            modReg.WriteSetting( "Startup", "SubTab", setting );

            // Each grid gets its own section name. History3 stores no Time width, and the Live
            // grid is read through lowercase column keys ("name", "nameHebrew") but saved under
            // capitalised names.
            modMain.SaveColumnSize( "List1", "Name", iGridPlayList1.Cols["Name"].Width );
            modMain.SaveColumnSize( "List1", "Name2", iGridPlayList1.Cols["Name2"].Width );
            modMain.SaveColumnSize( "List1", "Time", iGridPlayList1.Cols["StartTime"].Width );

            modMain.SaveColumnSize( "History1", "Name", iGridHistoryList1.Cols["Name"].Width );
            modMain.SaveColumnSize( "History1", "Name2", iGridHistoryList1.Cols["Name2"].Width );
            modMain.SaveColumnSize( "History1", "Time", iGridHistoryList1.Cols["StartTime"].Width );

            modMain.SaveColumnSize( "List2", "Name", iGridPlayList2.Cols["Name"].Width );
            modMain.SaveColumnSize( "List2", "Name2", iGridPlayList2.Cols["Name2"].Width );
            modMain.SaveColumnSize( "List2", "Time", iGridPlayList2.Cols["StartTime"].Width );

            modMain.SaveColumnSize( "History2", "Name", iGridHistoryList2.Cols["Name"].Width );
            modMain.SaveColumnSize( "History2", "Name2", iGridHistoryList2.Cols["Name2"].Width );
            modMain.SaveColumnSize( "History2", "Time", iGridHistoryList2.Cols["StartTime"].Width );

            modMain.SaveColumnSize( "History3", "Name", iGridHistoryAll.Cols["Name"].Width );
            modMain.SaveColumnSize( "History3", "Name2", iGridHistoryAll.Cols["Name2"].Width );

            modMain.SaveColumnSize( "Live", "Name", iGridLive.Cols["name"].Width );
            modMain.SaveColumnSize( "Live", "NameHebrew", iGridLive.Cols["nameHebrew"].Width );
            modMain.SaveColumnSize( "Live", "Type", iGridLive.Cols["Type"].Width );
            modMain.SaveColumnSize( "Live", "TypeHebrew", iGridLive.Cols["TypeHebrew"].Width );

            // Runs last, after every width has been passed to SaveColumnSize.
            modCommon.objPlaylistIni.Flush();
        }

        /// <summary>
        /// The "HelpUtility" option defaults to "1", which Conversions.ToBoolean treats as true.
        /// When it is on, the Office2007 style is set and new tooltip text is attached to the five
        /// utility buttons on every call. When it is off, the whole tooltip component is disabled
        /// and existing assignments are left in place.
        /// </summary>
        private void ToolTipsUtility()
        {
            if ( Conversions.ToBoolean( modReg.ReadSetting( "Options", "HelpUtility", "1" ) ) == true )
            {
                UltraToolTips.Enabled = true;

                UltraToolTips.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.Office2007;
                Infragistics.Win.UltraWinToolTip.UltraToolTipInfo toolTip1 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo();
                toolTip1.ToolTipText = "Preview the track";
                UltraToolTips.SetUltraToolTip( cmdPreviewPlay, toolTip1 );

                Infragistics.Win.UltraWinToolTip.UltraToolTipInfo toolTip2 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo();
                toolTip2.ToolTipText = "Select a new linked file for a track";
                UltraToolTips.SetUltraToolTip( btnFileBrowse, toolTip2 );

                Infragistics.Win.UltraWinToolTip.UltraToolTipInfo toolTip3 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo();
                toolTip3.ToolTipText = "Edit the linked file";
                UltraToolTips.SetUltraToolTip( btnFileEdit, toolTip3 );

                Infragistics.Win.UltraWinToolTip.UltraToolTipInfo toolTip4 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo();
                toolTip4.ToolTipText = "View the linked file details";
                UltraToolTips.SetUltraToolTip( btnFileInfo, toolTip4 );

                Infragistics.Win.UltraWinToolTip.UltraToolTipInfo toolTip5 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo();
                toolTip5.ToolTipText = "View the track details";
                UltraToolTips.SetUltraToolTip( btnMoreInfo, toolTip5 );
            }
            else
            {
                UltraToolTips.Enabled = false;
            }
        }

        /// <summary>
        /// Same pattern as ToolTipsUtility, driven by "HelpPlayer" and using the second tooltip
        /// component for the three play-mode buttons.
        /// </summary>
        private void ToolTipsPlayer()
        {
            if ( Conversions.ToBoolean( modReg.ReadSetting( "Options", "HelpPlayer", "1" ) ) == true )
            {
                UltraToolTips2.Enabled = true;

                UltraToolTips2.DisplayStyle = Infragistics.Win.ToolTipDisplayStyle.Office2007;
                Infragistics.Win.UltraWinToolTip.UltraToolTipInfo toolTip6 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo();
                toolTip6.ToolTipText = "AUTOPLAY: Play the next track when a track is done playing";
                UltraToolTips2.SetUltraToolTip( btnModeAuto, toolTip6 );

                Infragistics.Win.UltraWinToolTip.UltraToolTipInfo toolTip7 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo();
                toolTip7.ToolTipText = "PLAY: Advance to the next track when a track is done playing";
                UltraToolTips2.SetUltraToolTip( btnModePlay, toolTip7 );

                Infragistics.Win.UltraWinToolTip.UltraToolTipInfo toolTip8 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo();
                toolTip8.ToolTipText = "LOOP: Play the current track again when a track is done playing";
                UltraToolTips2.SetUltraToolTip( btnModeLoop, toolTip8 );
            }
            else
            {
                UltraToolTips2.Enabled = false;
            }
        }

        /// <summary>
        /// Sets AppState.GroupID before loading. When exactly one group is active, or none was, it
        /// returns without a dialog. GroupID is then either the ID of the group whose name matches
        /// the stored "CurrentGroup", active or not, or 0 when nothing matches.
        /// </summary>
        private void PickStartGroup()
        {
            AppState.GroupID = 0;
            string groupID;
            Collection groups = Group.GetAll();
            string LastGroup = Setting.Get( "CurrentGroup", null );
            string DefaultGroupID = "";
            int activeCount = 0;

            // One pass counts active groups, notes whether a group has ID "1", and records the ID
            // of the group named like the last-used group.
            foreach ( Group group in groups )
            {
                if ( Conversions.ToBoolean( group.GetColumn( "Active" ) ) == true )
                {
                    activeCount++;
                }
                groupID = Conversions.ToString( group.GetColumn( "ID" ) );
                if ( groupID == "1" )
                {
                    DefaultGroupID = groupID;
                }
                if ( group.GetColumn( "Name" ).Equals( LastGroup ) )
                {
                    AppState.GroupID = Conversions.ToInteger( group.GetColumn( "ID" ) );
                }
            }

            // With no active group, the group with ID "1", if any, is marked active. The count is
            // then forced to 1, so the dialog below is skipped.
            if ( activeCount == 0 )
            {
                foreach ( Group group2 in groups )
                {
                    groupID = Conversions.ToString( group2.GetColumn( "ID" ) );
                    if ( Operators.CompareString( groupID, DefaultGroupID, false ) == 0 )
                    {
                        group2.SetColumn( "Active", "1" );
                    }
                }
                activeCount = 1;
            }

            if ( activeCount == 1 )
            {
                return;
            }

            frmStartSelect frmStart = new frmStartSelect();
            if ( Operators.CompareString( AppState.sDisplayLanguage, "HEB", false ) == 0 )
            {
                frmStart.RightToLeft = RightToLeft.Yes;
                frmStart.cmdOK.Text = modCommon.fTranslate.lblOK.Text;
                frmStart.Text = "קבוצות";
                frmStart.chkClearRed.Text = "הסר סימון אדום";
            }
            // Only active groups are listed, so the choice made below can only be an active group.
            foreach ( Group group3 in groups )
            {
                if ( Conversions.ToBoolean( group3.GetColumn( "Active" ) ) == true )
                {
                    string groupName = Conversions.ToString( group3.GetColumn( "Name" ) );
                    frmStart.lstGroups.Items.Add( groupName );
                }
            }

            // Preselects the last-used group; FindStringExact returns -1 when it is absent, and
            // the fallback is the first listed group.
            frmStart.lstGroups.SelectedIndex = frmStart.lstGroups.FindStringExact( LastGroup );
            if ( frmStart.lstGroups.SelectedIndex == -1 )
            {
                frmStart.lstGroups.SelectedIndex = 0;
            }

            // The splash form is hidden while the modal dialog is open and shown again only if it
            // was visible before and has not been disposed meanwhile.
            bool bResumeSplash = false;
            if ( modCommon.fSplash != null && modCommon.fSplash.Visible )
            {
                bResumeSplash = true;
                modCommon.fSplash.Hide();
            }

            frmStart.ShowDialog( this );

            if ( bResumeSplash && modCommon.fSplash != null && !modCommon.fSplash.IsDisposed )
            {
                modCommon.fSplash.Show();
            }

            // Cancelling the dialog shuts the application down and ends the process with exit code
            // 0; nothing after this runs.
            if ( frmStart.bAbortLoad == true )
            {
                DoShutDown();
                Environment.Exit( 0 );
            }

            string groupName2 = frmStart.lstGroups.SelectedItem.ToString();
            // The setting is written only when the choice differs from the stored name.
            if ( Operators.CompareString( groupName2, LastGroup, false ) != 0 )
            {
                Setting.Set( "CurrentGroup", groupName2 );
            }

            // The first active group whose name matches wins, so duplicate names resolve to the
            // earliest group in the collection.
            foreach ( Group group4 in groups )
            {
                if ( Conversions.ToBoolean( group4.GetColumn( "Active" ) ) == true && Operators.CompareString( group4.GetColumn( "Name" ).ToString(), groupName2, false ) == 0 )
                {
                    AppState.GroupID = Conversions.ToInteger( group4.GetColumn( "ID" ) );
                    break;
                }
            }

            if ( frmStart.chkClearRed.Checked == true )
            {
                DoClearRedMarks( true );
            }

            frmStart.Dispose();
        }

        /// <summary>
        /// Runs when slot 1's track ends. It signals the position, clears the progress bar, then
        /// advances. Only PlayStop mode with modCommon.bPlayAdvance false passes AdvanceEnum.Stay;
        /// every other case passes Forward. The second DoNext argument is true only in AutoPlay
        /// mode.
        /// </summary>
        private void PlayList1Done()
        {
            SignalVMMPosition( 1, true );
            Publics.fMain.PlayProgressBar1.Val1 = 0;
            Publics.fMain.PlayProgressBar1.Val2 = 0;
            Publics.fMain.PlayProgressBar1.Value = 0;
            if ( Publics.SongPlaying[ 1 ].PlayMode == PlayModeEnum.PlayStop && modCommon.bPlayAdvance == false )
            {
                DoNext( 1, Publics.SongPlaying[ 1 ].PlayMode == PlayModeEnum.AutoPlay, frmMain.AdvanceEnum.Stay, true, false );
            }
            else
            {
                DoNext( 1, Publics.SongPlaying[ 1 ].PlayMode == PlayModeEnum.AutoPlay, frmMain.AdvanceEnum.Forward, true, false );
            }
        }

        /// <summary>
        /// Mirror of PlayList1Done for slot 2 and its own progress bar.
        /// </summary>
        private void PlayList2Done()
        {
            SignalVMMPosition( 2, true );
            Publics.fMain.PlayProgressBar2.Val1 = 0;
            Publics.fMain.PlayProgressBar2.Val2 = 0;
            Publics.fMain.PlayProgressBar2.Value = 0;
            if ( Publics.SongPlaying[ 2 ].PlayMode == PlayModeEnum.PlayStop && modCommon.bPlayAdvance == false )
            {
                DoNext( 2, Publics.SongPlaying[ 2 ].PlayMode == PlayModeEnum.AutoPlay, frmMain.AdvanceEnum.Stay, true, false );
            }
            else
            {
                DoNext( 2, Publics.SongPlaying[ 2 ].PlayMode == PlayModeEnum.AutoPlay, frmMain.AdvanceEnum.Forward, true, false );
            }
        }

        /// <summary>
        /// Slot 0 is the preview player; its progress is shown on the bar of modCommon.fAudio
        /// rather than on the main form.
        /// </summary>
        private void PreviewTick()
        {
            modCommon.fAudio.PlayProgressBar1.Val1 = Publics.SongPlaying[ 0 ].TimeElapsed;
            modCommon.fAudio.PlayProgressBar1.Val2 = Publics.SongPlaying[ 0 ].TimeRemaining;
            modCommon.fAudio.PlayProgressBar1.Value = Publics.SongPlaying[ 0 ].TimePercent;
        }

        /// <summary>
        /// Per-tick update for slot 1: the bar gets elapsed time, remaining time and percentage,
        /// then a heartbeat is sent. The crossfade check runs only while playing with OKToPlayFade
        /// set and more than one grid row.
        /// </summary>
        private void PlayList1Tick()
        {
            Publics.fMain.PlayProgressBar1.Val1 = Publics.SongPlaying[ 1 ].TimeElapsed;
            Publics.fMain.PlayProgressBar1.Val2 = Publics.SongPlaying[ 1 ].TimeRemaining;
            Publics.fMain.PlayProgressBar1.Value = Publics.SongPlaying[ 1 ].TimePercent;
            SignalVMMHeartbeat( 1 );
            if ( Publics.SongPlaying[ 1 ].State == SongPlayState.Playing && Publics.SongPlaying[ 1 ].OKToPlayFade == true )
            {
                if ( iGridPlayList1.Rows.Count > 1 )
                {
                    DoCrossfadeAdvance( 1 );
                }
            }
        }

        /// <summary>
        /// Starts the next track early, while the current one is still playing. Unlike the
        /// end-of-track handlers, it calls IgnorePlayDone first and passes false as DoNext's fourth
        /// argument. If DoNext throws, the error is logged and RecoverOrphanedPlaying is called.
        /// When the slot is then not Playing, the play button graphics are reset.
        /// </summary>
        private void DoCrossfadeAdvance( int index )
        {
            //This only applies to autoplay mode.
            if ( Publics.SongPlaying[ index ].PlayMode != PlayModeEnum.AutoPlay )
                return;

            //Keep waiting until the next song is actually staged to start.
            if ( NextSongWillStart( index ) == false )
                return;

            Publics.SongPlaying[ index ].IgnorePlayDone();
            try
            {
                DoNext( index, true, frmMain.AdvanceEnum.Forward, false, false );
            }
            catch ( Exception ex )
            {
                AppState.Log( ex, AppState.LogLevels.Normal );
                Publics.SongPlaying[ index ].RecoverOrphanedPlaying();
                if ( Publics.SongPlaying[ index ].State != SongPlayState.Playing )
                    DoSetGraphicsPlay( Publics.SongPlaying[ index ].playButton, false );
            }
        }

        // The active player index alone does not mean that the next song is genuinely started,
        // so check the playlist for a playable next row.
        private bool NextSongWillStart( int index )
        {
            // The grid's Tag must hold an IK_GridInfo; gi.PlayListMode and gi.manager drive the
            // decision below.
            var grid = Publics.SongPlaying[ index ].grid;
            var gi = grid.Tag as IK_GridInfo;
            int rows = grid.Rows.Count;

            // A row is a stop sentinel iff its hidden SongObj isn't a PlayListSong. Every other
            // row is playable.
            bool isStop(int i) => grid.Cells[i, "SongObj"].Value as PlayListSong == null;

            switch (gi.PlayListMode)
            {
                case PlayListModeEnum.Destructive:
                    // The next song is row 1.
                    return rows > 1 && !isStop(1);

                case PlayListModeEnum.Sequential:
                case PlayListModeEnum.Looping:
                    {
                        // ItemLocked is used as the row index of the playing track; a negative or
                        // out-of-range value means no next row can be found.
                        int playing = (gi.manager as IK_PlayListManager).ItemLocked;
                        if (playing < 0 || playing >= rows)
                            return false;
                        // Example: 5 rows with row 4 playing gives next = 5, which is not less
                        // than 5. Looping then returns true, without checking whether row 0 is a
                        // stop row; Sequential returns false.
                        int next = playing + 1;
                        if (next < rows)
                            return !isStop(next);
                        // End of active list: Looping wraps back round to row 0.
                        return gi.PlayListMode == PlayListModeEnum.Looping && rows > 1;
                    }
            }
            // Any other playlist mode never starts a crossfade.
            return false;
        }

        /// <summary>
        /// Mirror of PlayList1Tick for slot 2, checking iGridPlayList2's row count.
        /// </summary>
        private void PlayList2Tick()
        {
            Publics.fMain.PlayProgressBar2.Val1 = Publics.SongPlaying[ 2 ].TimeElapsed;
            Publics.fMain.PlayProgressBar2.Val2 = Publics.SongPlaying[ 2 ].TimeRemaining;
            Publics.fMain.PlayProgressBar2.Value = Publics.SongPlaying[ 2 ].TimePercent;
            SignalVMMHeartbeat( 2 );
            if ( Publics.SongPlaying[ 2 ].State == SongPlayState.Playing && Publics.SongPlaying[ 2 ].OKToPlayFade == true )
            {
                if ( iGridPlayList2.Rows.Count > 1 )
                {
                    DoCrossfadeAdvance( 2 );
                }
            }
        }

        /// <summary>
        /// Clears the preview bar and records the preview play, passing false for both flags.
        /// </summary>
        private void PreviewDone()
        {
            modCommon.fAudio.PlayProgressBar1.Val1 = 0;
            modCommon.fAudio.PlayProgressBar1.Val2 = 0;
            modCommon.fAudio.PlayProgressBar1.Value = 0;
            Publics.SongPlaying[ 0 ].RecordPlay( false, false );
        }

        /// <summary>
        /// Allocates fresh 7x7 calendar arrays, sets modCommon.dtToday to the last second of today,
        /// writes the weekday names, then hands the grid to modCalendar for setup and date filling.
        /// </summary>
        private void FillCalendar()
        {
            modCalendar.CalCells = new string[ 7, 7 ];
            modCalendar.CalHistory = new string[ 7, 7 ];

            modCommon.dtToday = DateAndTime.Now;
            // Subtracting the current seconds, minutes and hours leaves midnight; milliseconds are
            // kept. Adding 86399 seconds lands on 23:59:59. Example: 14:25:37.250 becomes
            // 00:00:00.250, then 23:59:59.250.
            modCommon.dtToday = modCommon.dtToday.AddSeconds( checked( unchecked(-modCommon.dtToday.Second) ) );
            modCommon.dtToday = modCommon.dtToday.AddMinutes( checked( unchecked(-modCommon.dtToday.Minute) ) );
            modCommon.dtToday = modCommon.dtToday.AddHours( checked( unchecked(-modCommon.dtToday.Hour) ) );
            modCommon.dtToday = modCommon.dtToday.AddSeconds( 86399.0 );

            // The day names go into the second index 0 of each first index, Sunday at 0 through
            // Saturday at 6.
            modCalendar.CalCells[ 0, 0 ] = "Sunday";
            modCalendar.CalCells[ 1, 0 ] = "Monday";
            modCalendar.CalCells[ 2, 0 ] = "Tuesday";
            modCalendar.CalCells[ 3, 0 ] = "Wednesday";
            modCalendar.CalCells[ 4, 0 ] = "Thursday";
            modCalendar.CalCells[ 5, 0 ] = "Friday";
            modCalendar.CalCells[ 6, 0 ] = "Saturday";

            igridCalendar.ReadOnly = true;

            // The grid passes through a local by reference and is assigned back, so any
            // replacement made by PrepareCalendarGrid ends up in igridCalendar.
            var igridCalendarC = igridCalendar;
            modCalendar.PrepareCalendarGrid( ref igridCalendarC );
            igridCalendar = igridCalendarC;


            // The info text box is linked before PokeCalendarDates fills the dates.
            ampsCalendarGrid1.InfoTextBox = txtCalendarInfo;
            modCalendar.PokeCalendarDates( igridCalendar );
        }

        /// <summary>
        /// Measures "100" in lblSpeedStatus's font. A rounded width above 19 pixels sets
        /// modCommon.bLargeFonts, and nothing here ever clears it. FontFixer depends on this flag,
        /// so FontRuler must run first.
        /// </summary>
        private void FontRuler()
        {
            Graphics g = CreateGraphics();
            double stringLength = (int)Math.Round( g.MeasureString( "100", lblSpeedStatus.Font).Width );
            if ( stringLength > 19 )
            {
                modCommon.bLargeFonts = true;
            }
            g.Dispose();
        }

        /// <summary>
        /// With large fonts, the ten volume, speed and pitch status labels get a 5-point default
        /// config font, and the calendar text box and grid get 6 point. Otherwise nothing changes.
        /// </summary>
        private void FontFixer()
        {
            if ( modCommon.bLargeFonts )
            {
                Font font = new Font( modTasks.GetDefaultConfigFont(), 5f, FontStyle.Regular );
                lblVolumeStatus.Font = font;
                lblSpeedStatus.Font = font;
                lblPitchStatus.Font = font;
                lblPitchTStatus.Font = font;
                lblPitchBStatus.Font = font;
                lblVolumeStatus2.Font = font;
                lblSpeedStatus2.Font = font;
                lblPitchStatus2.Font = font;
                lblPitchTStatus2.Font = font;
                lblPitchBStatus2.Font = font;

                font = new Font( modTasks.GetDefaultConfigFont(), 6f, FontStyle.Regular );
                txtCalendarInfo.Font = font;
                igridCalendar.Font = font;
            }
        }

        /// <summary>
        /// Returns a copy of the font with its size multiplied by ratio and rounded to a whole
        /// number, never below 1, keeping family, style and unit. Example: 8.25 × 1.5 = 12.375,
        /// giving 12.
        /// </summary>
        private Font ScaledFont( Font original, double ratio )
        {
            float newSize = ( float ) Math.Round( original.Size * ratio );
            return new Font( original.FontFamily, Math.Max( 1, newSize ), original.Style, original.Unit );
        }

        /// <summary>
        /// Lays out one player panel of five buttons, title and progress bar from its 1× design
        /// values. Positions and sizes are multiplied by sf and floored; the panel height is
        /// rounded away from zero. The last sf applied is cached in pnl.Tag, so repeated calls with
        /// the same factor do nothing.
        /// </summary>
        private void ScaleButtonPanel(Panel pnl, Infragistics.Win.Misc.UltraButton btn1,
            Infragistics.Win.Misc.UltraButton btn2, Infragistics.Win.Misc.UltraButton btn3,
            Infragistics.Win.Misc.UltraButton btn4, Infragistics.Win.Misc.UltraButton btn5,
            System.Windows.Forms.Label lblTitle, PlayProgressBar4.PlayProgressBar4 pb, double sf)
        {
            // Base panel height at 1× is 106
            const int baseH = 106;
            int newPanelH = (int)Math.Round(Math.Round(baseH * sf, MidpointRounding.AwayFromZero));

            // Guard: skip if layout has not changed for this scale factor.
            if (pnl.Tag != null && pnl.Tag is double && Conversions.ToDouble(pnl.Tag) == sf)
            {
                return; // Layout already correct for this scale factor - nothing to do
            }
            // The Tag is updated before the layout work, and the changes are batched between
            // SuspendLayout and a ResumeLayout in finally.
            pnl.Tag = sf;
            pnl.SuspendLayout();
            try
            {
                // Scale panel height - no hardcoded width
                pnl.Height = newPanelH;
                pnl.BackgroundImageLayout = ImageLayout.Stretch;

                // Buttons: 55px wide, 32px tall at 1×; left edges: 6,67,128,189,249px at 1×
                int[] btnLefts = { 6, 67, 128, 189, 249 };
                Infragistics.Win.Misc.UltraButton[] btns = { btn1, btn2, btn3, btn4, btn5 };
                // Example at sf = 1.5: panel height 159, and each button 82 × 48. The lefts are 9,
                // 100, 192, 283 and 373, each floor(left × 1.5).
                for (int i = 0; i <= 4; i++)
                {
                    Infragistics.Win.Misc.UltraButton b = btns[i];
                    b.Width = (int)Math.Round(Math.Floor(55.0 * sf));
                    b.Height = (int)Math.Round(Math.Floor(32.0 * sf));
                    b.Left = (int)Math.Round(Math.Floor(btnLefts[i] * sf));
                    b.Top = (int)Math.Round(Math.Floor(4.0 * sf));
                    b.ImageSize = new Size((int)Math.Round(Math.Floor(32.0 * sf)), (int)Math.Round(Math.Floor(32.0 * sf)));
                }

                // Title label + progress bar: 302px wide at 1×
                lblTitle.Width = (int)Math.Round(Math.Floor(302.0 * sf));
                lblTitle.Height = (int)Math.Round(Math.Floor(25.0 * sf));
                lblTitle.Left = (int)Math.Round(Math.Floor(4.0 * sf));
                lblTitle.Top = (int)Math.Round(Math.Floor(48.0 * sf));

                pb.Width = (int)Math.Round(Math.Floor(302.0 * sf));
                pb.Height = (int)Math.Round(Math.Floor(21.0 * sf));
                pb.Left = (int)Math.Round(Math.Floor(4.0 * sf));
                pb.Top = (int)Math.Round(Math.Floor(79.0 * sf));

                // Keep titles from expanding fully at large zooms.
                // Reduce text scaling at higher factors so panels stay compact.
                double sfRatio    = (double)pnl.Height / 106.0;
                double titleRatio = sfRatio;
                if (sfRatio > 1.25) titleRatio = 1.25 + (sfRatio - 1.25) * 0.5; // diminishing growth above 1.25x
                float titleFontSz = (float)Math.Max(12.0, 12.0 * titleRatio);
                lblTitle.Font = new Font(lblTitle.Font.FontFamily, titleFontSz, lblTitle.Font.Style, GraphicsUnit.Pixel);
                // Playtime row font scales with the same ratio.
                float ptimeRatio = (float)Math.Max(11.0, 11.0 * titleRatio);
                pb.Font = new Font(pb.Font.FontFamily, ptimeRatio, pb.Font.Style, GraphicsUnit.Pixel);
            }
            finally
            {
                // false skips an immediate layout pass; the positions set above are absolute.
                pnl.ResumeLayout(false);
            }
        }

        /// <summary>
        /// Resizes the two fader panels and both clock panels from 1× sizes. The clock panel gets a
        /// fixed extra 10 pixels on top of 25 × sf. pnlClockFace has to be resized before the
        /// rebuild, since UpdateClockBackground reads its size.
        /// </summary>
        private void ScaleFaderPanels(double sf)
        {
            // Fader control panels: 175 wide at 1x
            pnlFader.Width = (int)Math.Round(175.0 * sf);
            pnlFader.Height = (int)Math.Round(80.0 * sf);
            pnlFadePre.Width = (int)Math.Round(175.0 * sf);
            pnlFadePre.Height = (int)Math.Round(80.0 * sf);

            // Clock panel scales proportionally
            pnlClock.Width = (int)Math.Round(175.0 * sf);
            pnlClock.Height = (int)Math.Round(25.0 * sf) + 10;
            pnlClockFace.Width = (int)Math.Round(175.0 * sf);
            pnlClockFace.Height = (int)Math.Round(50.0 * sf);

            // Rebuild the clock background for the new size
            UpdateClockBackground();
        }

        /// <summary>
        /// Builds a new clock-face background at pnlClockFace's current size from RawClockImage. It
        /// does nothing while the source is missing or the face has no area. The source is split
        /// into nine slices: the four corners are copied at their original size, and the edges and
        /// centre are tiled, not stretched, over the remaining space.
        /// </summary>
        public void UpdateClockBackground()
        {
            // Safety check to ensure raw source image exists (prevents crashes if called too early)
            if (RawClockImage == null) return;

            int w = pnlClockFace.Width;
            int h = pnlClockFace.Height;

            if (w <= 0 || h <= 0) return;

            Bitmap bmp = new Bitmap(w, h);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                // Nearest-neighbour sampling keeps colours sharp, no softening
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;

                Image src = RawClockImage;
                // Corner size is at most 15 pixels and at most half the source. Example: a 100 ×
                // 40 source gives c = 15 and r = 15. A 262 × 75 face then gets 15 × 15 corners and
                // a 232 × 15 top edge tiled from a 70 × 15 strip.
                int maxResizeCorner = 15;
                int c = Math.Min(maxResizeCorner, src.Width / 2);
                int r = Math.Min(maxResizeCorner, src.Height / 2);

                // 1. Define Source Corners
                Rectangle tl = new Rectangle(0, 0, c, r);
                Rectangle tr = new Rectangle(src.Width - c, 0, c, r);
                Rectangle bl = new Rectangle(0, src.Height - r, c, r);
                Rectangle br = new Rectangle(src.Width - c, src.Height - r, c, r);

                // 2. Define Source Edges
                Rectangle mT = new Rectangle(c, 0, src.Width - 2 * c, r);
                Rectangle mB = new Rectangle(c, src.Height - r, src.Width - 2 * c, r);
                Rectangle mL = new Rectangle(0, r, c, src.Height - 2 * r);
                Rectangle mR = new Rectangle(src.Width - c, r, c, src.Height - 2 * r);

                // 3. Define Source Center (The tiling zone)
                Rectangle mC = new Rectangle(c, r, src.Width - 2 * c, src.Height - 2 * r);

                // 4. Define Destination Corners (Pinned to the fixed 15px limit)
                Rectangle dTL = new Rectangle(0, 0, c, r);
                // The corners pin to the face edges. When the face is narrower than 2c or shorter
                // than 2r, the edge and centre sizes drop to zero or below, and TileRect skips
                // them.
                Rectangle dTR = new Rectangle(w - c, 0, c, r);
                Rectangle dBL = new Rectangle(0, h - r, c, r);
                Rectangle dBR = new Rectangle(w - c, h - r, c, r);

                // 5. Define Destination Edges (Stretching to fill remaining gaps)
                Rectangle dT = new Rectangle(c, 0, w - 2 * c, r);
                Rectangle dB = new Rectangle(c, h - r, w - 2 * c, r);
                Rectangle dL = new Rectangle(0, r, c, h - 2 * r);
                Rectangle dR = new Rectangle(w - c, r, c, h - 2 * r);

                // 6. Define Destination Center
                Rectangle dC = new Rectangle(c, r, w - 2 * c, h - 2 * r);

                // 7. Draw Corners
                g.DrawImage(src, dTL, tl.X, tl.Y, tl.Width, tl.Height, GraphicsUnit.Pixel);
                g.DrawImage(src, dTR, tr.X, tr.Y, tr.Width, tr.Height, GraphicsUnit.Pixel);
                g.DrawImage(src, dBL, bl.X, bl.Y, bl.Width, bl.Height, GraphicsUnit.Pixel);
                g.DrawImage(src, dBR, br.X, br.Y, br.Width, br.Height, GraphicsUnit.Pixel);

                // Local helper to perform clean integer-snapped tiling: grab an exact strip from the
                // source, then tile it across the destination.
                Action<Rectangle, Rectangle> TileRect = (sRect, dRect) => {
                    // 1. Prevent invalid sizes on collapsed window states
                    if (dRect.Width <= 0 || dRect.Height <= 0) return;
                    if (sRect.Width <= 0 || sRect.Height <= 0) return;

                    // 2. Extract the source slice into a localized bitmap
                    using (Bitmap sliceBmp = new Bitmap(sRect.Width, sRect.Height))
                    {
                        using (Graphics sliceGfx = Graphics.FromImage(sliceBmp))
                        {
                            sliceGfx.DrawImage(src,
                                new Rectangle(0, 0, sRect.Width, sRect.Height),
                                sRect.X, sRect.Y, sRect.Width, sRect.Height,
                                GraphicsUnit.Pixel);
                        }

                        // 3. Create the TextureBrush and let its default tiling handle the overflow
                        using (TextureBrush tb = new TextureBrush(sliceBmp))
                        {
                            // Moving the brush origin to the rectangle's corner makes the tiling
                            // start at the slice's first pixel in every region.
                            tb.TranslateTransform(dRect.X, dRect.Y);
                            g.FillRectangle(tb, dRect);
                        }
                    }
                };

                // 8. Draw Edges and Center (The tiling zone)
                TileRect(mT, dT);
                TileRect(mB, dB);
                TileRect(mL, dL);
                TileRect(mR, dR);
                TileRect(mC, dC);
            }

            // The old background is replaced, then disposed unless it is the raw source image,
            // which later rebuilds still need.
            Image old = pnlClockFace.BackgroundImage;
            pnlClockFace.BackgroundImage = bmp;
            if (old != null && old != RawClockImage) old.Dispose();
        }

        /// <summary>
        /// Sets the calendar panel width from sf and sizes the info box, then derives the panel
        /// height from the grid's bottom. RefreshLayout must run first so that Bottom is current.
        /// The height is also kept in _calendarScaledHeight.
        /// </summary>
        private void ScaleCalendarPanel(double sf)
        {
            // Calendar panel: fill the full scaled width
            pnlCalendar.Width = (int)Math.Round(225.0 * sf);
            txtCalendarInfo.Width = (int)Math.Round(171.0 * sf);
            txtCalendarInfo.Left = (int)Math.Round(2.0 * sf);
            // The top stays at 28 pixels at every scale, while width and left scale with sf.
            txtCalendarInfo.Top = 28; // fixed pixel offset below the 26px icon strip
            ampsCalendarGrid1.RefreshLayout();
            _calendarScaledHeight = ampsCalendarGrid1.Bottom + (int)Math.Round(2.0 * sf);
            pnlCalendar.Height = _calendarScaledHeight;

            // Icon strip above the grid: 26x26 buttons with 16x16 glyphs, stepping 27px at sf=1.
            // Left-to-right: Notes, Lyrics, More Info, Version/Group.
            const int IconBox = 26;
            const int IconGlyph = 16;

            // The boxes stay 26 × 26 with 16 × 16 glyphs at any scale; only their left edges
            // scale. At sf = 1 they sit at 19, 46, 73 and 100.
            btNotes.Size = new Size(IconBox, IconBox);
            btNotes.Left = (int)Math.Round(19 * sf);
            btNotes.ImageSize = new Size(IconGlyph, IconGlyph);

            btLyrics.Size = new Size(IconBox, IconBox);
            btLyrics.Left = (int)Math.Round(46 * sf);
            btLyrics.ImageSize = new Size(IconGlyph, IconGlyph);

            btMoreInfo.Size = new Size(IconBox, IconBox);
            btMoreInfo.Left = (int)Math.Round(73 * sf);
            btMoreInfo.ImageSize = new Size(IconGlyph, IconGlyph);

            btVersionGroup.Size = new Size(IconBox, IconBox);
            btVersionGroup.Left = (int)Math.Round(100 * sf);
            btVersionGroup.ImageSize = new Size(IconGlyph, IconGlyph);
        }
    }
}

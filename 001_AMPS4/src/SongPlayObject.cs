/*
 * Manages one song playback slot on top of an audio engine. A song is first readied from library
 * fields (length, volume, speed, pitch), then played with channel routing and fades chosen by the
 * audio mode, and may later be paused, stopped or faded. Every instance registers itself in a
 * static collection when it is built. Engine callbacks arrive with a sound number, are moved onto
 * the UI thread, and are matched back to their instance, which updates its remaining time and
 * calls the Tick or Done delegate its creator supplied. Volume, speed and pitch each keep a cued
 * copy, so RecordPlay writes back to the song only the values the user changed and then refreshes
 * the library grid. Static helpers start and stop the engine, read file lengths, and validate and
 * look up the registration data.
 */
using System;
using System.Linq;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using System.IO;
using System.Globalization;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class SongPlayObject
    {
        /// <summary>
        /// Engine handle for the open sound; 0 means none. Setters push values to the engine only
        /// when it is above 0, and Pause and StopPlay ignore any value below 10.
        /// </summary>
        private short mSoundNum;
        /// <summary>
        /// Song length in milliseconds. The seconds value is capped at 2147483 before multiplying
        /// by 1000, so the result (at most 2147483000) still fits the int returned by Length.
        /// </summary>
        private long mLength;
        private bool mPlaying;
        private bool mPaused;
        private bool mReady;
        /// <summary>
        /// Moves between Empty, Ready, Playing and Paused through init, ReadyOnSong, Play, Pause,
        /// StopPlay and the orphan checks.
        /// </summary>
        private SongPlayState mState;  // play = -1, pause = 0, ready = 0, empty =-1, loading = 0
        /// <summary>
        /// Volume in percent; 100 means the song's stored volume offset of 0.
        /// </summary>
        private short mVolume;
        /// <summary>
        /// Speed in percent; 100 is normal speed, and the song field holds the offset from 100.
        /// </summary>
        private short mSpeed;
        /// <summary>
        /// In semitone DSP mode this holds a pitch percentage times ten, converted from the song
        /// field; in other modes it holds the raw field value.
        /// </summary>
        private int mPitchAdjust;       // Pitch adjustment for current song
        private int mPitchAdjustCued;   // Pitch adjustment...to be writeen back to the library as made
        private int mPitchBend;         // Pitch bender for this player
        /// <summary>
        /// Last pitch total that was applied. It drives mPitch, the semitone tag built in GetPlayEQ
        /// and the label in VisualPitchT.
        /// </summary>
        private int mPitchDelta;
        /// <summary>
        /// Engine pitch, where 1000 means unchanged. Normally it is 1000 plus the delta; in
        /// semitone DSP mode it stays at 1000.
        /// </summary>
        private short mPitch;
        /// <summary>
        /// EQ string sent to the engine. GetPlayEQ adds DSP tags to it before play and when
        /// settings change.
        /// </summary>
        private string mEQ;
        /// <summary>
        /// Snapshot of mLength taken on a successful Play, used only in the play-done diagnostics.
        /// </summary>
        private long mExpectedLengthMs;

        public UltraButton pauseButton;
        public UltraButton playButton;
        public Label trackLabel;

        public SharpLibrary.WinControls.VSkinnedSlider volSlider;
        public SharpLibrary.WinControls.VSkinnedSlider pitchSlider;
        public SharpLibrary.WinControls.VSkinnedSlider speedSlider;

        public PlayProgressBar4.PlayProgressBar4 playProgressBar;
        /// <summary>
        /// Song currently readied; init clears it to null.
        /// </summary>
        public Song mSong;
        /// <summary>
        /// Playlist entry the song came from, or null when the song was readied on its own.
        /// </summary>
        private PlayListSong mPls;
        /// <summary>
        /// File path captured at the start of Play. OpenedPath exposes it only while a sound number
        /// is held.
        /// </summary>
        private string mOpenedPath = "";
        /// <summary>
        /// Seconds remaining, as last reported by the engine's time-remaining event. ReadyOnSong
        /// sets it to the full length in seconds.
        /// </summary>
        protected int TickTime;
        private int mPlayProgress;
        /// <summary>
        /// Cued values are the settings as loaded from the song. If a live value differs from its
        /// cued copy, the user changed it, and RecordPlay persists only those.
        /// </summary>
        private short mVolumeCued = 100;
        private short mSpeedCued = 100;
        /// <summary>
        /// Set on each successful Play. HandlePlayDone uses it to compute the elapsed time it logs.
        /// </summary>
        internal DateTime mPlayStartTime = DateTime.MinValue;
        /// <summary>
        /// Updated on each time-remaining event; the gap since it is logged at play done to show
        /// stalled ticks.
        /// </summary>
        internal DateTime mLastTickTime = DateTime.MinValue;
        /// <summary>
        /// PlayLoop makes HandlePlayDone replay the same song instead of raising Done, and it also
        /// blocks OKToPlayFade.
        /// </summary>
        public PlayModeEnum PlayMode = PlayModeEnum.Undefined;
        /// <summary>
        /// Set at every Play call that is not a resume, successful or not. RecordPlay passes it as
        /// the last-played time.
        /// </summary>
        private DateTime SongStart = DateTime.Now;

        /// <summary>
        /// Every constructed instance. FindObject scans it to map an engine sound number to its
        /// player.
        /// </summary>
        private static Microsoft.VisualBasic.Collection Objects;
        /// <summary>
        /// Kill calls the engine shutdown only while this is true, then clears it.
        /// </summary>
        public static bool Initialized = false;

        /// <summary>
        /// Consulted only for a play-done on a sound that matches neither a player nor a playing FX
        /// track. Returning true suppresses the "no associated play object" log.
        /// </summary>
        public static Func<int, bool> ExtraSoundDone;
        /// <summary>
        /// Raised after each successful fresh Play; handler exceptions are logged and not rethrown.
        /// </summary>
        public static Action<SongPlayObject> SongStarted;
        /// <summary>
        /// Raised with true from Pause and false from StopPlay.
        /// </summary>
        public static Action<SongPlayObject, bool> SongHalted;

        /// <summary>
        /// Registration key/value pairs filled by Valid and read by get_Registration; null until
        /// Valid parses a file.
        /// </summary>
        private static Microsoft.VisualBasic.Collection reg;

        // Constructor, create Song objects
        // Constructor sets up to call pTick when time remaining events occur
        // Constructor sets up to call pdone when a playing Song completes
        public SongPlayObject(Tick _Tick, Done _Done)
        {
            // init ends by calling Publics.fMain.UnlockGroupsIfIdle, so the main form must exist
            // before any player is constructed.
            init();
            CreateABAX();
            // ID is the collection count after adding, so the first instance gets 1, the next 2,
            // and so on. Play treats ID 1 specially when adding history.
            Objects.Add(this);
            ID = Objects.Count;

            // Set up cascading call back events
            mTick = _Tick;
            // Both delegates must be set before ReadyOnSong or a play event runs, because those
            // paths invoke them without a null check.
            mDone = _Done;

        }

        /// <summary>
        /// Reads the audio mode from the "Options/AudioMode" registry setting (a string converted
        /// with Val and rounded), picks the channel flag, and initialises the engine on the given
        /// device. Only Stereo selects 2048; every other mode, including unknown values, uses the
        /// mono flag 1024. The flag is combined with AudioEngine.OutputFlags, and the engine result
        /// is returned.
        /// </summary>
        private bool StartOCX(int iDevice)
        {
            int flags = 1024; // Sound_Flags.SOUND_MONO - Start with all audio down one channel
            modCommon.myAudioMode = AudioMode.Mono;
            // Audio mode from registry
            modCommon.myAudioMode = (AudioMode)Math.Round(Conversion.Val(modReg.ReadSetting("Options", "AudioMode", "0")));

            switch (modCommon.myAudioMode)
            {
                case AudioMode.Stereo: // Stereo 2 channels
                    flags = 2048;
                    break;
                case AudioMode.MonoSplitLeft: // Left mono (Splits if playing two songs)
                    flags = 1024;
                    break;
                case AudioMode.MonoSplitRight: // Right mono (Splits if playing two songs)
                    flags = 1024;
                    break;
                case AudioMode.MonoSplitPro: // Mono song 1 Left channel, song 2 Right channel
                    flags = 1024;
                    break;
                default:
                    flags = 1024;
                    break;
            }

            // The device index is narrowed to short. The output description is logged only when
            // the active engine reports "ABX5".
            bool okSound = AudioEngine.ABAX2.SoundInit((short)iDevice, flags | AudioEngine.OutputFlags(), 8);
            if (okSound)
            {
                if ((AudioEngine.Active ?? "") == "ABX5")
                    AppState.Log("Audio output: " + AudioEngine.Describe());
            }
            return okSound;
        }

        /// <summary>
        /// Passes the index through to the engine as a short.
        /// </summary>
        public static string GetDeviceDescription(int index)
        {
            return AudioEngine.ABAX2.GetDeviceDescription((short)index);
        }

        /// <summary>
        /// Restarting currently consists only of shutting the engine down through Kill.
        /// </summary>
        public static void RestartCore()
        {
            Kill();
        }

        /// <summary>
        /// Engine errors during shutdown are logged and swallowed, and Initialized is cleared
        /// either way, so a second call does nothing.
        /// </summary>
        public static void Kill()
        {
            if (Initialized)
            {
                try
                {
                    AudioEngine.ABAX2.SoundKill();
                }
                catch (Exception ex)
                {
                    AppState.Log(ex);
                }
                Initialized = false;
            }
        }

        /// <summary>
        /// Turns each escaped "\:" back into ":" so the time separators parse. It tries en-US first
        /// and then the current culture; the fallback DateTime.Parse throws on bad input, and Valid
        /// catches that.
        /// </summary>
        public static DateTime ParseLicenceDate(string value)
        {
            value = value.Replace("\\:", ":");
            DateTime result;
            if (DateTime.TryParse(value, System.Globalization.CultureInfo.GetCultureInfo("en-US"), System.Globalization.DateTimeStyles.None, out result))
                return result;
            return DateTime.Parse(value);
        }

        /// <summary>
        /// Returns the engine's file length, which Play treats as seconds by multiplying by 1000.
        /// Any exception, such as a bad path, yields 0.
        /// </summary>
        public static int GetFileLength(string file)
        {
            try
            {
                return AudioEngine.ABAX2.GetFileLength(FileHelpers.GetSafePath(file));
            }
            catch (Exception)
            { return 0; }
        }

        // Delegate stuff to raise an event when we get Tick and Done events from the OCX
        public delegate void Tick();

        /// <summary>
        /// Invoked after every time-remaining event and at the end of ReadyOnSong, so the owner
        /// refreshes its display and can react to a new ready song.
        /// </summary>
        private Tick mTick;

        /// <summary>
        /// Callback signature for "this player finished or failed"; the owner normally readies and
        /// plays the next song from it.
        /// </summary>
        public delegate void Done();

        /// <summary>
        /// Invoked by HandlePlayDone when not looping, and by Play after a failed start that has
        /// not reached the give-up limit.
        /// </summary>
        private Done mDone;
        /// <summary>
        /// Count of consecutive failed fresh Play attempts; it resets on a success and when Play
        /// gives up.
        /// </summary>
        private int mPlayFailures;
        /// <summary>
        /// Play gives up once failures exceed this value, which means on the fourth failure in a
        /// row.
        /// </summary>
        private const int MAX_PLAY_SKIPS = 3;
        /// <summary>
        /// Fade durations are passed through ClampShort, so values beyond the short range are
        /// saturated rather than wrapped.
        /// </summary>
        public int FadeOutDuration;
        public int FadeInDuration;
        /// <summary>
        /// Seconds of overlap used by OKToPlayFade; 0 disables the overlap check.
        /// </summary>
        public int FadeOverlap;
        public int FadeDelayStart;
        /// <summary>
        /// Position in the Objects collection when the instance was built, starting at 1.
        /// </summary>
        public int ID;
        public iGrid grid;

        // Provide access to the playObject.
        private static SongPlayObject FindObject(int soundnum)
        {
            // Linear scan; the first instance whose SoundNum matches wins. It returns null for FX
            // sounds and for numbers no player holds.
            foreach (SongPlayObject o in Objects)
            {
                if (o.SoundNum == soundnum)
                    return o;
            }
            return null;
        }
        /// <summary>
        /// The engine raises this from another thread, so the call re-posts itself onto the main
        /// form's thread before touching the engine.
        /// </summary>
        private void ABAX2_PlayFadeCompleted(int message, short wParam, int lParam)
        {
             
            if (Publics.fMain != null && Publics.fMain.InvokeRequired)
            {
                Publics.fMain.BeginInvoke(new Action(() =>
                    ABAX2_PlayFadeCompleted(message, wParam, lParam)));
                return;
            }

            //When a play fade down completes,it is safe to kill it.
            try
            {
                // wParam is the sound whose fade-down just ended; discarding it frees the engine
                // resource that StopPlay or FadeOut left running.
                AudioEngine.ABAX2.Discard(wParam);
            }
            catch (Exception ex)
            {
                AppState.Log(ex);
            }
        }

        /// <summary>
        /// Rounds, then saturates to the short range. For example, 40000.0 gives 32767, -1.4 gives
        /// -1, and NaN gives 0.
        /// </summary>
        private static short ClampShort(double value)
        {
            if (double.IsNaN(value))
                return 0;

            return (short)Math.Max(short.MinValue, Math.Min(short.MaxValue, Math.Round(value)));
        }

        /// <summary>
        /// Handles a play-done for a sound effect: the first FX track playing that sound is
        /// cleared, its sound number zeroed and its UI reset. Returns false when no FX track owns
        /// the sound.
        /// </summary>
        private bool CheckFxDone(int sound)
        {
            foreach (FXhandler f in modCommon.FxBoss.Tracks)
            {
                if (f.Sound == sound && f.PlayStatus == FXPlayState.FXPlaying)
                {
                    //Clean up status+FxPlayer
                    f.PlayStatus = FXPlayState.FXclear;
                    f.Sound = 0;
                    Publics.fMain.FxPlayerReset(f.objID);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Forwards a time-remaining value to the first FX track playing that sound; returns false
        /// when none is playing it.
        /// </summary>
        private bool CheckFxProgress(int sound, int value)
        {
            foreach (FXhandler f in modCommon.FxBoss.Tracks)
            {
                if (f.Sound == sound && f.PlayStatus == FXPlayState.FXPlaying)
                {
                    Publics.fMain.FxPlayerProgress(f.objID, value);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Called whenever the audio engine signals that a play done was reported.
        /// </summary>
        /// <param name="message">Message ID - unused</param>
        /// <param name="wParam">The Sound Number of the song which has finished</param>
        /// <param name="lParam">unused</param>
        private void ABAX2_PlayDone(int message, short wParam, int lParam)
        {
            
            // Engine events can arrive off the UI thread; BeginInvoke re-enters this same method
            // on the main form's thread and this call returns at once.
            if (Publics.fMain != null && Publics.fMain.InvokeRequired)
            {
                Publics.fMain.BeginInvoke(new Action(() =>
                    ABAX2_PlayDone(message, wParam, lParam)));
                return;
            }

            // When a song completes, the control system calls PlayDone, which move the song object
            // out of the playing state and calls the appropriate play end event, which causes the
            // Song player app to call the player object's ReadyOnSong and Play methods
            //Release mSong for other playlists
            try
            {
                // Exceptions from the done handling, including those thrown by the owner's Done
                // callback, are logged here rather than passed back into the engine.
                HandlePlayDone(wParam);
             }

            catch (Exception ex)
            {
                AppState.Log(ex);
            }
        }

        /// <summary>
        /// Handler exceptions are logged so that a failing subscriber cannot interrupt Pause or
        /// StopPlay.
        /// </summary>
        private void RaiseSongHalted(bool paused)
        {
            try
            {
                SongHalted?.Invoke(this, paused);
            }
            catch (Exception ex)
            {
                AppState.Log(ex);
            }
        }

        /// <summary>
        /// Resolves the finished sound to a player, logs diagnostics, clears the sound number, then
        /// either replays the song (loop mode) or raises Done. Non-positive sound numbers are
        /// ignored.
        /// </summary>
        private void HandlePlayDone(short wParam)
        {
            if (wParam <= 0)
                return;

            SongPlayObject myPlayObject = FindObject(wParam);
            // Evaluated before SoundNum is zeroed below. otherPlayer becomes 1 when the finished
            // sound belongs to SongPlaying[1], otherwise 0, and it picks the Play index for a loop
            // replay.
            int otherPlayer = wParam;
            if (otherPlayer == Publics.SongPlaying[1].SoundNum)
            {
                otherPlayer = 1;
            }
            else
            {
                otherPlayer = 0;
            }

            // No player owns the sound, so the FX tracks are tried first, then the ExtraSoundDone
            // hook, and only then is the event logged as orphaned.
            if (myPlayObject == null)
            {
                if (CheckFxDone(wParam))
                    return;
                // Copied to a local so the null check and the call use the same delegate.
                var suppressor = ExtraSoundDone;
                if (suppressor != null)
                {
                    try
                    {
                        if (suppressor((int)wParam))
                            return;
                    }
                    catch (Exception ex)
                    {
                        AppState.Log(ex);
                    }
                }
                DebugLog.Print("Play Done on Soundnum " + wParam + " No associated play object");
                AppState.Log("Play Done on Soundnum " + wParam + " No associated play object", AppState.LogLevels.Normal);
                return;
            }

            // Elapsed wall-clock time since this player's last successful Play.
            long elapsedMs = (long)Math.Round((DateTime.Now - myPlayObject.mPlayStartTime).TotalMilliseconds);

            long expectedMs = myPlayObject.mExpectedLengthMs;
            long remainingMs = myPlayObject.TickTime * 1000L;
            // Estimated completion from the last tick. For example, expected 240000 ms with
            // TickTime 30 gives remaining 30000 and 100 - 3000000/240000 = 100 - 12 = 88 (integer
            // division). With no expected length it gives 0.
            int percent = expectedMs > 0 ? (int)(100 - remainingMs * 100 / expectedMs) : 0;
            long tickGapMs = (long)Math.Round((DateTime.Now - myPlayObject.mLastTickTime).TotalMilliseconds);

            // The engine reported done while the last tick still showed more than 2 s left, so the
            // event is logged at error level with the full timing picture.
            if (remainingMs > 2000)
            {
                AppState.Log("BUFFER STARVATION? PlayDone on SoundNum " + wParam +
                    " Player=" + myPlayObject.ID +
                    " DSP=" + AppState.iUseSsDSP +
                    " Elapsed=" + elapsedMs + "ms" +
                    " Expected=" + expectedMs + "ms" +
                    " Remaining=" + remainingMs + "ms" +
                    " Complete=" + percent + "%" +
                    " TickGap=" + tickGapMs + "ms" +
                    " EQ=" + myPlayObject.EQ +
                    " Title=" + myPlayObject.Title,
                    AppState.LogLevels.Error);
            }

            DebugLog.Print("PlayDone SN=" + wParam +
                " Player=" + myPlayObject.ID +
                " DSP=" + AppState.iUseSsDSP +
                " Elapsed=" + elapsedMs + "ms" +
                " Expected=" + expectedMs + "ms" +
                " Remaining=" + remainingMs + "ms" +
                " Complete=" + percent + "%" +
                " TickGap=" + tickGapMs + "ms");
            // Zeroing happens before the replay or Done. Play therefore opens a new sound instead
            // of treating this as a resume, and the finally block below can detect a player left
            // Playing with no sound.
            myPlayObject.SoundNum = 0;         //When a song is done, Throw out soundnum

            //If Loop Mode set then take the finished song and play it again
            if (myPlayObject.PlayMode == PlayModeEnum.PlayLoop)
            {
                // Sound 1's slot is replayed with index 1 and every other slot with index 2; the
                // index only affects channel choice in MonoSplitPro.
                if (otherPlayer == 1)
                {
                    myPlayObject.Play(1); // Play it again, SAM!
                }
                else
                {
                    myPlayObject.Play(2);
                }

            }

            else                        //If song normal then call done event.
            {
                // Cascade up to the Song Player to let it know it's done with this song
                try
                {
                    // The finally block runs even if Done throws; the exception then reaches the
                    // log in ABAX2_PlayDone.
                    myPlayObject.mDone.Invoke();
                }
                finally
                {
                    // Defensive: if the done callback didn't leave the row in
                    // a ready state, force it. A Playing object with SoundNum==0
                    // (no real sound) is the orphan signature.
                    if (myPlayObject.mState == SongPlayState.Playing && myPlayObject.SoundNum == 0)
                        myPlayObject.mState = SongPlayState.Ready;
                }
            }

        }

        /// <summary>
        /// Same thread hop as ABAX2_PlayDone, so all tick handling and the owner's Tick callback
        /// run on the main form's thread.
        /// </summary>
        private void ABAX2_PlayTimeRemaining(int message, short wParam, int lParam)
        {
            if (Publics.fMain != null && Publics.fMain.InvokeRequired)
            {
                Publics.fMain.BeginInvoke(new Action(() =>
                    ABAX2_PlayTimeRemaining(message, wParam, lParam)));
                return;
            }

            // This method is mostly a traffic cop.
            // It uses the sound ID to figure out who's time is remaining,
            // then it takes an action appropriate for that event.

            //Init the Display Progress Bar for the correct player
            try
            {
                HandlePlayTimeRemaining(wParam, lParam);
            }

            catch (Exception ex)
            {
                AppState.Log(ex);
            }
        }

        /// <summary>
        /// lParam carries the seconds remaining for sound wParam. A matched player stores it and
        /// notifies its owner; FX sounds update their FX player instead.
        /// </summary>
        private void HandlePlayTimeRemaining(short wParam, int lParam)
        {
            // Find the SongObject associated to this Sound.
            SongPlayObject myPlayObject = FindObject(wParam);

            // If you don't find one, then it's bad.  Log it!
            if (myPlayObject == null)
            {
                // If the sound is not found, then it can only be an FxObject (sound effect)
                // Tap into the Fx Handler and request its time remaining.
                if (CheckFxProgress(wParam, lParam))
                    return;
                DebugLog.Print("Play Time Remaining on Soundnum " + wParam + ". No associated play object");
                AppState.Log("Play Time Remaining on Soundnum " + wParam + ". No associated play object", AppState.LogLevels.Normal);
                return;
            }

            // Stored as seconds remaining; TimeElapsed, TimePercent and OKToPlayFade all derive
            // from this value.
            myPlayObject.TickTime = lParam;
            // Recorded so HandlePlayDone can report how long ticks had been silent.
            myPlayObject.mLastTickTime = DateTime.Now;

            // Use the mTick delegate to cascade to the song player app.
            myPlayObject.mTick.Invoke();
        }

        /// <summary>
        /// After this, a later play-done for the old sound no longer maps to this instance, so
        /// neither Done nor a loop replay runs for it. The setter also logs the change.
        /// </summary>
        public void IgnorePlayDone()
        {
            SoundNum = 0;
        }

        /// <summary>
        /// Only a Ready player with a song is re-readied. This recomputes pitch, the cued values
        /// and TickTime for the current DSP mode, and fires mTick again.
        /// </summary>
        public void RecueForDspChange()
        {
            if (mState == SongPlayState.Ready && mSong != null)
                ReadyOnSong(mSong, mPls);
        }

        /// <summary>
        /// Same rule as the finally block in HandlePlayDone: Playing with sound number 0 has no
        /// real sound behind it, so the state is returned to Ready.
        /// </summary>
        public void RecoverOrphanedPlaying()
        {
            if (mState == SongPlayState.Playing && mSoundNum == 0)
                mState = SongPlayState.Ready;
        }

        /// <summary>
        /// Length in seconds minus seconds remaining. For example, 240000 ms with TickTime 60 gives
        /// 240 - 60 = 180.
        /// </summary>
        public int TimeElapsed
        {
            get { return (int)Math.Round(mLength / 1000.0 - TickTime); }
        }
        public int TimeRemaining
        {
            get { return TickTime; }
        }

        /// <summary>
        /// The getter returns seconds remaining, not elapsed. The setter is passed to the engine
        /// with mode 1 only while a sound is open, and is dropped otherwise.
        /// </summary>
        public int PlayPosition
        {
            get
            {
                // The engine's heartbeat value is returned as the play position.
                return TickTime;
            }
            set
            {
                if (mSoundNum > 0)
                    AudioEngine.ABAX2.SetPlayPosition(mSoundNum, value, 1);
            }
        }

        /// <summary>
        /// Current playback position in milliseconds, straight from the OCX.
        /// Falls back to TimeElapsed x 1000 if the OCX query fails.
        /// </summary>
        public long PositionMs
        {
            // Asks the engine first. A negative answer or an exception falls back to TimeElapsed
            // times 1000, floored at 0.
            get
            {
                if (mSoundNum > 0)
                {
                    try
                    {
                        int p = AudioEngine.ABAX2.GetPlayPosition(mSoundNum);
                        if (p >= 0) return p;
                    }
                    catch (Exception) { /* fall through to computed */ }
                }
                long v = (long)TimeElapsed * 1000L;
                return v < 0 ? 0 : v;
            }
        }

        public int TimePercent
        {
            get
            {
                try
                {
                    // Percent played, from seconds remaining against the length in ms. For
                    // example, 60 s left of 240000 ms gives 100 - 25 = 75. A song without a
                    // length yields 0.
                    if (mLength <= 0)
                        return 0;
                    // Conversion.Int floors, so 74.6 becomes 74 before the final cast.
                    return (int)Math.Round(Conversion.Int(100 - TickTime * 1000.0 / mLength * 100));
                }
                catch (System.OverflowException)
                {
                    return 0;
                }
            }
        }

        /// <summary>
        /// Returns the player to Empty with neutral settings: volume and speed 100, pitch 1000, no
        /// bend or adjust, no song. Cued copies are reset too, so a later RecordPlay writes
        /// nothing.
        /// </summary>
        public void init()
        {
            mSoundNum = 0;
            mState = SongPlayState.Empty;
            mLength = 0L;
            TickTime = 0;
            mVolume = 100;
            mSpeed = 100;
            mPitchAdjust = 0;
            mVolumeCued = 100;
            mSpeedCued = 100;
            mPitchAdjustCued = 0;
            mPitchBend = 0;
            mPitchDelta = 0;
            mPitch = 1000;
            mPlayProgress = 0;
            mSong = null;
            Publics.fMain.UnlockGroupsIfIdle();
        }

        /// <summary>
        /// Grid rows may hold either a playlist entry or a plain Song. Any other type casts to null
        /// and leads to init.
        /// </summary>
        public void ReadyOnGridItem(object item)
        {
            if (item is PlayListSong)
                this.ReadyOnSong((PlayListSong)item);
            else
                this.ReadyOnSong(item as Song);
        }

        /// <summary>
        /// An entry without a song empties the player instead of readying it, and mTick is not
        /// fired in that case.
        /// </summary>
        public void ReadyOnSong(PlayListSong pls)
        {
            if (pls == null || pls.SongObj == null)
            {
                init();
                return;
            }
            ReadyOnSong(pls.SongObj, pls);
        }

        /// <summary>
        /// Playlist entry given with the last ReadyOnSong, or null.
        /// </summary>
        public PlayListSong Pls => mPls;

        public void ReadyOnSong(Song s, PlayListSong pls = null)
        {
            // Extract the variables we want from the Song object.
            // This is a "Ready" routine.  The Song player calls it before calling Play.
            // This lets the app make the decision about what song plays next.
            // We have to extract the info from the Song object because Songs are
            // loaded from the database, so references to original objects may not persist.

            if (s == null)
            {
                // A null song empties the player and returns without firing mTick.
                init();
                return;
            }

            // Safety net: if the caller handed us a transient Song whose ID is
            // already owned by a library member, redirect to that library copy.
            if (s != null && Publics.fMain != null && !Publics.fMain.library.Loading)
            {
                // Skipped while the library is loading. Otherwise a different object with the same
                // identity is swapped for the library copy, and the playlist entry is repointed so
                // both share it.
                Song canonical = Publics.fMain.LibraryInstanceOf(s);
                if (canonical != null && !ReferenceEquals(canonical, s))
                {
                    s = canonical;
                    if (pls != null)
                        pls.SongObj = canonical;
                }
            }

            mSong = s;
            // Length below is read in seconds, capped and stored in ms. Volume and speed are
            // stored as offsets from 100, so a stored -5 becomes 95 and a stored 10 becomes 110,
            // each then clamped to short.
            mPls = pls;

            // Song Length
            mLength = Math.Max(0, Math.Min(Conversions.ToLong(mSong.GetField((FieldKeyValue.Length))), 2147483) * 1000);
            // Volume
            mVolume = ClampShort(Math.Round(100 + Conversion.Val(mSong.GetField((FieldKeyValue.Volume)))));
            // Speed
            mSpeed = ClampShort(Math.Round(100 + Conversion.Val(mSong.GetField((FieldKeyValue.AdptSpeed)))));
            // Pitch Adjustment
            if (AppState.iUseSsDSP == 2)
            {
                // Semitone DSP mode treats the field as tenths of a semitone (divided by 120). For
                // example, 10 gives 2^(1/12) - 1 ≈ 5.946 %, times 10 and rounded gives 59. A field
                // of 120 gives 100 %, or 1000, which is clamped to 250.
                int semitones = (int)Math.Round(Conversion.Val(mSong.GetField(FieldKeyValue.PitchAdjust)));
                double pitchPct = 100.0 * (Math.Pow(2.0, semitones / 120.0) - 1.0);
                mPitchAdjust = (int)Math.Round(Math.Round(pitchPct * 10.0));
                if (mPitchAdjust < -250) mPitchAdjust = -250;
                if (mPitchAdjust > 250) mPitchAdjust = 250;
            }
            else
            {
                // Outside semitone mode, the field is used directly as the pitch adjustment.
                mPitchAdjust = (int)Math.Round(0 + Conversion.Val(mSong.GetField(FieldKeyValue.PitchAdjust)));
            }
            // Snapshot for UntouchedMask and RecordPlay: whatever was loaded counts as unchanged.
            mVolumeCued = mVolume;
            mSpeedCued = mSpeed;
            mPitchAdjustCued = mPitchAdjust;

            // The player's bend carries over between songs and is added to the new song's
            // adjustment.
            mPitchDelta = mPitchBend + mPitchAdjust;
            if (AppState.iUseSsDSP == 2)
                mPitch = 1000; // semitones carry pitch when using DWS
            else
                mPitch = ClampShort(1000 + mPitchDelta);


            // State
            mState = SongPlayState.Ready;
            // Remaining time starts at the full length in seconds, so TimeElapsed reads 0 before
            // play. The mTick call after this lets the owner react, for example by starting play.
            TickTime = (int)Math.Round(mLength / 1000.0);

            // if cascading events, let song player resond to ready by playing, etc.
            mTick.Invoke();
        }

        /// <summary>
        /// Applies a fade-down at the end of the open sound, routed to the channels the audio mode
        /// uses. Nothing happens without a sound number.
        /// </summary>
        public void SetFadeOut()
        {
            if (SoundNum > 0)
            {
                // With a positive fade-out duration, the duration goes to each active channel and
                // -1 leaves the unused channel alone. In MonoSplitPro, the SongPlaying[1] sound
                // uses the left position and any other sound the right.
                if (FadeOutDuration > 0)
                {
                    switch (modCommon.myAudioMode)
                    {
                        case AudioMode.Stereo: // Stereo
                            {

                                // Start at the end of the song and fade down over FadeOutDuration
                                AudioEngine.ABAX2.SetFadeOut(mSoundNum, ClampShort(FadeOutDuration), ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }

                        case AudioMode.MonoSplitLeft: // Left Only, Fade Down at End
                            {
                                // Only play on Left Channel, Right Channel = -1, meaning no channgge.
                                AudioEngine.ABAX2.SetFadeOut(mSoundNum, ClampShort(FadeOutDuration), -1, 0, 0);
                                break;
                            }

                        case AudioMode.MonoSplitRight: // Right Only, Fade Down at End
                            {
                                // Only play on Right Channel, Left Channel = -1, meaning no channgge.
                                AudioEngine.ABAX2.SetFadeOut(mSoundNum, -1, ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }

                        case AudioMode.MonoSplitPro: // Left AND Right, Fade Song1 at End
                            {
                                if (SoundNum == Publics.SongPlaying[1].SoundNum)
                                    AudioEngine.ABAX2.SetFadeOut(mSoundNum, ClampShort(FadeOutDuration), -1, 0, 0);
                                else
                                    AudioEngine.ABAX2.SetFadeOut(mSoundNum, -1, ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }

                        default:
                            {
                                AudioEngine.ABAX2.SetFadeOut(mSoundNum, ClampShort(FadeOutDuration), ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }
                    }
                }
                else
                {
                    // With no fade-out duration, fixed 0 and 100 values are sent, following the
                    // same channel split as above.
                    switch (modCommon.myAudioMode)
                    {
                        case AudioMode.Stereo: // Stereo
                            {
                                // sound num, startpct, endpct, duration
                                AudioEngine.ABAX2.SetFadeOut(mSoundNum, 0, 0, 100, 100);
                                break;
                            }

                        case AudioMode.MonoSplitLeft: // Left Channel
                                                      //         sound num, start vol, end vol, start dur, end dur
                            {
                                AudioEngine.ABAX2.SetFadeOut(mSoundNum, 0, -1, 100, 0);
                                break;
                            }

                        case AudioMode.MonoSplitRight: // Right Channel
                                                       //         sound num, start vol, end vol, start dur, end dur
                            {

                                AudioEngine.ABAX2.SetFadeOut(mSoundNum, -1, 0, 0, 100);
                                break;
                            }

                        case AudioMode.MonoSplitPro: // Left AND Right
                            {
                                if (SoundNum == Publics.SongPlaying[1].SoundNum)
                                    AudioEngine.ABAX2.SetFadeOut(mSoundNum, 0, -1, 100, 0);
                                else
                                    AudioEngine.ABAX2.SetFadeOut(mSoundNum, -1, 0, 0, 100);
                                break;
                            }
                        default:
                            {
                                // sound num, startpct, endpct, duration
                                AudioEngine.ABAX2.SetFadeOut(mSoundNum, 0, 0, 100, 100);
                                break;
                            }
                    }
                }
            }
        }

        public SongPlayState State
        {
            get { return mState; }
        }
        /// <summary>
        /// The value is narrowed to short and every change is logged, including the zeroing done on
        /// stop and done.
        /// </summary>
        public int SoundNum

        {
            get { return mSoundNum; }
            set
            {
                mSoundNum = (short)value;
                AppState.Log("Sound num changing to " + value, AppState.LogLevels.Normal);
            }
        }

        /// <summary>
        /// The value is stored even with no open sound, so it is used at the next Play. With a
        /// sound open, MonoSplitLeft and MonoSplitRight silence the other channel, and MonoSplitPro
        /// puts the SongPlaying[1] sound on the left and every other sound on the right.
        /// </summary>
        public int Volume
        {
            get { return mVolume; }
            set
            {
                mVolume = (short)value;
                if (mSoundNum > 0)
                {
                    switch (modCommon.myAudioMode)
                    {
                        case AudioMode.Stereo:
                            {
                                AudioEngine.ABAX2.SetVolume(mSoundNum, mVolume, mVolume);
                                break;
                            }

                        case AudioMode.MonoSplitLeft:  // Left Channel Mode
                            {
                                AudioEngine.ABAX2.SetVolume(mSoundNum, mVolume, 0);
                                break;
                            }

                        case AudioMode.MonoSplitRight:  // Right Channel Mode
                            {
                                AudioEngine.ABAX2.SetVolume(mSoundNum, 0, mVolume);
                                break;
                            }

                        case AudioMode.MonoSplitPro:  // Both, Right & Left
                            {
                                if (mSoundNum == Publics.SongPlaying[1].SoundNum)
                                    AudioEngine.ABAX2.SetVolume(mSoundNum, mVolume, 0); // Left channel song 2
                                else
                                    AudioEngine.ABAX2.SetVolume(mSoundNum, 0, mVolume); // Right channel song1

                                break;
                            }

                        default:
                            {
                                AudioEngine.ABAX2.SetVolume(mSoundNum, mVolume, mVolume);
                                break;
                            }
                    }
                }
            }
        }
        /// <summary>
        /// Milliseconds; this fits in int because of the cap applied when the length is set.
        /// </summary>
        public int Length => (int)mLength;

        /// <summary>
        /// Shows "..." when no song is readied.
        /// </summary>
        public string Title
        {
            get
            {
                return mSong == null ? "..." : mSong.Title;
            }
        }

        /// <summary>
        /// Only stores the value. Nothing reaches the engine until PitchDelta is assigned.
        /// </summary>
        public int PitchAdjust
        {
            get { return mPitchAdjust; }
            set { mPitchAdjust = value; }
        }

        /// <summary>
        /// Only stores the value; like PitchAdjust, it takes effect through PitchDelta.
        /// </summary>
        public int PitchBend
        {
            get { return mPitchBend; }
            set { mPitchBend = value; }
        }

        /// <summary>
        /// The getter sums adjust and bend fresh, while the setter applies whatever value it is
        /// given. In mode 0 the engine pitch is set (delta 25 gives 1025); mode 1 also refreshes
        /// the DSP tags; mode 2 keeps pitch at 1000 and carries the shift as semitones in the EQ.
        /// </summary>
        public int PitchDelta
        {
            get { return mPitchAdjust + mPitchBend; }
            set
            {
                mPitchDelta = value;
                if (mSoundNum > 0)
                {
                    switch (AppState.iUseSsDSP)
                    {
                        case 0:  // No DSP
                            mPitch = ClampShort(1000 + mPitchDelta);
                            AudioEngine.ABAX2.SetPitch(mSoundNum, mPitch);
                            break;
                        case 1:  // SSDSP Pitch mode
                            mPitch = ClampShort(1000 + mPitchDelta);
                            AudioEngine.ABAX2.SetPitch(mSoundNum, mPitch);
                            UpdateDSPSettings();
                            break;
                        case 2:  // SSDSP Semitone mode
                            mPitch = 1000;
                            UpdateDSPSettings();
                            break;
                    }
                }
                else if (AppState.iUseSsDSP == 2)
                {
                    // Store intent even though no audio engine active
                    mPitch = 1000;
                }
                else
                {
                    mPitch = ClampShort(1000 + mPitchDelta);
                }
            }
        }

        /// <summary>Returns a bitmask. Bit 0 = Vol untouched, 1 = Speed untouched, 2 = Pitch untouched.</summary>
        public int UntouchedMask
        {
            get
            {
                // For example, if only the volume was changed, the mask is 2 | 4 = 6.
                int m = 0;
                if (mVolume == mVolumeCued) m |= 1;
                if (mSpeed == mSpeedCued) m |= 2;
                if (mPitchAdjust == mPitchAdjustCued) m |= 4;
                return m;
            }
        }

        /// <summary>Accepts the current values as cued for each setting selected in the mask.</summary>
        public void AcceptAsCued(int mask)
        {
            // For example, a mask of 5 accepts volume and pitch, so RecordPlay will not write
            // those two back.
            if ((mask & 1) != 0) mVolumeCued = mVolume;
            if ((mask & 2) != 0) mSpeedCued = mSpeed;
            if ((mask & 4) != 0) mPitchAdjustCued = mPitchAdjust;
        }

        /// <summary>Sets the speed. When this is not a user change and the speed was untouched, the new speed is accepted as cued.</summary>
        public void SetSpeed(int value, bool userChange)
        {
            // Taken before the assignment, because the Speed setter changes mSpeed.
            bool wasUntouched = mSpeed == mSpeedCued;
            Speed = value;
            if (!userChange && wasUntouched) mSpeedCued = mSpeed;
        }

        /// <summary>
        /// Mode 0 uses the engine's own speed control. Modes 1 and 2 put the speed into the EQ
        /// speed tag and hold the engine speed at 100, so only the tag carries it. The value is
        /// stored either way, even with no sound open.
        /// </summary>
        public int Speed
        {
            get { return mSpeed; }
            set
            {
                mSpeed = (short)value;
                if (mSoundNum > 0)
                {
                    switch (AppState.iUseSsDSP)
                    {
                        case 0:  // No DSP - native time-stretch
                            AudioEngine.ABAX2.SetSpeed(mSoundNum, (short)value);
                            break;
                        case 1:  // SSDSP Pitch mode - speed via EQ tag
                        case 2:  // SSDSP Semitone mode - speed via EQ tag
                            UpdateDSPSettings();
                            AudioEngine.ABAX2.SetSpeed(mSoundNum, 100);
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Pitch passed to Play; it is neutral in semitone mode because GetPlayEQ carries the shift
        /// there.
        /// </summary>
        private short DwsPitch
        {
            get
            {
                if (AppState.iUseSsDSP == 2)
                    return 1000;
                return mPitch;
            }
        }

        /// <summary>
        /// Speed passed to Play; it is neutral in both DSP modes because the EQ speed tag carries
        /// it.
        /// </summary>
        private short DwsSpeed
        {
            get
            {
                if (AppState.iUseSsDSP == 1 || AppState.iUseSsDSP == 2)
                    return 100;
                return mSpeed;
            }
        }

        public string VisualSpeed => DisplayFormat.CalcVisualSpeed(mSpeed);
        public string VisualPitch => DisplayFormat.CalcVisualPitch(mPitchAdjust);
        /// <summary>
        /// Volume is shown as its offset from 100.
        /// </summary>
        public string VisualVolume => DisplayFormat.CalcVisualVolume(mVolume - 100);

        /// <summary>
        /// Bend is held in tenths. For example, 25 gives "+2.5", 30 gives "+3.0" (the ".0" is added
        /// for whole values), -5 gives "-0.5" and 0 gives "+0.0". The decimal separator follows the
        /// current culture.
        /// </summary>
        public string VisualPitchB
        {
            get
            {
                string str;
                if (mPitchBend > -0.1)
                {
                    str = "+" + ((double)mPitchBend / 10).ToString();
                }
                else
                {
                    str = ((double)mPitchBend / 10).ToString();
                }
                if (mPitchBend % 10 == 0)
                    str += ".0";
                return str;
            }
        }

        /// <summary>
        /// In semitone mode, the total pitch is shown as a semitone label; otherwise it uses the
        /// same tenths format as VisualPitchB, applied to the total delta.
        /// </summary>
        public string VisualPitchT
        {
            get
            {
                string str;
                if (AppState.iUseSsDSP == 2)
                {
                    str = DisplayFormat.FormatSemitoneLabel(DisplayFormat.CalcSemitonesFromPitchPct(mPitchDelta));
                }
                else
                {
                    if (mPitchDelta > -0.1)
                    {
                        str = "+" + ((double)mPitchDelta / 10).ToString();
                    }
                    else
                    {
                        str = ((double)mPitchDelta / 10).ToString();
                    }
                    if (mPitchDelta % 10 == 0)
                        str += ".0";
                }
                return str;
            }
        }

        public string EQ => mEQ;

        /// <summary>
        /// Empty once the sound number is cleared, even if a path was opened earlier.
        /// </summary>
        public string OpenedPath => mSoundNum > 0 ? mOpenedPath : "";

        /// <summary>
        /// Path handed to the engine by Play, after passing through FileHelpers.GetSafePath.
        /// </summary>
        public string FullPath
            => mSong == null ? "" : Conversions.ToString(mSong.GetField(FieldKeyValue.File));

        public string FileName
            => mSong == null ? "" : Conversions.ToString(mSong.GetField(FieldKeyValue.FileName));

        /// <summary>
        /// The engine formats whole seconds; with no length, "0:00" is shown.
        /// </summary>
        public string VisualTime
        {
            get
            {
                if (mLength > 0)
                    return AudioEngine.ABAX2.VisualTime((int)Math.Round(mLength / 1000.0));
                return "0:00";
            }
        }

        /// <summary>
        /// Starts the engine fade-down but leaves the sound number and state as they are, unlike
        /// StopPlay.
        /// </summary>
        public void FadeOut()
        {
            AudioEngine.ABAX2.PlayFadeOut(mSoundNum, FadeOutDuration, 100);
        }
        public bool OKToPlayFade
        {
            get
            {
                // FX, if a fade overlap  is specified, (It may be zero, which indicates not to do this) and
                // The time remaining is less than the fade overlap and
                // The elapsed time is greater than the fade overlap start and
                // The mode IS not loop, fade can only be done between different song objects.
                return FadeOverlap > 0 & TimeRemaining <= FadeOverlap & TimeElapsed >= FadeOverlap & !(PlayMode == PlayModeEnum.PlayLoop);
            }
        }
        /// <summary>
        /// Resumes a paused sound. Otherwise it opens the readied song fresh and picks the engine
        /// call from the fade settings and audio mode. index matters only in MonoSplitPro, where 1
        /// means left and anything else means right.
        /// </summary>
        public void Play(int index)
        {
            if (mState == SongPlayState.Paused)
            {
                AudioEngine.ABAX2.ResumeSound(mSoundNum);
                mState = SongPlayState.Playing;
                return;
            }

            // Mark the instant of play initiation.
            SongStart = DateTime.Now;

            try
            {
                mOpenedPath = FullPath ?? "";
                // The length is re-read from the file itself, replacing the value taken from the
                // song field, with the same seconds cap.
                mLength = Math.Max(0, Math.Min(AudioEngine.ABAX2.GetFileLength(FileHelpers.GetSafePath(FullPath)), 2147483) * 1000);  // max length in millseconds (fourth parameter).
                // Four branches cover fade in and out, fade in only, fade out only, and no fade.
                // Arguments after the path give left volume, right volume, pitch, speed and EQ,
                // and a silenced channel gets 0 volume.
                if (FadeInDuration > 0 & FadeOutDuration > 0)
                {
                    // Play with fade overlap between songs, fade down at FadeOutDuration, fade out at FadeInDuration  
                    switch (modCommon.myAudioMode)
                    {
                        case AudioMode.MonoSplitLeft:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, 0, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), -1, ClampShort(FadeOutDuration), -1, 0, 0);
                                break;
                            }

                        case AudioMode.MonoSplitRight:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), 0, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, -1, ClampShort(FadeInDuration), -1, ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }

                        case AudioMode.MonoSplitPro:
                            {
                                // both, song index
                                if (index == 1)
                                    mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, 0, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), -1, ClampShort(FadeOutDuration), -1, 100, 0);
                                else
                                    mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), 0, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, -1, ClampShort(FadeInDuration), -1, ClampShort(FadeOutDuration), 0, 100);
                                break;
                            }

                        case AudioMode.Stereo:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), ClampShort(FadeInDuration), ClampShort(FadeOutDuration), ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }

                        default:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), ClampShort(FadeInDuration), ClampShort(FadeOutDuration), ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }
                    }
                }

                else if (FadeInDuration > 0)
                {
                    // Play with fade overlap between songs, fade out at FadeInDuration  
                    switch (modCommon.myAudioMode)
                    {
                        case AudioMode.MonoSplitLeft:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, 0, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), ClampShort(FadeInDuration), -1, -1, 100, 0);
                                break;
                            }

                        case AudioMode.MonoSplitRight:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), 0, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), ClampShort(FadeInDuration), -1, -1, 0, 100);
                                break;
                            }

                        case AudioMode.MonoSplitPro:
                            {
                                // both, song index
                                if (index == 1)
                                    mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, 0, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), -1, -1, -1, 100, 0);
                                else
                                    mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), 0, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, -1, ClampShort(FadeInDuration), -1, -1, 0, 100);
                                break;
                            }

                        case AudioMode.Stereo:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), ClampShort(FadeInDuration), -1, -1, 100, 100);
                                break;
                            }

                        default:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 0, 0, ClampShort(FadeInDuration), ClampShort(FadeInDuration), -1, -1, 100, 100);
                                break;
                            }
                    }
                }

                else if (FadeOutDuration > 0)
                {
                    // Play with fade overlap between songs, fade down at FadeOutDuration
                    switch (modCommon.myAudioMode)
                    {
                        // This branch has no Stereo case, so Stereo falls to the default, which
                        // fades both channels.
                        case AudioMode.MonoSplitLeft:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, 0, DwsPitch, DwsSpeed, GetPlayEQ(), 100, 100, -1, -1, ClampShort(FadeOutDuration), -1, 0, 0);
                                break;
                            }

                        case AudioMode.MonoSplitRight:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), 0, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 100, 100, -1, -1, -1, ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }

                        case AudioMode.MonoSplitPro:
                            {
                                if (index == 1)
                                    mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, 0, DwsPitch, DwsSpeed, GetPlayEQ(), 100, 100, -1, -1, ClampShort(FadeOutDuration), -1, 0, 0);
                                else
                                    mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), 0, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 100, 100, -1, -1, -1, ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }

                        default:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.PlayFade(FileHelpers.GetSafePath(FullPath), mVolume, mVolume, DwsPitch, DwsSpeed, GetPlayEQ(), 100, 100, -1, -1, ClampShort(FadeOutDuration), ClampShort(FadeOutDuration), 0, 0);
                                break;
                            }
                    }
                }

                else
                    // Regular play, no fade overlap       
                    switch (modCommon.myAudioMode)
                    {
                        case AudioMode.MonoSplitLeft:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.Play(FileHelpers.GetSafePath(FullPath), mVolume, 0, DwsPitch, DwsSpeed, GetPlayEQ());
                                break;
                            }

                        case AudioMode.MonoSplitRight:
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.Play(FileHelpers.GetSafePath(FullPath), 0, mVolume, DwsPitch, DwsSpeed, GetPlayEQ());
                                break;
                            }

                        case AudioMode.MonoSplitPro:
                            {
                                if (index == 1)
                                    mSoundNum = (short)AudioEngine.ABAX2.Play(FileHelpers.GetSafePath(FullPath), mVolume, 0, DwsPitch, DwsSpeed, GetPlayEQ());
                                else
                                    mSoundNum = (short)AudioEngine.ABAX2.Play(FileHelpers.GetSafePath(FullPath), 0, mVolume, DwsPitch, DwsSpeed, GetPlayEQ());
                                break;
                            }

                        default: // All at max volume
                            {
                                mSoundNum = (short)AudioEngine.ABAX2.Play(FileHelpers.GetSafePath(FullPath), mVolume, mVolume, DwsPitch, DwsSpeed, GetPlayEQ());
                                break;
                            }
                    }
            }
            catch (Exception)
            {
                // Any engine or path error counts as a failed start and is handled below.
                mSoundNum = 0; // If the sound won't play 
                mLength = 0L;
            }

            DebugLog.Print("Play on Soundnum " + mSoundNum + " on Player Object " + ID);
            // Success: failures reset, state goes to Playing, and the timestamps and expected
            // length used by the done diagnostics are recorded.
            if (mSoundNum > 0) // Sound played successfully, set up player states.
            {
                mPlayFailures = 0;
                mState = SongPlayState.Playing;
                mPlayStartTime = DateTime.Now;
                mLastTickTime = DateTime.Now;
                mExpectedLengthMs = mLength;

                // Players other than the first-constructed one add a history entry. A fresh
                // playlist wrapper is created when the song was readied without one.
                if (ID != 1)
                {
                    if (mPls == null)
                        IK_GridManagersHelper.AddSong(Publics.fMain.iGridHistoryAll, new PlayListSong(mSong), false);
                    else
                        IK_GridManagersHelper.AddSong(Publics.fMain.iGridHistoryAll, mPls, false);
                }

                try
                {
                    SongStarted?.Invoke(this);
                }
                catch (Exception ex)
                {
                    AppState.Log(ex);
                }
            }
            else
            {
                // Failure leaves the player Empty and counts toward the give-up limit.
                mState = SongPlayState.Empty;
                mLength = 0L;
                mPlayFailures++;
                bool giveUp = mPlayFailures > MAX_PLAY_SKIPS;
                // No dialog is shown for the SongPlaying[0] player. Otherwise the message says
                // either that playback stopped or that the player is advancing, and the give-up
                // text is localised when the display language is "HEB".
                if (!(Publics.SongPlaying != null && Publics.SongPlaying.Length > 0 && Publics.SongPlaying[0] == this))
                {
                    if (giveUp)
                    {
                        if (AppState.sDisplayLanguage == "HEB")
                            modCommon.fPlayError.ShowError("שגיאת השמעה", "ההשמעה נעצרה: " + mPlayFailures + " שירים ברצף לא הושמעו", "File Error\r\n" + FullPath);
                        else
                            modCommon.fPlayError.ShowError("Play Error", "Playback stopped: " + mPlayFailures + " tracks in a row could not be played", "File Error\r\n" + FullPath);
                    }
                    else
                    {
                        modCommon.fPlayError.ShowError("Play Error", "Advancing to next track", "File Error\r\n" + FullPath);
                    }
                }
                // On giving up, no Done is raised, so auto-advance stops, and the player is left
                // Ready with the counter cleared. Otherwise Done is posted through BeginInvoke
                // when the form handle exists, so the next song is readied after this call has
                // unwound.
                if (giveUp)
                {
                    AppState.Log("Play: " + mPlayFailures + " tracks in a row could not be played on player " + ID + "; stopped", AppState.LogLevels.Error);
                    mPlayFailures = 0;
                    mState = SongPlayState.Ready;
                }
                else if (Publics.fMain != null && Publics.fMain.IsHandleCreated)
                {
                    Publics.fMain.BeginInvoke(mDone); // Don't cascade done stuff until the call stack is done (this call)
                }
                else
                {
                    mDone.Invoke();
                }
            }
        }

        /// <summary>
        /// Acts as a toggle. Sound numbers below 10 are ignored, a paused sound resumes without
        /// raising SongHalted, and a playing sound pauses and raises SongHalted(true).
        /// </summary>
        public void Pause()
        {
            if (mSoundNum < 10)
                return;

            if (mState == SongPlayState.Paused) // If paused, then resume
            {
                AudioEngine.ABAX2.ResumeSound(mSoundNum);
                mState = SongPlayState.Playing;
                return;
            }

            AudioEngine.ABAX2.PauseSound(mSoundNum);
            mState = SongPlayState.Paused;
            RaiseSongHalted(true);
        }

        /// <summary>
        /// Mode 0 returns the stored EQ unchanged. Otherwise any old ssdsp, semitones and speed
        /// tags are removed and fresh ones are appended with two decimals in invariant culture. For
        /// example, mode 1 with speed 110 and an empty EQ gives " ssdsp:1 semitones:0.00
        /// speed:1.10".
        /// </summary>
        private string GetPlayEQ()
        {
            string eq = mEQ ?? "";
            if (AppState.iUseSsDSP == 0)
                return eq;

            float semitones = 0f;
            if (AppState.iUseSsDSP == 2)
                semitones = DisplayFormat.CalcSemitonesFromPitchPct(mPitchDelta);
            float speedFactor = mSpeed / 100f;

            eq = System.Text.RegularExpressions.Regex.Replace(eq, @"ssdsp:1", "").Trim();
            eq = System.Text.RegularExpressions.Regex.Replace(eq, @"semitones:[-\d\.]+", "").Trim();
            eq = System.Text.RegularExpressions.Regex.Replace(eq, @"speed:[-\d\.]+", "").Trim();

            eq += string.Format(System.Globalization.CultureInfo.InvariantCulture, " ssdsp:1 semitones:{0:F2} speed:{1:F2}", semitones, speedFactor);
            return eq;
        }

        /// <summary>
        /// Pushes the rebuilt DSP tags to the open sound; it does nothing in mode 0 or when no
        /// sound is open.
        /// </summary>
        private void UpdateDSPSettings()
        {
            if (AppState.iUseSsDSP == 0)
                return;

            if (mSoundNum > 0)
                AudioEngine.ABAX2.SetEQ(mSoundNum, GetPlayEQ());
        }
        /// <summary>
        /// Stops with a fade-down when a fade-out is set and the sound is not paused; otherwise it
        /// discards the sound at once. The fade-completed event discards it later. The sound number
        /// is cleared at once, so a later play-done no longer reaches this player.
        /// </summary>
        public void StopPlay()
        {
            AppState.Log("Stopping " + SoundNum, AppState.LogLevels.Normal);
            if (SoundNum < 10)
                return;

            if (FadeOutDuration > 0 & !(State == SongPlayState.Paused))
            {
                // Do the fade-down
                AudioEngine.ABAX2.PlayFadeOut(mSoundNum, FadeOutDuration, 100);
            }
            else
            {
                AudioEngine.ABAX2.Discard(mSoundNum);   // Stop sound without fade
            }
            SoundNum = 0;
            mState = SongPlayState.Ready;
            RaiseSongHalted(false);
        }

        /// <summary>
        /// Returns null when the registration is valid, or otherwise a message. It checks that the
        /// file exists, that the engine security check passes, that the parsed properties contain
        /// an expiry still in the future, that the machine verification succeeds, and that the
        /// licence key is not blocked.
        /// </summary>
        public static string Valid()
        {
            // Get the registration Info and validate the registration.  Returns a string error, or null when valid.
            try
            {
                FileInfo regFile = new FileInfo(@"c:\AMPS_47\Registration.txt");
                if (!regFile.Exists)
                {
                    return "Could not find the Registration file.";
                }
                if (AudioEngine.ABAX2.CheckSecurity())
                {
                    string str1 = AudioEngine.ABAX2.RegProperties();
                    reg = new Microsoft.VisualBasic.Collection();
                    // Splitting on '\r' alone leaves each line's '\n' at its start, which the
                    // control-character strip below removes.
                    foreach (var str in str1.Split(new[] { '\r' }))
                    {
                        string st2 = str;
                        
                        if (!st2.StartsWith("#") & st2.Length > 0)
                        {
                            if (char.IsControl(st2.ToCharArray()[0]))
                            {
                                st2 = st2.Substring(1);
                            }
                            // Splits on the first '='; lines with no key before it are skipped.
                            // Collection.Add takes the value first and the key second, and a
                            // duplicate key throws, which is reported through the catch below.
                            int pos = st2.IndexOf("=");
                            if (pos > 0)
                            {
                                string st3 = st2.Substring(0, pos);
                                string st4 = st2.Substring(pos + 1);
                                reg.Add(st4, st3);
                            }
                        }
                    }

                    if (!reg.Contains("Expires"))
                        return "Could not locate Expiration Date";
                    DateTime expires = ParseLicenceDate(reg["Expires"].ToString());
                    if (DateTime.Now > expires)
                    {
                        return "License has expired.";
                    }

                    var oMachine = new MachineID();
                    var bOK = oMachine.Verify(reg);
                    if (!bOK)
                        return oMachine.ErrorString;

                    // Blocklist check — if this machine's license key is blocked,
                    // the registration file is deleted and the licence is reported as expired.
                    if (modTasks.IsBlocked(Conversions.ToString(reg["LicenseKey"])))
                    {
                        regFile.Delete();
                        return "License has expired.  Contact Brightline Media for support.";
                    }

                    return null;
                }
                else
                {
                    return "The Registration file could not be read!";
                }

            }

            catch (Exception ex)
            {
                // Any failure, including an unparseable expiry date, is logged and returned as a
                // message instead of thrown.
                AppState.Log(ex);
                return "Error loading registration." + "\r\n" + ex.Message;
            }
        }

        /// <summary>
        /// Only the listed keys are exposed. Unknown keys, missing keys and a registry not yet
        /// loaded by Valid all give an empty string.
        /// </summary>
        public static string get_Registration(String Key)
        {
            if (reg == null)
                return "";

            switch (Key ?? "")
            {
                case "Name":
                case "Email":
                case "LicenseKey":
                case "LicenseType":
                case "Description":
                case "ActivationKey":
                case "Expires":
                    return reg.Contains(Key) ? Conversions.ToString(reg[Key]) : "";
                default:
                    return "";
            }
        }

        /// <summary>
        /// Record that this song was just played.  Is called by the player.
        /// </summary>
        /// <param name="SetHistory">When true, will set the number of times the song has been played (count), as well as the date when the song was played (dlp), and increases the priority a bit.  Leave it as default (true) when you're doing an actual play of the song.  You may set this to false if you're doing something like a test play of a song, where you don't want history to be recorded.</param>
        /// 
        public void RecordPlay(bool SetHistory = true, bool ManualSkip = false)
        {
            try
            {
                // With no song readied there is nothing to record, and the cued copies are left as
                // they are.
                if (mSong == null)

                    return;

                // Volume is written back as its offset, so 95 is stored as -5. Each setting is
                // written only if it differs from its cued copy.
                if (mVolume != mVolumeCued)
                {
                    mSong.SetFieldInt(FieldKeyValue.Volume, (int)mVolume - 100);
                }
                if (mPitchAdjust != mPitchAdjustCued)
                {
                    // In semitone mode the pitch percentage is converted back to semitones and
                    // stored in tenths, mirroring the read in ReadyOnSong.
                    if (AppState.iUseSsDSP == 2)
                    {
                        float st = DisplayFormat.CalcSemitonesFromPitchPct(mPitchAdjust);
                        mSong.SetFieldInt(FieldKeyValue.PitchAdjust, (int)Math.Round(Math.Round(st * 10.0)));
                    }
                    else
                    {
                        mSong.SetFieldInt(FieldKeyValue.PitchAdjust, mPitchAdjust);
                    }
                }
                if (mSpeed != mSpeedCued)
                {
                    mSong.SetFieldInt(FieldKeyValue.AdptSpeed, (int)mSpeed - 100);
                }

                // Re-cueing means a second call writes nothing unless the settings change again.
                mVolumeCued = mVolume;
                mSpeedCued = mSpeed;
                mPitchAdjustCued = mPitchAdjust;

                // SetLastPlayed receives the time Play was called. Grid cells are then refreshed
                // only for columns present in the library grid, keyed "#" plus the field number.
                if (SetHistory)
                {

                    // When AutoMarkShowOnPlay is on and this is not a manual skip,
                    // the Show and DateShow cells are refreshed as well.
                    mSong.SetLastPlayed(SongStart, ManualSkip, false);

                    iGRow row = Publics.fMain.library.FindGridRowByID(mSong.ID);
                    // A song missing from the grid is logged, and its history is still kept on the
                    // Song object.
                    if (row == null)
                        AppState.Log("Error -- Song not found in the grid while recording histor", AppState.LogLevels.Error);
                    else
                    {
                        var grid = Publics.fMain.iGridLibrary;
                        if (grid.Cols.KeyExists("#" + ((int)SongFields.DATE_LAST_PLAYED).ToString()))
                            Publics.SetDateCell(row.Cells["#" + ((int)SongFields.DATE_LAST_PLAYED).ToString()], mSong);
                        if (grid.Cols.KeyExists("#" + ((int)SongFields.DATE_LAST_PLAYED_2).ToString()))
                            Publics.SetDateCell(row.Cells["#" + ((int)SongFields.DATE_LAST_PLAYED_2).ToString()], mSong);
                        if (grid.Cols.KeyExists("#" + ((int)SongFields.PLAY_HISTORY).ToString()))
                            row.Cells["#" + ((int)SongFields.PLAY_HISTORY).ToString()].Value = mSong.GetField(FieldKeyValue.PlayHistory);

                        // The show columns are refreshed only under auto-mark and only for plays
                        // that were not manual skips, matching the note above SetLastPlayed.
                        if (AppState.bAutoMarkShowOnPlay && !ManualSkip)
                        {
                            if (grid.Cols.KeyExists("#" + ((int)SongFields.SHOW).ToString()))
                                row.Cells["#" + ((int)SongFields.SHOW).ToString()].Value = mSong.GetField(FieldKeyValue.Show);
                            if (grid.Cols.KeyExists("#" + ((int)SongFields.DATE_SHOW).ToString()))
                                Publics.SetDateCell(row.Cells["#" + ((int)SongFields.DATE_SHOW).ToString()], mSong);
                        }

                        Publics.fMain.ColorizeRow(row);

                        // this has to be AFTER colorize row, otherise the pail color code will be re-applied to the cell
                        Publics.fMain.MarkAssociatedVersions(mSong);
                    }

                }
            }
            catch (Exception ex)
            {
                // Any failure while recording is logged and swallowed, so the caller's play flow
                // continues.
                AppState.Log(ex);
            }
        }


    }

}

/*
 * Runs the main form's per-request type tabs, the voiceover intros for the two player decks, and
 * the clock timer's periodic work, plus a few library buttons and playlist group locking.
 * BuildRequestTabs creates a hidden tab strip. RefreshRequestTabs, called on each clock tick,
 * collects the type IDs found in the request grid, rebuilds the tabs only when that set or the
 * language changes, and then ApplyRequestTabFilter hides rows outside the selected type. For
 * intros, each deck's state in _voiceDecks holds the loaded song ID and key, which of three intro
 * files exist, the playing sound handle and any pending auto timer. WireVoiceIntros hooks panel
 * events and the SongPlayObject callbacks, which then drive RefreshVoiceDeck, PlayVoiceIntro,
 * StopVoiceIntro and CancelVoiceAuto.
 */
namespace AMPS4
{
	public partial class frmMain : global::System.Windows.Forms.Form
	{
		private void BuildRequestTabs()
		{
			try
			{
				// The strip is built in code and takes uTabsLive's height and font; it stays
				// hidden until RefreshRequestTabs finds the option on.
				var ts = new Infragistics.Win.UltraWinTabControl.UltraTabStripControl();
				ts.Name                     = "uTabsRequests";
				ts.AllowTabClosing          = false;
				var tabAppFg = new Infragistics.Win.Appearance();
				tabAppFg.BackColor          = global::System.Drawing.Color.Silver;
				tabAppFg.BackColor2         = global::System.Drawing.Color.White;
				tabAppFg.BackGradientStyle  = Infragistics.Win.GradientStyle.Vertical;
				ts.Appearance               = tabAppFg;
				var tabAppSel = new Infragistics.Win.Appearance();
				tabAppSel.BackColor          = global::System.Drawing.Color.CornflowerBlue;
				tabAppSel.BackColor2         = global::System.Drawing.Color.AliceBlue;
				tabAppSel.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
				tabAppSel.BackGradientStyle  = Infragistics.Win.GradientStyle.Vertical;
				ts.SelectedTabAppearance     = tabAppSel;
				var tabAppOther = new Infragistics.Win.Appearance();
				tabAppOther.BackColor        = global::System.Drawing.Color.LightSteelBlue;
				ts.TabHeaderAreaAppearance   = tabAppOther;
				ts.Dock                     = global::System.Windows.Forms.DockStyle.Top;
				ts.Height                   = uTabsLive.Height;
				ts.Font                     = uTabsLive.Font;
				ts.ImageSize                = new global::System.Drawing.Size(6, 6);
				ts.MinTabWidth              = 30;
				ts.ScrollTrackExtent        = 10;
				ts.ShowPartialTabs          = Infragistics.Win.DefaultableBoolean.True;
				ts.TabOrientation           = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft;
				ts.TabPadding               = new global::System.Drawing.Size(5, 1);
				ts.TabStop                  = false;
				ts.UseHotTracking           = Infragistics.Win.DefaultableBoolean.True;
				ts.UseMnemonics             = Infragistics.Win.DefaultableBoolean.False;
				ts.UseOsThemes              = Infragistics.Win.DefaultableBoolean.False;
				ts.ViewStyle                = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
				// At first only the "All" tab exists; RebuildRequestTabs adds the type tabs beside
				// it.
				ts.Tabs.Add(REQUEST_TAB_ALL, RequestTabsAllText());
				ts.Visible                   = false;
				// Every tab change re-filters the request grid rows.
				ts.SelectedTabChanged += (s, e) => ApplyRequestTabFilter();
				pnlRequests.Controls.Add(ts);
				// Moving the strip to index 1 in the panel's child order decides where it docks
				// relative to the panel's other docked children.
				pnlRequests.Controls.SetChildIndex(ts, 1);
				// The field is set only after every step succeeded; on an exception it keeps its
				// old value, and RefreshRequestTabs returns early while it is null.
				uTabsRequests = ts;
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
		}

		// type ID carried on the request row's SongObj (playlist rows also carry SongObj)
		private static int RequestRowTypeId(global::TenTec.Windows.iGridLib.iGRow row)
		{
			// The SongObj cell holds either a Song or a PlayListSong wrapping one, and the wrapped
			// song is used in the second case. The result is the song's SongCode parsed as an int,
			// and 0 means no type: no song, a null or DBNull value, text that is not a number, or
			// any exception such as a missing column.
			try
			{
				object o = row.Cells["SongObj"].Value;
				Song s = o as Song;
				PlayListSong pls = o as PlayListSong;
				if ((s == null) && (pls != null))
				{
					s = pls.SongObj;
				}
				if (s == null)
				{
					return 0;
				}
				object v = s.GetField(FieldKeyValue.SongCode);
				int id;
				// Example: a SongCode of "12" gives 12; "abc" or DBNull gives 0.
				return ((v != null) && !(v is global::System.DBNull) && int.TryParse(v.ToString(), out id)) ? id : 0;
			}
			catch (global::System.Exception)
			{
				return 0;
			}
		}

		// one tab per distinct request song type, rebuilt only when the type set (or language) changes
		private void RefreshRequestTabs()
		{
			// This runs on every clock tick, so it returns quietly until both the strip and the
			// grid exist.
			if ((uTabsRequests == null) || (iGridRequestList1 == null))
			{
				return;
			}
			try
			{
				// The option counts as on for "True" in any letter case, or for any nonzero number
				// read in the invariant culture. "1.0" turns it on; "0", "0.0", "False", empty or
				// unparsable text turn it off.
				string raw = (modReg.ReadSetting("Options", "RequestTabs", "0") ?? "").Trim();
				double dVal;
				bool enabled = string.Equals(raw, "True", global::System.StringComparison.OrdinalIgnoreCase)
					|| (double.TryParse(raw, global::System.Globalization.NumberStyles.Float, global::System.Globalization.CultureInfo.InvariantCulture, out dVal) && (dVal != 0));
				if (!enabled)
				{
					// Clearing the signature forces a full rebuild when the option comes back on.
					// The re-filter shows every row again, because ApplyRequestTabFilter treats a
					// hidden strip as "All".
					if (uTabsRequests.Visible)
					{
						uTabsRequests.Visible     = false;
						_requestTabsSignature     = "";
						ApplyRequestTabFilter();
					}
					return;
				}

				// Holds only positive type IDs; a type shared by several rows is stored once.
				global::System.Collections.Generic.HashSet<int> inList = new global::System.Collections.Generic.HashSet<int>();
				if (iGridRequestList1.Cols.KeyExists("SongObj"))
				{
					foreach (global::TenTec.Windows.iGridLib.iGRow row in iGridRequestList1.Rows)
					{
						int tid = RequestRowTypeId(row);
						if (tid > 0)
						{
							inList.Add(tid);
						}
					}
				}

				//types in the song type order first, then any other song types found in the list
				global::System.Collections.Generic.List<int> ordered = new global::System.Collections.Generic.List<int>();
				// Remove both tests whether the ID is present and takes it out, so afterwards
				// inList holds only the types that GetAll does not order. Example: GetAll order
				// 5,2,9 with list types {9,3,5} gives ordered 5,9 and rest 3, so the final order
				// is 5,9,3.
				foreach (object o in SongType.GetAll())
				{
					int id;
					object idv = ((SongType)o).GetColumn("ID");
					if ((idv != null) && int.TryParse(idv.ToString(), out id) && inList.Remove(id))
					{
						ordered.Add(id);
					}
				}
				global::System.Collections.Generic.List<int> rest = new global::System.Collections.Generic.List<int>(inList);
				rest.Sort();
				ordered.AddRange(rest);

				//rebuild only when the set of types (or the UI language) changed
				string sig = AppState.sDisplayLanguage + "|" + string.Join(",", ordered);
				if (sig != _requestTabsSignature)
				{
					_requestTabsSignature = sig;
					RebuildRequestTabs(ordered);
				}
				if (!uTabsRequests.Visible)
				{
					uTabsRequests.Visible = true;
				}
				// The filter is reapplied even without a rebuild, so rows added to the grid since
				// the last tick are shown or hidden too.
				ApplyRequestTabFilter();
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
		}

		private void RebuildRequestTabs(global::System.Collections.Generic.List<int> typeIds)
		{
			//remember the selected tab, drop the old type tabs (keep "All")
			string keepKey = (uTabsRequests.SelectedTab != null) ? uTabsRequests.SelectedTab.Key : REQUEST_TAB_ALL;
			global::System.Collections.Generic.List<global::System.Drawing.Image> oldImages = new global::System.Collections.Generic.List<global::System.Drawing.Image>();
			// The loop runs backwards because tabs are removed while indexing. Their images are
			// detached and kept, then disposed only at the end, after the new tabs and the
			// selection are in place.
			for (int i = uTabsRequests.Tabs.Count - 1; i >= 0; i--)
			{
				Infragistics.Win.UltraWinTabControl.UltraTab ut = uTabsRequests.Tabs[i];
				if (ut.Key == REQUEST_TAB_ALL)
				{
					continue;
				}
				global::System.Drawing.Image oi = ut.Appearance.Image as global::System.Drawing.Image;
				if (oi != null)
				{
					oldImages.Add(oi);
				}
				ut.Appearance.Image = null;
				uTabsRequests.Tabs.Remove(ut);
			}
			// The "All" text is refreshed here because the display language may have changed.
			uTabsRequests.Tabs[REQUEST_TAB_ALL].Text = RequestTabsAllText();

			bool heb = (AppState.sDisplayLanguage == "HEB");
			foreach (int tid in typeIds)
			{
				// IDs with no matching song type get no tab, though they still count in the
				// signature.
				SongType st = SongType.GetSongTypeByID(tid);
				if (st == null)
				{
					continue;
				}
				// Under HEB a non-blank AltLangName replaces the name; otherwise the name is used.
				string tabText = st.Name;
				if (heb)
				{
					object alt = st.GetColumn("AltLangName");
					if ((alt != null) && !(alt is global::System.DBNull) && alt.ToString().Trim().Length > 0)
					{
						tabText = alt.ToString().Trim();
					}
				}
				// The tab key is the type ID as text, which ApplyRequestTabFilter parses back.
				Infragistics.Win.UltraWinTabControl.UltraTab nt = uTabsRequests.Tabs.Add(tid.ToString(), tabText);
				//square color indicator, like the library Type columns
				global::System.Drawing.Color col = global::System.Drawing.Color.Black;
				object cv = st.GetColumn("Color");
				if ((cv != null) && (cv.ToString().Length > 0))
				{
					// The Color column is read as a color name; a missing or empty value leaves
					// black.
					col = global::System.Drawing.Color.FromName(cv.ToString());
				}
				// Each 8x8 bitmap belongs to its tab's appearance until the next rebuild disposes
				// it.
				global::System.Drawing.Bitmap img = new global::System.Drawing.Bitmap(8, 8);
				using (global::System.Drawing.Graphics g = global::System.Drawing.Graphics.FromImage(img))
				using (global::System.Drawing.SolidBrush b = new global::System.Drawing.SolidBrush(col))
				{
					g.FillRectangle(b, 0, 0, 8, 8);
				}
				nt.Appearance.Image = img;
			}

			UpdateTabWidths(uTabsRequests);
			// The earlier type tab is reselected if it still exists, otherwise "All"; the
			// selection change re-filters the rows.
			uTabsRequests.SelectedTab = uTabsRequests.Tabs.Exists(keepKey) ? uTabsRequests.Tabs[keepKey] : uTabsRequests.Tabs[REQUEST_TAB_ALL];
			foreach (global::System.Drawing.Image z in oldImages)
			{
				z.Dispose();
			}
		}

		private void ApplyRequestTabFilter()
		{
			if (iGridRequestList1 == null)
			{
				return;
			}
			try
			{
				// 0 stays in place when "All" is selected, when the strip is hidden, or when the
				// key doesn't parse, and 0 shows every row.
				int selType = 0; //0 = All
				if ((uTabsRequests != null) && uTabsRequests.Visible && (uTabsRequests.SelectedTab != null) && (uTabsRequests.SelectedTab.Key != REQUEST_TAB_ALL))
				{
					int.TryParse(uTabsRequests.SelectedTab.Key, out selType);
				}
				bool hasSongObj = iGridRequestList1.Cols.KeyExists("SongObj");
				foreach (global::TenTec.Windows.iGridLib.iGRow row in iGridRequestList1.Rows)
				{
					// Without a SongObj column, any type tab hides every row. Example: with
					// selType 5, only rows whose type ID is 5 stay visible.
					bool show = (selType == 0) || (hasSongObj && (RequestRowTypeId(row) == selType));
					if (row.Visible != show)
					{
						row.Visible = show;
					}
					// Hidden rows are also deselected, so the selection holds only rows that can
					// be seen.
					if (!show && row.Selected)
					{
						row.Selected = false;
					}
				}
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
		}

		private AmpsPlayerPanel VoicePanel(int deck)
		{
			// Any deck number other than 1 maps to player2.
			return deck == 1 ? player1 : player2;
		}

		//path of a song's voiceover intro for a given folder (editor included)
		private static string VoiceIntroPath(string root, int voice, long key)
		{
			// Example: root R, voice 1 and key 42 give R\1\000042.mp3; the key is zero-padded to
			// six digits.
			return System.IO.Path.Combine(root, voice.ToString(), key.ToString("D6") + ".mp3");
		}

		private void WireVoiceIntros()
		{
			for (int deck = 1; deck <= 2; deck++)
			{
				// A copy per pass is needed because lambdas in a for loop share its variable;
				// without it every handler would see deck 3.
				int d = deck;
				AmpsPlayerPanel panel = VoicePanel(d);
				// The auto state starts from the saved setting. Toggling saves it, and switching
				// it off also cancels any pending auto timer for that deck.
				panel.VoiceAutoOn          = VoiceIntroSettings.AutoOn(d);
				panel.VoiceAutoToggled    += (s, e) =>
				{
					bool on = VoicePanel(d).VoiceAutoOn;
					VoiceIntroSettings.SetAutoOn(d, on);
					if (!on)
					{
						CancelVoiceAuto(d);
					}
				};
				panel.VoiceSettingsClicked += (s, e) => ShowVoiceIntroSettings(d);
				//the button matches these title colors when lit
				global::System.Windows.Forms.Label title = (d == 1) ? lblTrackName : lblTrackName2;
				// The lit intro button follows the track-name label's colors and updates whenever
				// either label color changes.
				if (title != null)
				{
					panel.SetIntroLitColors(title.BackColor, title.ForeColor);
					title.BackColorChanged += (s, e) => VoicePanel(d).SetIntroLitColors(title.BackColor, title.ForeColor);
					title.ForeColorChanged += (s, e) => VoicePanel(d).SetIntroLitColors(title.BackColor, title.ForeColor);
				}
			}
			// These are plain assignments, so each one replaces any handler set earlier.
			SongPlayObject.ExtraSoundDone = VoiceIntroDone;
			SongPlayObject.SongStarted = VoiceIntroSongStarted;
			SongPlayObject.SongHalted = VoiceIntroSongHalted;
		}

		// active voice button picks up the active play mode's blue highlight (also run when the mode button is redrawn)
		internal void SyncIntroButtonStyle()
		{
			// Each deck has its own try block, so a failure on one panel still lets the other
			// update.
			for (int deck = 1; deck <= 2; deck++)
			{
				try
				{
					AmpsPlayerPanel panel = VoicePanel(deck);
					//active mode button = themed off (faint custom box) + its highlight image (pro) - mirror both
					Infragistics.Win.Misc.UltraButton mb = panel.BtnModePlay;
					global::System.Drawing.Image hi = null;
					// A highlight image is passed only when the mode button is unthemed and has a
					// background image. It is the third image of ImageListPlayModeBack when that
					// list has more than two, else the button's own background; otherwise null.
					if (mb.UseOsThemes == Infragistics.Win.DefaultableBoolean.False && mb.Appearance.ImageBackground != null)
					{
						hi = (ImageListPlayModeBack.Images.Count > 2) ? ImageListPlayModeBack.Images[2] : mb.Appearance.ImageBackground;
					}
					panel.MatchIntroToModeButtons(hi);
				}
				catch (global::System.Exception ex)
				{
					AppState.Log(ex, AppState.LogLevels.Error);
				}
			}
		}

		private VoiceDeck RefreshVoiceDeck(int deck, bool recheck = false)
		{
			// State is cached per deck. When the deck's song ID changes (0 when empty), any
			// playing intro is stopped, the auto timer is cancelled, the new key is stored,
			// AutoDone is reset and the files are rechecked. Otherwise the files are checked only
			// when recheck is asked for.
			VoiceDeck vd = _voiceDecks[deck];
			SongPlayObject spo = Publics.SongPlaying[deck];
			Song song = ((spo != null) && (spo.State != SongPlayState.Empty)) ? spo.mSong : null;
			int songId = (song == null) ? 0 : song.ID;
			if (songId != vd.SongId)
			{
				StopVoiceIntro(deck);
				CancelVoiceAuto(deck);
				vd.SongId = songId;
				vd.Key = (song == null) ? 0 : song.ID_VK;
				vd.AutoDone = false;
				recheck = true;
			}
			if (recheck)
			{
				string root = VoiceIntroSettings.Folder;
				for (int voice = 0; voice < 3; voice++)
				{
					bool has = false;
					try
					{
						// A key of 0 or less means no intros. File errors are logged and treated
						// as a missing file; Has has one slot for each voice 0 to 2.
						has = (vd.Key > 0) && System.IO.File.Exists(VoiceIntroPath(root, voice, vd.Key));
					}
					catch (global::System.Exception ex)
					{
						AppState.Log(ex, AppState.LogLevels.Error);
					}
					vd.Has[voice] = has;
				}
			}
			return vd;
		}

		private void ShowVoiceDeck(int deck, VoiceDeck v)
		{
			VoicePanel(deck).SetVoiceIntros(v.Has[0], v.Has[1], v.Has[2]);
		}

		public bool VoiceIntroLicensed()
		{
			// The license is judged by substrings of the product name, and a null name counts as
			// unlicensed.
			string p = (sProduct ?? "").ToLowerInvariant();
			return p.Contains("trial") || p.Contains("pro") || p.Contains("vmm");
		}

		public void ApplyVoiceIntroFlag()
		{
			// Only the exact text "1" turns intros on, unlike the looser RequestTabs parsing.
			bool on = ((modReg.ReadSetting("Options", "VoiceIntro", "0") ?? "").Trim() == "1");
			bool licensed = VoiceIntroLicensed();
			if (on && !licensed)
			{
				AppState.Log("Voiceover Intro is off: the license (" + sProduct + ") doesn't include it", AppState.LogLevels.Error);
				on = false;
			}
			AppState.bVoiceIntro = on;
			for (int deck = 1; deck <= 2; deck++)
			{
				try
				{
					AmpsPlayerPanel panel = VoicePanel(deck);
					if (panel != null)
					{
						panel.VoiceIntrosVisible = on;
					}
					// Turning the feature off cancels pending auto intros and stops playing ones
					// on both decks.
					if (!on)
					{
						CancelVoiceAuto(deck);
						StopVoiceIntro(deck);
					}
				}
				catch (global::System.Exception ex)
				{
					AppState.Log(ex, AppState.LogLevels.Error);
				}
			}
			if (on)
			{
				// Buttons are refreshed only when on; when off the panels hide them.
				UpdateVoiceIntroButtons();
			}
		}

		private void UpdateVoiceIntroButtons()
		{
			for (int deck = 1; deck <= 2; deck++)
			{
				try
				{
					// This runs on each clock tick without a recheck, so file presence changes
					// only on a song change or after the settings dialog.
					ShowVoiceDeck(deck, RefreshVoiceDeck(deck, false));
				}
				catch (global::System.Exception ex)
				{
					AppState.Log(ex, AppState.LogLevels.Error);
				}
			}
		}

		private void VoiceIntroSongStarted(SongPlayObject spo)
		{
			// Audio callbacks may arrive off the UI thread, so the call is posted back through
			// BeginInvoke and re-enters this method.
			if (this.InvokeRequired)
			{
				this.BeginInvoke(new System.Action(() => VoiceIntroSongStarted(spo)));
				return;
			}
			try
			{
				if (!AppState.bVoiceIntro)
				{
					return;
				}
				// The deck is found by reference, and a play object not loaded on either deck is
				// ignored.
				int deck = (spo == Publics.SongPlaying[1]) ? 1 : ((spo == Publics.SongPlaying[2]) ? 2 : 0);
				if (deck == 0)
				{
					return;
				}
				VoiceDeck vd = RefreshVoiceDeck(deck, false);
				ShowVoiceDeck(deck, vd);
				// An auto intro plays at most once per loaded song, never while a timer is
				// pending, and only with the deck's auto button on.
				if (vd.AutoDone || (vd.AutoTimer != null) || (!VoicePanel(deck).VoiceAutoOn))
				{
					return;
				}
				// A negative value from PickVoice means no voice is available.
				int voice = VoiceIntroSettings.PickVoice(vd.Has);
				if (voice < 0)
				{
					return;
				}
				int delay = VoiceIntroSettings.DelayMs;
				if (delay <= 0)
				{
					PlayVoiceIntro(deck, voice, true);
					return;
				}
				// the timer counts on; if that player is paused when it's up, wait for play
				int songId = vd.SongId;
				global::System.Windows.Forms.Timer t = new global::System.Windows.Forms.Timer();
				t.Interval = delay;
				t.Tick += (s, e) =>
				{
					try
					{
						SongPlayObject cur = Publics.SongPlaying[deck];
						// The timer cancels itself when the song changed, auto was switched off,
						// or the state is neither playing nor paused. While paused it polls every
						// 250 ms; once playing, it cancels itself and then plays. Example: a 3000
						// ms delay, a pause before it is up and a resume later plays the intro on
						// the first 250 ms tick after the resume.
						if ((cur == null) || (cur.mSong == null) || (cur.mSong.ID != songId) || (!VoicePanel(deck).VoiceAutoOn)
							|| ((cur.State != SongPlayState.Playing) && (cur.State != SongPlayState.Paused)))
						{
							CancelVoiceAuto(deck);
						}
						else if (cur.State == SongPlayState.Paused)
						{
							t.Interval = 250;
						}
						else
						{
							CancelVoiceAuto(deck);
							PlayVoiceIntro(deck, voice, true);
						}
					}
					catch (global::System.Exception ex)
					{
						CancelVoiceAuto(deck);
						AppState.Log(ex, AppState.LogLevels.Error);
					}
				};
				// The timer is stored so CancelVoiceAuto can stop and dispose it later.
				vd.AutoTimer = t;
				t.Start();
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
		}

		private void CancelVoiceAuto(int deck)
		{
			VoiceDeck vd = _voiceDecks[deck];
			global::System.Windows.Forms.Timer t = vd.AutoTimer;
			if (t == null)
			{
				return;
			}
			// The field is cleared first, so the deck no longer shows a pending timer even if Stop
			// or Dispose throws.
			vd.AutoTimer = null;
			t.Stop();
			t.Dispose();
		}

		private void VoiceIntroSongHalted(SongPlayObject spo, bool paused)
		{
			if (this.InvokeRequired)
			{
				this.BeginInvoke(new System.Action(() => VoiceIntroSongHalted(spo, paused)));
				return;
			}
			try
			{
				int deck = (spo == Publics.SongPlaying[1]) ? 1 : ((spo == Publics.SongPlaying[2]) ? 2 : 0);
				if (deck == 0)
				{
					return;
				}
				// Both a pause and a stop silence the intro. A pending auto timer survives a
				// pause, since its tick waits for play, but is cancelled on a stop.
				StopVoiceIntro(deck);
				if (!paused)
				{
					CancelVoiceAuto(deck);
				}
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
		}

		//volume 0-100; -1 = the saved volume
		private void PlayVoiceIntro(int deck, int voice, bool auto, int volume = -1)
		{
			try
			{
				if (!AppState.bVoiceIntro)
				{
					return;
				}
				VoiceDeck vd = _voiceDecks[deck];
				if (vd.Key <= 0)
				{
					return;
				}
				string file = VoiceIntroPath(VoiceIntroSettings.Folder, voice, vd.Key);
				if (!System.IO.File.Exists(file))
				{
					AppState.Log("Voiceover intro missing: " + file, AppState.LogLevels.Error);
					return;
				}
				// Any earlier intro on this deck is stopped first, so each deck plays one intro at
				// a time.
				StopVoiceIntro(deck);
				// A volume of -1 uses the saved level; either value is clamped before the cast to
				// short.
				short vol = (short)VoiceIntroSettings.ClampVolume(volume < 0 ? VoiceIntroSettings.Volume : volume);
				short left = vol;
				short right = vol;
				AudioMode mode = modCommon.myAudioMode;
				// Mono split modes send the intro to one channel: left only for MonoSplitLeft or
				// deck 1 under MonoSplitPro, right only for MonoSplitRight or deck 2 under
				// MonoSplitPro. Other modes use vol on both channels.
				if ((mode == AudioMode.MonoSplitLeft) || ((mode == AudioMode.MonoSplitPro) && (deck == 1)))
				{
					right = 0;
				}
				else if ((mode == AudioMode.MonoSplitRight) || ((mode == AudioMode.MonoSplitPro) && (deck == 2)))
				{
					left = 0;
				}
				int snd = modCommon.fAudio.FxPlay(FileHelpers.GetSafePath(file), left, right);
				// A handle above 0 means success and is stored so StopVoiceIntro and
				// VoiceIntroDone can match it. AutoDone is set only for auto plays, so a preview
				// doesn't use up the auto intro.
				if (snd > 0)
				{
					vd.Sound = snd;
					if (auto)
					{
						vd.AutoDone = true;
					}
					AppState.Log("Voiceover intro, player " + deck + ", voice " + voice + ", volume " + vol + "%: " + file, AppState.LogLevels.Zero);
				}
				else
				{
					AppState.Log("Voiceover intro could not be played: " + file, AppState.LogLevels.Error);
				}
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
		}

		private void StopVoiceIntro(int deck)
		{
			VoiceDeck vd = _voiceDecks[deck];
			if (vd.Sound <= 0)
			{
				return;
			}
			int snd = vd.Sound;
			// The handle is cleared before FxStop, so a failed stop leaves no stale handle behind.
			vd.Sound = 0;
			try
			{
				modCommon.fAudio.FxStop(snd);
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
		}

		//called by the audio side when an extra sound finishes
		private bool VoiceIntroDone(int sound)
		{
			// Returns true only when the finished sound was one deck's intro. Clearing the handle
			// stops a later StopVoiceIntro from acting on a sound that has already ended.
			if (sound <= 0)
			{
				return false;
			}
			for (int deck = 1; deck <= 2; deck++)
			{
				VoiceDeck vd = _voiceDecks[deck];
				if (vd.Sound == sound)
				{
					vd.Sound = 0;
					return true;
				}
			}
			return false;
		}

		//which intro files exist for the song on a deck
		internal bool[] VoiceIntroClips(int deck)
		{
			// Always returns a new three-slot array. It is all false for decks outside 1 to 2 or
			// on an error, and copying keeps callers from changing the cached Has.
			bool[] h = new bool[3];
			try
			{
				if ((deck >= 1) && (deck <= 2))
				{
					System.Array.Copy(RefreshVoiceDeck(deck, false).Has, h, 3);
				}
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
			return h;
		}

		//settings dialog's test button - one intro of the song loaded on a deck, at the slider's level
		internal void PreviewVoiceIntro(int deck, int voice, int volume)
		{
			// Deck and voice are range-checked, and the file must exist before the preview plays.
			// It passes auto = false, so AutoDone is left alone.
			if ((deck < 1) || (deck > 2) || (voice < 0) || (voice > 2))
			{
				return;
			}
			if (!RefreshVoiceDeck(deck, false).Has[voice])
			{
				return;
			}
			PlayVoiceIntro(deck, voice, false, volume);
		}

		internal void StopVoiceIntroPreview(int deck)
		{
			if ((deck >= 1) && (deck <= 2))
			{
				StopVoiceIntro(deck);
			}
		}

		private void ShowVoiceIntroSettings(int deck)
		{
			try
			{
				// Only an OK result leads on to the recheck below, which rereads file presence on
				// both decks so a changed folder or new files are picked up.
				using (frmVoiceIntroSettings f = new frmVoiceIntroSettings(deck))
				{
					if (f.ShowDialog(this) != global::System.Windows.Forms.DialogResult.OK)
					{
						return;
					}
				}
				for (int d = 1; d <= 2; d++)
				{
					ShowVoiceDeck(d, RefreshVoiceDeck(d, true));
				}
			}
			catch (global::System.Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
		}

		private void tmrClock_Tick(object sender, global::System.EventArgs e)
		{
			// Skips a tick that fires after the timer was disabled.
			if (!(tmrClock.Enabled))
			{
				return;
			}
			// The time is read once and used both for the label and for the day check.
			var dtNow = global::System.DateTime.Now;
			lblTime.Text = dtNow.ToString("T");
			UpdatePlayList1EndsLabel();
			UpdateVoiceIntroButtons();
			RefreshRequestTabs();
			if (modCommon.bProPanels)
			{
				UpdatePlayList2EndsLabel();
			}
			// Calendar rollover
			if ((dtNow.Day != modCommon.dtToday.Day))
			{
				// Only the day of month is compared against modCommon.dtToday.
				FillCalendar();
			}
			ClockTickle = (ClockTickle + 1);
			// The counter resets once it passes 10, so the block below runs on one tick in eleven.
			if ((ClockTickle > 10))
			{
				ClockTickle = 0;
				// recalc every 10 seconds
				try
				{
					// Start times are recalculated only for playlists whose time mode is 1.
					if ((modCommon.iTimeMode1 == 1))
					{
						IK_GridManagersHelper.RecalcStartTime(iGridPlayList1);
					}
					if ((modCommon.iTimeMode2 == 1))
					{
						IK_GridManagersHelper.RecalcStartTime(iGridPlayList2);
					}
				}
				catch (global::System.Exception ex)
				{
					AppState.Log("Playlist start times not updated: " + ex.Message, AppState.LogLevels.Error);
				}
				//periodic settings save (deferred INI writes)
				if ((AppState.iniAMPS4 != null) && AppState.iniAMPS4.Dirty && !bShuttingDown)
				{
					// Settings are written only when there are pending changes and the app is not
					// shutting down; a failure is logged and left for a later tick.
					try { AppState.iniAMPS4.Commit(); }
					catch (global::System.Exception ex2) { AppState.Log("Settings save failed: " + ex2.Message, AppState.LogLevels.Error); }
				}
			}
			// Live-agent supervision: restart the LiveAgent if it went down.
			if ((LiveAgentExpectedRunning && !bShuttingDown))
			{
				try
				{
					// LiveAgentDownSeconds counts ticks in a row with the process down and
					// restarts it at 20; a tick that finds it running resets the count. Any
					// exception is ignored.
					if ((!IsProcessRunning("LiveAgent", true)))
					{
						LiveAgentDownSeconds++;
						if (LiveAgentDownSeconds >= 20)
						{
							LiveAgentDownSeconds = 0;
							StartLiveAgentProcess(false);
						}
					}
					else
					{
						LiveAgentDownSeconds = 0;
					}
				}
				catch (global::System.Exception)
				{
				}
			}
			// Wake the agent only while events are queued with nothing connected.
			if ((!bAwake && !LiveOutgoingQueue.IsEmpty) && (modCommon.bLiveOnAir || modCommon.bLiveBroadcast) && !bShuttingDown)
			{
				// After 5 ticks in a row with queued events and no awake agent, a message is sent
				// from the thread pool under LivePipeLock, so the pipe write stays off the UI
				// thread. The count resets whenever the condition fails.
				_liveWakeSeconds++;
				if (_liveWakeSeconds >= 5)
				{
					_liveWakeSeconds = 0;
					global::System.Threading.ThreadPool.QueueUserWorkItem(delegate(object state)
					{
						try
						{
							lock (LivePipeLock)
							{
								if ((PlayerToAgent != null))
								{
									PlayerToAgent.SendMessage("Wake up!", 250);
								}
							}
						}
						catch (global::System.Exception ex)
						{
							AppState.Log(ex, AppState.LogLevels.Error);
						}
					});
				}
			}
			else
			{
				_liveWakeSeconds = 0;
			}
		}

		private void UpdatePlayList1EndsLabel()
		{
			// Remaining time is the grid's total minus deck 1's elapsed time. Mode 0 shows it as a
			// duration, mode 1 as a clock time, and other modes leave the label unchanged.
			int iMillisecRemaining = (((System.Windows.Forms.Control)iGridPlayList1).Tag as IK_GridInfo).TotalTime - Publics.SongPlaying[1].TimeElapsed;
			switch (modCommon.iTimeMode1)
			{
				case 0:
					//Relative
					lblPlayList1Ends.Text = DisplayFormat.PlayTimeFormat(iMillisecRemaining);
					break;
				case 1:
					//Absolute
					lblPlayList1Ends.Text = System.DateTime.Now.AddSeconds(iMillisecRemaining).ToString("t");
					break;
			}
		}

		private void UpdatePlayList2EndsLabel()
		{
			// Same as for playlist 1, using deck 2; the clock tick calls it only when bProPanels
			// is set.
			int iMillisecRemaining = (((System.Windows.Forms.Control)iGridPlayList2).Tag as IK_GridInfo).TotalTime - Publics.SongPlaying[2].TimeElapsed;
			switch (modCommon.iTimeMode2)
			{
				case 0:
					//Relative
					lblPlayList2Ends.Text = DisplayFormat.PlayTimeFormat(iMillisecRemaining);
					break;
				case 1:
					//Absolute
					lblPlayList2Ends.Text = System.DateTime.Now.AddSeconds(iMillisecRemaining).ToString("t");
					break;
			}
		}

		private void iGridLibrary_ColHdrMouseDown(object sender, TenTec.Windows.iGridLib.iGColHdrMouseDownEventArgs e)
		{
			modCommon.bHeaderClick = true;
		}

		private void SetExtendedFieldIcon(TenTec.Windows.iGridLib.iGRow row, string key, Field f, string newValue)
		{
			// Does nothing when the row is null or the grid has no column with this key.
			if (row == null || !row.Grid.Cols.KeyExists(key))
			{
				return;
			}

			// A non-empty value shows the field's ImageID icon; an empty one clears the icon with
			// -1.
			if (newValue.Length > 0)
			{
				row.Cells[key].ImageIndex = Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(f.GetColumn("ImageID"));
			}
			else
			{
				row.Cells[key].ImageIndex = -1;
			}
		}

		private void btNotes_Click(object sender, System.EventArgs e)
		{
			// The same key string names both the extended field and the library grid column that
			// shows its icon.
			string Key = "#" + System.Convert.ToString(16);
			if (AppState.sDisplayLanguage == "HEB")
			{
				Key = "#" + System.Convert.ToString(24);
			}

			Field f = Field.GetByKeyValue(Key);
			Song oSong = LastDisplaySong;
			if (oSong == null)
			{
				return;
			}
			// Editing goes ahead only when the song shown is still in the library grid.
			var iRow = library.FindGridRowByID(oSong.ID);
			if (iRow == null)
			{
				return;
			}
			FocusGrid();
			string newValue = modTasks.ViewEditExtendedValue(oSong, f, false);
			// A null result means no change; otherwise the value is saved and the row icon
			// updated.
			if (newValue != null)
			{
				oSong.SetField(f, newValue);
				SetExtendedFieldIcon(iRow, Key, f, newValue);
			}
		}

		private void btLyrics_Click(object sender, System.EventArgs e)
		{
			// Same flow as the notes button, using the lyrics field's keys.
			string Key = "#" + System.Convert.ToString(17);
			if (AppState.sDisplayLanguage == "HEB")
			{
				Key = "#" + System.Convert.ToString(25);
			}

			Field f = Field.GetByKeyValue(Key);
			Song oSong = LastDisplaySong;
			if (oSong == null)
			{
				return;
			}
			var iRow = library.FindGridRowByID(oSong.ID);
			if (iRow == null)
			{
				return;
			}
			FocusGrid();
			string newValue = modTasks.ViewEditExtendedValue(oSong, f, false);
			if (newValue != null)
			{
				oSong.SetField(f, newValue);
				SetExtendedFieldIcon(iRow, Key, f, newValue);
			}
		}

		private void btMoreInfo_Click(object sender, System.EventArgs e)
		{
			FocusGrid();
			modTasks.DoShowMoreInfo();
		}

		public void UnlockGroupsIfIdle()
		{
			// Returns early if either deck still has a song loaded, so groups unlock only when
			// both decks are empty.
			for (int i = 1; i <= 2; i++)
			{
				if (Publics.SongPlaying[i] != null && Publics.SongPlaying[i].mSong != null)
				{
					//a player is still loaded; keep locked
					return;
				}
			}
			LockGroups(false);
		}

		public void LockGroups(bool Locked)
		{
			// The flag and the enabled state of every group menu item are set together.
			bGroupsLocked = Locked;
			foreach (global::System.Windows.Forms.ToolStripMenuItem o in mnuGroups.DropDownItems)
			{
				o.Enabled = !bGroupsLocked;
			}
		}
	}
}

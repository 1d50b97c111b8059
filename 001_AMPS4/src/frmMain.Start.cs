using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	/// <summary>
	/// The main window's members that its start calls and that no file of the part holds: the
	/// library rows and their lookup caches, the load's start and end, and the start's settings.
	/// </summary>
	public partial class frmMain
	{
		private static readonly IK_TimeFormatProvider LengthFormat = new IK_TimeFormatProvider();

		// ---- Library rows ----------------------------------------------------------------------

		/// <summary>Adds a song that is new to the library as the last row, and indexes it.</summary>
		public void AddSongToGrid(Song s)
		{
			iGRow row = iGridLibrary.Rows.Add();
			AddSongToGrid(s, row);
			AddToLookupCaches(s);
			if (bShown != null && row.Index < bShown.Length)
				bShown[row.Index] = true;
		}

		/// <summary>
		/// Fills a library row from its song: the song itself (SongObj), its dance keys, its type's
		/// colour and names, and every field column, dates with their ticks for sorting, the
		/// length in seconds shown as m:ss, the flag as its image.
		/// </summary>
		public void AddSongToGrid(Song s, iGRow row)
		{
			if (!_fastColsBuilt)
				BuildFastCols();
			SongToBeAdded = s;
			RowToBeAdded = row.Index;
			iGRowCellCollection cells = row.Cells;
			cells[_colIdxSongObj].Value = s;
			if (_colIdxIdDk >= 0)
				cells[_colIdxIdDk].Value = s.ID_DK;
			if (_colIdxIdVk >= 0)
				cells[_colIdxIdVk].Value = s.ID_VK;

			SongType st = CachedGetSongType(s.GetField(FieldKeyValue.TypeID));
			if (iGridLibrary.Cols.KeyExists("Color"))
			{
				string colorName = st == null ? "" : Conversions.ToString(st.GetColumn("Color"));
				cells["Color"].Value = "";
				cells["Color"].BackColor = colorName.Length > 0 ? Color.FromName(colorName) : Color.Black;
			}
			if (_colIdxType >= 0)
				cells[_colIdxType].Value = st == null ? "?" : Conversions.ToString(st.GetColumn("Name"));
			if (_colIdxTypeHeb >= 0)
			{
				string heb = st == null ? "?" : Conversions.ToString(st.GetColumn("AltLangName"));
				cells[_colIdxTypeHeb].Value = string.IsNullOrWhiteSpace(heb) && st != null ? Conversions.ToString(st.GetColumn("Name")) : heb;
			}
			if (_colIdxLength >= 0)
			{
				iGCell c = cells[_colIdxLength];
				c.Value = Conversions.ToInteger(s.GetField(FieldKeyValue.Length));
				c.FormatString = "{0:mytime}";
				c.FormatProvider = LengthFormat;
			}
			foreach (int i in new[] { _colIdxLastPlayed, _colIdxLastMarked, _colIdxLastFlagged, _colIdxSongLastPlayed, _colIdxSongAdded, _colIdxSongChanged })
			{
				if (i >= 0)
					Publics.SetDateCell(cells[i], s);
			}
			if (_colIdxRemotePlay >= 0)
				cells[_colIdxRemotePlay].Value = s.RemotePlaySummary;

			foreach (UserColInfo uc in _userCols)
			{
				iGCell c = cells[uc.ColIndex];
				if (uc.Key == KEY_FlagMark)
				{
					int flagMark = Conversions.ToInteger(s.GetField(FieldKeyValue.FlagMark) is DBNull ? 5 : s.GetField(FieldKeyValue.FlagMark) ?? 5);
					c.Value = flagMark;
					SelectFlag(row.Index, flagMark >= 0 && flagMark <= 5 ? (modCommon.LetterFlag)flagMark : modCommon.LetterFlag.Clear, false);
				}
				else if (uc.IsImage)
				{
					// An icon column shows its image when the song has a value for the field.
					object v = uc.IsMemo ? s.GetField(uc.Field) : s.GetFieldDisplayValue(uc.Field);
					c.ImageIndex = v == null || v is DBNull || Convert.ToString(v).Length == 0 ? -1 : uc.ImageID;
				}
				else if (uc.Field.Key == FieldKeyValue.TypeID || uc.Field.Key == FieldKeyValue.Valid || uc.Field.Key == FieldKeyValue.ShowForGroup)
				{
					// Filtered on as values (type tabs, views, marks).
					object v = s.GetField(uc.Field);
					c.Value = v is DBNull ? null : v;
				}
				else
				{
					c.Value = s.GetFieldDisplayValue(uc.Field);
				}
			}
			ColorizeRow(row, s);
		}

		/// <summary>The library columns' indexes, looked up once after the columns are built.</summary>
		private void BuildFastCols()
		{
			Func<string, int> indexOf = key => iGridLibrary.Cols.KeyExists(key) ? iGridLibrary.Cols[key].Index : -1;
			_colIdxSongObj = indexOf("SongObj");
			_colIdxIdDk = indexOf("IdDk");
			_colIdxIdVk = indexOf("IdVk");
			_colIdxType = indexOf(KEY_Type);
			_colIdxTypeHeb = indexOf(KEY_TypeHebrew);
			_colIdxLength = indexOf(KEY_Length);
			_colIdxLastPlayed = indexOf(KEY_LastPlayed);
			_colIdxLastMarked = indexOf(KEY_LastMarked);
			_colIdxLastFlagged = indexOf(KEY_LastFlagged);
			_colIdxSongLastPlayed = indexOf(KEY_SongLastPlayed);
			_colIdxSongAdded = indexOf(KEY_SongAdded);
			_colIdxSongChanged = indexOf(KEY_SongChanged);
			_colIdxRemotePlay = indexOf("RemotePlay");
			var fixedKeys = new HashSet<string> { KEY_Type, KEY_TypeHebrew, KEY_Length, KEY_LastPlayed, KEY_LastMarked, KEY_LastFlagged, KEY_SongLastPlayed, KEY_SongAdded, KEY_SongChanged };
			_userCols = new List<UserColInfo>();
			foreach (iGCol col in iGridLibrary.Cols)
			{
				if (col.Key == null || fixedKeys.Contains(col.Key) || !(col.Key.StartsWith("#") || col.Key.StartsWith("@")))
					continue;
				Field f;
				if (!_fieldCache.TryGetValue(col.Key, out f))
				{
					f = Field.GetByKeyValue(col.Key);
					_fieldCache[col.Key] = f;
				}
				if (f == null)
					continue;
				int imageId = Conversions.ToInteger(f.GetColumn("ImageID"));
				_userCols.Add(new UserColInfo { Key = col.Key, ColIndex = col.Index, Field = f, ImageID = imageId, IsImage = imageId > 0, IsMemo = f.DataSource == DataSource.MemoData });
			}
			_fastColsBuilt = true;
		}

		/// <summary>Colours a song's library row, when it has one.</summary>
		public void ColorizeRow(Song s)
		{
			if (s == null || library == null)
				return;
			ColorizeRow(library.FindGridRowByID(s.ID), s);
		}

		/// <summary>Colours a row of any grid by the song it holds (a song or a playlist entry).</summary>
		public void ColorizeRow(iGRow row)
		{
			if (row == null || !row.Grid.Cols.KeyExists("SongObj"))
				return;
			object o = row.Cells["SongObj"].Value;
			Song s = o as Song ?? (o as PlayListSong)?.SongObj;
			ColorizeRow(row, s);
		}

		/// <summary>The library's own object for a song read elsewhere; the song itself when the library lacks it.</summary>
		public Song LibraryInstanceOf(Song s)
		{
			if (s == null || library == null)
				return s;
			return library.FindSongByID(s.ID) ?? s;
		}

		// ---- Lookup caches (built by BuildFullPathCache) ---------------------------------------

		private Song CachedSong(Dictionary<string, LibraryCacheEntry> dict, string key)
		{
			LibraryCacheEntry entry;
			if (string.IsNullOrEmpty(key) || !dict.TryGetValue(key.Trim(), out entry))
				return null;
			return ResolveCacheEntry(entry);
		}

		/// <summary>The entry's song as the grid holds it now: at its row when that row still holds it.</summary>
		private Song ResolveCacheEntry(LibraryCacheEntry entry)
		{
			if (entry == null || entry.Song == null)
				return null;
			if (entry.RowIndex >= 0 && entry.RowIndex < iGridLibrary.Rows.Count)
			{
				var s = iGridLibrary.Rows[entry.RowIndex].Cells["SongObj"].Value as Song;
				if (s != null && s.ID == entry.Song.ID)
					return s;
			}
			return LibraryInstanceOf(entry.Song);
		}

		private void AddToFileNameCache(Song s, int rowIndex)
		{
			string fileName = Convert.ToString(s.GetField(FieldKeyValue.FileName))?.Trim();
			if (string.IsNullOrEmpty(fileName))
				return;
			List<LibraryCacheEntry> bucket;
			if (!dictFileNames.TryGetValue(fileName, out bucket))
			{
				bucket = new List<LibraryCacheEntry>();
				dictFileNames.Add(fileName, bucket);
			}
			bucket.Add(new LibraryCacheEntry(s, rowIndex));
		}

		/// <summary>Moves a song to its new Dancebook song ID in the song-ID index.</summary>
		private void UpdateSongIdCache(Song s, string beforeSongId)
		{
			LibraryCacheEntry entry;
			if (!string.IsNullOrEmpty(beforeSongId) && dictDancebookSongIDs.TryGetValue(beforeSongId, out entry) && entry.Song.ID == s.ID)
				dictDancebookSongIDs.Remove(beforeSongId);
			string now = s.DancebookSongID;
			if (!string.IsNullOrEmpty(now))
			{
				iGRow row = library.FindGridRowByID(s.ID);
				dictDancebookSongIDs[now] = new LibraryCacheEntry(s, row == null ? -1 : row.Index);
			}
		}

		private SongType CachedGetSongType(object typeId)
		{
			if (typeId == null || typeId is DBNull)
				return null;
			int id = Conversions.ToInteger(typeId);
			SongType st;
			if (!_songTypeCache.TryGetValue(id, out st))
			{
				st = SongType.GetSongTypeByID(id);
				_songTypeCache[id] = st;
			}
			return st;
		}

		// ---- The library load ------------------------------------------------------------------

		/// <summary>A (re)load begins: nothing that needs the whole library may run meanwhile.</summary>
		private void LoadStarting()
		{
			_liveReady = false;
			LoadEnable(false);
			lblStatus.Text = AppState.sDisplayLanguage == "HEB" ? "טוען..." : "Loading...";
		}

		/// <summary>The search controls and the library grid take input only when the library is loaded.</summary>
		private void LoadEnable(bool enabled)
		{
			txtSearch.Enabled = enabled;
			cmbSearch.Enabled = enabled;
			cmbFind.Enabled = enabled;
			uTabsTop.Enabled = enabled;
			uTabsBtm.Enabled = enabled;
			iGridLibrary.Enabled = enabled;
			// The file tools, Track Title Cleanup, Duplicate Finder and Live (off in the designer) work on the loaded library.
			mnuToolsTagScan.Enabled = mnuToolsFileWizard.Enabled = mnuAudioBoxLive.Enabled = mnuToolsTTC.Enabled = mnuToolsDuplicates.Enabled = enabled;
		}

		/// <summary>
		/// The library is in the grid: the filter and the lookup indexes are built over its rows,
		/// the controls come back, and the first filter pass runs (its end shows the window at the
		/// start).
		/// </summary>
		private void LoadComplete()
		{
			PrepareSearchCollection();
			BuildFullPathCache();
			modCommon.bLoadSuccessful = !library.LoadFailed;
			LoadEnable(true);
			_liveReady = true;
			// With a request list per group, the group's own list comes in (at the start and after a group switch).
			if (modCommon.bAutoLoadRequestListsPerGroup && _groupRequestsLoadedFor != AppState.GroupID)
				LoadGroupRequestList(AppState.GroupID);
			DoViewFilter();
			RestoreLiveSession();
		}

		// ---- Start settings --------------------------------------------------------------------

		/// <summary>Listens for player commands from other programs when Preferences say so.</summary>
		private void SetWatcher()
		{
			if (fWatcher == null)
				return;
			if (Conversions.ToBoolean(modReg.ReadSetting("Options", "ListenForPlaySignals", "0")))
				fWatcher.StartWatcher();
			else
				fWatcher.StopWatcher();
		}

		/// <summary>Deletes the player's logs (C:\AMPS\LOG\Player-yyyyMMdd.log) older than 30 days.</summary>
		private void PurgeOldLogs()
		{
			try
			{
				if (!Directory.Exists(@"C:\AMPS\LOG"))
					return;
				DateTime oldest = DateTime.Today.AddDays(-30);
				foreach (string file in Directory.GetFiles(@"C:\AMPS\LOG", "Player-*.log"))
				{
					DateTime day;
					if (DateTime.TryParseExact(Path.GetFileNameWithoutExtension(file).Substring(7), "yyyyMMdd", null, System.Globalization.DateTimeStyles.None, out day) && day < oldest)
						File.Delete(file);
				}
			}
			catch (Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Warning);
			}
		}

		/// <summary>
		/// The date display (Display/Date: date only, or date and time) and the red marks: with
		/// automatic clearing a song played in the last 24 hours is red, with manual clearing one
		/// played since the last Clear Red Marks.
		/// </summary>
		private void PrepareDateRules()
		{
			modCommon.bDateOnly = modReg.ReadSetting("Display", "Date", "DateOnly") == "DateOnly";
			if (modReg.ReadSetting("Display", "RedMarks", "Auto") == "Auto")
				AppState.lRedMarkTicks = DateTime.Now.AddHours(-24).Ticks;
			else
				AppState.lRedMarkTicks = (long)Conversion.Val(modReg.ReadSetting("Display", "RedMarksCleared", "0"));
		}

		/// <summary>Clears the red marks: only plays from now on mark songs red. Saved for manual clearing.</summary>
		private void DoClearRedMarks(bool bRecolor)
		{
			AppState.lRedMarkTicks = DateTime.Now.Ticks;
			modReg.WriteSetting("Display", "RedMarksCleared", AppState.lRedMarkTicks.ToString());
			if (bRecolor && library != null && !library.Loading)
			{
				foreach (iGRow row in iGridLibrary.Rows)
					ColorizeRow(row);
			}
		}

		/// <summary>The drop-down lists of the library: Yes/No for the boolean fields, and the sub-tab fields.</summary>
		private void PrepareLibraryDropDowns()
		{
			bool heb = AppState.sDisplayLanguage == "HEB";
			BooleanDrop = new iGDropDownList();
			BooleanDrop.Items.Add(true, heb ? "כן" : "Yes", -1);
			BooleanDrop.Items.Add(false, heb ? "לא" : "No", -1);

			// Sub-tabs split the top tab's songs by the values of one field; the first entry is none.
			string selected = cmbSubTab.Text;
			cmbSubTab.Items.Clear();
			SubTabKeys = new Collection();
			cmbSubTab.Items.Add(heb ? modCommon.fTranslate.lblHakol.Text : "-");
			SubTabKeys.Add("", "0");
			foreach (Field f in Field.GetLibraryFields(false))
			{
				if (Conversions.ToInteger(f.GetColumn("AlwaysHidden")) > 0 || f.DataSource != DataSource.StringData || !f.FieldVisible(AppState.sDisplayLanguage))
					continue;
				SubTabKeys.Add(f.KeyValue, cmbSubTab.Items.Count.ToString());
				cmbSubTab.Items.Add(f.Name);
			}
			int index = cmbSubTab.Items.IndexOf(selected);
			cmbSubTab.SelectedIndex = index > 0 ? index : 0;
		}

		/// <summary>The columns the search box looks in: the library's shown text columns, the title first.</summary>
		private void PrepareSearchCombo()
		{
			string selected = cmbSearch.Text;
			cmbSearch.Items.Clear();
			SearchKeys = new Collection();
			string titleKey = AppState.sDisplayLanguage == "HEB" ? KEY_TitleHEB : KEY_Title;
			var keys = new List<iGCol>();
			foreach (iGCol col in iGridLibrary.Cols)
			{
				if (col.Key == null || !(col.Key.StartsWith("#") || col.Key.StartsWith("@")) || !col.Visible || col.ColHdrStyle.ImageList != null)
					continue;
				if (col.Key == titleKey)
					keys.Insert(0, col);
				else
					keys.Add(col);
			}
			foreach (iGCol col in keys)
			{
				SearchKeys.Add(col.Key, cmbSearch.Items.Count.ToString());
				cmbSearch.Items.Add(Conversions.ToString(col.Text));
			}
			int index = cmbSearch.Items.IndexOf(selected);
			if (cmbSearch.Items.Count > 0)
				cmbSearch.SelectedIndex = index >= 0 ? index : 0;
		}

		/// <summary>Tabs fill the strip's width when they fit in it; otherwise each takes its text's width.</summary>
		private void UpdateTabWidths(UltraTabStripControl strip)
		{
			int needed = 0;
			using (Graphics g = strip.CreateGraphics())
			{
				foreach (UltraTab tab in strip.Tabs)
				{
					if (tab.Visible)
						needed += Math.Max(strip.MinTabWidth, (int)Math.Ceiling(g.MeasureString(tab.Text, strip.Font).Width) + 16);
				}
			}
			strip.TabLayoutStyle = needed <= strip.Width ? Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowSizeToFit : Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowAutoSize;
		}

		/// <summary>Each deck's footer names what its time shows: the list's total time or the time it ends.</summary>
		private void RefreshFooter1Display()
		{
			lblPlayList1Footer.Text = FooterCaption(modCommon.iTimeMode1);
			UpdatePlayList1EndsLabel();
		}

		private void RefreshFooter2Display()
		{
			lblPlayList2Footer.Text = FooterCaption(modCommon.iTimeMode2);
			UpdatePlayList2EndsLabel();
		}

		private static string FooterCaption(int timeMode)
		{
			bool heb = AppState.sDisplayLanguage == "HEB";
			if (timeMode == 0)
				return heb ? modCommon.fTranslate.lblTotalTimeHeb.Text : "Total Time";
			return heb ? modCommon.fTranslate.lblEndTimeHeb.Text : "End Time";
		}

		// ---- The play-history calendar (FillCalendar lays out its last six weeks) ------------------

		/// <summary>Clears the plays of the song shown before: its list, and every date in its plain colours, today in blue.</summary>
		private void BlankCalendar()
		{
			iGridDateList.Rows.Clear();
			modCalendar.CalHistory = new string[7, 7];
			string today = Conversions.ToString(modCommon.dtToday.Date);
			for (int r = 1; r <= 6; r++)
			{
				for (int c = 0; c <= 6; c++)
				{
					bool isToday = modCalendar.CalCells[c, r] == today;
					igridCalendar.Cells[r, c].Style.BackColor = isToday ? Color.Blue : Color.Empty;
					igridCalendar.Cells[r, c].Style.ForeColor = isToday ? Color.White : Color.Empty;
				}
			}
		}

		/// <summary>Marks the day of a play (days before today) in red; its tooltip lists the day's plays.</summary>
		private void GridHistory(int days, DateTime played)
		{
			modCalendar.CalSquare day = modCalendar.PlotDate(days);
			if (day.Col < 0)
				return;
			igridCalendar.Cells[day.Row, day.Col].Style.BackColor = Publics.cMarkRed;
			igridCalendar.Cells[day.Row, day.Col].Style.ForeColor = Color.White;
			string before = modCalendar.CalHistory[day.Col, day.Row];
			modCalendar.CalHistory[day.Col, day.Row] = (string.IsNullOrEmpty(before) ? "" : before + "\r\n") + played.ToString("g");
		}

		private void igridCalendar_RequestCellToolTipText(object sender, iGRequestCellToolTipTextEventArgs e)
		{
			if (modCalendar.CalHistory != null && e.RowIndex >= 0 && e.RowIndex < 7 && e.ColIndex >= 0 && e.ColIndex < 7)
				e.Text = modCalendar.CalHistory[e.ColIndex, e.RowIndex];
		}

		// ---- Deck layout and deferred work -----------------------------------------------------

		/// <summary>Checks a moment later that each deck's player still fills its panel.</summary>
		private void SchedulePlayerFillCheck()
		{
			tmrPlayerFillCheck.Stop();
			tmrPlayerFillCheck.Start();
		}

		private void tmrPlayerFillCheck_Tick(object sender, EventArgs e)
		{
			tmrPlayerFillCheck.Stop();
			if (player1.Width != pnlPlayer.Width)
			{
				_lastSize_pnlPlayer = Size.Empty;
				pnlPlayer_Layout(pnlPlayer, EventArgs.Empty);
			}
			if (player2.Width != pnlPlayer2.Width)
			{
				_lastSize_pnlPlayer2 = Size.Empty;
				pnlPlayer2_Layout(pnlPlayer2, EventArgs.Empty);
			}
		}

		private void frmMain_ResizeEnd(object sender, EventArgs e)
		{
			SchedulePlayerFillCheck();
		}

		/// <summary>The VMM signal is set up a few seconds after the window shows (it may start VMMSHOW).</summary>
		private void tmrDeferredVMM_Tick(object sender, EventArgs e)
		{
			tmrDeferredVMM.Stop();
			SetVMMSignal();
		}

		/// <summary>The tip of the day, when the tips file for the language is there (&lt;RootPath&gt;tips\).</summary>
		private void DoShowTips()
		{
			string tips = frmTips.TipsPath(AppState.sDisplayLanguage == "HEB" ? "TOTD4heb.xml" : "TOTD4.xml");
			if (File.Exists(tips))
				new frmTips().Show(this);
		}

		/// <summary>Player mode and Track Manager mode colour the library's canvas differently (DoSetDisplayMode).</summary>
		public void DoRefreshModeColors()
		{
			if (modCommon.bUtilityMode)
				DoPrepareCanvas(Color.LightSteelBlue, Color.Black);
			else
				DoPrepareCanvas(pnlPlayList1C.BackColor, lblPlayList1TrackCount.ForeColor);
		}

		private void mnuFileRedClear_Click(object sender, EventArgs e)
		{
			DoClearRedMarks(true);
		}

		/// <summary>A deck's end time switches between the list's time left and the clock time it ends.</summary>
		private void lblPlayList1Ends_Click(object sender, EventArgs e)
		{
			modCommon.iTimeMode1 = modCommon.iTimeMode1 == 0 ? 1 : 0;
			RefreshFooter1Display();
		}

		private void lblPlayList2Ends_Click(object sender, EventArgs e)
		{
			modCommon.iTimeMode2 = modCommon.iTimeMode2 == 0 ? 1 : 0;
			RefreshFooter2Display();
		}

		/// <summary>
		/// The decks' crossfade from the fader's curves. The box is 150 units wide, 12 units a
		/// second (its tick marks), and the next song starts where the blue curve leaves the
		/// bottom (BlueA): the playing song fades out from RedA to RedB, the next one fades in from
		/// BlueA to BlueB, the next one starts when the playing one has RedB - BlueA left, and the
		/// fade out begins RedA - BlueA after that.
		/// </summary>
		private void CalcFader()
		{
			const double UnitsPerSecond = 12.0;
			int fadeOut = (int)Math.Round(Math.Max(0, iFadeRedB - iFadeRedA) * 1000 / UnitsPerSecond);
			int fadeIn = (int)Math.Round(Math.Max(0, iFadeBlueB - iFadeBlueA) * 1000 / UnitsPerSecond);
			int overlap = (int)Math.Round(Math.Max(0, iFadeRedB - iFadeBlueA) / UnitsPerSecond);
			int delay = (int)Math.Round(Math.Max(0, iFadeRedA - iFadeBlueA) * 1000 / UnitsPerSecond);
			for (int i = 1; i <= 2; i++)
			{
				SongPlayObject deck = Publics.SongPlaying[i];
				if (deck == null)
					continue;
				deck.FadeOutDuration = fadeOut;
				deck.FadeInDuration = fadeIn;
				deck.FadeOverlap = overlap;
				deck.FadeDelayStart = delay;
			}
		}

		// ---- The user settings file ------------------------------------------------------------

		/// <summary>The settings file that failed to load, or null when the error names none.</summary>
		private static string ConfigErrorFile(Exception ex)
		{
			for (Exception e = ex; e != null; e = e.InnerException)
			{
				var ce = e as ConfigurationErrorsException;
				if (ce != null && !string.IsNullOrEmpty(ce.Filename))
					return ce.Filename;
			}
			return null;
		}

		/// <summary>
		/// The user settings did not pass: the broken file (or the user settings file) is deleted
		/// and the settings start again from their defaults.
		/// </summary>
		private static void DoPurgeConfig(string brokenFile)
		{
			try
			{
				if (string.IsNullOrEmpty(brokenFile))
					brokenFile = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath;
				if (File.Exists(brokenFile))
					File.Delete(brokenFile);
				AppState.Log("User settings purged: " + brokenFile, AppState.LogLevels.Warning);
			}
			catch (Exception ex)
			{
				AppState.Log(ex, AppState.LogLevels.Error);
			}
			Properties.Settings.Default.Reload();
		}

		// ---- Other programs --------------------------------------------------------------------

		/// <summary>Whether a program runs, by process name; sameSession counts only this user session's.</summary>
		private bool IsProcessRunning(string name, bool sameSession)
		{
			int session = Process.GetCurrentProcess().SessionId;
			foreach (Process p in Process.GetProcessesByName(name))
			{
				if (!sameSession || p.SessionId == session)
					return true;
			}
			return false;
		}

		private bool IsVmmShowRunning()
		{
			return IsProcessRunning("VMMSHOW", true);
		}

		// ---- Panels painted by the default painting ---------------------------------------------

		private void pnlCalendar_Paint(object sender, PaintEventArgs e)
		{
		}

		private void pnlCalendar_Resize(object sender, EventArgs e)
		{
		}

		private void pnlPlayer_Paint(object sender, PaintEventArgs e)
		{
		}

		private void pnlLiveTop_Paint(object sender, PaintEventArgs e)
		{
		}

		private void pnlLiveTop_Layout(object sender, LayoutEventArgs e)
		{
		}
	}
}

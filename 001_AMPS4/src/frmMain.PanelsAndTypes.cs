/*
 * Sizes and shows the main window's docked panes, and rebuilds the song-type tabs and type
 * dropdowns. PatchStandardLayout sets each pane's minimum, maximum and current size, scaled by the
 * zoom or display scale factor, then makes the dock manager lay out again and calls PanelsLock.
 * PublishPanels chooses which panes are open for a mode, inside one BeginUpdate/EndUpdate pair,
 * and may reload a saved layout first. InitializeTypes rebuilds the type dropdown lists and the
 * top tabs, giving each tab a colour swatch, then binds the dropdowns to library grid columns.
 * Both layout methods return at once while bFLDNQ is set.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MiniFxMediaObject;
using TenTec.Windows.iGridLib;
using static AMPS4.modCommon;


namespace AMPS4;


public partial class frmMain : Form
{
	private void PatchStandardLayout()
	{
		if (bFLDNQ) return;
		try
		{
			var mgr = DockManager;
			// The inner Math.Round rounds away from zero, and the outer one gets an already whole
			// number. At zoom 1.25 the width is 310 × 1.25 = 387.5, which becomes 388, and the
			// height is 226 × 1.25 = 282.5, which becomes 283. An overflow in checked throws and
			// ends up in the catch below.
			int playerMinW = checked((int)Math.Round(Math.Round(310.0 * this._activeZoomSf, MidpointRounding.AwayFromZero)));
			int playerMinH = checked((int)Math.Round(Math.Round(226.0 * this._activeZoomSf, MidpointRounding.AwayFromZero)));

			// A pane is changed only when ControlPanes holds it and its MinimumSize is not 0×0. A
			// pane whose minimum is 0×0 keeps its size.
			if (mgr.ControlPanes[pnlPlayer] is not null && mgr.ControlPanes[pnlPlayer].MinimumSize != new Size(0, 0))
			{
				mgr.ControlPanes[pnlPlayer].MinimumSize = new Size(playerMinW, playerMinH);
				mgr.ControlPanes[pnlPlayer].MaximumSize = new Size(0, 0);
				mgr.ControlPanes[pnlPlayer].Size = new Size(playerMinW, playerMinH);
			}
			if (mgr.ControlPanes[pnlPlayList1] is not null && mgr.ControlPanes[pnlPlayList1].MinimumSize != new Size(0, 0))
			{
				mgr.ControlPanes[pnlPlayList1].MinimumSize = new Size(10, 10);
				mgr.ControlPanes[pnlPlayList1].MaximumSize = new Size(0, 0);
			}

			// The search and show panes share this height, so they line up. It is the lower bottom
			// edge of the two search controls plus an 8-pixel margin: bottoms of 40 and 52 give
			// 60.
			int searchPanelHeight = checked(Math.Max(pnlSearchText.Bottom, ugSearchOptions.Bottom) + 8);
			int searchMinW = checked((int)Math.Round(Math.Round(225.0 * this._activeZoomSf, MidpointRounding.AwayFromZero)));
			int showMinW = checked((int)Math.Round(Math.Round(200.0 * this._activeZoomSf, MidpointRounding.AwayFromZero)));
			if (mgr.ControlPanes[pnlSearch] is not null && mgr.ControlPanes[pnlSearch].MinimumSize != new Size(0, 0))
			{
				if (string.IsNullOrEmpty(this.sPanelLayout))
				{
					// First launch: sensible minimums and seed size if too narrow
					mgr.ControlPanes[pnlSearch].MinimumSize = new Size(searchMinW, searchPanelHeight);
					// Minimum and maximum share the same height here, so the pane's height is
					// pinned while its width comes from the minimum.
					mgr.ControlPanes[pnlSearch].MaximumSize = new Size(0, searchPanelHeight);
					// The width is only ever raised. At zoom 1.0 a 180-pixel pane grows to 225,
					// and a 300-pixel pane stays 300.
					int w = Math.Max(mgr.ControlPanes[pnlSearch].Size.Width, searchMinW);
					mgr.ControlPanes[pnlSearch].Size = new Size(w, searchPanelHeight);
				}
				else
				{
					// Saved layout exists: keep the saved widths, only fix the height
					mgr.ControlPanes[pnlSearch].MinimumSize = new Size(mgr.ControlPanes[pnlSearch].MinimumSize.Width, searchPanelHeight);
					mgr.ControlPanes[pnlSearch].MaximumSize = new Size(0, searchPanelHeight);
					mgr.ControlPanes[pnlSearch].Size = new Size(mgr.ControlPanes[pnlSearch].Size.Width, searchPanelHeight);
				}
				// The dock area that holds the search pane gets the same height, so the area does
				// not keep a taller size than the pane.
				if (mgr.ControlPanes[pnlSearch].DockAreaPane is not null)
				{
					mgr.ControlPanes[pnlSearch].DockAreaPane.MinimumSize = new Size(0, searchPanelHeight);
					mgr.ControlPanes[pnlSearch].DockAreaPane.Size = new Size(mgr.ControlPanes[pnlSearch].DockAreaPane.Size.Width, searchPanelHeight);
				}
			}
			if (mgr.ControlPanes[pnlShow] is not null && mgr.ControlPanes[pnlShow].MinimumSize != new Size(0, 0))
			{
				if (string.IsNullOrEmpty(this.sPanelLayout))
				{
					mgr.ControlPanes[pnlShow].MinimumSize = new Size(showMinW, searchPanelHeight);
					mgr.ControlPanes[pnlShow].MaximumSize = new Size(0, searchPanelHeight);
					int w = Math.Max(mgr.ControlPanes[pnlShow].Size.Width, showMinW);
					mgr.ControlPanes[pnlShow].Size = new Size(w, searchPanelHeight);
				}
				else
				{
					// Preserve saved Show width
					mgr.ControlPanes[pnlShow].MinimumSize = new Size(mgr.ControlPanes[pnlShow].MinimumSize.Width, searchPanelHeight);
					mgr.ControlPanes[pnlShow].MaximumSize = new Size(0, searchPanelHeight);
					mgr.ControlPanes[pnlShow].Size = new Size(mgr.ControlPanes[pnlShow].Size.Width, searchPanelHeight);
				}
			}

			// Logo panel: fixed height scaled by the display scale factor.
			if (mgr.ControlPanes[pnlLogo] is not null && mgr.ControlPanes[pnlLogo].MinimumSize != new Size(0, 0))
			{
				// These strips use Publics.scaleFactor instead of _activeZoomSf, with one default
				// (round-half-to-even) rounding. A factor of 1.5 gives 67.5, which rounds to 68.
				int logoH = checked((int)Math.Round(45.0 * Publics.scaleFactor));
				mgr.ControlPanes[pnlLogo].MinimumSize = new Size(0, logoH);
				mgr.ControlPanes[pnlLogo].MaximumSize = new Size(0, logoH);
				mgr.ControlPanes[pnlLogo].Size = new Size(mgr.ControlPanes[pnlLogo].Size.Width, logoH);
			}

			// Fader panels: fixed height scaled by the display scale factor.
			if (mgr.ControlPanes[pnlFader] is not null && mgr.ControlPanes[pnlFader].MinimumSize != new Size(0, 0))
			{
				int faderH = checked((int)Math.Round(80.0 * Publics.scaleFactor));
				mgr.ControlPanes[pnlFader].MinimumSize = new Size(0, faderH);
				mgr.ControlPanes[pnlFader].MaximumSize = new Size(0, faderH);
				mgr.ControlPanes[pnlFader].Size = new Size(mgr.ControlPanes[pnlFader].Size.Width, faderH);
			}
			if (mgr.ControlPanes[pnlFadePre] is not null && mgr.ControlPanes[pnlFadePre].MinimumSize != new Size(0, 0))
			{
				int faderH = checked((int)Math.Round(80.0 * Publics.scaleFactor));
				mgr.ControlPanes[pnlFadePre].MinimumSize = new Size(0, faderH);
				mgr.ControlPanes[pnlFadePre].MaximumSize = new Size(0, faderH);
				mgr.ControlPanes[pnlFadePre].Size = new Size(mgr.ControlPanes[pnlFadePre].Size.Width, faderH);
			}

			if (mgr.ControlPanes[pnlClock] is not null && mgr.ControlPanes[pnlClock].MinimumSize != new Size(0, 0))
			{
				// Only the 25 is scaled; the extra 30 pixels are fixed. A factor of 2 gives 50 +
				// 30 = 80.
				int clockH = checked((int)Math.Round(25.0 * Publics.scaleFactor) + 30);
				mgr.ControlPanes[pnlClock].MinimumSize = new Size(0, clockH);
				mgr.ControlPanes[pnlClock].MaximumSize = new Size(0, clockH);
				mgr.ControlPanes[pnlClock].Size = new Size(mgr.ControlPanes[pnlClock].Size.Width, clockH);
			}

			// Calendar: fixed strip height; the width is left as it is.
			if (mgr.ControlPanes[pnlCalendar] is not null && mgr.ControlPanes[pnlCalendar].MinimumSize != new Size(0, 0))
			{
				// The calendar height comes from _calendarScaledHeight. Only the minimum height is
				// set, and the 0×0 maximum pins nothing.
				int cal = this._calendarScaledHeight;
				mgr.ControlPanes[pnlCalendar].MinimumSize = new Size(0, cal);
				mgr.ControlPanes[pnlCalendar].MaximumSize = new Size(0, 0);
				mgr.ControlPanes[pnlCalendar].Size = new Size(mgr.ControlPanes[pnlCalendar].Size.Width, cal);
			}

			// Requests list: keep the width, let the height stretch.
			if (mgr.ControlPanes[pnlRequests] is not null && mgr.ControlPanes[pnlRequests].MinimumSize != new Size(0, 0))
			{
				mgr.ControlPanes[pnlRequests].MinimumSize = new Size(1, 100);
				mgr.ControlPanes[pnlRequests].MaximumSize = new Size(0, 0);
				// The requested height of 9999 is far above any real room, with a 100-pixel
				// minimum as the floor. The width is kept.
				mgr.ControlPanes[pnlRequests].Size = new Size(mgr.ControlPanes[pnlRequests].Size.Width, 9999);
			}

			// Force the dock manager to refresh its layout.
			mgr.BeginUpdate();
			mgr.EndUpdate();
			this.PanelsLock();
		}
		catch (Exception ex)
		{
			// Every exception is swallowed here, including an OverflowException from the checked
			// conversions. SetProjectError followed at once by ClearProjectError leaves the VB
			// error state empty, so a failure leaves the panes partly resized and reports nothing.
			ProjectData.SetProjectError(ex);
			ProjectData.ClearProjectError();
		}
	}

	/// <summary>
	/// Mode 0 closes every pane but pnlData. Mode 1 shows the standard set or a saved layout. Any
	/// other mode changes no pane but still runs PublishCats.
	/// </summary>
	private void PublishPanels(int iMode, bool reload)
	{
		if (bFLDNQ) return;
		if (bProResize)
		{
			// Only the primary screen's height counts. A height of 1200 gives 3-pixel splitters
			// and 1201 gives 5; without bProResize the width is 0.
			if (Screen.PrimaryScreen.Bounds.Height < 1201)
				this.DockManager.SplitterBarWidth = 3;
			else
				this.DockManager.SplitterBarWidth = 5;
		}
		else
			this.DockManager.SplitterBarWidth = 0;
		// All Close and Show calls below fall between BeginUpdate and the EndUpdate in finally, so
		// the dock manager is never left in update mode when a call throws.
		this.DockManager.BeginUpdate();
		try
		{
			this.PanelsLock();
			checked
			{
				switch (iMode)
				{
					case 0:
						DoPrepareCanvas(Color.LightSteelBlue, Color.Black);
						UltraDockManager dockAll = this.DockManager;
						((DockablePaneBase)dockAll.ControlPanes[pnlLogo]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlClock]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlFader]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlFadePre]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlCalendar]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlRequests]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlSpacer1]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlSpacer2]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlSpacer3]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlSpacer4]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlPlayer]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlPlayList1]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlData]).Show();
						((DockablePaneBase)dockAll.ControlPanes[pnlPlayer2]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlPlayList2]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlHistory0]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlDJLogo]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlLiveLyrics]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlLiveNotes]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlNotepad]).Close();
                        ((DockablePaneBase)dockAll.ControlPanes[pnlGroupInfo]).Close();
                        ((DockablePaneBase)dockAll.ControlPanes[pnlMiniFx]).Close();
						((DockablePaneBase)dockAll.ControlPanes[pnlAudioBoxLive]).Close();
						break;
					case 1:
						DoPrepareCanvas(this.pnlPlayList1C.BackColor, this.lblPlayList1TrackCount.ForeColor);
						// The non-short-circuit & still needs both conditions: PanelsLoad runs
						// only when iPanelMode is 0 or more and reload is true. pnlData is closed
						// in mode 1 either way.
						if (this.iPanelMode > -1 & reload)
							this.PanelsLoad();
                        DockManager.ControlPanes[pnlData].Close();
						// A negative iPanelMode forces the fixed standard set: the extra panes are
						// closed, then the player, playlist 1, logo, clock, faders, calendar and
						// requests panes are shown. With a mode of 0 or more, the panes are left
						// as PanelsLoad or earlier calls set them.
						if (this.iPanelMode < 0)
						{
							UltraDockManager dockHide = this.DockManager;
							((DockablePaneBase)dockHide.ControlPanes[pnlSpacer1]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlSpacer2]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlSpacer3]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlSpacer4]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlPlayer2]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlPlayList2]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlHistory0]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlDJLogo]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlNotepad]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlLiveLyrics]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlLiveNotes]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlMiniFx]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlGroupInfo]).Close();
							((DockablePaneBase)dockHide.ControlPanes[pnlAudioBoxLive]).Close();
							UltraDockManager dockShow = this.DockManager;
							((DockablePaneBase)dockShow.ControlPanes[pnlPlayer]).Show();
							((DockablePaneBase)dockShow.ControlPanes[pnlPlayList1]).Show();
							((DockablePaneBase)dockShow.ControlPanes[pnlLogo]).Show();
							((DockablePaneBase)dockShow.ControlPanes[pnlClock]).Show();
							((DockablePaneBase)dockShow.ControlPanes[pnlFader]).Show();
							((DockablePaneBase)dockShow.ControlPanes[pnlFadePre]).Show();
							((DockablePaneBase)dockShow.ControlPanes[pnlCalendar]).Show();
							((DockablePaneBase)dockShow.ControlPanes[pnlRequests]).Show();
						}
                        break;
                }
				// PublishCats runs for every mode, still inside the update.
				this.PublishCats();
			}
		}
		finally
		{
			this.DockManager.EndUpdate();
		}
		// Invalidate runs only when the form is visible, and the player fill check is scheduled
		// only once startup is complete.
		if (this.Visible)
			this.Invalidate();
        if (this.bStartupComplete)
            this.SchedulePlayerFillCheck();
    }

	private void InitColumnSearch()
	{
		this.cmbSearch.Items.Clear();
		// CompareString with false is a binary, case-sensitive comparison, so "heb" does not
		// match. A null language compares as an empty string and takes the English branch.
		if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
		{
			this.cmbSearch.Text = "Title";
			// cmbFind must already hold at least two items, because setting Items[0] and Items[1]
			// does not add them.
			this.cmbFind.Items[0] = fTranslate.lblFindHeb.Text;
			this.cmbFind.Items[1] = fTranslate.lblSearchHeb.Text;
			chkSearchShow.Text = fTranslate.lblShowHeb.Text;
			chkSubCats.Text = fTranslate.lblCategoriesHeb.Text;
		}
		else
		{
			this.cmbSearch.Text = "Title";
			this.cmbFind.Items[0] = fTranslate.lblFind.Text;
			this.cmbFind.Items[1] = fTranslate.lblSearch.Text;
			chkSearchShow.Text = fTranslate.lblShow.Text;
			chkSubCats.Text = fTranslate.lblCategories.Text;
		}
	}

	private void InitializeTypes()
    {
        // Every call clears the cache and replaces both dropdown lists with new ones, so types
        // removed since the last call do not linger.
        _songTypeCache.Clear();
        this.TypeDrop = new iGDropDownList();

		TypeDrop.MaxVisibleRowCount = 20;

		this.TypeDropHebrew = new iGDropDownList();

		TypeDropHebrew.MaxVisibleRowCount = 20;

		Color tabColor;
		// Dispose tab appearance images before clearing (only SongType tabs have bitmaps)
		List<Image> imagesToDispose = new List<Image>();
		// Images are detached from the tabs before Tabs.Clear and disposed only afterwards, so no
		// tab still refers to a disposed bitmap.
		foreach (UltraTab tab in uTabsTop.Tabs)
		{
			if (tab.Appearance.Image != null)
			{
				// A non-Image value in Appearance.Image is cleared but not disposed.
				Image img = tab.Appearance.Image as Image;
				if (img != null) imagesToDispose.Add(img);
				tab.Appearance.Image = null;
			}
		}

		uTabsTop.Tabs.Clear();
		foreach (Image img in imagesToDispose)
		{
			img.Dispose();
		}

		if (Operators.CompareString(AppState.sDisplayLanguage, "HEB", false) == 0)
		{
			// The "All" tab is added first, so it always sits before the type tabs.
			this.uTabsTop.Tabs.Add("All", fTranslate.lblHakol.Text);
		}
		else
		{
			this.uTabsTop.Tabs.Add("All", "All");
		}

		// Every type goes into both dropdowns, keyed by its integer ID. Only types whose HideTab
		// is false also get a tab.
		foreach(SongType tSongType in SongType.GetAll())
		{
			TypeDrop.Items.Add(new iGDropDownListItem(Conversions.ToInteger(tSongType.GetColumn("ID")), tSongType.GetColumn("Name").ToString()));
			string hebName = tSongType.GetColumn("AltLangName").ToString();
			// A blank or whitespace AltLangName falls back to Name in the alternate-language list.
			if (string.IsNullOrWhiteSpace(hebName))
				hebName = tSongType.GetColumn("Name").ToString();
			TypeDropHebrew.Items.Add(new iGDropDownListItem(Conversions.ToInteger(tSongType.GetColumn("ID")), hebName));
			if (Conversions.ToBoolean(tSongType.GetColumn("HideTab")) == false)
			{
						
			string tName = tSongType.Name;
			string tKey = Conversions.ToString(tSongType.GetColumn("ID"));
			// The tab key and its Tag are both the type ID as a string. The live-tab loop below
			// relies on keys parsing as IDs in the same way.
			var tab = this.uTabsTop.Tabs.Add(tKey, tName);
			tab.Tag = tKey;
			
            if (tSongType.GetColumn("Color") is not null && Conversions.ToString(tSongType.GetColumn("Color")).Length > 0)
			{
				// Color.FromName gives an unknown name a colour with all ARGB parts zero, so its
				// swatch draws nothing visible.
				tabColor = Color.FromName(Conversions.ToString(tSongType.GetColumn("Color")));
			}
			else
			{
				tabColor = Color.Black;
			}

			// Each tab owns its 8×8 swatch until the next call disposes it in the loop above.
			Bitmap bmp = new Bitmap(8, 8);
			using (Graphics g = Graphics.FromImage(bmp))
			{
				using (SolidBrush brush = new SolidBrush(tabColor))
				{
					g.FillRectangle(brush, 0, 0, 8, 8);
				}
			}

			tab.Appearance.Image = bmp;
			}
		}

		if (this.uTabsLive.Tabs.Exists("UltraTabLiveAll"))
		{
			// Here == compares ordinally, which agrees with the CompareString test above for any
			// non-null language.
			if (AppState.sDisplayLanguage == "HEB")
			{
				((UltraTabControlBase)this.uTabsLive).Tabs["UltraTabLiveAll"].Text = fTranslate.lblHakol.Text;
			}
			else
			{
				((UltraTabControlBase)this.uTabsLive).Tabs["UltraTabLiveAll"].Text = "All";
			}
		}
		foreach (UltraTab ultraTab in ((UltraTabControlBase)this.uTabsLive).Tabs)
		{
			if (ultraTab.Key != "UltraTabLiveAll")
			{
				int result = 0;
				// Live tabs whose key does not parse as an integer, or whose ID has no song type,
				// keep their current text.
				if (int.TryParse(ultraTab.Key, out result))
				{
					SongType displayType = SongType.GetSongTypeByID(result);
					if (displayType is not null)
					{
						ultraTab.Text = displayType.Name;
					}
				}
			}
		}
		UpdateTabWidths(uTabsTop);
		UpdateTabWidths(uTabsLive);
		// The dropdowns are attached only to columns that exist: the main-name list to "#8" and
		// the alternate-name list to "#43".
		if (this.iGridLibrary.Cols.KeyExists("#" + 8.ToString()))
		{
			this.iGridLibrary.Cols["#" + 8.ToString()].CellStyle.DropDownControl = this.TypeDrop;
		}
		if (this.iGridLibrary.Cols.KeyExists("#" + 43.ToString()))
		{
			this.iGridLibrary.Cols["#" + 43.ToString()].CellStyle.DropDownControl = this.TypeDropHebrew;
		}
		
		// The library grid is repainted so its type cells show the new lists.
		iGridLibrary.Invalidate();
	}

}

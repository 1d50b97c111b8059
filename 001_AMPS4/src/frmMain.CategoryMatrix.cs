/*
 * Builds and drives a matrix of category check buttons that filter the song library, and opens a
 * dialog that assigns categories to songs. It also keeps the button panel as wide as the library
 * grid and handles several menu and pane-visibility commands. MatrixLoad sizes the matrix from the
 * highest ButtonID, blanks every button, then labels each matched button and stores its Category
 * in Tag. CheckedCats later reads those Tags to build a string of CharIDs. The
 * And/Or/Any/All/Clear handlers set bCatAny and the And/Or checks, and every filter change ends in
 * MatrixProcess, which resets sQueryLast before calling DoFilterRequest.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	public partial class frmMain : Form
	{
		/// <summary>
		/// Buttons that no category claims end with empty text and a null Tag, so CheckedCats skips
		/// them.
		/// </summary>
		private void MatrixLoad()
		{
			chkCatClear.Appearance.Image = btSearchRefresh.Appearance.Image;

            CreateExtraCategoryButtons();

			// Starting at 15 guarantees at least 5 columns. For example, a highest ButtonID of 17
			// gives 6 columns and 18 visible buttons.
			int MaxButtonID = 15;
			foreach (Category c in Category.GetAllButtons())
			{
				int iButtonID = Conversions.ToInteger(c.GetColumn("ButtonID"));
				if(iButtonID > MaxButtonID)
				{ 
					MaxButtonID = iButtonID;
				}
            }
			
            // Each column holds three buttons, so limits of 15, 18 and 21 map to 5, 6 and 7
            // columns. Anything above 21 gets 8 columns, which is 24 buttons.
            if (MaxButtonID <= 15)
			{
				iActiveCatCols = 5;
			}
			else if(MaxButtonID <= 18)
			{
				iActiveCatCols = 6;
			}
			else if(MaxButtonID <= 21)
			{
				iActiveCatCols = 7;
			}
			else
			{
				iActiveCatCols = 8;
			}

			int MaxVisibleIndex = iActiveCatCols * 3;
			// Only buttons 16 to 24 are shown or hidden here; buttons 1 to 15 keep their
			// visibility. With 7 columns, MaxVisibleIndex is 21, so buttons 16–21 show and 22–24
			// hide.
			for (int n = 16; n <= 24; n++)
			{
				Infragistics.Win.UltraWinEditors.UltraCheckEditor btn = this.GetCategoryButton(n);

				if (btn is not null)
				{
					btn.Visible = (n <= MaxVisibleIndex);
				}
			}

			// For Hebrew, the And/Or captions come from labels on the translation form; other
			// languages use fixed English words.
			string sAnd;
			string sOr;
			if (string.Compare(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				sAnd = modCommon.fTranslate.lblAnd.Text;
				sOr = modCommon.fTranslate.lblOr.Text;
			}
			else
			{
				sAnd = "and";
				sOr = "or";
			}

			// Every control in panelCats must be an UltraCheckEditor, because the foreach casts
			// each one. The same holds for every later loop over panelCats.
			foreach (Infragistics.Win.UltraWinEditors.UltraCheckEditor chk in panelCats.Controls)
			{
				if (chk.Name.Equals("chkCatAnd"))
				{
					chk.Text = sAnd;
					chk.Tag = null;
				}
				else if (chk.Name.Equals("chkCatOr"))
				{
					chk.Text = sOr;
					chk.Tag = null;
				}
				else
				{
					// Clearing text and Tag first means a button left unmatched by the next loop
					// shows nothing and carries no category.
					chk.Text = "";
					chk.Tag = null;
				}
			}

			foreach (Category w in Category.GetAllButtons())
			{
				// Val reads the leading number of the text, so non-numeric text gives 0, which
				// falls outside 1–24 and matches no button. If two categories share a ButtonID,
				// the later one overwrites the label and Tag.
				double iButtonID = Conversion.Val(Convert.ToString(w.GetColumn("ButtonID")));
				Infragistics.Win.UltraWinEditors.UltraCheckEditor btn = (iButtonID >= 1.0 & iButtonID <= 24.0) ? this.GetCategoryButton((int)iButtonID) : null;
				
				if (btn is not null)
				{
					if (string.Compare(AppState.sDisplayLanguage, "HEB", false) == 0)
					{
						btn.Text = Conversions.ToString(w.GetColumn("AltLangName"));
						btn.Appearance.TextHAlign = Infragistics.Win.HAlign.Right;
					}
					else
					{
						btn.Text = Conversions.ToString(w.GetColumn("Name"));
						btn.Appearance.TextHAlign = Infragistics.Win.HAlign.Left;
					}
					btn.Tag = w;
				}
			}
		}

		/// <summary>
		/// Concatenates the CharID of each checked button that has a Category Tag, in panelCats
		/// control order. Checked buttons with CharIDs "A" and "C" give "AC". Nothing checked gives
		/// "". It also empties strCatSearch as a side effect.
		/// </summary>
		private string CheckedCats()
		{
			string ret = "";
			strCatSearch = "";

            foreach (Infragistics.Win.UltraWinEditors.UltraCheckEditor chk in panelCats.Controls)
			{
				if (chk.Name != "chkCatAny" && chk.Name != "chkCatAll" && chk.Name != "chkCatClear" & chk.Checked != false && chk.Tag is not null)
				{
					ret = ret + Convert.ToString(((Category)chk.Tag).GetColumn("CharID"));
				}
			}
			return ret;
		}

		private void MatrixProcess()
		{
			FocusGrid();
			// sQueryLast is set just before DoFilterRequest here and in
			// cmbSearch_SelectedIndexChanged, and the two handlers assign different values.
			sQueryLast = "**";
			DoFilterRequest(false);
		}

		/// <summary>
		/// Returns to "any" mode with And checked, unchecks every category button, then filters
		/// again.
		/// </summary>
		private void MatrixReset()
		{
			bCatAny = true;
			chkCatAnd.Checked = true;
			chkCatOr.Checked = false;

			foreach (Infragistics.Win.UltraWinEditors.UltraCheckEditor chk in panelCats.Controls)
			{
                // The And, Or and Clear buttons are mode buttons and keep their own state.
                if (chk.Name == "chkCatAnd" || chk.Name == "chkCatOr" || chk.Name == "chkCatClear") continue;
                if (chk.Checked)
				{
					chk.Checked = false;
				}
			}

            MatrixProcess();
		}

        /// <summary>
        /// An explicit row takes priority over the grid selection. The result is the
        /// CategoriesAsString of the last song updated, or "" when nothing is selected or the
        /// dialog is not confirmed with OK.
        /// </summary>
        private string DoPickMatrix(iGRow row = null)
		{
			if (iGridLibrary.SelectedRows.Count > 0 |
				row is not null)
			{
				frmPickCategories frmPickCategories = new frmPickCategories();

				if (row is not null)
				{
					frmPickCategories.Initialize((Song)row.Cells["SongObj"].Value, true);
				}
				else if (iGridLibrary.SelectedRows.Count == 1)
				{
					frmPickCategories.Initialize((Song)iGridLibrary.SelectedRows[0].Cells["SongObj"].Value, true);
				}
				else
				{
					// With several rows selected, the dialog is seeded from the first selected
					// song (second argument false) only when IGridFields has a "#37" row with a
					// non-empty Value. Otherwise it starts with no song.
					if (IGridFields.Rows.KeyExists("#" + Convert.ToString(37)) && !string.IsNullOrEmpty(Conversions.ToString(IGridFields.Cells["#" + Convert.ToString(37), "Value"].Value)))
					{
						frmPickCategories.Initialize((Song)iGridLibrary.SelectedRows[0].Cells["SongObj"].Value, false);
					}
					else
					{
						frmPickCategories.Initialize(null, true);
					}
				}

				if (String.Compare(AppState.sDisplayLanguage, "HEB", false) == 0)
				{
					frmPickCategories.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
				}

				// For an explicit row only that song is changed. For a selection, only visible
				// rows count, so hidden selected rows keep their categories.
				List<Song> songs = new List<Song>();

                if (row is not null)
                {
                    if (row.Cells["SongObj"].Value is Song song)
                    {
                        songs.Add(song);
                    }
                }
                else
				{
                    foreach (iGRow gr in iGridLibrary.SelectedRows)
                    {
                        if (gr.Visible)
                        {
                            if (gr.Cells["SongObj"].Value is Song s)
                            {
                                songs.Add(s);
                            }
                        }
                    }
                }

                frmPickCategories.ShowDialog(this);
				string cAsString = "";

				if (frmPickCategories.DialogResult == System.Windows.Forms.DialogResult.OK)
				{
					// Every collected song is given the same cats object from the dialog. The
					// "#37" cell image becomes 21, or -1 when the list is empty. If no song was
					// collected, cAsString stays "".
					foreach (Song s in songs)
					{
						s.Categories = frmPickCategories.cats;
						cAsString = s.CategoriesAsString;

						iGRow listRow = library.FindGridRowByID(s.ID);
						if (listRow is not null)
						{
							listRow.Cells["#" + Convert.ToString(37)].ImageIndex = ((frmPickCategories.cats.Count == 0) ? (-1) : 21);
						}
					}
					DoRowDisplay();

					// A form shown with ShowDialog is not disposed on close, so both branches
					// dispose it explicitly.
					frmPickCategories.Dispose();
					return cAsString;
				}
				else
				{
					frmPickCategories.Dispose();
				}
			}
			return "";
		}

		private void pnlCategories_Layout(object sender, LayoutEventArgs e)
		{
            // Layout events fire often, so the stored size skips the work when the panel size is
            // unchanged. Grid widths under 20 leave panelCats untouched.
            if (pnlCategories.Size == _lastSize_pnlCategories) return;
            _lastSize_pnlCategories = pnlCategories.Size;

            int width = iGridLibrary.Width;
            if (width < 20) { return; }

            panelCats.Width = width;
            MatrixResize();
        }

        private void iGridLibrary_Resize(object sender, EventArgs e)
		{
			// This is only for active resizing. pnlCategories_Layout catches other cases (such
			// as docking changes).
			if (iGridLibrary == null || panelCats == null)
			{
				return;
			}
			int width = iGridLibrary.Width;
			if (width < 20) { return; }
			// MatrixResize runs only when the width really changes, which keeps repeated resize
			// events cheap.
			if (panelCats.Width != width)
			{
				panelCats.Width = width;
                MatrixResize();
            }
		}

		/// <summary>
		/// Applies to every control in the panel, including the And, Or and Clear buttons.
		/// </summary>
		private void SetCategoryFonts(Font fnt)
		{
			foreach (Infragistics.Win.UltraWinEditors.UltraCheckEditor chk in panelCats.Controls)
			{
				chk.Font = fnt;
			}
		}

		private void SetCategoryStyles(Infragistics.Win.UIElementButtonStyle style)
		{
			foreach (Infragistics.Win.UltraWinEditors.UltraCheckEditor chk in panelCats.Controls)
			{
				chk.ButtonStyle = style;
			}
		}

        private void panelLowerTabs_Layout(object sender, LayoutEventArgs e)
        {
            // The same size-caching guard as pnlCategories_Layout, here keeping the bottom tabs as
            // wide as their panel.
            if (panelLowerTabs.Size == _lastSize_panelLowerTabs) return;
            _lastSize_panelLowerTabs = panelLowerTabs.Size;
            uTabsBtm.Width = panelLowerTabs.Width;
        }

        private void cmbSearch_SelectedIndexChanged(object sender, EventArgs e)
		{
			FocusGrid();
			// While bFLDNQ is true, changing the search combo refocuses the grid without
			// filtering.
			if (!bFLDNQ)
			{
				sQueryLast = "*";
				DoFilterRequest(false);
			}
		}

		/// <summary>
		/// Any and All differ only in bCatAny and in which of And/Or is checked. Both then filter
		/// again.
		/// </summary>
		private void chkCatAny_Click(object sender, EventArgs e)
		{
			FocusGrid();
			bCatAny = true;
			chkCatAnd.Checked = true;
			chkCatOr.Checked = false;
			MatrixProcess();
		}

		private void chkCatAll_Click(object sender, EventArgs e)
		{
            FocusGrid();
			bCatAny = false;
			chkCatOr.Checked = true;
			chkCatAnd.Checked = false;
            
			MatrixProcess();
		}

		private void chkCatClear_Click(object sender, EventArgs e)
		{
			MatrixReset();
		}

        private void mnuToolsDTW_Click(object sender, EventArgs e)
		{
			if (library.Loading) 
                return;

			using (frmDTWizard frmDTWizard = new frmDTWizard())
			{
				if (string.Compare(AppState.sDisplayLanguage, "HEB") == 0)
				{
					frmDTWizard.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
				}
				frmDTWizard.ShowDialog(this);
			}
		}

		private void mnuEditDelete2_Click(object sender, EventArgs e)
		{
			// Delete runs only in utility mode, and not while the library is loading or a bulk
			// task is busy.
			if (library.Loading || modTasks.BulkTaskBusy || modCommon.bUtilityMode == false)
				return;
			DoDeleteRows(true);
		}

		private void mnuToolsDictionary_Click(object sender, EventArgs e)
		{
			modCommon.MediaPlay(System.Windows.Forms.Application.StartupPath + "\\dictionary.exe");
		}

		private void mnuToolsDBMngr_Click(object sender, EventArgs e)
		{
			if (library.Loading)
				return;

            string caption;
			string prompt;
			if (string.Compare(AppState.sDisplayLanguage, "HEB", false) == 0)
			{
				caption = "Open Database Manager";
				prompt = "Close AMPS and open the database manager?";
			}
			else
			{
				caption = "Open Database Manager";
				prompt = "Close AMPS and open the database manager?";
			}
			if (frmFancyMsgBox.ShowMsg(prompt, MsgBoxStyle.YesNo, caption, null) != MsgBoxResult.Yes) { return; }

			// If launching the manager fails, the application stays open. Otherwise _noCacheOnExit
			// is set before DoShutDown so the shutdown can see it.
			if (!modCommon.MediaPlay(System.Windows.Forms.Application.StartupPath + "\\dbmngr.exe")) { return; }
			_noCacheOnExit = true;
			DoShutDown();
		}

		private void mnuHelpGetTips_Click(object sender, EventArgs e)
		{
			if (string.Compare(AppState.sDisplayLanguage, "HEB") == 0)
			{
				frmTips.CheckForNewTips("TOTD4heb.xml");
			}
			else
			{
				frmTips.CheckForNewTips("TOTD4.xml");
			}
		}

		private void mnuWinHistory1_Click(object sender, EventArgs e)
		{
			bool bState;

			// bState is the new visibility, the opposite of the current collapsed state. Both menu
			// items and the "ShowHistory1" setting ("1" or "0") mirror it.
			if (PlayListContainer1.Panel2Collapsed)
			{
				bState = true;
			}
			else
			{
				bState = false;
			}

			mnuWinHistory1.Checked = bState;
			mnuWinProHistory1.Checked = bState;
			PlayListContainer1.Panel2Collapsed = !bState;
			if (bState) { modReg.WriteSetting("Options", "ShowHistory1", "1"); }
			else { modReg.WriteSetting("Options", "ShowHistory1", "0"); }
		}

		private void mnuWinProHistory2_Click(object sender, EventArgs e)
		{
			bool bState;

			// Same toggle as mnuWinHistory1_Click, but only one menu item and the "ShowHistory2"
			// setting follow it.
			if (PlayListContainer2.Panel2Collapsed)
			{
				bState = true;
			}
			else
			{
				bState = false;
			}

			mnuWinProHistory2.Checked = bState;
			PlayListContainer2.Panel2Collapsed = !bState;
			if (bState) { modReg.WriteSetting("Options", "ShowHistory2", "1"); }
			else { modReg.WriteSetting("Options", "ShowHistory2", "0"); }
		}

		private void chkAutoPreview_CheckedChanged(object sender, EventArgs e)
		{
			bAutoPreview = chkAutoPreview.Checked;
        }

		private void mnuGroups_Click(object sender, EventArgs e)
		{
			// Nothing happens while the library loads. When groups are locked, a message tells the
			// user to clear the playlists.
			if (library.Loading) return;

			if (bGroupsLocked)
			{
				frmFancyMsgBox.ShowMsg("Clear the playlist(s) to change groups", MsgBoxStyle.OkOnly, "Groups Locked", null);
				return;
			}
        }

		private void mnuWinProReset_Click(object sender, EventArgs e)
		{
			DoPanelsReset();
		}

		/// <summary>
		/// Sets each Show menu item's check from whether its docked pane is closed: closed means
		/// unchecked. A new pane needs its own matching block here.
		/// </summary>
		private void DoPanelCensus()
		{
			if (DockManager.ControlPanes[pnlClock].Closed)
			{
				mnuWinProShowClock.Checked = false;
			}
			else
			{
				mnuWinProShowClock.Checked = true;
			}

			if (DockManager.ControlPanes[pnlFader].Closed)
			{
				mnuWinProShowFader.Checked = false;
			}
			else
			{
				mnuWinProShowFader.Checked = true;
			}

			if (DockManager.ControlPanes[pnlRequests].Closed)
			{
				mnuWinProShowRequests.Checked = false;
			}
			else
			{
				mnuWinProShowRequests.Checked = true;
			}

			if (DockManager.ControlPanes[pnlNotepad].Closed)
			{
				mnuWinProShowNotepad.Checked = false;
			}
			else
			{
				mnuWinProShowNotepad.Checked = true;
			}

			if (DockManager.ControlPanes[pnlPlayer].Closed)
			{
				mnuWinProShowPlayer1.Checked = false;
			}
			else
			{
				mnuWinProShowPlayer1.Checked = true;
			}

			if (DockManager.ControlPanes[pnlPlayer2].Closed)
			{
				mnuWinProShowPlayer2.Checked = false;
			}
			else
			{
				mnuWinProShowPlayer2.Checked = true;
			}

			if (DockManager.ControlPanes[pnlMiniFx].Closed)
			{
				mnuWinProShowPlayerFx.Checked = false;
			}
			else
			{
				mnuWinProShowPlayerFx.Checked = true;
			}

			if (DockManager.ControlPanes[pnlHistory0].Closed)
			{
				mnuWinProShowHistory0.Checked = false;
			}
			else
			{
				mnuWinProShowHistory0.Checked = true;
			}

			if (DockManager.ControlPanes[pnlAudioBoxLive].Closed)
			{
				mnuWinProShowLive.Checked = false;
			}
			else
			{
				mnuWinProShowLive.Checked = true;
			}

			if (DockManager.ControlPanes[pnlGroupInfo].Closed)
			{
				mnuWinProShowGroupInfo.Checked = false;
			}
			else
			{
				mnuWinProShowGroupInfo.Checked = true;
			}

			if (DockManager.ControlPanes[pnlDJLogo].Closed)
			{
				mnuWinProShowLogo.Checked = false;
			}
			else
			{
				mnuWinProShowLogo.Checked = true;
			}

			if (DockManager.ControlPanes[pnlLiveNotes].Closed)
			{
				mnuWinProShowLiveNotes.Checked = false;
			}
			else
			{
				mnuWinProShowLiveNotes.Checked = true;
			}

			if (DockManager.ControlPanes[pnlLiveLyrics].Closed)
			{
				mnuWinProShowLiveLyrics.Checked = false;
			}
			else
			{
				mnuWinProShowLiveLyrics.Checked = true;
			}

			if (DockManager.ControlPanes[pnlSpacer1].Closed)
			{
				mnuWinProShowSpacer1.Checked = false;
			}
			else
			{
				mnuWinProShowSpacer1.Checked = true;
			}

			if (DockManager.ControlPanes[pnlSpacer2].Closed)
			{
				mnuWinProShowSpacer2.Checked = false;
			}
			else
			{
				mnuWinProShowSpacer2.Checked = true;
			}

			if (DockManager.ControlPanes[pnlSpacer3].Closed)
			{
				mnuWinProShowSpacer3.Checked = false;
			}
			else
			{
				mnuWinProShowSpacer3.Checked = true;
			}

			if (DockManager.ControlPanes[pnlSpacer4].Closed)
			{
				mnuWinProShowSpacer4.Checked = false;
			}
			else
			{
				mnuWinProShowSpacer4.Checked = true;
			}
		}
	}
}

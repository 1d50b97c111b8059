/*
 * Main window of a media library that loads track rows from a database into an iGrid, narrows them
 * with six search boxes plus filter rules, and saves state on exit. Each box's TextChanged handler
 * sets its on/off flag and calls DoSearchRequest, which copies the box texts into fields and
 * starts bgwData. The worker's DoSearch writes one visibility result per grid row into bShown, and
 * RunWorkerCompleted applies it through DoShowVisibleRows. A search made while the worker runs, or
 * one that finishes against a changed grid, sets bRequestPending so the tmrRequests tick starts a
 * fresh search. DoCountRows must have set iTotalRows, after LoadSQLDatabase fills the grid, before
 * a search indexes rows.
 */
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinToolTip;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Switch;
using TenTec.Windows.iGridLib;


namespace WeltaRel
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
	public partial class frmMain : Form
	{
		private int myRowBookmark;

		/// <summary>
		/// Number of Normal (track) rows in the grid, set by DoCountRows; group header rows are not
		/// counted.
		/// </summary>
		private int iTrackCount;

		/// <summary>
		/// Number of all grid rows, group headers included; this is the range of row indexes
		/// DoSearch and the ungrouped branch of DoShowVisibleRows walk.
		/// </summary>
		private int iTotalRows;

		/// <summary>
		/// Normal rows currently visible, recounted by DoCountRows, DoSearch and DoShowVisibleRows.
		/// </summary>
		private int iVisibleRows;

		/// <summary>
		/// While true, DoSearchRequest does nothing, so clearing several boxes at once starts no
		/// searches.
		/// </summary>
		private bool bBlockSearch;

		private bool bWorkerBusy;

		/// <summary>
		/// Set when a search must run again later; tmrRequests_Tick clears it and calls
		/// DoSearchRequest.
		/// </summary>
		private bool bRequestPending;

		private bool bUseGrouping;

		private bool bUseRegEx;

		/// <summary>
		/// Visibility result per grid row index, written by the worker and read by
		/// DoShowVisibleRows; it must hold at least iTotalRows entries.
		/// </summary>
		private bool[] bShown;

		/// <summary>
		/// Compared with iSearchStartVersion when a search ends; a difference means the grid layout
		/// changed during the search and its results are thrown away.
		/// </summary>
		private int iGridLayoutVersion;

		/// <summary>
		/// Snapshot of iGridLayoutVersion taken when a search starts.
		/// </summary>
		private int iSearchStartVersion;

		/// <summary>
		/// Grid row count taken when a search starts, compared again when it ends.
		/// </summary>
		private int iSearchStartRows;

		/// <summary>
		/// Each bSearch flag is true while its search box holds text; RowVisibleTest checks a
		/// column only when its flag is set.
		/// </summary>
		private bool bSearchAny;

		private bool bSearchFilePath;

		private bool bSearchFileName;

		private bool bSearchTitle;

		private bool bSearchArtist;

		private bool bSearchAlbum;

		/// <summary>
		/// Each sSearch field is a copy of a box's text taken in DoSearchRequest, so the worker
		/// thread reads these strings and not the TextBox controls.
		/// </summary>
		private string sSearchAny;

		private string sSearchFilePath;

		private string sSearchFileName;

		private string sSearchTitle;

		private string sSearchArtist;

		private string sSearchAlbum;

		private int iDragCount;

		private bool bResetLayout;

		private iGCellStyle fCellStyleSize;

		public bool bAudioReady;

		private bool bShuttingDown;

		private BackgroundWorker backgroundDictionary;

		private int percent;

		private DictionarySnapshot pendingDictionarySnapshot;

		private int _splitGrabOffset;

		private SplitterPreviewBar _splitPreview;

		private double _splitSavedOpacity;

		private bool _splitIndicatorHidden;

		private Collection reg;

		private IContainer components;

		internal MenuStrip MenuStrip1;

		internal StatusStrip StatusStrip1;

		internal ToolStripMenuItem FileToolStripMenuItem;

		internal ToolStripMenuItem mnuFileExit;

		internal Panel panelTopMain;

		internal ToolStripProgressBar sbProgress;

		internal ToolStrip ToolStrip1;

		internal ToolStripMenuItem WindowToolStripMenuItem;

		internal ToolStripMenuItem mnuWinRTL;

		internal ToolStripMenuItem mnuTools;

		internal ToolStripMenuItem mnuToolsScan;

		internal ToolStripMenuItem mnuToolsValidate;

		internal ToolStripSeparator ToolStripSeparator1;

		internal ToolStripStatusLabel sbText;

		internal ToolStripSeparator ToolStripSeparator2;

		internal ToolStripMenuItem mnuToolsTagScan;

		internal Panel pnlDrag;

		internal ToolStripMenuItem ToolStripMenuItem1;

		internal ToolStripMenuItem mnuEditRemove;

		internal ToolStripMenuItem mnuEditRemoveDelete;

		internal ToolStripSeparator ToolStripSeparator3;

		internal ToolStripMenuItem OptionsToolStripMenuItem;

		internal ToolStripButton btnDetails;

		internal System.Windows.Forms.Timer TimerA;

		internal iGCellStyle IGrid1DefaultCellStyle;

		internal iGColHdrStyle IGrid1DefaultColHdrStyle;

		internal iGCellStyle IGrid1RowTextColCellStyle;

		internal ToolStripMenuItem HelpToolStripMenuItem;

		internal ToolStripMenuItem mnuHelpAbout;

		internal ToolStripButton btnFilterSet;

		internal ToolStripButton btnFilterClear;

		internal ToolStripSeparator ToolStripSeparator4;

		internal ToolStripStatusLabel sbDatabaseType;

		internal ContextMenuStrip cmRClick;

		internal Label lblFilePath;

		internal TextBox txtFilePath;

		internal Label lblAlbum;

		internal TextBox txtAlbum;

		internal Label lblAnywhere;

		internal TextBox txtAnywhere;

		internal Label lblArtist;

		internal Label lblTitle;

		internal Label lblFileName;

		internal TextBox txtArtist;

		internal TextBox txtTitle;

		internal TextBox txtFileName;

		internal System.Windows.Forms.Timer tmrRequests;

		internal ImageList ImageList1;

		internal ContextMenuStrip rClickLibrary;

		internal ToolStripMenuItem rmnuFilePath;

		internal ToolStripMenuItem rmnuFileName;

		internal ToolStripMenuItem rmnuFileExt;

		internal UltraButton cmdClearAlbum;

		internal UltraButton cmdClearArtist;

		internal UltraButton cmdClearTitle;

		internal UltraButton cmdClearFileName;

		internal UltraButton cmdClearFilePath;

		internal UltraButton cmdClearAnywhere;

		internal ToolStripMenuItem rmnuFileCreated;

		internal ToolStripMenuItem rmnuFIleModified;

		internal ToolStripMenuItem rmnuFileSize;

		internal ToolStripMenuItem rmnuFilePlayLength;

		internal ToolStripMenuItem rmnuFileFormat;

		internal ToolStripSeparator ToolStripSeparator6;

		internal ToolStripMenuItem rmnuid3TimeStamp;

		internal ToolStripMenuItem rmnuid3Title;

		internal ToolStripMenuItem rmnuid3Artist;

		internal ToolStripMenuItem rmnuid3Album;

		internal ToolStripMenuItem rmnuid3Track;

		internal ToolStripMenuItem rmnuid3Genre;

		internal ToolStripMenuItem rmnuid3Comment;

		internal ToolStripMenuItem rmnuid3BPM;

		internal ToolStripMenuItem rmnuid3Encoder;

		internal ToolStripMenuItem rmnuBitRate;

		internal ToolStripMenuItem rmnuChannels;

		internal ToolStripMenuItem rmnuid3Tag;

		internal ToolStripMenuItem rmnuid3Year;

		internal ToolStripSeparator ToolStripSeparator5;

		internal UltraToolTipManager UltraToolTips;

		internal ToolStripMenuItem ToolStripMenuItem2;

		internal ToolStripMenuItem mnuViewColGroups;

		internal ToolStripSeparator ToolStripSeparator7;

		internal ToolStripMenuItem mnuViewColumns;

		internal ToolStripSeparator ToolStripSeparator8;

		internal ToolStripMenuItem mnuViewToolBar;

		internal ToolStripMenuItem mnuViewTool0;

		internal ToolStripMenuItem mnuViewTool1;

		internal ToolStripMenuItem mnuViewTool2;

		internal ToolStripSeparator ToolStripSeparator9;

		internal ToolStripButton btnPlay;

		internal ToolStripButton btnEdit;

		internal ToolStripButton btnSideShow;

		internal ToolStripButton btnSideHide;

		internal ToolStripSeparator ToolStripSeparator11;

		internal ToolStripMenuItem mnuViewSideBar;

		internal ToolStripStatusLabel sbBusy;

		internal ImageList ImageListBusy;

		internal ToolStripMenuItem mnuEditEdit;

		internal ToolStripSeparator ToolStripSeparator12;

		internal ToolStripMenuItem PlayToolStripMenuItem;

		internal ToolStripMenuItem PlayFFmpegToolStripMenuItem;

		internal ToolStripSeparator ToolStripSeparatorFFmpeg;

		internal ToolStripMenuItem EditToolStripMenuItem;

		internal ToolStripSeparator ToolStripSeparator13;

		internal ToolStripMenuItem FileDetailsToolStripMenuItem;

		internal UltraButton btnSearchReset;

		internal Label lblFilter;

		internal ToolStripSeparator ToolStripSeparator14;

		internal ToolStripMenuItem mnuFilterAddArtistContains;

		internal ToolStripMenuItem mnuFilterClear;

		internal ToolStripMenuItem rmnuCollection;

		internal ToolStripSeparator ToolStripSeparator15;

		internal ToolStripMenuItem mnuFileDatabase;

		internal ToolStripMenuItem mnuFileDataSelect;

		internal ToolStripSeparator ToolStripSeparator10;

		internal ToolStripMenuItem mnuFileDataClear;

		internal ToolStripSeparator ToolStripSeparator16;

		internal ToolStripMenuItem ToolStripMenuItem3;

		internal ToolStripMenuItem mnuFileDataScan;

		internal ToolStripSeparator ToolStripSeparator17;

		internal ToolStripMenuItem mnuFileDataValidate;

		internal ToolStripMenuItem mnuFileDataAnalyze;

		internal ToolStripSeparator ToolStripSeparator19;

		internal ToolStripSeparator ToolStripSeparator18;

		internal ToolStripMenuItem mnuHelpShowHelp;

		internal ToolStripSeparator ToolStripSeparator20;

		internal Panel pnlRight;

		internal UltraExpandableGroupBox ugMedia;

		internal UltraExpandableGroupBoxPanel ugFilePanel;

		internal UltraButton btnFileEdit;

		internal UltraButton btnFileInfo;

		internal UltraCheckEditor chkAutoPreview;

		internal UltraButton cmdPreviewPlay;

		internal TextBox txtFileInfo;

		internal Panel pnlSideSpacer;

		internal UltraExpandableGroupBox ugFileTag;

		internal UltraExpandableGroupBoxPanel ugTagPanel;

		internal Label lblCollection;

		internal ComboBox cmbCollection;

		internal UltraCheckEditor chkLocked;

		internal TextBox txtTagComment;

		internal Label lblTagComment;

		internal TextBox txtTagYear;

		internal Label lblTagYear;

		internal TextBox txtTagAlbum;

		internal Label lblTagAlbum;

		internal LinkLabel lblTagLink;

		internal TextBox txtTagArtist;

		internal Label lblTagArtist;

		internal TextBox txtTagTitle;

		internal Label lblTagTitle;

		internal Panel pnlSideTop;

		internal iGrid iGridLibrary;

		internal UltraSplitter uSplit1;

		internal Panel Panel1;

		internal ToolStripMenuItem mnuFilterAddArtistIs;

		internal ToolStripMenuItem mnuFilterAddAlbumIs;

		internal ToolStripSeparator ToolStripSeparator21;

		internal TableLayoutPanel pnlTableTop;

		internal ToolStripMenuItem mnuToolsBulk;

		internal ToolStripSeparator ToolStripSeparatorCompact;

		internal ToolStripMenuItem mnuToolsCompact;

		internal ToolStripMenuItem mnuHelpShowBulkHelp;

		internal ToolStripSeparator ToolStripSeparator22;

		internal ToolStripSeparator ToolStripSeparator23;

		internal ToolStripMenuItem mnuRplayvideo;

		/// <summary>
		/// Win32 call that fills rect with the window's bounds in screen coordinates and returns
		/// false on failure.
		/// </summary>
		[DllImport("user32.dll", EntryPoint = "GetWindowRect")]
		private static extern bool GetWindowRect(IntPtr hWnd, out RECT rect);

		/// <summary>
		/// Gives keyboard focus to the library grid; any exception is recorded in and cleared from
		/// the VB error state, so it is discarded.
		/// </summary>
		private void FocusGrid()
		{
			try
			{
				iGridLibrary.Select();
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Reads the row count, fills the grid from the database and counts rows, or ends the
		/// process when the database cannot be opened.
		/// </summary>
		private void LoadSQLDatabase()
		{
			modCommon.iTotalRowsToRead = DBStuff.GetTotalRowCount();
			// A count of -1 means the database could not be read; up to three retries one second
			// apart give four attempts and about three seconds in all.
			for (int attempt = 1; attempt <= 3; attempt++)
			{
				if (modCommon.iTotalRowsToRead != -1)
				{
					break;
				}
				System.Threading.Thread.Sleep(1000);
				modCommon.iTotalRowsToRead = DBStuff.GetTotalRowCount();
			}
			if (modCommon.iTotalRowsToRead == -1)
			{
				string message = "Database: " + modCommon.sMyDatabase + "\r\n\r\nUnable to open!\r\n" + DBStuff.sLastDatabaseError;
				// The default library gets no offer to switch, only a notice before exit.
				if (string.Equals(modCommon.sMyDatabase, "MyMedia", StringComparison.OrdinalIgnoreCase))
				{
					Interaction.MsgBox(message + "\r\n\r\nThe program will now shut down.", MsgBoxStyle.OkOnly, "Data error");
				}
				else if (Interaction.MsgBox(message + "\r\n\r\nSwitch to the default library (MyMedia) the next time WeltaRel starts?\r\n\r\nChoose No to keep using " + modCommon.sMyDatabase + ". The program will now shut down.", MsgBoxStyle.YesNo | MsgBoxStyle.Critical | MsgBoxStyle.Question, "Data error") == MsgBoxResult.Yes)
				{
					// Answering Yes stores "MyMedia" as the Database value so the next start opens
					// the default library, then commits the library ini.
					modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\General", "Database", "MyMedia");
					modCommon.iniLibrary.Commit();
				}
				// Either answer ends the process here, so nothing after this line runs without an
				// open database.
				Environment.Exit(0);
			}
			try
			{
				// Schema upgrade errors are discarded, so loading goes on with the existing
				// schema.
				DBStuff.UpgradeAccessSchema();
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
			modCommon.bLoadingDone = false;
			// Libraries of more than 1000 rows show a loading dialog on its own thread, so it
			// stays responsive while this thread fills the grid.
			if (modCommon.iTotalRowsToRead > 1000)
			{
				System.Threading.Thread thread = new System.Threading.Thread(ShowLoad);
				thread.Start();
			}
			Application.DoEvents();
			// BeginUpdate/EndUpdate hold back grid repaints until the fill and the track value
			// fix-up have both finished.
			iGridLibrary.BeginUpdate();
			DBStuff.FillGridFromDB(iGridLibrary);
			DoFixTrackAuxValues();
			iGridLibrary.EndUpdate();
			// Counting last makes iTotalRows, iTrackCount and iVisibleRows match the newly filled
			// grid before any search uses them.
			DoCountRows();
		}

		/// <summary>
		/// Runs on the loading thread; ShowDialog blocks that thread until the dialog closes, and
		/// the dialog is told how many rows will be read.
		/// </summary>
		private void ShowLoad()
		{
			frmLoading frmLoading = new frmLoading();
			frmLoading.iRowsToRead = modCommon.iTotalRowsToRead;
			frmLoading.ShowDialog();
		}

		/// <summary>
		/// Counts every row into iTotalRows, Normal rows into iTrackCount, and visible Normal rows
		/// into iVisibleRows; checked makes an overflow throw rather than wrap.
		/// </summary>
		private void DoCountRows()
		{
			iTotalRows = 0;
			iTrackCount = 0;
			iVisibleRows = 0;
			checked
			{
				foreach (iGRow row in iGridLibrary.Rows)
				{
					if (row.Type == iGRowType.Normal)
					{
						iTrackCount++;
						if (row.Visible)
						{
							iVisibleRows++;
						}
					}
					iTotalRows++;
				}
			}
		}

		/// <summary>
		/// Starts a search, or, if one is running, cancels it and leaves the restart to
		/// tmrRequests_Tick through bRequestPending.
		/// </summary>
		private void DoSearchRequest()
		{
			if (!bBlockSearch)
			{
				sSearchAny = txtAnywhere.Text;
				sSearchFilePath = txtFilePath.Text;
				sSearchFileName = txtFileName.Text;
				sSearchTitle = txtTitle.Text;
				sSearchArtist = txtArtist.Text;
				sSearchAlbum = txtAlbum.Text;
				// bSearchNone is true only when all six boxes are empty, which lets DoSearch skip
				// every row test.
				if (string.IsNullOrEmpty(sSearchAny) && string.IsNullOrEmpty(sSearchFilePath) && string.IsNullOrEmpty(sSearchFileName) && string.IsNullOrEmpty(sSearchTitle) && string.IsNullOrEmpty(sSearchArtist) && string.IsNullOrEmpty(sSearchAlbum))
				{
					bSearchNone = true;
				}
				else
				{
					bSearchNone = false;
				}
				if (bgwData.IsBusy)
				{
					bRequestPending = true;
					bgwData.CancelAsync();
				}
				else
				{
					bWorkerBusy = true;
					sbBusy.Image = ImageListBusy.Images[1];
					// The layout version and row count are recorded so RunWorkerCompleted can tell
					// if the grid changed under the worker.
					iSearchStartVersion = iGridLayoutVersion;
					iSearchStartRows = iGridLibrary.Rows.Count;
					bgwData.RunWorkerAsync();
				}
			}
		}

		private void bgwData_DoWork(object sender, DoWorkEventArgs e)
		{
			DoSearch(e);
		}

		/// <summary>
		/// Runs on the worker thread and fills bShown without touching row visibility. With no
		/// search text and no filter rules every entry becomes true and iVisibleRows is set to
		/// iTrackCount.
		/// </summary>
		private void DoSearch(DoWorkEventArgs e)
		{
			if (bSearchNone & modFilters.bFilterNone)
			{
				checked
				{
					int lastRow = iTotalRows - 1;
					for (int i = 0; i <= lastRow; i++)
					{
						bShown[i] = true;
					}
					iVisibleRows = iTrackCount;
				}
				return;
			}
			checked
			{
				// Rows are tested from last to first; cancellation is checked before each row, and
				// a cancelled run leaves bShown partly updated, which RunWorkerCompleted then does
				// not apply.
				for (int rowIndex = iTotalRows - 1; rowIndex >= 0; rowIndex--)
				{
					if (bgwData.CancellationPending)
					{
						e.Cancel = true;
						break;
					}
					bShown[rowIndex] = RowVisibleTest(iGridLibrary.Rows[rowIndex]);
					// The filter rules run only on rows that already passed the search boxes, so
					// both must pass for a row to be shown.
					if (bShown[rowIndex] && !modFilters.bFilterNone)
					{
						bShown[rowIndex] = RowFilterTest(iGridLibrary.Rows[rowIndex]);
					}
				}
			}
		}

		/// <summary>
		/// Group header rows always pass. For track rows every filter rule must match its column's
		/// text, so the rules are joined by AND and the first miss returns false; with zero rules
		/// the result is true.
		/// </summary>
		private bool RowFilterTest(iGRow row)
		{
			if (row.Type != iGRowType.Normal)
			{
				return true;
			}
			bool matched = true;
			checked
			{
				int lastRule = modFilters.iFilterCount - 1;
				for (int i = 0; i <= lastRule; i++)
				{
					FilterRule rule = modFilters.FilterRules.GetItem(i);
					string cellText = row.Cells[rule.DataCol].Text;
					matched = rule.IsMatch(cellText);
					if (!matched)
					{
						return matched;
					}
				}
				return matched;
			}
		}

		/// <summary>
		/// Group header rows always pass. Each active box requires its column to contain the box
		/// text, ignoring case under the current culture; the Anywhere box passes when any of the
		/// five columns contains it. For example, Artist "beat" with Anywhere "live" matches a row
		/// with artist "The Beatles" and album "Live at the BBC".
		/// </summary>
		private bool RowVisibleTest(iGRow row)
		{
			if (row.Type != iGRowType.Normal)
			{
				return true;
			}
			bool result = true;
			string filePath = row.Cells["FilePath"].Text;
			string fileName = row.Cells["FileName"].Text;
			string title = row.Cells["tag_Title"].Text;
			string artist = row.Cells["tag_Artist"].Text;
			string album = row.Cells["tag_Album"].Text;
			if (bSearchFileName && fileName.IndexOf(sSearchFileName, StringComparison.CurrentCultureIgnoreCase) == -1)
			{
				result = false;
			}
			if (result && bSearchFilePath && filePath.IndexOf(sSearchFilePath, StringComparison.CurrentCultureIgnoreCase) == -1)
			{
				result = false;
			}
			if (result && bSearchTitle && title.IndexOf(sSearchTitle, StringComparison.CurrentCultureIgnoreCase) == -1)
			{
				result = false;
			}
			if (result && bSearchArtist && artist.IndexOf(sSearchArtist, StringComparison.CurrentCultureIgnoreCase) == -1)
			{
				result = false;
			}
			if (result && bSearchAlbum && album.IndexOf(sSearchAlbum, StringComparison.CurrentCultureIgnoreCase) == -1)
			{
				result = false;
			}
			if (result && bSearchAny)
			{
				result = ((filePath.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1 | fileName.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1 | title.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1 | artist.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1 | album.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1) ? true : false);
			}
			return result;
		}

		/// <summary>
		/// Like RowVisibleTest, but the file name box text is used as a case-insensitive regular
		/// expression, and only the file name and Anywhere tests are made.
		/// </summary>
		private bool RowFilterTestRegEx(iGRow row)
		{
			if (row.Type != iGRowType.Normal)
			{
				return true;
			}
			bool result = true;
			string filePath = row.Cells["FilePath"].Text;
			string fileName = row.Cells["FileName"].Text;
			string title = row.Cells["tag_Title"].Text;
			string artist = row.Cells["tag_Artist"].Text;
			string album = row.Cells["tag_Album"].Text;
			// The Regex is built from the file name text on every call, so text that is not a
			// valid pattern makes the constructor throw for any Normal row.
			System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex(sSearchFileName, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
			if (bSearchFileName && !regex.IsMatch(fileName))
			{
				result = false;
			}
			if (result && bSearchAny)
			{
				result = ((filePath.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1 | fileName.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1 | title.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1 | artist.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1 | album.IndexOf(sSearchAny, StringComparison.CurrentCultureIgnoreCase) > -1) ? true : false);
			}
			return result;
		}

		/// <summary>
		/// Applies bShown to the grid rows and recounts iVisibleRows; an empty grid is left
		/// untouched.
		/// </summary>
		private void DoShowVisibleRows()
		{
			checked
			{
				if (iGridLibrary.Rows.Count >= 1)
				{
					iGridLibrary.BeginUpdate();
					iVisibleRows = 0;
					if (bUseGrouping)
					{
						// Group levels are taken from the last grid row, which must be a track row
						// one level below the deepest group; lastLevel is then the deepest group
						// header level.
						int lastLevel = iGridLibrary.Rows[iGridLibrary.Rows.Count - 1].Level - 1;
						int[] groupCounts = new int[lastLevel + 1];
						int dataCount = 0;
						int lastRow = iGridLibrary.Rows.Count - 1;
						// Walking upward, the track rows under a header are met before the header
						// itself, so dataCount holds the visible tracks since the previous header.
						for (int i = lastRow; i >= 0; i += -1)
						{
							iGRow iGRow = iGridLibrary.Rows[i];
							switch (iGRow.Type)
							{
							case iGRowType.Normal:
								if (bShown[i])
								{
									iGRow.Visible = true;
									dataCount++;
									iVisibleRows++;
									break;
								}
								iGRow.Visible = false;
								break;
							case iGRowType.AutoGroupRow:
							{
								// Only a deepest-level header adds the pending tracks, and it adds
								// them to the counts of every level, so each ancestor header
								// collects the totals of all its children. For example, with one
								// outer group over two inner groups of 1 and 2 visible tracks, the
								// inner headers show (1) and (2) and the outer header shows (3).
								if (iGRow.Level == lastLevel)
								{
									for (int j = 0; j <= lastLevel; j++)
									{
										groupCounts[j] += dataCount;
									}
								}
								// A group with no visible data rows beneath it is hidden. Headers
								// with a nonzero count are made visible again.
								if (groupCounts[iGRow.Level] < 1)
								{
									iGRow.Visible = false;
								}
								else
								{
									iGRow.Visible = true;
								}
								// The header text becomes its Tag followed by the visible count,
								// e.g. "Rock  (3) ", and that level's count is then reset for the
								// next group above.
								iGRow.RowTextCell.Value = Conversions.ToString(iGRow.Tag) + "  (" + groupCounts[iGRow.Level].ToString() + ") ";
								groupCounts[iGRow.Level] = 0;
								dataCount = 0;
								break;
							}
							}
						}
					}
					else
					{
						// Without grouping, each row's visibility is copied from bShown and only
						// visible Normal rows are counted.
						int lastRow = iTotalRows - 1;
						for (int k = lastRow; k >= 0; k += -1)
						{
							iGRow iGRow2 = iGridLibrary.Rows[k];
							iGRow2.Visible = bShown[k];
							if (iGRow2.Visible && iGRow2.Type == iGRowType.Normal)
							{
								iVisibleRows++;
							}
						}
					}
					iGridLibrary.EndUpdate();
				}
			}
		}

		/// <summary>
		/// Escape clears the box, which through its TextChanged handler starts a new search; Page
		/// Up, Page Down, Up and Down move the grid selection, so results can be browsed while
		/// typing.
		/// </summary>
		private void txtSearchBox_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Escape)
			{
				((TextBox)sender).Text = "";
				e.Handled = true;
			}
			if (e.KeyCode == Keys.Prior)
			{
				e.Handled = true;
				iGridLibrary.PerformAction(iGActions.GoPrevPage);
			}
			if (e.KeyCode == Keys.Next)
			{
				e.Handled = true;
				iGridLibrary.PerformAction(iGActions.GoNextPage);
			}
			if (e.KeyCode == Keys.Up)
			{
				e.Handled = true;
				iGridLibrary.PerformAction(iGActions.GoPrevRow);
			}
			if (e.KeyCode == Keys.Down)
			{
				e.Handled = true;
				iGridLibrary.PerformAction(iGActions.GoNextRow);
			}
		}

		/// <summary>
		/// Each box's TextChanged handler sets its flag from whether the box is empty, then asks
		/// for a search; the flags are set even while bBlockSearch holds the search back.
		/// </summary>
		private void txtAnywhere_TextChanged(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(txtAnywhere.Text))
			{
				bSearchAny = false;
			}
			else
			{
				bSearchAny = true;
			}
			DoSearchRequest();
		}

		private void txtFileName_TextChanged(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(txtFileName.Text))
			{
				bSearchFileName = false;
			}
			else
			{
				bSearchFileName = true;
			}
			DoSearchRequest();
		}

		private void txtTitle_TextChanged(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(txtTitle.Text))
			{
				bSearchTitle = false;
			}
			else
			{
				bSearchTitle = true;
			}
			DoSearchRequest();
		}

		private void txtArtist_TextChanged(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(txtArtist.Text))
			{
				bSearchArtist = false;
			}
			else
			{
				bSearchArtist = true;
			}
			DoSearchRequest();
		}

		/// <summary>
		/// bBlockSearch stops the six TextChanged events from each starting a search; one request
		/// follows with all boxes cleared.
		/// </summary>
		private void DoSearchReset()
		{
			bBlockSearch = true;
			txtAnywhere.Text = "";
			txtFilePath.Text = "";
			txtFileName.Text = "";
			txtTitle.Text = "";
			txtArtist.Text = "";
			txtAlbum.Text = "";
			bBlockSearch = false;
			DoSearchRequest();
		}

		/// <summary>
		/// Results are applied only if the run was not cancelled, the layout version and row count
		/// match what they were at the start, and no error occurred; a stale run sets
		/// bRequestPending so the timer searches again.
		/// </summary>
		private void bgwData_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			if (!e.Cancelled)
			{
				if (iGridLayoutVersion != iSearchStartVersion || iGridLibrary.Rows.Count != iSearchStartRows)
				{
					bRequestPending = true;
				}
				else if (e.Error != null)
				{
					AppMain.LogException("library search", e.Error);
				}
				else
				{
					DoShowVisibleRows();
					DoSelectFirst();
					RefreshStatus();
				}
			}
			// The busy icon and flag are reset in every case, cancelled runs included.
			sbBusy.Image = ImageListBusy.Images[0];
			bWorkerBusy = false;
		}

		/// <summary>
		/// Picks up searches that could not start while the worker was busy; the flag is cleared
		/// first, so a request that cancels again can set it anew.
		/// </summary>
		private void tmrRequests_Tick(object sender, EventArgs e)
		{
			if (bRequestPending)
			{
				bRequestPending = false;
				DoSearchRequest();
			}
		}

		private void txtAlbum_TextChanged(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(txtAlbum.Text))
			{
				bSearchAlbum = false;
			}
			else
			{
				bSearchAlbum = true;
			}
			DoSearchRequest();
		}

		private void txtFilePath_TextChanged(object sender, EventArgs e)
		{
			if (string.IsNullOrEmpty(txtFilePath.Text))
			{
				bSearchFilePath = false;
			}
			else
			{
				bSearchFilePath = true;
			}
			DoSearchRequest();
		}

		private void mnuFileExit_Click(object sender, EventArgs e)
		{
			DoShutDownRequest();
		}

		/// <summary>
		/// The ExitPrompt value defaults to "1", so the prompt is shown unless it is stored as
		/// false; declining the prompt sends focus back to the grid and keeps the program open.
		/// </summary>
		private void DoShutDownRequest()
		{
			if (Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "ExitPrompt", "1")) && !FluentConfirmDialog.Confirm(this, "Exit AMPS Media Manager", "Quit program?", "AMPS Media Manager will close.", "Quit", "Cancel", modCommon.bRTL, true))
			{
				FocusGrid();
			}
			else
			{
				DoShutDown();
			}
		}

		/// <summary>
		/// Saves settings and releases resources, then ends the process; bShuttingDown makes any
		/// later call do nothing.
		/// </summary>
		public void DoShutDown()
		{
			if (!bShuttingDown)
			{
				bShuttingDown = true;
				Cursor = Cursors.WaitCursor;
				WeltaRel.Properties.Settings.Default.SourcePath = modCommon.sSourcePath;
				// The grid layout and the grouping choice are stored so the next start can restore
				// the same view.
				WeltaRel.Properties.Settings.Default.myLayout = iGridLibrary.LayoutObject.Text;
				WeltaRel.Properties.Settings.Default.ShowColGroups = bUseGrouping;
				try
				{
					// A failed settings save is logged, and shutdown continues.
					WeltaRel.Properties.Settings.Default.Save();
				}
				catch (Exception ex)
				{
					ProjectData.SetProjectError(ex);
					AppMain.LogException("saving user.config at shutdown", ex);
					ProjectData.ClearProjectError();
				}
				if (bAudioReady)
				{
					try
					{
						if (modCommon.fAudio?.ABX != null)
						{
							modCommon.fAudio.ABX.SoundKill();
						}
					}
					catch (Exception ex2)
					{
						ProjectData.SetProjectError(ex2);
						ProjectData.ClearProjectError();
					}
				}
				// The pending snapshot is dropped and the dictionary worker asked to cancel;
				// DoEvents lets queued messages be handled before shutdown goes on.
				pendingDictionarySnapshot = null;
				if (backgroundDictionary.IsBusy)
				{
					backgroundDictionary.CancelAsync();
					Application.DoEvents();
				}
				// The right-to-left choice is stored as "1" or "0".
				if (modCommon.bRTL)
				{
					modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "RTL", "1");
				}
				else
				{
					modReg.fnSaveRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\WeltaRel\\Options", "RTL", "0");
				}
				modCommon.iniLibrary.Commit();
				PooledConnection.ReleaseAll();
				modCommon.CleanUpSafePathCopies();
				try
				{
					if (modCommon.fError != null)
					{
						modCommon.fError.Close();
					}
				}
				catch (Exception ex3)
				{
					ProjectData.SetProjectError(ex3);
					ProjectData.ClearProjectError();
				}
				Cursor = Cursors.Default;
				if (modCommon.bDoReload)
				{
					// Restart is used when a reload was requested; either way Environment.Exit
					// then ends the process at once, stopping any threads still running.
					Application.Restart();
				}
				else
				{
					Application.Exit();
				}
				Environment.Exit(0);
			}
		}
	}
}

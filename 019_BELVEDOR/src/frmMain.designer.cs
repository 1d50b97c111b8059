using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;

namespace BELVEDOR
{
	[DesignerGenerated]
	public partial class frmMain : Form
	{
		private int iCurrentBank;

		private int iCurrentSection;

		private bool bStartupComplete;

		private Bitmap imgPlay;

		private Bitmap imgPlayHot;

		private Bitmap imgStop;

		private Bitmap imgStopHot;

		private Infragistics.Win.Appearance appTrackCold;

		private Infragistics.Win.Appearance appTrackHover;

		private Infragistics.Win.Appearance appTrackWarm;

		private frmEditTrack editPreview;

		private bool bAudioReady;

		public TalsaLio.AbxAudio ABX;

		private DateTime dtNow;

		private string dtShort;

		private Collection LiveSounds;

		private bool bDirtyLibrary;

		private bool[] bTrackWarm = new bool[10];

		private bool[] bTrackHover = new bool[10];

		private DateTime[] dtLoopRestart = new DateTime[1000];

		private DateTime _ABX_PlayTimeRemaining_start_time;

		private DateTime _ABX_PlayTimeRemaining_now_time;

		private TimeSpan _ABX_PlayTimeRemaining_elapsed_time;

		private Collection reg;

		private string sMyShortName = "";

		private string sMyFileName = "";

		private bool bAllowTrackEdit = true;

		private bool bAllowTrackDrag = true;

		private bool bTopWindow = true;

		private IContainer components;

		internal MenuStrip MenuStrip1;

		internal ToolStripMenuItem mnuFile;

		internal ToolStripMenuItem mnuFileExit;

		internal Panel panelBank;

		internal UltraCheckEditor Bank9;

		internal UltraCheckEditor Bank8;

		internal UltraCheckEditor Bank7;

		internal UltraCheckEditor Bank6;

		internal UltraCheckEditor Bank5;

		internal UltraCheckEditor Bank4;

		internal UltraCheckEditor Bank3;

		internal UltraCheckEditor Bank2;

		internal UltraCheckEditor Bank1;

		internal UltraCheckEditor Bank0;

		internal Panel panelSection;

		internal UltraCheckEditor Section9;

		internal UltraCheckEditor Section8;

		internal UltraCheckEditor Section7;

		internal UltraCheckEditor Section6;

		internal UltraCheckEditor Section5;

		internal UltraCheckEditor Section4;

		internal UltraCheckEditor Section3;

		internal UltraCheckEditor Section2;

		internal UltraCheckEditor Section1;

		internal UltraCheckEditor Section0;

		internal Panel pnlTrack0;

		internal Label lblComments0;

		internal Label lblTrack0;

		internal PictureBox pbTrack0;

		internal Panel pnlAMPSlogo;

		internal UltraButton UltraButton1;

		internal Panel pnlTrack1;

		internal Label lblComments1;

		internal Label lblTrack1;

		internal PictureBox pbTrack1;

		internal UltraButton UltraButton3;

		internal Panel pnlTrack2;

		internal Label lblComments2;

		internal Label lblTrack2;

		internal PictureBox pbTrack2;

		internal UltraButton UltraButton5;

		internal Panel pnlTrack3;

		internal Label lblComments3;

		internal Label lblTrack3;

		internal PictureBox pbTrack3;

		internal UltraButton UltraButton7;

		internal Panel pnlTrack7;

		internal Label lblComments7;

		internal Label lblTrack7;

		internal PictureBox pbTrack7;

		internal UltraButton UltraButton9;

		internal Panel pnlTrack6;

		internal Label lblComments6;

		internal Label lblTrack6;

		internal PictureBox pbTrack6;

		internal Panel pnlTrack5;

		internal Label lblComments5;

		internal Label lblTrack5;

		internal PictureBox pbTrack5;

		internal UltraButton UltraButton13;

		internal Panel pnlTrack4;

		internal Label lblComments4;

		internal Label lblTrack4;

		internal PictureBox pbTrack4;

		internal UltraButton UltraButton15;

		internal Panel pnlTrack8;

		internal Label lblComments8;

		internal Label lblTrack8;

		internal PictureBox pbTrack8;

		internal Panel pnlTrack9;

		internal Label lblComments9;

		internal Label lblTrack9;

		internal PictureBox pbTrack9;

		internal Label lblEnds0;

		internal Label lblTime0;

		internal Label lblEnds1;

		internal Label lblTime1;

		internal Label lblEnds2;

		internal Label lblTime2;

		internal Label lblEnds3;

		internal Label lblTime3;

		internal Label lblEnds7;

		internal Label lblTime7;

		internal Label lblEnds6;

		internal Label lblTime6;

		internal Label lblEnds5;

		internal Label lblTime5;

		internal Label lblEnds4;

		internal Label lblTime4;

		internal Label lblEnds8;

		internal Label lblTime8;

		internal Label lblEnds9;

		internal Label lblTime9;

		internal ToolStripMenuItem mnuFileLoadLibrary;

		internal ToolStripSeparator ToolStripSeparator1;

		internal ToolStripMenuItem ToolStripMenuItem1;

		internal ToolStripMenuItem mnuWindowRTL;

		internal ToolStripMenuItem HelpToolStripMenuItem;

		internal ToolStripMenuItem mnuHelpAbout;

		internal Timer tmrClock;

		internal ToolStripMenuItem mnuFileSaveLibrary;

		internal ToolStripSeparator ToolStripSeparator2;

		internal Panel panelFXlogo;

		internal SplitContainer SplitContainer1;

		internal iGrid iGridFX;

		internal iGrid iGridHistory;

		internal ToolStripMenuItem ToolStripMenuItem2;

		internal ToolStripMenuItem ToolStripMenuItem3;

		internal ToolStripMenuItem mnuCustDisplay;

		internal ToolStripSeparator ToolStripSeparator3;

		internal ToolStripMenuItem mnuCustAudio;

		internal ToolStripSeparator ToolStripSeparator4;

		internal ToolStripMenuItem mnuCustAdvanced;

		internal Panel panelDJLogo;

		internal ToolStripMenuItem mnuFileNewLibrary;

		internal ToolStripMenuItem mnuFileSaveAs;

		internal Panel panelButtons;

		internal UltraButton Button9;

		internal UltraButton Button8;

		internal UltraButton Button7;

		internal UltraButton Button6;

		internal UltraButton Button5;

		internal UltraButton Button4;

		internal UltraButton Button3;

		internal UltraButton Button2;

		internal UltraButton Button1;

		internal UltraButton Button0;

		internal Panel panelStops;

		internal UltraButton Stop9;

		internal UltraButton Stop8;

		internal UltraButton Stop7;

		internal UltraButton Stop6;

		internal UltraButton Stop5;

		internal UltraButton Stop4;

		internal UltraButton Stop3;

		internal UltraButton Stop2;

		internal UltraButton Stop1;

		internal UltraButton Stop0;

		internal ToolStripMenuItem mnuEditBank;

		internal ToolStripSeparator ToolStripSeparator5;

		internal ToolStripMenuItem mnuEditTrackEdit;

		internal ToolStripMenuItem mnuEditTrackDrag;

		internal ToolStripMenuItem mnuWindowTop;

		internal ToolStripSeparator ToolStripSeparator6;

		public frmMain()
		{
			this.InitializeComponent();
		}

		private void frmMain_GiveFeedback(object sender, GiveFeedbackEventArgs e)
		{
		}

		private void frmMain_GotFocus(object sender, EventArgs e)
		{
			this.FocusGrid();
		}

		private void PrepareHistoryGrid()
		{
			iGrid grid = this.iGridHistory;
			grid.SuspendLayout();
			grid.Rows.Clear();
			grid.Cols.Clear();
			grid.Header.AllowPress = false;
			grid.Header.Visible = false;
			grid.FocusRect = false;
			grid.Rows.AddRange(2);
			grid.Cols.AddRange(2);
			grid.DefaultRow.Height = grid.GetPreferredRowHeight(true, true);
			grid.Rows.Clear();
			grid.Cols.Clear();
			iGrid history = this.iGridHistory;
			history.RowMode = true;
			history.ReadOnly = true;
			history.FocusRect = false;
			history.GridLines.Mode = iGGridLinesMode.None;
			iGCol colTime = this.iGridHistory.Cols.Add();
			colTime.Key = "Time";
			colTime.Text = "Time";
			colTime.AllowMoving = false;
			colTime.SortType = iGSortType.None;
			colTime.Width = 60;
			colTime.IncludeInSelect = false;
			colTime.Visible = true;
			iGCol colEvent = this.iGridHistory.Cols.Add();
			colEvent.Key = "Event";
			colEvent.Text = "Event";
			colEvent.AllowMoving = false;
			colEvent.SortType = iGSortType.None;
			colEvent.IncludeInSelect = false;
			colEvent.Visible = true;
			this.iGridHistory.Rows.Add();
			this.iGridHistory.Cells[0, "Time"].Value = this.dtShort;
			this.iGridHistory.Cells[0, "Event"].Value = "AMPSfx start";
			iGCol timeCol = this.iGridHistory.Cols["Time"];
			timeCol.AutoWidth();
			timeCol.AllowSizing = false;
			this.iGridHistory.AutoResizeCols = true;
			this.iGridHistory.AutoResizeCols = false;
			this.iGridHistory.ScrollBarSettings.Opacity = 0.2;
			this.iGridHistory.HScrollBar.Visibility = iGScrollBarVisibility.Hide;
			this.iGridHistory.ResumeLayout();
		}

		private void HistoryEvent(string data)
		{
			this.iGridHistory.Rows.Insert(0);
			this.iGridHistory.Cells[0, "Time"].Value = this.dtShort;
			this.iGridHistory.Cells[0, "Event"].Value = data;
			if (this.iGridHistory.Rows.Count > 40)
			{
				this.iGridHistory.Rows.RemoveAt(40);
			}
		}

		private void frmMain_Load(object sender, EventArgs e)
		{
			try
			{
				this.ABX = (TalsaLio.AbxAudio)Interaction.CreateObject("TalsaLio.AbxAudio");
			}
			catch (Exception)
			{
				modCommon.bEngineReady = false;
			}
			if (!modCommon.bEngineReady)
			{
				MessageBox.Show("Missing critical files, reinstall the software to fix", "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly);
				Environment.Exit(0);
			}
			modCommon.iniAmpsFx = new XMLINI("C:\\AMPS\\xml\\SettingsAmpsFx.xml");
			PictureCache.PrepareCacheFolder();
			this.HookEngineEvents();
			this.Text = "AMPSfx";
			this.dtNow = DateTime.Now;
			this.dtShort = Strings.Format(this.dtNow, "Medium Time");
			this.PrepareHistoryGrid();
			modCommon.sBasePath = modCommon.iniAmpsFx.GetSetting("General/RootPath", "C:\\AMPS\\");
			modCommon.sBasePath += "fx\\";
			this.LoadRegistration();
			this.tmrClock.Interval = 1000;
			this.tmrClock.Enabled = true;
			this.StartOCX();
			this.LiveSounds = new Collection();
			bool fellBack = false;
			string rootPath = modCommon.CheckPaths(ref fellBack);
			modCommon.sBasePath = rootPath + "fx\\";
			if (fellBack)
			{
				this.HistoryEvent("Root folder unavailable, using " + rootPath);
			}
			this.ResetGrid();
			modCommon.bRTL = modCommon.iniAmpsFx.GetBoolean("Options/RTL", false);
			this.DrawRTL();
			this.bTopWindow = modCommon.iniAmpsFx.GetBoolean("Options/OnTop", true);
			base.TopMost = this.bTopWindow;
			this.mnuWindowTop.Checked = this.bTopWindow;
			this.DoPrepareFonts();
			this.LoadTracks(this.iCurrentBank, this.iCurrentSection);
			this.LoadDJLogo();
			string setting = modCommon.iniAmpsFx.GetSetting("Options/Library", "");
			if (!string.IsNullOrEmpty(setting))
			{
				if (File.Exists(setting) || modCommon.RecoverTempFile(setting))
				{
					this.DoLoadLibrary(setting);
				}
				else
				{
					Interaction.MsgBox(setting, MsgBoxStyle.SystemModal, "Library not found");
				}
			}
			if (modCommon.iniAmpsFx.GetBoolean("Options/TrackEdit", true))
			{
				this.bAllowTrackEdit = true;
			}
			else
			{
				this.bAllowTrackEdit = false;
			}
			this.mnuEditTrackEdit.Checked = this.bAllowTrackEdit;
			if (modCommon.iniAmpsFx.GetBoolean("Options/TrackDrag", true))
			{
				this.bAllowTrackDrag = true;
			}
			else
			{
				this.bAllowTrackDrag = false;
			}
			this.mnuEditTrackDrag.Checked = this.bAllowTrackDrag;
			this.FocusGrid();
			this.bStartupComplete = true;
		}

		private void LoadDJLogo()
		{
			bool hideLogo = true;
			modCommon.bUseDJLogo = true;
			string setting = modCommon.iniAmpsFx.GetSetting("Display/ScreenLogo", "");
			if (string.IsNullOrEmpty(setting))
			{
				modCommon.bUseDJLogo = false;
			}
			Image backgroundImage = this.panelDJLogo.BackgroundImage;
			this.panelDJLogo.BackgroundImage = null;
			if (modCommon.bUseDJLogo)
			{
				try
				{
					hideLogo = false;
					this.panelDJLogo.BackgroundImage = modCommon.LoadImageCopy(setting, 0);
				}
				catch (Exception)
				{
					hideLogo = true;
				}
			}
			if (backgroundImage != null)
			{
				backgroundImage.Dispose();
			}
			if (hideLogo)
			{
				this.panelDJLogo.Visible = false;
				this.SplitContainer1.Height = 421;
			}
			else
			{
				this.panelDJLogo.Visible = true;
				this.SplitContainer1.Height = 270;
			}
		}

		private void ResetGrid()
		{
			this.PrepareGrid();
			this.LoadSkeleton();
			this.Bank0.Checked = true;
			this.iCurrentBank = 0;
			this.Section0.Checked = true;
			this.iCurrentSection = 0;
			this.SetBank();
			this.SetSection();
		}

		private void mnuFileExit_Click(object sender, EventArgs e)
		{
			this.DoShutDownRequest();
		}

		private void PrepareGrid()
		{
			iGrid grid = this.iGridFX;
			grid.SuspendLayout();
			grid.Rows.Clear();
			grid.Cols.Clear();
			grid.Header.AllowPress = false;
			grid.Header.Visible = false;
			grid.FocusRect = false;
			grid.Rows.AddRange(2);
			grid.Cols.AddRange(2);
			grid.DefaultRow.Height = grid.GetPreferredRowHeight(true, true);
			grid.Rows.Clear();
			grid.Cols.Clear();
			iGrid fx = this.iGridFX;
			fx.RowMode = true;
			fx.ReadOnly = true;
			fx.FocusRect = false;
			fx.GridLines.Mode = iGGridLinesMode.Grid;
			fx.GridLines.Horizontal.Color = Color.DarkGray;
			iGCol colID = this.iGridFX.Cols.Add();
			colID.Key = "ID";
			colID.Text = "ID";
			colID.AllowSizing = false;
			colID.AllowMoving = false;
			colID.SortType = iGSortType.None;
			colID.Width = 35;
			colID.IncludeInSelect = false;
			colID.Visible = false;
			iGCol colSoundNumb = this.iGridFX.Cols.Add();
			colSoundNumb.Key = "SoundNumb";
			colSoundNumb.Text = "SoundNumb";
			colSoundNumb.AllowSizing = false;
			colSoundNumb.AllowMoving = false;
			colSoundNumb.SortType = iGSortType.None;
			colSoundNumb.Width = 35;
			colSoundNumb.IncludeInSelect = false;
			colSoundNumb.Visible = false;
			iGCol colBank = this.iGridFX.Cols.Add();
			colBank.Key = "Bank";
			colBank.Text = "Bank";
			colBank.SortType = iGSortType.None;
			colBank.Width = 20;
			colBank.Visible = false;
			iGCol colSection = this.iGridFX.Cols.Add();
			colSection.Key = "Section";
			colSection.Text = "Section";
			colSection.SortType = iGSortType.None;
			colSection.Width = 20;
			colSection.Visible = false;
			iGCol colName = this.iGridFX.Cols.Add();
			colName.Key = "Name";
			colName.Text = "Name";
			colName.SortType = iGSortType.None;
			colName.Width = 150;
			colName.Visible = true;
			iGCol colComment = this.iGridFX.Cols.Add();
			colComment.Key = "Comment";
			colComment.Text = "Comment";
			colComment.SortType = iGSortType.None;
			colComment.Width = 50;
			colComment.Visible = false;
			iGCol colGraphic = this.iGridFX.Cols.Add();
			colGraphic.Key = "Graphic";
			colGraphic.Text = "Graphic";
			colGraphic.SortType = iGSortType.None;
			colGraphic.Width = 50;
			colGraphic.Visible = false;
			iGCol colStatus = this.iGridFX.Cols.Add();
			colStatus.Key = "Status";
			colStatus.Text = "Status";
			colStatus.SortType = iGSortType.None;
			colStatus.Width = 40;
			colStatus.CellStyle.TextAlign = iGContentAlignment.MiddleRight;
			colStatus.CellStyle.ForeColor = Color.Yellow;
			colStatus.Visible = true;
			iGCol colFullPath = this.iGridFX.Cols.Add();
			colFullPath.Key = "FullPath";
			colFullPath.Text = "FullPath";
			colFullPath.SortType = iGSortType.None;
			colFullPath.Width = 200;
			colFullPath.Visible = false;
			iGCol colLength = this.iGridFX.Cols.Add();
			colLength.Key = "Length";
			colLength.Text = "Length";
			colLength.SortType = iGSortType.None;
			colLength.Width = 50;
			colLength.Visible = false;
			iGCol colVolume = this.iGridFX.Cols.Add();
			colVolume.Key = "Volume";
			colVolume.Text = "Vol";
			colVolume.SortType = iGSortType.None;
			colVolume.Width = 25;
			colVolume.Visible = false;
			iGCol colSpeed = this.iGridFX.Cols.Add();
			colSpeed.Key = "Speed";
			colSpeed.Text = "Speed";
			colSpeed.SortType = iGSortType.None;
			colSpeed.Width = 25;
			colSpeed.Visible = false;
			iGCol colPitch = this.iGridFX.Cols.Add();
			colPitch.Key = "Pitch";
			colPitch.Text = "Pitch";
			colPitch.SortType = iGSortType.None;
			colPitch.Width = 25;
			colPitch.Visible = false;
			iGCol colLoop = this.iGridFX.Cols.Add();
			colLoop.Key = "Loop";
			colLoop.Text = "Loop";
			colLoop.SortType = iGSortType.None;
			colLoop.Width = 50;
			colLoop.Visible = false;
			iGCol colLoopStart = this.iGridFX.Cols.Add();
			colLoopStart.Key = "LoopStart";
			colLoopStart.Text = "LoopStart";
			colLoopStart.SortType = iGSortType.None;
			colLoopStart.Width = 50;
			colLoopStart.Visible = false;
			iGCol colReady = this.iGridFX.Cols.Add();
			colReady.Key = "Ready";
			colReady.Text = "Ready";
			colReady.SortType = iGSortType.None;
			colReady.Width = 20;
			colReady.Visible = false;
			iGCol colVisualLength = this.iGridFX.Cols.Add();
			colVisualLength.Key = "VisualLength";
			colVisualLength.Text = "VisualLength";
			colVisualLength.SortType = iGSortType.None;
			colVisualLength.Width = 20;
			colVisualLength.Visible = false;
			iGCol colDirty = this.iGridFX.Cols.Add();
			colDirty.Key = "Dirty";
			colDirty.Text = "Dirty";
			colDirty.SortType = iGSortType.None;
			colDirty.Width = 20;
			colDirty.Visible = false;
			this.iGridFX.AutoResizeCols = true;
			this.iGridFX.AutoResizeCols = false;
			this.iGridFX.ScrollBarSettings.Opacity = 0.2;
			this.iGridFX.HScrollBar.Visibility = iGScrollBarVisibility.Hide;
		}

		private void LoadSkeleton()
		{
			this.iGridFX.SuspendLayout();
			for (int i = 0; i <= 9; i = checked(i + 1))
			{
				for (int j = 0; j <= 9; j = checked(j + 1))
				{
					for (int k = 0; k <= 9; k = checked(k + 1))
					{
						string value = i.ToString() + j.ToString() + k.ToString();
						iGRow row = this.iGridFX.Rows.Add();
						row.Cells["ID"].Value = value;
						row.Cells["SoundNumb"].Value = 0;
						row.Cells["Name"].Value = value;
						row.Cells["Comment"].Value = "";
						row.Cells["Graphic"].Value = "";
						row.Cells["Bank"].Value = i;
						row.Cells["Bank"].TextAlign = iGContentAlignment.MiddleCenter;
						row.Cells["Section"].Value = j;
						row.Cells["Section"].TextAlign = iGContentAlignment.MiddleCenter;
						row.Cells["Volume"].Value = 100;
						row.Cells["Speed"].Value = 100;
						row.Cells["Pitch"].Value = 1000;
						row.Cells["Loop"].Value = 0;
						row.Cells["Ready"].Value = 0;
						row.Cells["VisualLength"].Value = modCommon.PlayTimeFormat(0L);
						row.Cells["Dirty"].Value = 0;
						row.Visible = false;
					}
				}
			}
			iGrid grid = this.iGridFX;
			grid.Cols["ID"].AutoWidth();
			grid.Cols["Bank"].AutoWidth();
			grid.Cols["Section"].AutoWidth();
			grid.Cols["Loop"].AutoWidth();
			this.iGridFX.ResumeLayout();
		}

		private void FocusGrid()
		{
			this.iGridFX.Focus();
		}

		private void ClickBank(object sender, EventArgs e)
		{
			UltraCheckEditor checkEditor = (UltraCheckEditor)sender;
			this.iCurrentBank = Conversions.ToInteger(checkEditor.Tag);
			this.SetBank();
			this.SetSection();
			this.FocusGrid();
			this.LoadTracks(this.iCurrentBank, this.iCurrentSection);
		}

		private void SetBank()
		{
			foreach (UltraCheckEditor control in this.panelBank.Controls)
			{
				if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(control.Tag, this.iCurrentBank, false)))
				{
					control.Checked = true;
				}
				else
				{
					control.Checked = false;
				}
				control.Text = Conversions.ToString(this.iGridFX.Cells[checked(int.Parse(Conversions.ToString(control.Tag)) * 100), "Bank"].Value);
			}
		}

		private void ClickSection(object sender, EventArgs e)
		{
			UltraCheckEditor checkEditor = (UltraCheckEditor)sender;
			this.iCurrentSection = Conversions.ToInteger(checkEditor.Tag);
			this.SetSection();
			this.FocusGrid();
			this.LoadTracks(this.iCurrentBank, this.iCurrentSection);
		}

		private void SetSection()
		{
			foreach (UltraCheckEditor control in this.panelSection.Controls)
			{
				if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(control.Tag, this.iCurrentSection, false)))
				{
					control.Checked = true;
				}
				else
				{
					control.Checked = false;
				}
				control.Text = Conversions.ToString(this.iGridFX.Cells[checked(this.iCurrentBank * 100 + int.Parse(Conversions.ToString(control.Tag)) * 10), "Section"].Value);
			}
		}
	}
}

using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinDock;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4;

public partial class frmMain : Form
{
	private void PanelsLock()
	{
		if (bFLDNQ)
		{
			return;
		}
		DebugLog.Print("PanelsLock(), mode=" + iPanelMode);
		int panelManageMode;
		if (bProDrag)
		{
			panelManageMode = 1;
		}
		else
		{
			panelManageMode = 2;
		}
		mnuWinProDrag.Checked = bProDrag;
		mnuWinProResize.Checked = bProResize;
		if (mnuWinStdResize != null)
		{
			mnuWinStdResize.Checked = bProResize;
		}
		DebugLog.Print("panel max size locked");
		try
		{
			UltraDockManager dockManager = DockManager;
			Size size;
			int player1Height = checked(player1.Bottom + (int)Math.Round(6.0 * Publics.scaleFactor));
			dockManager.ControlPanes[pnlPlayer].MinimumSize = new Size(1, player1Height);
			int player2Height = checked(player2.Bottom + (int)Math.Round(6.0 * Publics.scaleFactor));
			dockManager.ControlPanes[pnlPlayer2].MinimumSize = new Size(1, player2Height);
			if (!bProResize)
			{
				dockManager.ControlPanes[pnlPlayer].MaximumSize = new Size(0, player1Height);
				dockManager.ControlPanes[pnlPlayer2].MaximumSize = new Size(0, player2Height);
			}
			else
			{
				dockManager.ControlPanes[pnlPlayer].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlPlayer2].MaximumSize = new Size(0, 0);
			}
			if (dockManager.ControlPanes[pnlPlayList1] != null)
			{
				dockManager.ControlPanes[pnlPlayList1].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlPlayList1].MinimumSize = new Size(1, 1);
				dockManager.ControlPanes[pnlPlayList1].Settings.AllowResize = DefaultableBoolean.True;
			}
			if (dockManager.ControlPanes[pnlPlayList2] != null)
			{
				dockManager.ControlPanes[pnlPlayList2].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlPlayList2].MinimumSize = new Size(1, 1);
				dockManager.ControlPanes[pnlPlayList2].Settings.AllowResize = DefaultableBoolean.True;
			}
			dockManager.ControlPanes[pnlPlayer].Settings.AllowResize = DefaultableBoolean.True;
			dockManager.ControlPanes[pnlPlayer2].Settings.AllowResize = DefaultableBoolean.True;
			int searchMinWidth = checked((int)Math.Round(Math.Round(225.0 * _activeZoomSf, MidpointRounding.AwayFromZero)));
			int showMinWidth = checked((int)Math.Round(Math.Round(200.0 * _activeZoomSf, MidpointRounding.AwayFromZero)));
			int searchHeight = checked(Math.Max(pnlSearchText.Bottom, ugSearchOptions.Bottom) + (int)Math.Round(8.0 * Math.Min(Publics.scaleFactor, 1.25)));
			if (StringType.StrCmp(sPanelLayout, "", false) == 0)
			{
				dockManager.ControlPanes[pnlSearch].MinimumSize = new Size(searchMinWidth, searchHeight);
				size = dockManager.ControlPanes[pnlSearch].Size;
				int searchWidth = Math.Max(size.Width, searchMinWidth);
				dockManager.ControlPanes[pnlSearch].Size = new Size(searchWidth, searchHeight);
			}
			else
			{
				DockablePaneBase searchPane = dockManager.ControlPanes[pnlSearch];
				size = dockManager.ControlPanes[pnlSearch].MinimumSize;
				searchPane.MinimumSize = new Size(size.Width, searchHeight);
				DockablePaneBase searchPane2 = dockManager.ControlPanes[pnlSearch];
				size = dockManager.ControlPanes[pnlSearch].Size;
				searchPane2.Size = new Size(size.Width, searchHeight);
			}
			if (StringType.StrCmp(sPanelLayout, "", false) == 0)
			{
				dockManager.ControlPanes[pnlShow].MinimumSize = new Size(showMinWidth, searchHeight);
				size = dockManager.ControlPanes[pnlShow].Size;
				int showWidth = Math.Max(size.Width, showMinWidth);
				dockManager.ControlPanes[pnlShow].Size = new Size(showWidth, searchHeight);
			}
			else
			{
				DockablePaneBase showPane = dockManager.ControlPanes[pnlShow];
				size = dockManager.ControlPanes[pnlShow].MinimumSize;
				showPane.MinimumSize = new Size(size.Width, searchHeight);
				DockablePaneBase showPane2 = dockManager.ControlPanes[pnlShow];
				size = dockManager.ControlPanes[pnlShow].Size;
				showPane2.Size = new Size(size.Width, searchHeight);
			}
			if (dockManager.ControlPanes[pnlSearch].DockAreaPane != null)
			{
				size = dockManager.ControlPanes[pnlSearch].DockAreaPane.Size;
				int searchAreaWidth = Math.Max(size.Width, 100);
				dockManager.ControlPanes[pnlSearch].DockAreaPane.MinimumSize = new Size(0, searchHeight);
				dockManager.ControlPanes[pnlSearch].DockAreaPane.Size = new Size(searchAreaWidth, searchHeight);
			}
			int clockHeight = checked((int)Math.Round(25.0 * Publics.scaleFactor) + 30);
			int logoHeight = checked((int)Math.Round(45.0 * Publics.scaleFactor));
			int faderHeight = checked((int)Math.Round(80.0 * Publics.scaleFactor));
			int fadePresetsHeight = checked((int)Math.Round(80.0 * Publics.scaleFactor));
			dockManager.ControlPanes[pnlLogo].MinimumSize = new Size(0, logoHeight);
			dockManager.ControlPanes[pnlFader].MinimumSize = new Size(0, faderHeight);
			dockManager.ControlPanes[pnlFadePre].MinimumSize = new Size(0, fadePresetsHeight);
			dockManager.ControlPanes[pnlClock].MinimumSize = new Size(0, clockHeight);
			size = dockManager.ControlPanes[pnlClock].Size;
			int clockWidth = Math.Max(size.Width, 10);
			dockManager.ControlPanes[pnlClock].Size = new Size(clockWidth, clockHeight);
			int calendarWidth = checked((int)Math.Round(175.0 * Publics.scaleFactor));
			dockManager.ControlPanes[pnlCalendar].MinimumSize = new Size(calendarWidth, _calendarScaledHeight);
			dockManager.ControlPanes[pnlCalendar].Size = new Size(calendarWidth, _calendarScaledHeight);
			if (!bProResize)
			{
				dockManager.ControlPanes[pnlSearch].MaximumSize = new Size(0, searchHeight);
				dockManager.ControlPanes[pnlShow].MaximumSize = new Size(0, searchHeight);
				dockManager.ControlPanes[pnlLogo].MaximumSize = new Size(0, logoHeight);
				dockManager.ControlPanes[pnlFader].MaximumSize = new Size(0, faderHeight);
				dockManager.ControlPanes[pnlFadePre].MaximumSize = new Size(0, fadePresetsHeight);
				dockManager.ControlPanes[pnlClock].MaximumSize = new Size(0, clockHeight);
			}
			else
			{
				dockManager.ControlPanes[pnlSearch].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlShow].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlLogo].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlFader].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlFadePre].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlClock].MaximumSize = new Size(0, 0);
				dockManager.ControlPanes[pnlCalendar].MaximumSize = new Size(0, 0);
			}
			_ = dockManager.ControlPanes[pnlCalendar].DockAreaPane;
			int dataWidth = checked((int)Math.Round(350.0 * Publics.scaleFactor));
			dockManager.ControlPanes[pnlData].MinimumSize = new Size(dataWidth, 0);
			if (dockManager.ControlPanes[pnlData].DockAreaPane != null)
			{
				size = dockManager.ControlPanes[pnlData].DockAreaPane.Size;
				int dataAreaHeight = Math.Max(size.Height, 100);
				dockManager.ControlPanes[pnlData].DockAreaPane.Size = new Size(dataWidth, dataAreaHeight);
			}
		}
		catch (Exception ex)
		{
			MessageBox.Show("PanelsLock Exception: " + ex.Message, AppInfo.Title, MessageBoxButtons.OK, MessageBoxIcon.Hand);
		}
		UltraDockManager manager = DockManager;
		DoSetCaptionBar(manager.ControlPanes[pnlPlayer], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlPlayList1], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlData], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlSearch], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlShow], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlCategories], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlLibraryData], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlClock], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlLogo], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlCalendar], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlRequests], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlFader], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlFadePre], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlSpacer0], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlPlayer2], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlPlayList2], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlDJLogo], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlHistory0], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlNotepad], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlLiveNotes], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlLiveLyrics], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlSpacer1], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlSpacer2], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlSpacer3], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlSpacer4], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlAudioBoxLive], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlMiniFx], panelManageMode);
		DoSetCaptionBar(manager.ControlPanes[pnlGroupInfo], panelManageMode);
		ReapplyComponentScaling();
	}

	private void DoSetCaptionBar(DockableControlPane target, int state)
	{
		if (target.DockedState == DockedState.Floating)
		{
			target.Settings.ShowCaption = DefaultableBoolean.True;
		}
		else
		{
			target.Settings.ShowCaption = (DefaultableBoolean)state;
		}
	}

	private void PanelsLoad()
	{
		DebugLog.Print("PanelsLoad(), mode=" + iPanelMode);
		if (iPanelMode > -1)
		{
			if (iPanelMode > -1 && memoryStreamPro == null)
			{
				DebugLog.Print("PanelsLoad.Binary()");
				LoadPanelsBinary();
				return;
			}
			DebugLog.Print("PanelsLoad.Memory()");
			memoryStreamPro.Position = 0L;
			DockManager.LoadFromBinary(memoryStreamPro);
		}
	}
}

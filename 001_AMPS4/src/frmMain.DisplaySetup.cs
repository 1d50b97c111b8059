/*
 * Sets up the main form's display: it shrinks the search area on high-DPI screens, keeps the
 * sub-tab combo font in step with the DPI, paints the search panel frame, points the form's
 * slider, button, label and fader fields at the controls exposed by the two player panels and the
 * fader panels, and manages the right-click menu for the six fader presets. It also selects the
 * first library row, grows the edit-field box until its grid needs no scroll bar, colours the
 * group box headers and canvas, and switches between Library Tools and Control Panel mode.
 * ScaleSearchPanel records the baseline font size and DPI that cmbSubTab_FontChanged later reads.
 * PrepareContextMenus attaches its menu to whatever picFade1 to picFade6 hold when it runs, so it
 * reaches the fader panel's pictures only if RedirectFaderControls ran first.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using MiniFxMediaObject;
using SharpLibrary.WinControls;
using Switch;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	public partial class frmMain : Form
	{

		// Scale the search area so visual hierarchy stays consistent across DPI levels
		private void ScaleSearchPanel(double sf)
		{
			// Runs once per form. The flag is set before any work, so a second call cannot shrink
			// fonts and sizes that have already been shrunk.
			if (_bSearchPanelScaled) return;
			_bSearchPanelScaled = true;

			{
				// The factor stays 1.0 when sf is 1.25 or less, and the whole block is skipped.
				// For sf = 1.5 the factor is 1.25 / 1.5 = 0.833, which is passed to ScaledFont and
				// multiplied into every size below.
				double scaleFactor = 1.0;
				// Scale large screens down slightly
				if (sf is > 1.25)
				{
					scaleFactor = 1.25 / sf;
					pnlSearchText.Font = this.ScaledFont(pnlSearchText.Font, scaleFactor);
					ugSearchOptions.Font = this.ScaledFont(ugSearchOptions.Font, scaleFactor);
					this.cmbSubTab.Font = this.ScaledFont(this.cmbSubTab.Font, scaleFactor);
					// Saves the sub-tab font size and the DPI it was set at as a baseline. Both
					// are set only in this branch. cmbSubTab_FontChanged does nothing while the
					// saved size is 0 or less.
					this._subTabFontSize = this.cmbSubTab.Font.Size;
					this._subTabFontDpi = DeviceDpi;
					txtSearch.Font = this.ScaledFont(txtSearch.Font, scaleFactor);
					// MinimumSize is scaled before Height. Otherwise the old minimum would clamp
					// the new, smaller height back up.
					pnlSearchText.MinimumSize = new Size((int)Math.Round(pnlSearchText.MinimumSize.Width * scaleFactor), (int)Math.Round(pnlSearchText.MinimumSize.Height * scaleFactor));
					ugSearchOptions.MinimumSize = new Size((int)Math.Round(ugSearchOptions.MinimumSize.Width * scaleFactor), (int)Math.Round(ugSearchOptions.MinimumSize.Height * scaleFactor));
					pnlSearchText.Height = (int)Math.Round(pnlSearchText.Height * scaleFactor);
					ugSearchOptions.Height = (int)Math.Round(ugSearchOptions.Height * scaleFactor);
					// Each child's left, width, top and height are rounded on their own.
					// Neighbouring edges can therefore end up a pixel apart.
					foreach (Control ctl in pnlSearchText.Controls)
					{
						ctl.Left = (int)Math.Round(ctl.Left * scaleFactor);
						ctl.Width = (int)Math.Round(ctl.Width * scaleFactor);
						ctl.Top = (int)Math.Round(ctl.Top * scaleFactor);
						ctl.Height = (int)Math.Round(ctl.Height * scaleFactor);
					}

					foreach (Control ctl in ugSearchOptions.Controls)
					{
						ctl.Left = (int)Math.Round(ctl.Left * scaleFactor);
						ctl.Width = (int)Math.Round(ctl.Width * scaleFactor);
						ctl.Top = (int)Math.Round(ctl.Top * scaleFactor);
						ctl.Height = (int)Math.Round(ctl.Height * scaleFactor);
					}
					// Any of the three panels may be null and is skipped. Only Absolute columns
					// are scaled, because Percent and AutoSize columns already follow the panel's
					// size.
					foreach (var tlp in new TableLayoutPanel[] { pnlSearchA2, pnlSearchB2, pnlSearchC2 })
					{
						if (tlp is not null)
						{
							foreach (ColumnStyle cs in tlp.ColumnStyles)
							{
								if (cs.SizeType == SizeType.Absolute)
									cs.Width = (float)(cs.Width * scaleFactor);
							}

							// Scale pnlSearchC2 position and size down when screen scale applied
							if (tlp == pnlSearchC2)
							{
								// Only pnlSearchC2 also has its own bounds and its direct children
								// scaled. The other two panels change only their absolute column
								// widths.
								tlp.Width = (int)Math.Round(tlp.Width * scaleFactor);
								tlp.Height = (int)Math.Round(tlp.Height * scaleFactor);
								tlp.Left = (int)Math.Round(tlp.Left * scaleFactor);
								tlp.Top = (int)Math.Round(tlp.Top * scaleFactor);
								foreach (Control ctl in tlp.Controls)
								{
									ctl.Left = (int)Math.Round(ctl.Left * scaleFactor);
									ctl.Width = (int)Math.Round(ctl.Width * scaleFactor);
									ctl.Top = (int)Math.Round(ctl.Top * scaleFactor);
									ctl.Height = (int)Math.Round(ctl.Height * scaleFactor);
								}
							}
						}
					}
				}
			}
			// Runs on every first call, even when the DPI block was skipped. It measures against a
			// 24-pixel search box. For a height of 30, scale = 1.25, which gives search 34
			// (33.75), refresh 30, column 38 (37.5 rounds to even) and icon 20.
			double scale = this.txtSearch.Height / 24d;
			int searchWidth = int.Parse(Math.Round(27d * scale).ToString());
			int refreshWidth = int.Parse(Math.Round(24d * scale).ToString());
			int columnWidth = int.Parse(Math.Round(30d * scale).ToString());
			int iconSize = int.Parse(Math.Round(16d * scale).ToString());
			this.btSearchRefresh.Size = new Size(refreshWidth, this.txtSearch.Height);
			this.btSearchRefresh.ImageSize = new Size(iconSize, iconSize);
			this.btSearchRefresh.Margin = this.txtSearch.Margin;
			this.btSearch.Size = new Size(searchWidth, this.txtSearch.Height);
			this.btSearch.ImageSize = new Size(iconSize, iconSize);
			this.btSearch.Margin = this.txtSearch.Margin;
			// Sets the first column only if pnlSearchA2 has at least one column style.
			if (this.pnlSearchA2.ColumnStyles.Count > 0)
				this.pnlSearchA2.ColumnStyles[0].Width = columnWidth;
		}

		// Restore the sub-tab font size when it drifts from the current DPI
		private void cmbSubTab_FontChanged(object sender, EventArgs e)
		{
			// Returns when no baseline exists, when a check is already queued, or when there is no
			// window handle, since BeginInvoke needs a handle.
			if (this._subTabFontSize <= 0f || this._subTabFontCheckPending || !this.IsHandleCreated)
			{
				return;
			}
			// The pending flag merges a burst of FontChanged events into one deferred check.
			this._subTabFontCheckPending = true;
			// BeginInvoke runs the check after the current font change has finished, not inside
			// it.
			this.BeginInvoke(new Action(() =>
			{
				this._subTabFontCheckPending = false;
				// The baseline is scaled to the current DPI. For example, 9 pt saved at 96 DPI
				// with DeviceDpi now 144 gives 9 × 144 / 96 = 13.5 pt.
				float targetSize = this._subTabFontSize * this.DeviceDpi / this._subTabFontDpi;
				Font font = this.cmbSubTab.Font;
				// Setting the font fires FontChanged again. The second pass finds the size within
				// 0.1 pt, so the cycle stops.
				if (Math.Abs(font.Size - targetSize) > 0.1f)
				{
					this.cmbSubTab.Font = new Font(font.FontFamily, targetSize, font.Style, font.Unit, font.GdiCharSet, font.GdiVerticalFont);
				}
			}));
		}
		// Draw a rounded translucent frame around the search panel
		private void pnlSearch_Paint(object sender, PaintEventArgs e)
		{
			// The cast assumes the handler is attached only to Panel controls.
			var pnl = (Panel)sender;
			e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			int radius = 3;
			// Width and height are reduced by 2 so the 1-pixel border on the right and bottom
			// stays inside the client area.
			var rect = new Rectangle(0, 0, pnl.Width - 2, pnl.Height - 2);
			using (var path = new System.Drawing.Drawing2D.GraphicsPath())
			{
				// Four 6×6 corner arcs (radius 3) are joined clockwise from the top-left, and
				// CloseFigure draws the left edge.
				path.AddArc(rect.X, rect.Y, radius * 2, radius * 2, 180, 90);
				path.AddArc(rect.Right - radius * 2, rect.Y, radius * 2, radius * 2, 270, 90);
				path.AddArc(rect.Right - radius * 2, rect.Bottom - radius * 2, radius * 2, radius * 2, 0, 90);
				path.AddArc(rect.X, rect.Bottom - radius * 2, radius * 2, radius * 2, 90, 90);
				path.CloseFigure();
				// A black fill at alpha 30 slightly darkens what is behind the panel, and the
				// border is white at alpha 160.
				using (var fillBrush = new SolidBrush(Color.FromArgb(30, 0, 0, 0)))
					e.Graphics.FillPath(fillBrush, path);
				using (var borderPen = new Pen(Color.FromArgb(160, 255, 255, 255), 1))
					e.Graphics.DrawPath(borderPen, path);
			}
		}

		// Wire up AMPS4 player control objects
		private void RedirectPlayerControls()
		{
			// Capture initial skin bitmaps before SharpLib rebinds
			var bmpVol = slVolSlider.SliderBackground;
			// The background bitmaps are read before the fields are reassigned. After reassignment
			// the fields refer to the players' sliders, and the original bitmaps could no longer
			// be reached.
			var bmpSpeed = slSpeedSlider.SliderBackground;
			var bmpPitch = slPitchSlider.SliderBackground;
			var bmpBend = slPitchBend.SliderBackground;
			var bmpVol2 = slVolSlider2.SliderBackground;
			var bmpSpeed2 = slSpeedSlider2.SliderBackground;
			var bmpPitch2 = slPitchSlider2.SliderBackground;
			var bmpBend2 = slPitchBend2.SliderBackground;

			// Player control redirects
			slVolSlider = this.player1.SlVolume;
			slSpeedSlider = this.player1.SlSpeed;
			slPitchSlider = this.player1.SlPitch;
			slPitchBend = this.player1.SlPitchBend;
			btnModeAuto = this.player1.BtnModeAuto;
			btnModePlay = this.player1.BtnModePlay;
			btnModeLoop = this.player1.BtnModeLoop;
			// These three calls run after the sliders and mode buttons point at player1 but before
			// any label field is redirected.
			WireVoiceIntros();
			WireInfoTipEvents();
			BuildRequestTabs();
			lblVolumeStatus = this.player1.LblVolumeStatus;
			lblSpeedStatus = this.player1.LblSpeedStatus;
			lblPitchStatus = this.player1.LblPitchStatus;
			lblPitchBStatus = this.player1.LblPitchBStatus;
			lblPitchTStatus = this.player1.LblPitchTStatus;
			lblVolPlus = this.player1.LblVolPlus;
			lblVolMinus = this.player1.LblVolMinus;
			lblVolZero = this.player1.LblVolZero;
			lblSpeedPlus = this.player1.LblSpeedPlus;
			lblSpeedMinus = this.player1.LblSpeedMinus;
			lblSpeedZero = this.player1.LblSpeedZero;
			lblPitchPlus = this.player1.LblPitchPlus;
			lblPitchMinus = this.player1.LblPitchMinus;
			lblPitchZero = this.player1.LblPitchZero;
			lblPitchBPlus = this.player1.LblPitchBPlus;
			lblPitchBMinus = this.player1.LblPitchBMinus;
			lblPitchBendZero = this.player1.LblPitchBendZero;
			// The second deck gets the same set of redirects from player2, into the fields ending
			// in 2.
			slVolSlider2 = this.player2.SlVolume;
			slSpeedSlider2 = this.player2.SlSpeed;
			slPitchSlider2 = this.player2.SlPitch;
			slPitchBend2 = this.player2.SlPitchBend;
			btnModeAuto2 = this.player2.BtnModeAuto;
			btnModePlay2 = this.player2.BtnModePlay;
			btnModeLoop2 = this.player2.BtnModeLoop;
			lblVolumeStatus2 = this.player2.LblVolumeStatus;
			lblSpeedStatus2 = this.player2.LblSpeedStatus;
			lblPitchStatus2 = this.player2.LblPitchStatus;
			lblPitchBStatus2 = this.player2.LblPitchBStatus;
			lblPitchTStatus2 = this.player2.LblPitchTStatus;
			lblVolPlus2 = this.player2.LblVolPlus;
			lblVolMinus2 = this.player2.LblVolMinus;
			lblVolZero2 = this.player2.LblVolZero;
			lblSpeedPlus2 = this.player2.LblSpeedPlus;
			lblSpeedMinus2 = this.player2.LblSpeedMinus;
			lblSpeedZero2 = this.player2.LblSpeedZero;
			lblPitchPlus2 = this.player2.LblPitchPlus;
			lblPitchMinus2 = this.player2.LblPitchMinus;
			lblPitchZero2 = this.player2.LblPitchZero;
			lblPitchBPlus2 = this.player2.LblPitchBPlus;
			lblPitchBMinus2 = this.player2.LblPitchBMinus;
			lblPitchBendZero2 = this.player2.LblPitchBendZero;

			// Restore skin bitmaps after SharpLib rebinds
			if (bmpVol is not null) slVolSlider.SliderBackground = bmpVol;
			// A bitmap is copied onto the new slider only if one was captured. A null leaves the
			// player slider's own background in place.
			if (bmpSpeed is not null) slSpeedSlider.SliderBackground = bmpSpeed;
			if (bmpPitch is not null) slPitchSlider.SliderBackground = bmpPitch;
			if (bmpBend is not null) slPitchBend.SliderBackground = bmpBend;
			if (bmpVol2 is not null) slVolSlider2.SliderBackground = bmpVol2;
			if (bmpSpeed2 is not null) slSpeedSlider2.SliderBackground = bmpSpeed2;
			if (bmpPitch2 is not null) slPitchSlider2.SliderBackground = bmpPitch2;
			if (bmpBend2 is not null) slPitchBend2.SliderBackground = bmpBend2;
		}

		// Wire up AMPS Fader control objects
		private void RedirectFaderControls()
		{
			// Fader control redirects
			picFade = this.pnlFader.PicFade;
			// The six preset pictures come from pnlFadePre, while the main fade picture comes from
			// pnlFader.
			picFade1 = this.pnlFadePre.PicFade1;
			picFade2 = this.pnlFadePre.PicFade2;
			picFade3 = this.pnlFadePre.PicFade3;
			picFade4 = this.pnlFadePre.PicFade4;
			picFade5 = this.pnlFadePre.PicFade5;
			picFade6 = this.pnlFadePre.PicFade6;
		}

		// Assign tracker thumb graphics for sliders
		private void PreparePlayerGraphics()
		{
			// Player control graphics
			slVolSlider.TrackerImageList = slImageVolume;
			// Both decks share the same four image lists.
			slSpeedSlider.TrackerImageList = slImageSpeed;
			slPitchSlider.TrackerImageList = slImagePitch;
			slPitchBend.TrackerImageList = slImageBend;
			slVolSlider2.TrackerImageList = slImageVolume;
			slSpeedSlider2.TrackerImageList = slImageSpeed;
			slPitchSlider2.TrackerImageList = slImagePitch;
			slPitchBend2.TrackerImageList = slImageBend;
		}

		// Define AMPS Fader context menu for right click access
		private ContextMenuStrip cmsFaderPresets
		{
			// Synchronized locks the instance around each get and set. It covers only the field
			// read or write, not use of the menu afterwards.
			[MethodImpl(MethodImplOptions.Synchronized)]
			get
			{
				return this._cmsFaderPresets;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._cmsFaderPresets = value;
			}
		}

		// Initialize right-click context menus
		private void PrepareContextMenus()
		{
			// Context menu for saving fader presets
			this.cmsFaderPresets = new ContextMenuStrip();
			// Each item is added with no image and its click handler.
			this.cmsFaderPresets.Items.Add("Save preset", null, this.cmsFaderPresets_Save);
			this.cmsFaderPresets.Items.Add("Manage Fader Presets", null, this.cmsFaderPresets_Manage);
			this.cmsFaderPresets.Items.Add("Reset preset", null, this.cmsFaderPresets_Reset);
			// All six preset pictures share one menu instance. The handlers tell them apart
			// through SourceControl.
			this.picFade1.ContextMenuStrip = this.cmsFaderPresets;
			this.picFade2.ContextMenuStrip = this.cmsFaderPresets;
			this.picFade3.ContextMenuStrip = this.cmsFaderPresets;
			this.picFade4.ContextMenuStrip = this.cmsFaderPresets;
			this.picFade5.ContextMenuStrip = this.cmsFaderPresets;
			this.picFade6.ContextMenuStrip = this.cmsFaderPresets;
		}

		// Save the current fader colors into the clicked preset
		private void cmsFaderPresets_Save(object sender, EventArgs e)
		{
			// SourceControl is the picture that was right-clicked. Any other control type, or
			// none, leaves the handler with nothing to do.
			var pic = this.cmsFaderPresets.SourceControl as Infragistics.Win.UltraWinEditors.UltraPictureBox;
			if (pic is null) return;
			int xIndex = this.GetFaderIndexFromPic(pic);
			// Presets are numbered 1 to 6. The value 0 means the picture is not one of the six,
			// and nothing is saved.
			if (xIndex > 0)
			{
				// Save the color stops into the correct preset
				modFader.FaderPresets[xIndex].RedA = this.iFadeRedA;
				// The four current fade colour values are copied into the preset and persisted.
				// The picture is then repainted and all tooltips are rebuilt so the names stay
				// current.
				modFader.FaderPresets[xIndex].RedB = this.iFadeRedB;
				modFader.FaderPresets[xIndex].BlueA = this.iFadeBlueA;
				modFader.FaderPresets[xIndex].BlueB = this.iFadeBlueB;
				modFader.SaveFaderPresets();
				pic.Refresh();
				this.SetTooltipsFaderPresets();
			}
		}
		// Open fader management modal
		private void cmsFaderPresets_Manage(object sender, EventArgs e)
		{
			// Show opens the form without blocking, so this handler returns at once.
			var xFaders = new frmManageFaders();
			xFaders.Show();
		}
		// Reset fader preset to stock values
		private void cmsFaderPresets_Reset(object sender, EventArgs e)
		{
			var pic = this.cmsFaderPresets.SourceControl as Infragistics.Win.UltraWinEditors.UltraPictureBox;
			if (pic is null) return;
			int xIndex = this.GetFaderIndexFromPic(pic);
			if (xIndex > 0)
			{
				// Resetting follows the same path as saving: find the index, reset, repaint, and
				// rebuild the tooltips.
				modFader.ResetFaderPreset(xIndex);
				pic.Refresh();
				this.SetTooltipsFaderPresets();
			}
		}

		// Map a fader PictureBox to its preset index
		private int GetFaderIndexFromPic(Infragistics.Win.UltraWinEditors.UltraPictureBox pic)
		{
			// The pictures are matched by reference, so only the exact instances assigned in
			// RedirectFaderControls count.
			if (pic == this.picFade1) return 1;
			if (pic == this.picFade2) return 2;
			if (pic == this.picFade3) return 3;
			if (pic == this.picFade4) return 4;
			if (pic == this.picFade5) return 5;
			if (pic == this.picFade6) return 6;
			return 0;
		}

		// Assign fader tooltip popups
		public void SetTooltipsFaderPresets()
		{
			// Does nothing until the tooltip component exists. FaderPresets must hold entries at
			// indexes 1 through 6.
			if (this.UltraToolTips is not null)
			{
				var newTip = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(modFader.FaderPresets[1].Name, Infragistics.Win.ToolTipImage.Info, "", Infragistics.Win.DefaultableBoolean.Default);
				this.UltraToolTips.SetUltraToolTip(this.picFade1, newTip);
				newTip = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(modFader.FaderPresets[2].Name, Infragistics.Win.ToolTipImage.Info, "", Infragistics.Win.DefaultableBoolean.Default);
				this.UltraToolTips.SetUltraToolTip(this.picFade2, newTip);
				newTip = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(modFader.FaderPresets[3].Name, Infragistics.Win.ToolTipImage.Info, "", Infragistics.Win.DefaultableBoolean.Default);
				this.UltraToolTips.SetUltraToolTip(this.picFade3, newTip);
				newTip = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(modFader.FaderPresets[4].Name, Infragistics.Win.ToolTipImage.Info, "", Infragistics.Win.DefaultableBoolean.Default);
				this.UltraToolTips.SetUltraToolTip(this.picFade4, newTip);
				newTip = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(modFader.FaderPresets[5].Name, Infragistics.Win.ToolTipImage.Info, "", Infragistics.Win.DefaultableBoolean.Default);
				this.UltraToolTips.SetUltraToolTip(this.picFade5, newTip);
				newTip = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo(modFader.FaderPresets[6].Name, Infragistics.Win.ToolTipImage.Info, "", Infragistics.Win.DefaultableBoolean.Default);
				this.UltraToolTips.SetUltraToolTip(this.picFade6, newTip);
			}
		}

		// Make sure the first row is selected
		private void ForceFirstRow()
		{
			// Returns with no change while bFLDNQ is set.
			if (this.bFLDNQ) return;
			// The remembered row index is cleared to -1 before the move to the first row.
			this.iGridRowLast = -1;
			this.iGridLibrary.PerformAction(iGActions.GoFirstRow);
			// With multi-select on, every row is deselected in one batched update, so only the
			// first row ends up selected.
			if (modCommon.bUseMultiSelect)
			{
				this.iGridLibrary.BeginUpdate();
				foreach (iGRow R in this.iGridLibrary.Rows)
					R.Selected = false;
				this.iGridLibrary.EndUpdate();
			}
			// CurRow is null when the grid is empty, and then nothing is selected.
			if (this.iGridLibrary.CurRow is not null)
				this.iGridLibrary.CurRow.Selected = true;
		}

		// Scale the edit fields to fit iGrid height
		private void ScalePropGrid()
		{
			// A minimized window has no usable heights to fit against.
			if (this.WindowState == FormWindowState.Minimized)
			{
				// Window is minimizing, stop it
				return;
			}

			// Fill box region and resize fields
			bool bDone = true;
			int MaxH = 400;
			// The box and panel are reset to 185 and 650 on every call, so growth starts from the
			// same base and does not build up across resizes.
			ugBox1.Height = 185;
			this.pnlBoxes.Height = 650;
			// The box may grow to half of pnlData's height.
			MaxH = (int)Math.Round(this.pnlData.Height / 2d);
			if (this.IGridFields.VScrollBar.Visible)
			{
				bDone = false;
			}

			// Each pass adds 20 pixels to both the box and the panel. For example, with pnlData at
			// 500, MaxH is 250, and the box goes 205, 225, 245, 265 before stopping, so it can end
			// up to 20 pixels over MaxH. If the scroll bar never hides, the MaxH test still ends
			// the loop.
			while (!bDone)
			{
				// Expand the scale until there's no more scroll bar or no more height
				ugBox1.Height += 20; this.pnlBoxes.Height += 20;
				if (ugBox1.Height > MaxH)
					// Go no further
					bDone = true;
				if (!this.IGridFields.VScrollBar.Visible)
					// No more scroll bar
					bDone = true;
			}
		}

		// Prepare edit fields groupboxes
		private void BoxesPrepare()
		{
			// Fix up the groupbox colors to match scheme
			try
			{
				// GetSysColor returns the colour with red in the low byte, then green, then blue.
				// For example, 0x302010 splits into R = 0x10, G = 0x20 and B = 0x30.
				int C = GetSysColor(COLOR_GRADIENTACTIVECAPTION);
				int R = C & 0xFF;
				int G = C / 0x100 & 0xFF;
				int B = C / 0x10000 & 0xFF;
				var NewColor = Color.FromArgb(255, R, G, B);
				// Each header runs as a gradient from the active caption colour to the gradient
				// caption colour.
				ugBox1.HeaderAppearance.BackColor2 = NewColor;
				ugBox2.HeaderAppearance.BackColor2 = NewColor;
				ugBox3.HeaderAppearance.BackColor2 = NewColor;
				ugBox1.HeaderAppearance.BackColor = SystemColors.ActiveCaption;
				ugBox2.HeaderAppearance.BackColor = SystemColors.ActiveCaption;
				ugBox3.HeaderAppearance.BackColor = SystemColors.ActiveCaption;
				ugBox1.HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText;
				ugBox2.HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText;
				ugBox3.HeaderAppearance.ForeColor = SystemColors.ActiveCaptionText;
			}
			catch (Exception ex)
			{
				// A failure is logged as a warning. Any headers set before it keep their new
				// colours.
				AppState.Log(ex, AppState.LogLevels.Warning);
			}
		}

		// Force focus to the Tracks grid
		public void FocusGrid()
		{
			try
			{
				// Focus failures are logged rather than passed on to the caller.
				this.iGridLibrary.Focus();
			}
			catch (Exception ex)
			{
				// Log error
				AppState.Log(ex, AppState.LogLevels.Warning);
			}
		}

		// Set canvas color and edit fields visibility
		private void DoPrepareCanvas(Color myBColor, Color myFColor)
		{
			// Panels, tab header areas and containers take the background colour. Only the three
			// check boxes take the foreground colour.
			pnlSearch.BackColor = myBColor;
			pnlShow.BackColor = myBColor;
			pnlSpacer0.BackColor = myBColor;
			panelLibraryGrid.BackColor = myBColor;
			this.uTabsTop.TabHeaderAreaAppearance.BackColor = myBColor;
			this.uTabsBtm.TabHeaderAreaAppearance.BackColor = myBColor;
			this.pnlData.BackColor = myBColor;
			this.chkSearchShow.ForeColor = myFColor;
			this.chkSubCats.ForeColor = myFColor;
			this.chkRemoteOnly.ForeColor = myFColor;
			this.pnlCategories.BackColor = myBColor;
			this.panelCats.BackColor = myBColor;
			this.PlayListContainer1.Panel1.BackColor = myBColor;
			this.PlayListContainer2.Panel1.BackColor = myBColor;
			this.pnlMiniFx.BackColor = myBColor;
			this.pnlGroupInfo.BackColor = myBColor;
			this.pnlAudioBoxLive.BackColor = myBColor;
			this.pnlLiveHeader.BackColor = myBColor;
			this.pnlLiveTop.BackColor = myBColor;
		}

		// Set display mode for Library Tools or Control Panel
		private void DoSetDisplayMode(int iMode, bool reload)
		{
			// Only 0 and 1 are handled. Any other value skips the switch, but the menus, colours,
			// search lock and PublishPanels below still run using the current bUtilityMode.
			switch (iMode)
			{
				case 0:
					{
						// Library Tools mode
						modCommon.bUtilityMode = true;
						this.btnTrackMngr.Checked = true;
						this.btnPlayer.Checked = false;
						this.mnuUtility.Checked = true;
						this.mnuPlayer.Checked = false;
						// Each "#8" and "#43" key is checked first because it may be absent from
						// either grid. In Library Tools mode these cells get NoTextEdit, while
						// Control Panel mode makes them ReadOnly.
						if (this.iGridLibrary.Cols.KeyExists("#8"))
						{
							this.iGridLibrary.Cols["#8"].CellStyle.TypeFlags = iGCellTypeFlags.NoTextEdit;
						}

						if (this.iGridLibrary.Cols.KeyExists("#43"))
						{
							this.iGridLibrary.Cols["#43"].CellStyle.TypeFlags = iGCellTypeFlags.NoTextEdit;
						}

						if (this.IGridFields.Rows.KeyExists("#8"))
						{
							this.IGridFields.Cells["#8", "Value"].TypeFlags = iGCellTypeFlags.NoTextEdit;
						}

						if (this.IGridFields.Rows.KeyExists("#43"))
						{
							this.IGridFields.Cells["#43", "Value"].TypeFlags = iGCellTypeFlags.NoTextEdit;
						}

						this.ToolStripSeparator8.Visible = false;
						this.btnListOpen.Visible = false;
						this.btnListSave.Visible = false;
						this.btnRandomPlay.Visible = false;
						this.btnMusicScan.Visible = true;
						break;
					}

				case 1:
					{
						// Control Panel mode
						modCommon.bUtilityMode = false;
						this.btnPlayer.Checked = true;
						this.btnTrackMngr.Checked = false;
						this.mnuUtility.Checked = false;
						this.mnuPlayer.Checked = true;
						if (this.iGridLibrary.Cols.KeyExists("#8"))
						{
							this.iGridLibrary.Cols["#8"].CellStyle.TypeFlags = iGCellTypeFlags.ReadOnly;
						}

						if (this.iGridLibrary.Cols.KeyExists("#43"))
						{
							this.iGridLibrary.Cols["#43"].CellStyle.TypeFlags = iGCellTypeFlags.ReadOnly;
						}

						if (this.IGridFields.Rows.KeyExists("#8"))
						{
							this.IGridFields.Cells["#8", "Value"].TypeFlags = iGCellTypeFlags.ReadOnly;
						}

						if (this.IGridFields.Rows.KeyExists("#43"))
						{
							this.IGridFields.Cells["#43", "Value"].TypeFlags = iGCellTypeFlags.ReadOnly;
						}

						this.btnMusicScan.Visible = false;
						this.ToolStripSeparator8.Visible = true;
						this.btnListOpen.Visible = true;
						this.btnListSave.Visible = true;
						this.btnRandomPlay.Visible = true;
						break;
					}
			}

			// Set menu view
			this.mnuTools.Visible = modCommon.bUtilityMode;
			this.mnuToolsPlayer.Visible = !modCommon.bUtilityMode;
			this.mnuEdit.Visible = modCommon.bUtilityMode;
			// bProPanels chooses which window menu is toggled. The other menu's visibility is left
			// as it was.
			if (modCommon.bProPanels)
			{
				this.mnuWinPro.Visible = !modCommon.bUtilityMode;
			}
			else
			{
				this.mnuWin.Visible = !modCommon.bUtilityMode;
			}

			this.mnuCommands.Visible = !modCommon.bUtilityMode;
			this.mnuLive.Visible = !modCommon.bUtilityMode;

			// Set canvas color
			this.DoRefreshModeColors();

			// Set auto search lock
			if (modCommon.bShowLock)
			{
				this.chkSearchShow.Enabled = false;
				this.chkSearchShow.Checked = true;
			}
			else
			{
				this.chkSearchShow.Enabled = true;
			}

			// Publish panels
			PublishPanels(iMode, reload);
		}
	}
}

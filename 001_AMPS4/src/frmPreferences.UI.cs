/*
 * Rebuilds several Preferences tab pages into a card layout. Existing designer controls are moved
 * into white cards made by BuildSettingsItem, BuildSettingsItemContainer, BuildSettingsItemAction
 * or WrapPageInCard. Most pages get a grey, top-down, scrolling FlowLayoutPanel whose resize
 * handler keeps every child 40 pixels narrower than its client area. Pixel sizes are multiplied by
 * DeviceDpi/96, and right-to-left layouts are mirrored again whenever a host panel changes size.
 * ApplyDspEngine is static and can be called from elsewhere; it refuses the change while a player
 * is active, and otherwise updates AppState, the stored setting and the players in turn.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	public partial class frmPreferences : Form
	{
		/// <summary>
		/// Returns the page of an existing tab with this key instead of adding a second one. A new
		/// tab uses the key as its caption too.
		/// </summary>
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl AddSectionPage(string key)
		{
			if (uTabMain.Tabs.Exists(key))
			{
				return uTabMain.Tabs[key].TabPage;
			}
			UltraTab tab = uTabMain.Tabs.Add(key, key);
			tab.TabPage.BackColor = Color.FromArgb(243, 243, 243);
			return tab.TabPage;
		}
		/// <summary>
		/// Only the Resize handler sets child widths. A child added after the last resize keeps its
		/// own width until the panel resizes again.
		/// </summary>
		private System.Windows.Forms.FlowLayoutPanel SectionFlow(System.Windows.Forms.Control page)
		{
			Color pageBg = Color.FromArgb(243, 243, 243);
			page.BackColor = pageBg;
			page.Padding = new System.Windows.Forms.Padding(30);
			System.Windows.Forms.FlowLayoutPanel flp = new System.Windows.Forms.FlowLayoutPanel{
				Dock = DockStyle.Fill,
				FlowDirection = System.Windows.Forms.FlowDirection.TopDown,
				AutoScroll = true,
				WrapContents = false,
				Padding = new System.Windows.Forms.Padding(0, 0, 20, 0),
				BackColor = pageBg
			};
			flp.Resize += delegate {
				foreach (System.Windows.Forms.Control c in flp.Controls)
				{
					c.Width = checked(flp.ClientSize.Width - 40);
				}
			};
			page.Controls.Add(flp);
			return flp;
		}
		private void RefactorMetadataLayout()
		{
			// The metadata level falls back to 1 whenever AppState.MetadataLevel is negative.
			UltraTabPageControl mdPage = AddSectionPage("Metadata");
			System.Windows.Forms.FlowLayoutPanel flow = SectionFlow(mdPage);
			_metaPicker = new MetadataLevelPicker();
			_metaPicker.Intro = "";
			_metaPicker.Level = (AppState.MetadataLevel >= 0 ? AppState.MetadataLevel : 1);
			float scale = DeviceDpi / 96f;
			int pickerH = _metaPicker.PreferredHeightFor(600, DeviceDpi);
			// Closing the form is cancelled while the picker reports Busy. Each call of this
			// method adds another handler.
			FormClosing += delegate(object s, FormClosingEventArgs e)
			{
				if (_metaPicker != null && !_metaPicker.IsDisposed && _metaPicker.Busy)
					e.Cancel = true;
			};
			_metaPicker.Height = pickerH;
			_metaPicker.Dock = DockStyle.Top;
			// Adds 8 scaled pixels of room below the picker, e.g. pickerH 300 at 144 DPI (scale
			// 1.5) gives 300 + 12 = 312.
			int cardInnerH = pickerH + checked((int)Math.Round((double)(8f * scale)));
			System.Windows.Forms.Panel host = new System.Windows.Forms.Panel{
				Height = cardInnerH,
				BackColor = Color.White
			};
			host.Controls.Add(_metaPicker);
			// The picker height is turned back into 96-DPI units before 100 is added, e.g. 300 /
			// 1.5 = 200, so the card height is 300.
			int cardH = checked((int)Math.Round((double)(pickerH / scale)) + 100);
			flow.Controls.Add(BuildSettingsItemContainer(modTranslation.GetText("frmPreferences", "cardMetadataLevel") ?? "Functional Metadata Level", modTranslation.GetText("frmPreferences", "cardMetadataLevelSubtitle") ?? "How AMPS gets track details for the tracks you add", host, cardH));
		}
		private void RefactorSpecialLayout()
		{
			UltraTabPageControl specPage = AddSectionPage("Special");
			System.Windows.Forms.FlowLayoutPanel flow = SectionFlow(specPage);
			bool licensed = Publics.fMain != null && Publics.fMain.VoiceIntroLicensed();
			string voiceText = (modTranslation.GetText("frmPreferences", "chkVoiceIntro") ?? chkVoiceIntro.Text) + "\r\n" + (modTranslation.GetText("frmPreferences", "chkVoiceIntroRequires") ?? "(AMPSpro or AMPSvmm required)");
			// The ?? binds looser than +, so the fallback is the two joined lines. A found
			// translation is used alone.
			if (!licensed) {
				voiceText = modTranslation.GetText("frmPreferences", "chkVoiceIntroNoLicense") ?? "Not included in this license\r\n" + "(AMPSpro or AMPSvmm required)";
			}
			// An unlicensed voice intro is unchecked before it is disabled, so a saved "on" value
			// does not remain set while greyed out.
			if (!licensed)
			{
				chkVoiceIntro.Checked = false;
			}
			chkVoiceIntro.Enabled = licensed;
			flow.Controls.Add(BuildSettingsItem(modTranslation.GetText("frmPreferences", "cardVoiceIntro") ?? "Voiceover Intro", voiceText, chkVoiceIntro));
			flow.Controls.Add(BuildSettingsItem(modTranslation.GetText("frmPreferences", "cardVMM") ?? "AMPSvmm Integration", chkVMM.Text, chkVMM));
			float scale = DeviceDpi / 96f;
			System.Windows.Forms.ComboBox cbDsp = new System.Windows.Forms.ComboBox{
				DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList,
				FlatStyle = System.Windows.Forms.FlatStyle.Flat,
				Font = Font,
				Width = checked((int)Math.Round((double)(440f * scale))),
				Location = new Point(checked((int)Math.Round((double)(4f * scale))), checked((int)Math.Round((double)(2f * scale))))
			};
			cbDsp.Items.Add(modTranslation.GetText("frmPreferences", "dspState0") ?? "State 0 - Legacy real-time Speed and Pitch (Frequency)");
			cbDsp.Items.Add(modTranslation.GetText("frmPreferences", "dspState1") ?? "State 1 - Signalsmith Speed");
			cbDsp.Items.Add(modTranslation.GetText("frmPreferences", "dspState2") ?? "State 2 - Signalsmith Speed & Pitch");
			// Clamps the stored state to the three items, e.g. 5 selects index 2 and -1 selects
			// index 0.
			cbDsp.SelectedIndex = Math.Max(0, Math.Min(2, AppState.iUseSsDSP));
			// Resetting the index after a refused change raises this event again. The equality
			// check then returns at once, so no second apply is attempted.
			cbDsp.SelectedIndexChanged += delegate {
				if (cbDsp.SelectedIndex == AppState.iUseSsDSP)
					return;
				if (!ApplyDspEngine(cbDsp.SelectedIndex, this))
					cbDsp.SelectedIndex = AppState.iUseSsDSP;
			};
			// The combo sits 2 scaled pixels down, so the host adds 8 scaled pixels to the combo
			// height.
			int dspHostH = checked(cbDsp.Height + (int)Math.Round((double)(8f * scale)));
			System.Windows.Forms.Panel dspHost = new System.Windows.Forms.Panel{
				BackColor = Color.White,
				Height = dspHostH
			};
			dspHost.Controls.Add(cbDsp);
			// Card height is the host height in 96-DPI units plus 96, e.g. a 36 px host at scale
			// 1.5 gives 24 + 96 = 120.
			System.Windows.Forms.Panel dspCard = BuildSettingsItemContainer(modTranslation.GetText("frmPreferences", "cardDspEngine") ?? "DSP Engine", modTranslation.GetText("frmPreferences", "cardDspEngineSubtitle") ?? "Speed and pitch processing: legacy, or Signalsmith (stop the players before changing it)", dspHost, checked((int)Math.Round((double)(dspHostH / scale)) + 96));
			flow.Controls.Add(dspCard);
			// Moves the DSP card above the voice intro and AMPSvmm cards added earlier.
			flow.Controls.SetChildIndex(dspCard, 0);
		}
		/// <summary>
		/// Returns false with nothing changed if any of players 0 to 2 is playing or paused.
		/// Otherwise it stores the state, persists it, recues players 1 and 2, updates slider
		/// modes, and refreshes the Ready players. The state value is not range-checked here.
		/// </summary>
		public static bool ApplyDspEngine(int state, System.Windows.Forms.IWin32Window owner)
		{
			int i;
			unchecked {
				for (i = 0; i <= 2; i++) 
				{
					if (Publics.SongPlaying[i] != null && (Publics.SongPlaying[i].State == SongPlayState.Playing || Publics.SongPlaying[i].State == SongPlayState.Paused))
					{
						frmFancyMsgBox.ShowMsg("Stop the players before changing the DSP engine.", MsgBoxStyle.Exclamation, "DSP Engine", owner);
						return false;
					}
				}
				AppState.iUseSsDSP = state;
				// A failed registry write is only logged. The in-memory state has already changed,
				// and the method still returns true.
				try
				{
					modReg.WriteSetting("Options", "UseSsDSP", state.ToString());
				}
				catch (Exception e)
				{
					AppState.Log(e, AppState.LogLevels.Error);
				}
				// Players 1 and 2 are recued before the slider modes are updated and the Ready
				// players are refreshed.
				for (i = 1; i <= 2; i++)
				{
					if (Publics.SongPlaying[i] != null)
					{
						Publics.SongPlaying[i].RecueForDspChange();
					}
				}
				Publics.fMain.UpdateSpeedSliderModes();
				for (i = 1; i <= 2; i++)
				{
					if (Publics.SongPlaying[i] != null && Publics.SongPlaying[i].State == SongPlayState.Ready)
					{
						Publics.fMain.RefreshPlayer(i, false);
					}
				}
				// The audio form is touched only while it exists and is not disposed.
				if (modCommon.fAudio != null && !modCommon.fAudio.IsDisposed)
				{
					modCommon.fAudio.UpdateSpeedSliderModes();
				}
			}
			return true;
		}
		/// <summary>
		/// Does nothing when the page is missing. Otherwise it lays out now, lays out again on
		/// every size change of panelSound, then wraps the page in a 450-high card.
		/// </summary>
		private void RefactorAudioEditorLayout()
		{
			if (UltraTabPageControl16 == null)
				return;
			_audioEditorLaidOut = true;
			LayoutAudioEditorPage();
			panelSound.SizeChanged += delegate { LayoutAudioEditorPage(); };
			WrapPageInCard(UltraTabPageControl16, "Audio Editor Integration", "Configure external audio editor commands", 450);
		}
		/// <summary>
		/// Positions the radio buttons, three label/textbox rows, Label1 and a row of four editor
		/// buttons, all scaled from 96-DPI offsets. Narrow panels below 100 pixels are skipped.
		/// </summary>
		private void LayoutAudioEditorPage()
		{
			if (panelSound == null || panelSound.IsDisposed)
				return;
			Label lbl;
			float scale = DeviceDpi / 96f;
			double usable = checked(panelSound.ClientSize.Width);
			if (usable < 100)
				return;
			// Layout is suspended while many bounds change and always resumed in finally, even if
			// a step throws.
			panelSound.SuspendLayout();
			try
			{
				panelSound.Font = Font;
				// Labels are set to AutoSize with the current font, so their widths are measured
				// before the label column is computed.
				foreach (System.Windows.Forms.Control c in panelSound.Controls)
				{
					c.Font = Font;
					lbl = c as Label;
					if (lbl != null)
					{
						lbl.AutoSize = true;
					}
				}
				int leftM = checked((int)Math.Round((double)(16f * scale)));
				int rowGap = checked((int)Math.Round((double)(8f * scale)));
				rbNone.AutoSize = true;
				rbEditor.AutoSize = true;
				rbNone.Location = new Point(leftM, checked((int)Math.Round((double)(12f * scale))));
				rbEditor.Location = new Point(leftM, checked(rbNone.Bottom + (int)Math.Round((double)(4f * scale))));
				// The label column is as wide as the widest of the three labels.
				int lblW = Math.Max(lblPath.Width, Math.Max(lblParams.Width, lblTargetCommand.Width));
				int lblX = checked(leftM + (int)Math.Round((double)(20f * scale)));
				int txtX = checked(lblX + lblW + (int)Math.Round((double)(10f * scale)));
				// E.g. usable 600 at scale 1 with lblW 80: leftM 16, lblX 36, txtX 126, txtW 600 -
				// 16 - 126 = 458. The result is never below 100.
				int txtW = Math.Max(100, checked((int)usable - leftM - txtX));
				int cy = checked(rbEditor.Bottom + (int)Math.Round((double)(12f * scale)));
				foreach (Tuple<Label, TextBox> pr in new[]{Tuple.Create(lblPath, txtPath), Tuple.Create(lblParams, txtParams), Tuple.Create(lblTargetCommand, txtTargetCommand)})
				{
					pr.Item2.SetBounds(txtX, cy, txtW, pr.Item2.Height);
					// Centres each label on its textbox, e.g. textbox 23 high and label 15 high
					// gives an offset of 4.
					pr.Item1.Location = new Point(lblX, checked(cy + (pr.Item2.Height - pr.Item1.Height) / 2));
					cy = checked(cy + (pr.Item2.Height + rowGap));
				}
				Label1.Location = new Point(lblX, checked(cy + (int)Math.Round((double)(6f * scale))));
				int btnY = checked(Label1.Bottom + rowGap);
				int btnX = lblX;
				foreach (Button cmd in new[]{cmdAudacity, cmdAudition, cmdCE2000, cmdGoldWave})
				{
					cmd.AutoSize = false;
					// Each button is at least 96 scaled pixels wide, or its text width plus 28
					// scaled pixels if larger, and 32 scaled pixels high.
					cmd.Size = checked(new Size(Math.Max((int)Math.Round((double)(96f * scale)), TextRenderer.MeasureText(cmd.Text, cmd.Font).Width + (int)Math.Round((double)(28f * scale))), (int)Math.Round((double)(32f * scale))));
					cmd.Location = new Point(btnX, btnY);
					btnX = checked(btnX + cmd.Width + rowGap);
				}
				// Right-to-left mirrors each control across the panel width, new Left = usable -
				// old Right. This runs after the positions above have been set afresh.
				if (RightToLeft == RightToLeft.Yes)
				{
					foreach (System.Windows.Forms.Control c2 in panelSound.Controls)
					{
						c2.Left = checked((int)usable - c2.Right);
					}
				}
			}
			finally
			{
				panelSound.ResumeLayout(true);
			}
		}
		/// <summary>
		/// Replaces page 21's contents with a flow of up to three cards: Audio Engine (only when
		/// that panel exists), output device and output mode. The existing controls are moved into
		/// new host panels.
		/// </summary>
		private void RefactorAudioOutputLayout()
		{
			if (UltraTabPageControl21 == null)
				return;

			double sf = DeviceDpi / 96d;
			bool rtl = RightToLeft == RightToLeft.Yes;

			Color cardBg = Color.FromArgb(243, 243, 243);
			UltraTabPageControl21.BackColor = cardBg;

			System.Windows.Forms.FlowLayoutPanel flp = new System.Windows.Forms.FlowLayoutPanel{
				Dock = DockStyle.Fill,
				FlowDirection = System.Windows.Forms.FlowDirection.TopDown,
				AutoScroll = true,
				WrapContents = false,
				Padding = new System.Windows.Forms.Padding(0, 0, 20, 0),
				BackColor = cardBg
			};

			flp.Resize += delegate {
				foreach (System.Windows.Forms.Control c in flp.Controls)
					c.Width = checked(flp.ClientSize.Width - 40);
			};

			System.Windows.Forms.Panel pnlCombo = new System.Windows.Forms.Panel{
				BackColor = Color.Transparent
			};
			// The device combo is placed 31 scaled pixels from the left edge at y 10. In
			// right-to-left it is anchored right and re-placed 31 scaled pixels from the right on
			// each resize wider than 100.
			if (cmbAudioDevice != null)
			{
				cmbAudioDevice.Parent = pnlCombo;
				if (rtl)
				{
					cmbAudioDevice.Anchor = AnchorStyles.Top | AnchorStyles.Right;
					pnlCombo.SizeChanged += delegate {
						if (pnlCombo.ClientSize.Width > 100)
							cmbAudioDevice.Left = checked(pnlCombo.ClientSize.Width - cmbAudioDevice.Width - (int)Math.Round(31d * sf));
					};
				}
				else
				{
					cmbAudioDevice.Location = new Point(checked((int)Math.Round(31d * sf)), 10);
				}
				// The panel height follows the combo's bottom plus 10.
				pnlCombo.Height = checked(cmbAudioDevice.Bottom + 10);
			}

			System.Windows.Forms.Panel pnlMode = new System.Windows.Forms.Panel{
				BackColor = Color.Transparent
			};
			System.Windows.Forms.Control[] modeCtrls = {
				rbMono,
				txtMono,
				pbMono,
				rbStereo,
				txtStereo,
				pbStereo,
				rbMonoL,
				txtMonoL,
				pbMonoL,
				rbMonoR,
				txtMonoR,
				pbMonoR,
				rbMonoPro,
				txtMonoPro,
				pbMonoPro
			};
			// Each non-null mode control moves into pnlMode and up by 50 scaled pixels while the
			// lowest bottom is tracked. E.g. at scale 1, top 80 and height 20 become top 30,
			// bottom 50, so pnlMode height is at least 70.
			int maxBottom = 0;
			int yAdj = checked((int)Math.Round(50d * sf));
			foreach (System.Windows.Forms.Control c in modeCtrls)
			{
				if (c == null)
					continue;
				c.Parent = pnlMode;
				c.Top = checked(c.Top - yAdj);
				if (c.Bottom > maxBottom)
					maxBottom = c.Bottom;
			}
			pnlMode.Height = checked(maxBottom + 20);
			
			if (rtl)
			{
				// Right edges are recorded once, after the shift. Mirroring always starts from
				// these and not from already mirrored positions.
				Dictionary<System.Windows.Forms.Control, int> origRight = new Dictionary<System.Windows.Forms.Control, int>();
				foreach (System.Windows.Forms.Control c in modeCtrls)
					if (c != null)
						origRight[c] = c.Right;
				Action mirrorAudio = delegate {
					int pnlW = pnlMode.ClientSize.Width;
					if (pnlW < 100)
						return;
					int inset = 20;
					foreach (System.Windows.Forms.Control c in modeCtrls)
					{
						if (c == null || !origRight.ContainsKey(c))
							continue;
						// Radio buttons are right-aligned with a 20-pixel inset. Other controls
						// are reflected, Left = panel width - original Right.
						if (c is System.Windows.Forms.RadioButton)
							c.Left = checked(pnlW - c.Width - inset);
						else
							c.Left = checked(pnlW - origRight[c]);
					}
				};
				pnlMode.SizeChanged += delegate { mirrorAudio(); };
			}

			if (pnlAudioEngine != null)
			{
				// The height is read before detaching and set again afterwards, and the card is
				// built with it plus 100.
				int h = pnlAudioEngine.Height;
				pnlAudioEngine.Parent = null;
				pnlAudioEngine.Height = h;
				if (rtl)
				{
					Action mirrorEngine = delegate {
						int pnlW = pnlAudioEngine.ClientSize.Width;
						if (pnlW < 100)
							return;
						foreach (System.Windows.Forms.Control c in pnlAudioEngine.Controls)
						{
							// The first pass stores each control's original Right in Tag, so later
							// resizes mirror from that value.
							if (c.Tag == null)
								c.Tag = c.Right;
							c.Left = checked(pnlW - Conversions.ToInteger(c.Tag));
						}
					};
					pnlAudioEngine.SizeChanged += delegate { mirrorEngine(); };
				}
				flp.Controls.Add(BuildSettingsItemContainer("Audio Engine", "ABX (DirectSound) or ABX5 (WASAPI), and ABX5's shared or exclusive output.", pnlAudioEngine, h + 100));
			}
			flp.Controls.Add(BuildSettingsItemContainer("Audio Output Device", "Select the physical sound card to use for playback.", pnlCombo, pnlCombo.Height + 100));
			flp.Controls.Add(BuildSettingsItemContainer("Audio Output Mode", "Configure how audio channels are routed to the device.", pnlMode, pnlMode.Height + 100));

			// Clearing removes whatever is still on the page. The controls moved above already
			// belong to the new panels.
			UltraTabPageControl21.Controls.Clear();
			UltraTabPageControl21.Controls.Add(flp);
		}
		/// <summary>
		/// Adds a "Menu" tab at index 0 holding the tag option cards and Edit buttons that open the
		/// rule tabs. The rule pages get cards and breadcrumbs leading back to the menu.
		/// </summary>
		private void RefactorTagImportLayout()
		{
			Color pageBg = Color.FromArgb(243, 243, 243);
			UltraTabPageControl menu = new UltraTabPageControl();
			menu.BackColor = pageBg;

			System.Windows.Forms.FlowLayoutPanel flpMenu = new System.Windows.Forms.FlowLayoutPanel{
				Dock = DockStyle.Fill,
				FlowDirection = System.Windows.Forms.FlowDirection.TopDown,
				AutoScroll = true,
				WrapContents = false,
				Padding = new System.Windows.Forms.Padding(0, 0, 20, 0),
				BackColor = pageBg
			};
			flpMenu.Resize += delegate {
				foreach (System.Windows.Forms.Control c in flpMenu.Controls)
				{
					c.Width = checked(flpMenu.ClientSize.Width - 40);
				}
			};

			// Each grid is stretched up to its checkbox's top with the bottom edge unchanged, e.g.
			// top 120, height 200, checkbox top 20 gives top 20, height 300, bottom 320.
			iGridTagImport.Height = checked(iGridTagImport.Height + (iGridTagImport.Top - chkCaptureID3.Top));
			iGridTagImport.Top = chkCaptureID3.Top;
			iGridTags.Height = checked(iGridTags.Height + (iGridTags.Top - chkID3Advanced.Top));
			iGridTags.Top = chkID3Advanced.Top;
			flpMenu.Controls.Add(BuildSettingsItem("Import File Tag Data", "Read a file's tag values into the track when it is added (its Dance Key and Song ID are always read)", chkCaptureID3));
			System.Windows.Forms.Panel routingCard = BuildSettingsItem("Special Import Routing", "Route tag values into other song fields (Import Routing Rules; with Import File Tag Data on)", chkID3Advanced);
			flpMenu.Controls.Add(routingCard);
			// The routing card is enabled only while tag import is checked, at build time and on
			// each change.
			routingCard.Enabled = chkCaptureID3.Checked;
			chkCaptureID3.CheckedChanged += delegate { routingCard.Enabled = chkCaptureID3.Checked; };
			flpMenu.Controls.Add(BuildSettingsItem("Update database from catalog selections", "A confirmed Dance Key fills the track's ID3 fields from its dance fields (its keys are always saved)", chkCatalogUpdatesDb));
			flpMenu.Controls.Add(BuildSettingsItem("Update file from catalog selections", "A confirmed Dance Key writes the track's ID3 fields into the MP3's tags (its keys are always written)", chkCatalogUpdatesFile));

			FluentButton tagRulesButton = new FluentButton();
			// Tabs[1] is looked up at click time, when the Menu tab already sits at index 0.
			tagRulesButton.Click += delegate { uTabTagImport.SelectedTab = uTabTagImport.Tabs[1]; };
			flpMenu.Controls.Add(BuildSettingsItemAction("Import Tag Rules", "Which tag values are imported, and into which fields", tagRulesButton, "Edit"));
			FluentButton routingButton = new FluentButton();
			routingButton.Click += delegate { uTabTagImport.SelectedTab = uTabTagImport.Tabs[2]; };
			flpMenu.Controls.Add(BuildSettingsItemAction("Import Routing Rules", "Route tag values into other song fields", routingButton, "Edit"));

			menu.Controls.Add(flpMenu);
			// The page is assigned to the new tab and also added to the tab control's controls.
			uTabTagImport.Tabs.Insert(0, "Menu").TabPage = menu;
			uTabTagImport.Controls.Add(menu);
			// Each page is wrapped before its breadcrumb is added, because the breadcrumb step
			// does nothing unless the page's first control is a FlowLayoutPanel.
			if (UltraTabPageControl15 != null)
			{
				WrapPageInCard(UltraTabPageControl15, "Import Routing Rules", "Route tag values into other song fields", 350);
				AddTagRulesBreadcrumb(UltraTabPageControl15, "Import Routing Rules");
			}
			if (UltraTabPageControl14 != null)
			{
				WrapPageInCard(UltraTabPageControl14, "Import Tag Rules", "Which tag values are imported, and into which fields", 450);
				AddTagRulesBreadcrumb(UltraTabPageControl14, "Import Tag Rules");
			}
			if (uTabTagImport.Tabs.Count > 0)
				uTabTagImport.SelectedTab = uTabTagImport.Tabs["Menu"];
		}
		/// <summary>
		/// Builds a link to the Menu tab, a separator and the current page name. UseMnemonic is
		/// off, so an ampersand in the name shows literally. The bar is moved to index 0 so it is
		/// first in the flow.
		/// </summary>
		private void AddTagRulesBreadcrumb(System.Windows.Forms.Control page, string current)
		{
			if (page.Controls.Count == 0)
				return;
			System.Windows.Forms.FlowLayoutPanel flp = page.Controls[0] as System.Windows.Forms.FlowLayoutPanel;
			if (flp == null)
				return;

			System.Windows.Forms.FlowLayoutPanel bar = new System.Windows.Forms.FlowLayoutPanel{
				AutoSize = true,
				WrapContents = false,
				BackColor = flp.BackColor,
				Margin = new System.Windows.Forms.Padding(10, 0, 10, 6)
			};
			System.Windows.Forms.LinkLabel lnk = new System.Windows.Forms.LinkLabel{
				Text = "id3 Rules", AutoSize = true,                Font = new Font("Segoe UI", 10f), Margin = new System.Windows.Forms.Padding(0),
				LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline,
				LinkColor = Color.FromArgb(0, 103, 192),
				ActiveLinkColor = Color.FromArgb(0, 103, 192),
				VisitedLinkColor = Color.FromArgb(0, 103, 192)
			};
			lnk.LinkClicked += delegate { uTabTagImport.SelectedTab = uTabTagImport.Tabs["Menu"]; };
			System.Windows.Forms.Label sep = new System.Windows.Forms.Label{
				Text = " › ", AutoSize = true,                Font = new Font("Segoe UI", 10f), ForeColor = Color.FromArgb(107, 107, 107), Margin = new System.Windows.Forms.Padding(0)
			};
			System.Windows.Forms.Label currentLbl = new System.Windows.Forms.Label{
				Text = current, AutoSize = true,                Font = new Font("Segoe UI Semibold", 10f), ForeColor = Color.Black, Margin = new System.Windows.Forms.Padding(0), UseMnemonic = false
			};
			bar.Controls.Add(lnk);
			bar.Controls.Add(sep);
			bar.Controls.Add(currentLbl);
			flp.Controls.Add(bar);
			flp.Controls.SetChildIndex(bar, 0);
		}
		/// <summary>
		/// Builds a white rounded card with a title and subtitle and right-aligns the given
		/// controls. The last array element is placed rightmost, with 10-pixel gaps, each centred
		/// vertically.
		/// </summary>
		private SettingsCardPanel BuildFontRow(string title, string subtitle, System.Windows.Forms.Control[] ctrls)
		{
			float scale = DeviceDpi / 96f;
			SettingsCardPanel pnl = new SettingsCardPanel{
				BackColor = Color.White,
				CornerRadius = 8,
				BorderThickness = 1,
				BorderColor = Color.FromArgb(229, 229, 229),
				Margin = new System.Windows.Forms.Padding(0, 0, 0, 10),
				Height = ScaledCardHeight(90, scale),
				Width = 600
			};
			Label lblTitle = new Label{
				Text = title,
				Font = new Font("Segoe UI Semibold", 11f),
				ForeColor = Color.Black,
				Location = new Point(checked((int)Math.Round((double)(20f * scale))), checked((int)Math.Round((double)(15f * scale)))),
				AutoSize = true
			};
			Label lblSubtitle = new Label{
				Text = subtitle,
				Font = new Font("Segoe UI", 9f),
				ForeColor = Color.FromArgb(107, 107, 107),
				Location = new Point(checked((int)Math.Round((double)(20f * scale))), checked((int)Math.Round((double)(40f * scale)))),
				AutoSize = true
			};
			pnl.Controls.Add(lblTitle);
			pnl.Controls.Add(lblSubtitle);
			// E.g. card width 600 with widths 80 and 120: the second sits at 600 - 20 - 120 = 460,
			// the first at 460 - 10 - 80 = 370. Null entries take no space.
			Action layoutAction = delegate {
				int rightEdge = checked(pnl.Width - 20);
				for (int i = checked(ctrls.Length - 1); i >= 0; i = checked(i - 1))
				{
					System.Windows.Forms.Control item = ctrls[i];
					if (item != null)
					{
						rightEdge = checked(rightEdge - item.Width);
						item.Location = new Point(rightEdge, checked((int)Math.Round(((double)pnl.Height - (double)item.Height) / 2)));
						item.Visible = true;
						item.BringToFront();
						rightEdge = checked(rightEdge - 10);
					}
				}
			};
			// Each non-null control joins the card and re-runs the layout when its own size
			// changes. The card does the same on resize, and one pass runs at once.
			for (int i = checked(ctrls.Length - 1); i >= 0; i = checked(i - 1))
			{
				System.Windows.Forms.Control item = ctrls[i];
				if (item != null)
				{
					item.Parent = pnl;
					item.SizeChanged += delegate { layoutAction(); };
				}
			}
			pnl.Resize += delegate { layoutAction(); };
			layoutAction();
			return pnl;
		}
	}
}

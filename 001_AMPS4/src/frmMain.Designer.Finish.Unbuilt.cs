using Infragistics.Win;
using Infragistics.Win.UltraWinTabs;
using Infragistics.Win.UltraWinTabControl;
namespace AMPS4
{
    public partial class frmMain : System.Windows.Forms.Form
    {
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponentPart8()
        {
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
			Infragistics.Win.Appearance appearance41 = new Infragistics.Win.Appearance();
			this.ToolStripSeparator8.Name = "ToolStripSeparator8";
			this.ToolStripSeparator8.Size = new System.Drawing.Size(6, 31);
			this.btnListOpen.Image = (System.Drawing.Image)resources.GetObject("btnListOpen.Image");
			this.btnListOpen.ImageTransparentColor = System.Drawing.Color.White;
			this.btnListOpen.Name = "btnListOpen";
			this.btnListOpen.Size = new System.Drawing.Size(101, 28);
			this.btnListOpen.Text = "Load Playlist";
			this.btnListSave.Image = (System.Drawing.Image)resources.GetObject("btnListSave.Image");
			this.btnListSave.ImageTransparentColor = System.Drawing.Color.White;
			this.btnListSave.Name = "btnListSave";
			this.btnListSave.Size = new System.Drawing.Size(99, 28);
			this.btnListSave.Text = "Save Playlist";
			this.ToolStripSeparator15.Name = "ToolStripSeparator15";
			this.ToolStripSeparator15.Size = new System.Drawing.Size(6, 31);
			this.btnMusicScan.Image = (System.Drawing.Image)resources.GetObject("btnMusicScan.Image");
			this.btnMusicScan.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnMusicScan.Name = "btnMusicScan";
			this.btnMusicScan.Size = new System.Drawing.Size(134, 28);
			this.btnMusicScan.Text = "Music Scan Wizard";
			this.btnRandomPlay.Image = (System.Drawing.Image)resources.GetObject("btnRandomPlay.Image");
			this.btnRandomPlay.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnRandomPlay.Name = "btnRandomPlay";
			this.btnRandomPlay.Size = new System.Drawing.Size(120, 28);
			this.btnRandomPlay.Text = "Random Playlist";
			this.btnPanelMngr.Image = (System.Drawing.Image)resources.GetObject("btnPanelMngr.Image");
			this.btnPanelMngr.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnPanelMngr.Name = "btnPanelMngr";
			this.btnPanelMngr.Size = new System.Drawing.Size(114, 28);
			this.btnPanelMngr.Text = "Panel Manager";
			this.btnPanelMngr.Visible = false;
			this.ToolStripSeparator40.Name = "ToolStripSeparator40";
			this.ToolStripSeparator40.Size = new System.Drawing.Size(6, 31);
			this.btnLoadSearchSettings.Image = (System.Drawing.Image)resources.GetObject("btnLoadSearchSettings.Image");
			this.btnLoadSearchSettings.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.btnLoadSearchSettings.Name = "btnLoadSearchSettings";
			this.btnLoadSearchSettings.Size = new System.Drawing.Size(168, 28);
			this.btnLoadSearchSettings.Text = "Load Last Search Settings";
			this.slImageVolume.Images.AddRange(new System.Drawing.Image[] {
        (System.Drawing.Image)resources.GetObject("slImageVolume.Images"),
        (System.Drawing.Image)resources.GetObject("slImageVolume.Images1"),
        (System.Drawing.Image)resources.GetObject("slImageVolume.Images2"),
        (System.Drawing.Image)resources.GetObject("slImageVolume.Images3")});
			this.slImageVolume.ImageSize = new System.Drawing.Size(24, 12);
			this.slImageSpeed.Images.AddRange(new System.Drawing.Image[] {
        (System.Drawing.Image)resources.GetObject("slImageSpeed.Images"),
        (System.Drawing.Image)resources.GetObject("slImageSpeed.Images1"),
        (System.Drawing.Image)resources.GetObject("slImageSpeed.Images2"),
        (System.Drawing.Image)resources.GetObject("slImageSpeed.Images3")});
			this.slImageSpeed.ImageSize = new System.Drawing.Size(24, 12);
			// 
			// ImageListPlayPause
			// 
			this.ImageListPlayPause.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageListPlayPause.ImageStream");
			this.ImageListPlayPause.TransparentColor = System.Drawing.Color.Transparent;
			this.ImageListPlayPause.Images.SetKeyName(0, "play.png");
			this.ImageListPlayPause.Images.SetKeyName(1, "play_hot.png");
			this.ImageListPlayPause.Images.SetKeyName(2, "pause.png");
			this.ImageListPlayPause.Images.SetKeyName(3, "pause_hot.png");
			// 
			// ImageListPlayPauseBack
			// 
			this.ImageListPlayPauseBack.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageListPlayPauseBack.ImageStream");
			this.ImageListPlayPauseBack.TransparentColor = System.Drawing.Color.Transparent;
			this.ImageListPlayPauseBack.Images.SetKeyName(0, "play_back.png");
			this.ImageListPlayPauseBack.Images.SetKeyName(1, "play_back_hot.png");
			this.ImageListPlayPauseBack.Images.SetKeyName(2, "pause_back.png");
			this.ImageListPlayPauseBack.Images.SetKeyName(3, "pause_back_hot.png");
			// 
			// ImageListPlayModeBack
			// 


			this.ImageListPlayModeBack.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageListPlayModeBack.ImageStream");
			this.ImageListPlayModeBack.TransparentColor = System.Drawing.Color.Transparent;
			this.ImageListPlayModeBack.Images.SetKeyName(0, "playmode_auto_back.png");
			this.ImageListPlayModeBack.Images.SetKeyName(1, "playmode_auto_back_hot.png");
			this.ImageListPlayModeBack.Images.SetKeyName(2, "playmode_play_back.png");
			this.ImageListPlayModeBack.Images.SetKeyName(3, "playmode_play_back_hot.png");
			this.ImageListPlayModeBack.Images.SetKeyName(4, "playmode_loop_back.png");
			this.ImageListPlayModeBack.Images.SetKeyName(5, "playmode_loop_back_hot.png");
			// 
			// WindowDockingArea2
			// 
			this.WindowDockingArea2.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea2.Location = new System.Drawing.Point(8, 8);
			this.WindowDockingArea2.Name = "WindowDockingArea2";
			this.WindowDockingArea2.Owner = this.DockManager;
			this.WindowDockingArea2.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea2.Size = new System.Drawing.Size(492, 479);
			this.WindowDockingArea2.TabIndex = 0;
			// 
			// WindowDockingArea37
			// 
			this.WindowDockingArea37.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea37.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea37.Location = new System.Drawing.Point(8, 8);
			this.WindowDockingArea37.Name = "WindowDockingArea37";
			this.WindowDockingArea37.Owner = this.DockManager;
			this.WindowDockingArea37.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea37.Size = new System.Drawing.Size(169, 479);
			this.WindowDockingArea37.TabIndex = 0;
			// 
			// WindowDockingArea38
			// 
			this.WindowDockingArea38.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea38.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea38.Location = new System.Drawing.Point(8, 8);
			this.WindowDockingArea38.Name = "WindowDockingArea38";
			this.WindowDockingArea38.Owner = this.DockManager;
			this.WindowDockingArea38.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea38.Size = new System.Drawing.Size(470, 479);
			this.WindowDockingArea38.TabIndex = 0;
			// 
			// WindowDockingArea17
			// 
			this.WindowDockingArea17.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea17.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea17.Location = new System.Drawing.Point(8, 8);
			this.WindowDockingArea17.Name = "WindowDockingArea17";
			this.WindowDockingArea17.Owner = this.DockManager;
			this.WindowDockingArea17.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea17.Size = new System.Drawing.Size(233, 479);
			this.WindowDockingArea17.TabIndex = 0;
			// 
			// WindowDockingArea3
			// 
			this.WindowDockingArea3.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea3.Location = new System.Drawing.Point(8, 8);
			this.WindowDockingArea3.Name = "WindowDockingArea3";
			this.WindowDockingArea3.Owner = this.DockManager;
			this.WindowDockingArea3.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea3.Size = new System.Drawing.Size(470, 479);
			this.WindowDockingArea3.TabIndex = 0;
			// 
			// WindowDockingArea12
			// 
			this.WindowDockingArea12.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea12.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea12.Location = new System.Drawing.Point(21, 49);
			this.WindowDockingArea12.Name = "WindowDockingArea12";
			this.WindowDockingArea12.Owner = this.DockManager;
			this.WindowDockingArea12.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea12.Size = new System.Drawing.Size(492, 479);
			this.WindowDockingArea12.TabIndex = 35;
			// 
			// WindowDockingArea9
			// 
			this.WindowDockingArea9.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea9.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea9.Location = new System.Drawing.Point(8, 8);
			this.WindowDockingArea9.Name = "WindowDockingArea9";
			this.WindowDockingArea9.Owner = this.DockManager;
			this.WindowDockingArea9.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea9.Size = new System.Drawing.Size(147, 646);
			this.WindowDockingArea9.TabIndex = 0;
			// 
			// WindowDockingArea36
			// 
			this.WindowDockingArea36.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea36.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea36.Location = new System.Drawing.Point(23, 49);
			this.WindowDockingArea36.Name = "WindowDockingArea36";
			this.WindowDockingArea36.Owner = this.DockManager;
			this.WindowDockingArea36.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea36.Size = new System.Drawing.Size(169, 479);
			this.WindowDockingArea36.TabIndex = 35;
			// 
			// WindowDockingArea40
			// 
			this.WindowDockingArea40.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea40.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea40.Location = new System.Drawing.Point(8, 8);
			this.WindowDockingArea40.Name = "WindowDockingArea40";
			this.WindowDockingArea40.Owner = this.DockManager;
			this.WindowDockingArea40.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea40.Size = new System.Drawing.Size(470, 479);
			this.WindowDockingArea40.TabIndex = 0;
			// 
			// WindowDockingArea39
			// 
			this.WindowDockingArea39.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea39.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea39.Location = new System.Drawing.Point(8, 8);
			this.WindowDockingArea39.Name = "WindowDockingArea39";
			this.WindowDockingArea39.Owner = this.DockManager;
			this.WindowDockingArea39.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea39.Size = new System.Drawing.Size(317, 305);
			this.WindowDockingArea39.TabIndex = 0;
			// 
			// WindowDockingArea41
			// 
			this.WindowDockingArea41.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea41.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea41.Location = new System.Drawing.Point(21, 49);
			this.WindowDockingArea41.Name = "WindowDockingArea41";
			this.WindowDockingArea41.Owner = this.DockManager;
			this.WindowDockingArea41.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea41.Size = new System.Drawing.Size(100, 100);
			this.WindowDockingArea41.TabIndex = 36;
			// 
			// WindowDockingArea11
			// 
			this.WindowDockingArea11.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea11.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea11.Location = new System.Drawing.Point(4, 4);
			this.WindowDockingArea11.Name = "WindowDockingArea11";
			this.WindowDockingArea11.Owner = this.DockManager;
			this.WindowDockingArea11.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea11.Size = new System.Drawing.Size(471, 600);
			this.WindowDockingArea11.TabIndex = 0;
			// 
			// WindowDockingArea42
			// 
			this.WindowDockingArea42.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea42.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea42.Location = new System.Drawing.Point(4, 4);
			this.WindowDockingArea42.Name = "WindowDockingArea42";
			this.WindowDockingArea42.Owner = this.DockManager;
			this.WindowDockingArea42.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea42.Size = new System.Drawing.Size(471, 600);
			this.WindowDockingArea42.TabIndex = 0;
			// 
			// WindowDockingArea43
			// 
			this.WindowDockingArea43.Dock = System.Windows.Forms.DockStyle.Fill;
			this.WindowDockingArea43.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.WindowDockingArea43.Location = new System.Drawing.Point(1106, 49);
			this.WindowDockingArea43.Name = "WindowDockingArea43";
			this.WindowDockingArea43.Owner = this.DockManager;
			this.WindowDockingArea43.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.WindowDockingArea43.Size = new System.Drawing.Size(471, 496);
			this.WindowDockingArea43.TabIndex = 40;
			// 
			// imgListFX32
			// 
			this.imgListFX32.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("imgListFX32.ImageStream");
			this.imgListFX32.TransparentColor = System.Drawing.Color.Transparent;
			this.imgListFX32.Images.SetKeyName(0, "Go back.png");
			this.imgListFX32.Images.SetKeyName(1, "Go forward.png");
			this.imgListFX32.Images.SetKeyName(2, "Go back.png");
			this.imgListFX32.Images.SetKeyName(3, "Go forward.png");
			this.imgListFX32.Images.SetKeyName(4, "Go back.png");
			this.imgListFX32.Images.SetKeyName(5, "Go forward.png");
			// 
			// imgListFX48
			// 
			this.imgListFX48.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("imgListFX48.ImageStream");
			this.imgListFX48.TransparentColor = System.Drawing.Color.Transparent;
			this.imgListFX48.Images.SetKeyName(0, "Go back.png");
			this.imgListFX48.Images.SetKeyName(1, "Go forward.png");
			this.imgListFX48.Images.SetKeyName(2, "Go back.png");
			this.imgListFX48.Images.SetKeyName(3, "Go forward.png");
			this.imgListFX48.Images.SetKeyName(4, "Go back.png");
			this.imgListFX48.Images.SetKeyName(5, "Go forward.png");
			appearance41.Image = resources.GetObject("Appearance41.Image");
			this.btVersionGroup.Appearance=appearance41;
			this.btVersionGroup.ButtonStyle =UIElementButtonStyle.HotTrackButtonFill;
			btVersionGroup.Location = new System.Drawing.Point(100, 1);
			this.btVersionGroup.Name = "btVersionGroup";
			this.btVersionGroup.Size = new System.Drawing.Size(26, 26);
			this.btVersionGroup.TabIndex = 92;
			// 
			// frmMain
			// 
			this.AllowDrop = true;
			this.AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(1308, 727);
			this.Controls.Add(this._frmMainAutoHideControl);
			this.Controls.Add(this.WindowDockingArea6);
			this.Controls.Add(this.WindowDockingArea16);
			this.Controls.Add(this.WindowDockingArea5);
			this.Controls.Add(this.WindowDockingArea1);
			this.Controls.Add(this.WindowDockingArea14);
			this.Controls.Add(this.WindowDockingArea19);
			this.Controls.Add(this.WindowDockingArea4);
			this.Controls.Add(this.WindowDockingArea18);
			this.Controls.Add(this.WindowDockingArea32);
			this.Controls.Add(this.WindowDockingArea29);
			this.Controls.Add(this.WindowDockingArea20);
			this.Controls.Add(this.WindowDockingArea13);
			this.Controls.Add(this.WindowDockingArea15);
			this.Controls.Add(this.WindowDockingArea8);
			this.Controls.Add(this._frmMainUnpinnedTabAreaTop);
			this.Controls.Add(this._frmMainUnpinnedTabAreaBottom);
			this.Controls.Add(this._frmMainUnpinnedTabAreaRight);
			this.Controls.Add(this._frmMainUnpinnedTabAreaLeft);
			this.Controls.Add(this.toolsTop);
			this.Controls.Add(this.MenuStrip1);
			this.Controls.Add(this.StatusStrip1);
			this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			this.Margin = new System.Windows.Forms.Padding(5);
			this.Name = "frmMain";
			this.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.RightToLeftLayout = true;
			this.Text = " ";
			this.pnlAudioBoxLive.ResumeLayout(false);
			this.pnlAudioBoxLive.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.iGridLive)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.uTabsLive)).EndInit();
			this.uTabsLive.ResumeLayout(false);
			this.pnlLiveHeader.ResumeLayout(false);
			this.pnlLiveHeader.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.chkRemoteOnly)).EndInit();
			this.pnlLiveTop.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.picCloudSubscribeHot)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picCloudPublishHot)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picCloudSubscribe)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picCloudPublish)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picLiveDark)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picLive)).EndInit();
			this.pnlMiniFx.ResumeLayout(false);
			this.pnlFXtop.ResumeLayout(false);
			this.pnlGroupInfo.ResumeLayout(false);
			this.pnlNotepad.ResumeLayout(false);
			this.pnlNotepad.PerformLayout();
			this.ToolStripNotes.ResumeLayout(false);
			this.ToolStripNotes.PerformLayout();
			this.pnlLiveNotes.ResumeLayout(false);
			this.pnlLiveLyrics.ResumeLayout(false);
			this.pnlHistory0.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._iGridHistoryAll)).EndInit();
			this.pnlPlayer2.ResumeLayout(false);
			this.panelButtons2.ResumeLayout(false);
			this.pnlPlayList2.ResumeLayout(false);
			this.PlayListContainer2.Panel1.ResumeLayout(false);
			this.PlayListContainer2.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.PlayListContainer2)).EndInit();
			this.PlayListContainer2.ResumeLayout(false);
			this.cmRList2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._iGridPlayList2)).EndInit();
			this.pnlPlayList2Info.ResumeLayout(false);
			this.pnlPlayList2Info.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this._iGridHistoryList2)).EndInit();
			this.pnlPlayList2C.ResumeLayout(false);
			this.pnlPlayer.ResumeLayout(false);
			this.panelButtons.ResumeLayout(false);
			this.pnlPlayList1.ResumeLayout(false);
			this.PlayListContainer1.Panel1.ResumeLayout(false);
			this.PlayListContainer1.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.PlayListContainer1)).EndInit();
			this.PlayListContainer1.ResumeLayout(false);
			this.cmrList1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._iGridPlayList1)).EndInit();
			this.pnlPlayList1Info.ResumeLayout(false);
			this.pnlPlayList1Info.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this._iGridHistoryList1)).EndInit();
			this.pnlPlayList1C.ResumeLayout(false);
			this.pnlPlayList1C.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.picStopE16)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picStopH16)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picStopE24)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.picStopH24)).EndInit();
			this.pnlData.ResumeLayout(false);
			this.pnlBoxes.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ugBox3)).EndInit();
			this.ugBox3.ResumeLayout(false);
			this.ubBoxPanel6.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.iGridDateList)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ugBox2)).EndInit();
			this.ugBox2.ResumeLayout(false);
			this.ugBoxPanel3.ResumeLayout(false);
			this.ugBoxPanel3.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.chkAutoPreview)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ugBox1)).EndInit();
			this.ugBox1.ResumeLayout(false);
			this.UltraExpandableGroupBoxPanel1.ResumeLayout(false);
			this.Panel2.ResumeLayout(false);
			this.Panel2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this._IGridFields)).EndInit();
			this.pnlDJLogo.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pbDJLogo)).EndInit();
			this.pnlClock.ResumeLayout(false);
			this.pnlClockFace.ResumeLayout(false);
			this.pnlCalendar.ResumeLayout(false);
			this.pnlCalendar.PerformLayout();
			this.ampsCalendarGrid1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.igridCalendar)).EndInit();
			this.pnlRequests.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._iGridRequestList1)).EndInit();
			this.pnlRequestC.ResumeLayout(false);
			this.pnlSearch.ResumeLayout(false);
			this.pnlSearchText.ResumeLayout(false);
			this.pnlSearchB.ResumeLayout(false);
			this.pnlSearchB2.ResumeLayout(false);
			this.pnlSearchA.ResumeLayout(false);
			this.pnlSearchA2.ResumeLayout(false);
			this.pnlSearchA2.PerformLayout();
			this.pnlShow.ResumeLayout(false);
			this.ugSearchOptions.ResumeLayout(false);
			this.pnlSearchC.ResumeLayout(false);
			this.pnlSearchC2.ResumeLayout(false);
			this.pnlSearchC2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.chkSubCats)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkSearchShow)).EndInit();
			this.pnlLibraryData.ResumeLayout(false);
			this.panelLibraryGrid.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this._iGridLibrary)).EndInit();
			this.panelTabsTop.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.uTabsTop)).EndInit();
			this.uTabsTop.ResumeLayout(false);
			this.panelLowerTabs.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.uTabsBtm)).EndInit();
			this.uTabsBtm.ResumeLayout(false);
			this.pnlCategories.ResumeLayout(false);
			this.panelCats.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.chkCatClear)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCatAnd)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCatOr)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat15)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat14)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat13)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat12)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat11)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat10)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat09)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat08)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat07)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat06)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat05)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat04)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat03)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat02)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.chkCat01)).EndInit();
			this.cmRClick.ResumeLayout(false);
			this.MenuStrip1.ResumeLayout(false);
			this.MenuStrip1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.DockManager)).EndInit();
			this._frmMainAutoHideControl.ResumeLayout(false);
			this.DockableWindow5.ResumeLayout(false);
			this.DockableWindow1.ResumeLayout(false);
			this.DockableWindow6.ResumeLayout(false);
			this.DockableWindow25.ResumeLayout(false);
			this.DockableWindow11.ResumeLayout(false);
			this.DockableWindow2.ResumeLayout(false);
			this.DockableWindow22.ResumeLayout(false);
			this.DockableWindow18.ResumeLayout(false);
			this.DockableWindow4.ResumeLayout(false);
			this.DockableWindow23.ResumeLayout(false);
			this.DockableWindow8.ResumeLayout(false);
			this.DockableWindow7.ResumeLayout(false);
			this.DockableWindow15.ResumeLayout(false);
			this.DockableWindow19.ResumeLayout(false);
			this.DockableWindow20.ResumeLayout(false);
			this.DockableWindow14.ResumeLayout(false);
			this.DockableWindow16.ResumeLayout(false);
			this.DockableWindow12.ResumeLayout(false);
			this.DockableWindow9.ResumeLayout(false);
			this.DockableWindow13.ResumeLayout(false);
			this.DockableWindow21.ResumeLayout(false);
			this.DockableWindow17.ResumeLayout(false);
			this.DockableWindow27.ResumeLayout(false);
			this.DockableWindow24.ResumeLayout(false);
			this.DockableWindow26.ResumeLayout(false);
			this.DockableWindow10.ResumeLayout(false);
			this.StatusStrip1.ResumeLayout(false);
			this.StatusStrip1.PerformLayout();
			this.WindowDockingArea8.ResumeLayout(false);
			this.WindowDockingArea15.ResumeLayout(false);
			this.WindowDockingArea13.ResumeLayout(false);
			this.WindowDockingArea20.ResumeLayout(false);
			this.WindowDockingArea29.ResumeLayout(false);
			this.DockableWindow28.ResumeLayout(false);
			this.WindowDockingArea32.ResumeLayout(false);
			this.DockableWindow3.ResumeLayout(false);
			this.toolsTop.ResumeLayout(false);
			this.toolsTop.PerformLayout();
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMain_FormClosing);
			this.ResizeEnd += new System.EventHandler(this.frmMain_ResizeEnd);
			this.Load += new System.EventHandler(this.frmMain_Load);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
	}
}

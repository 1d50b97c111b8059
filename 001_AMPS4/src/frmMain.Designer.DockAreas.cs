/*
 * Sets up the dock manager, its docked and auto-hide panes, flag menu, status bar and top toolbar.
 */
using System.Drawing;
using System.Windows.Forms;
namespace AMPS4
{
   public partial class frmMain : System.Windows.Forms.Form
   {
      [System.Diagnostics.DebuggerStepThrough()]
      private void InitializeComponentPart7()

      {
         global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmMain));
         DockManager.DragWindowStyle = Infragistics.Win.UltraWinDock.DragWindowStyle.LayeredWindowWithIndicators;
         DockManager.HostControl = this;
         DockManager.LayoutStyle = Infragistics.Win.UltraWinDock.DockAreaLayoutStyle.FillContainer;
         DockManager.SettingsKey = "frmMain.DockManager";
         DockManager.SplitterBarWidth = 2;
         _frmMainUnpinnedTabAreaLeft.Dock = DockStyle.Left;
         _frmMainUnpinnedTabAreaLeft.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         _frmMainUnpinnedTabAreaLeft.Location = new System.Drawing.Point(0, 55);
         _frmMainUnpinnedTabAreaLeft.Margin = new Padding(4, 2, 4, 2);
         _frmMainUnpinnedTabAreaLeft.Name = "_frmMainUnpinnedTabAreaLeft";
         _frmMainUnpinnedTabAreaLeft.Owner = DockManager;
         _frmMainUnpinnedTabAreaLeft.RightToLeft = System.Windows.Forms.RightToLeft.No;
         _frmMainUnpinnedTabAreaLeft.Size = new System.Drawing.Size(21, 650);
         _frmMainUnpinnedTabAreaLeft.TabIndex = 21;
         _frmMainUnpinnedTabAreaRight.Dock = DockStyle.Right;
         _frmMainUnpinnedTabAreaRight.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         _frmMainUnpinnedTabAreaRight.Location = new System.Drawing.Point(1308, 55);
         _frmMainUnpinnedTabAreaRight.Margin = new Padding(4, 2, 4, 2);
         _frmMainUnpinnedTabAreaRight.Name = "_frmMainUnpinnedTabAreaRight";
         _frmMainUnpinnedTabAreaRight.Owner = DockManager;
         _frmMainUnpinnedTabAreaRight.RightToLeft = System.Windows.Forms.RightToLeft.No;
         _frmMainUnpinnedTabAreaRight.Size = new System.Drawing.Size(0, 650);
         _frmMainUnpinnedTabAreaRight.TabIndex = 22;
         _frmMainUnpinnedTabAreaTop.Dock = DockStyle.Top;
         _frmMainUnpinnedTabAreaTop.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         _frmMainUnpinnedTabAreaTop.Location = new System.Drawing.Point(21, 55);
         _frmMainUnpinnedTabAreaTop.Margin = new Padding(4, 2, 4, 2);
         _frmMainUnpinnedTabAreaTop.Name = "_frmMainUnpinnedTabAreaTop";
         _frmMainUnpinnedTabAreaTop.Owner = DockManager;
         _frmMainUnpinnedTabAreaTop.RightToLeft = System.Windows.Forms.RightToLeft.No;
         _frmMainUnpinnedTabAreaTop.Size = new System.Drawing.Size(1287, 0);
         _frmMainUnpinnedTabAreaTop.TabIndex = 23;
         _frmMainUnpinnedTabAreaBottom.Dock = DockStyle.Bottom;
         _frmMainUnpinnedTabAreaBottom.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         _frmMainUnpinnedTabAreaBottom.Location = new System.Drawing.Point(21, 705);
         _frmMainUnpinnedTabAreaBottom.Margin = new Padding(4, 2, 4, 2);
         _frmMainUnpinnedTabAreaBottom.Name = "_frmMainUnpinnedTabAreaBottom";
         _frmMainUnpinnedTabAreaBottom.Owner = DockManager;
         _frmMainUnpinnedTabAreaBottom.RightToLeft = System.Windows.Forms.RightToLeft.No;
         _frmMainUnpinnedTabAreaBottom.Size = new System.Drawing.Size(1287, 0);
         _frmMainUnpinnedTabAreaBottom.TabIndex = 24;
         _frmMainAutoHideControl.Controls.Add(DockableWindow1);
         _frmMainAutoHideControl.Controls.Add(DockableWindow6);
         _frmMainAutoHideControl.Controls.Add(DockableWindow25);
         _frmMainAutoHideControl.Controls.Add(DockableWindow11);
         _frmMainAutoHideControl.Controls.Add(DockableWindow2);
         _frmMainAutoHideControl.Controls.Add(DockableWindow22);
         _frmMainAutoHideControl.Controls.Add(DockableWindow18);
         _frmMainAutoHideControl.Controls.Add(DockableWindow4);
         _frmMainAutoHideControl.Controls.Add(DockableWindow23);
         _frmMainAutoHideControl.Controls.Add(DockableWindow8);
         _frmMainAutoHideControl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         _frmMainAutoHideControl.Location = new System.Drawing.Point(981, 55);
         _frmMainAutoHideControl.Margin = new Padding(4, 2, 4, 2);
         _frmMainAutoHideControl.Name = "_frmMainAutoHideControl";
         _frmMainAutoHideControl.Owner = DockManager;
         _frmMainAutoHideControl.RightToLeft = System.Windows.Forms.RightToLeft.No;
         _frmMainAutoHideControl.Size = new System.Drawing.Size(237, 650);
         _frmMainAutoHideControl.TabIndex = 25;
         // 
         // DockableWindow5
         // 
         DockableWindow5.Controls.Add(pnlAudioBoxLive);
         DockableWindow5.Location = new System.Drawing.Point(2, 0);
         DockableWindow5.Name = "DockableWindow5";
         DockableWindow5.Owner = DockManager;
         DockableWindow5.Size = new System.Drawing.Size(235, 650);
         DockableWindow5.TabIndex = 41;
         DockableWindow1.Controls.Add(pnlSpacer3);
         DockableWindow1.Location = new System.Drawing.Point(0, 0);
         DockableWindow1.Name = "DockableWindow1";
         DockableWindow1.Owner = DockManager;
         DockableWindow1.Size = new System.Drawing.Size(235, 504);
         DockableWindow1.TabIndex = 42;
         DockableWindow6.Controls.Add(pnlMiniFx);
         DockableWindow6.Location = new System.Drawing.Point(0, 0);
         DockableWindow6.Name = "DockableWindow6";
         DockableWindow6.Owner = DockManager;
         DockableWindow6.Size = new System.Drawing.Size(167, 504);
         DockableWindow6.TabIndex = 43;
         DockableWindow25.Controls.Add(pnlGroupInfo);
         DockableWindow25.Location = new System.Drawing.Point(0, 0);
         DockableWindow25.Name = "DockableWindow25";
         DockableWindow25.Owner = DockManager;
         DockableWindow25.Size = new System.Drawing.Size(320, 746);
         DockableWindow25.TabIndex = 44;
         DockableWindow11.Controls.Add(pnlSpacer4);
         DockableWindow11.Location = new System.Drawing.Point(-10000, 0);
         DockableWindow11.Name = "DockableWindow11";
         DockableWindow11.Owner = DockManager;
         DockableWindow11.Size = new System.Drawing.Size(206, 504);
         DockableWindow11.TabIndex = 45;
         DockableWindow2.Controls.Add(pnlNotepad);
         DockableWindow2.Location = new System.Drawing.Point(2, 0);
         DockableWindow2.Name = "DockableWindow2";
         DockableWindow2.Owner = DockManager;
         DockableWindow2.Size = new System.Drawing.Size(235, 650);
         DockableWindow2.TabIndex = 46;
         DockableWindow22.Controls.Add(pnlLiveNotes);
         DockableWindow22.Location = new System.Drawing.Point(2, 0);
         DockableWindow22.Name = "DockableWindow22";
         DockableWindow22.Owner = DockManager;
         DockableWindow22.Size = new System.Drawing.Size(235, 650);
         DockableWindow22.TabIndex = 47;
         DockableWindow18.Controls.Add(pnlLiveLyrics);
         DockableWindow18.Location = new System.Drawing.Point(2, 0);
         DockableWindow18.Name = "DockableWindow18";
         DockableWindow18.Owner = DockManager;
         DockableWindow18.Size = new System.Drawing.Size(235, 650);
         DockableWindow18.TabIndex = 48;
         DockableWindow4.Controls.Add(pnlHistory0);
         DockableWindow4.Location = new System.Drawing.Point(2, 0);
         DockableWindow4.Name = "DockableWindow4";
         DockableWindow4.Owner = DockManager;
         DockableWindow4.Size = new System.Drawing.Size(235, 650);
         DockableWindow4.TabIndex = 49;
         DockableWindow23.Controls.Add(pnlPlayer2);
         DockableWindow23.Location = new System.Drawing.Point(2, 0);
         DockableWindow23.Name = "DockableWindow23";
         DockableWindow23.Owner = DockManager;
         DockableWindow23.Size = new System.Drawing.Size(235, 650);
         DockableWindow23.TabIndex = 50;
         DockableWindow8.Controls.Add(pnlPlayList2);
         DockableWindow8.Location = new System.Drawing.Point(2, 0);
         DockableWindow8.Name = "DockableWindow8";
         DockableWindow8.Owner = DockManager;
         DockableWindow8.Size = new System.Drawing.Size(235, 650);
         DockableWindow8.TabIndex = 51;
         DockableWindow7.Controls.Add(pnlPlayer);
         DockableWindow7.Location = new System.Drawing.Point(0, 0);
         DockableWindow7.Name = "DockableWindow7";
         DockableWindow7.Owner = DockManager;
         DockableWindow7.Size = new System.Drawing.Size(320, 230);
         DockableWindow7.TabIndex = 52;
         DockableWindow15.Controls.Add(pnlPlayList1);
         DockableWindow15.Location = new System.Drawing.Point(0, 232);
         DockableWindow15.Name = "DockableWindow15";
         DockableWindow15.Owner = DockManager;
         DockableWindow15.Size = new System.Drawing.Size(320, 418);
         DockableWindow15.TabIndex = 53;
         DockableWindow19.Controls.Add(pnlData);
         DockableWindow19.Location = new System.Drawing.Point(2, 0);
         DockableWindow19.Name = "DockableWindow19";
         DockableWindow19.Owner = DockManager;
         DockableWindow19.Size = new System.Drawing.Size(350, 650);
         DockableWindow19.TabIndex = 54;
         DockableWindow20.Controls.Add(pnlLogo);
         DockableWindow20.Location = new System.Drawing.Point(2, 0);
         DockableWindow20.Name = "DockableWindow20";
         DockableWindow20.Owner = DockManager;
         DockableWindow20.Size = new System.Drawing.Size(175, 45);
         DockableWindow20.TabIndex = 55;
         DockableWindow14.Controls.Add(pnlDJLogo);
         DockableWindow14.Location = new System.Drawing.Point(2, 47);
         DockableWindow14.Name = "DockableWindow14";
         DockableWindow14.Owner = DockManager;
         DockableWindow14.Size = new System.Drawing.Size(175, 31);
         DockableWindow14.TabIndex = 56;
         DockableWindow16.Controls.Add(pnlFader);
         DockableWindow16.Location = new System.Drawing.Point(2, 80);
         DockableWindow16.Name = "DockableWindow16";
         DockableWindow16.Owner = DockManager;
         DockableWindow16.Size = new System.Drawing.Size(175, 80);
         DockableWindow16.TabIndex = 57;
         DockableWindow12.Controls.Add(pnlFadePre);
         DockableWindow12.Location = new System.Drawing.Point(2, 162);
         DockableWindow12.Name = "DockableWindow12";
         DockableWindow12.Owner = DockManager;
         DockableWindow12.Size = new System.Drawing.Size(175, 80);
         DockableWindow12.TabIndex = 58;
         DockableWindow9.Controls.Add(pnlClock);
         DockableWindow9.Location = new System.Drawing.Point(2, 244);
         DockableWindow9.Name = "DockableWindow9";
         DockableWindow9.Owner = DockManager;
         DockableWindow9.Size = new System.Drawing.Size(175, 45);
         DockableWindow9.TabIndex = 59;
         DockableWindow13.Controls.Add(pnlCalendar);
         DockableWindow13.Location = new System.Drawing.Point(2, 291);
         DockableWindow13.Name = "DockableWindow13";
         DockableWindow13.Owner = DockManager;
         DockableWindow13.Size = new System.Drawing.Size(175, 145);
         DockableWindow13.TabIndex = 60;
         DockableWindow21.Controls.Add(pnlRequests);
         DockableWindow21.Location = new System.Drawing.Point(2, 438);
         DockableWindow21.Name = "DockableWindow21";
         DockableWindow21.Owner = DockManager;
         DockableWindow21.Size = new System.Drawing.Size(175, 200);
         DockableWindow21.TabIndex = 61;
         DockableWindow17.Controls.Add(pnlSpacer2);
         DockableWindow17.Location = new System.Drawing.Point(-10000, 640);
         DockableWindow17.Name = "DockableWindow17";
         DockableWindow17.Owner = DockManager;
         DockableWindow17.Size = new System.Drawing.Size(175, 0);
         DockableWindow17.TabIndex = 62;
         DockableWindow27.Controls.Add(pnlSpacer1);
         DockableWindow27.Location = new System.Drawing.Point(2, 642);
         DockableWindow27.Name = "DockableWindow27";
         DockableWindow27.Owner = DockManager;
         DockableWindow27.Size = new System.Drawing.Size(175, 8);
         DockableWindow27.TabIndex = 63;
         DockableWindow24.Controls.Add(pnlSearch);
         DockableWindow24.Location = new System.Drawing.Point(0, 0);
         DockableWindow24.Name = "DockableWindow24";
         DockableWindow24.Owner = DockManager;
         DockableWindow24.Size = new System.Drawing.Size(195, 105);
         DockableWindow24.TabIndex = 64;
         DockableWindow26.Controls.Add(pnlShow);
         DockableWindow26.Location = new System.Drawing.Point(-10000, 0);
         DockableWindow26.Name = "DockableWindow26";
         DockableWindow26.Owner = DockManager;
         DockableWindow26.Size = new System.Drawing.Size(0, 105);
         DockableWindow26.TabIndex = 65;
         DockableWindow10.Controls.Add(pnlSpacer0);
         DockableWindow10.Location = new System.Drawing.Point(-10000, 0);
         DockableWindow10.Name = "DockableWindow10";
         DockableWindow10.Owner = DockManager;
         DockableWindow10.Size = new System.Drawing.Size(234, 527);
         DockableWindow10.TabIndex = 66;
         // 
         // cmFlags
         // 
         cmFlags.MenuItems.AddRange(new MenuItem[] { fMenuItemFlagRed, fMenuItemFlagBlue, fMenuItemFlagYellow, fMenuItemFlagGreen, fMenuItemDelimiter3, fMenuItemFlagComplete, fMenuItemFlagClear });
         fMenuItemFlagRed.Index = 0;
         fMenuItemFlagRed.Text = "Red Flag";
         fMenuItemFlagBlue.Index = 1;
         fMenuItemFlagBlue.Text = "Blue Flag";
         fMenuItemFlagYellow.Index = 2;
         fMenuItemFlagYellow.Text = "Yellow Flag";
         fMenuItemFlagGreen.Index = 3;
         fMenuItemFlagGreen.Text = "Green Flag";
         fMenuItemDelimiter3.Index = 4;
         fMenuItemDelimiter3.Text = "-";
         fMenuItemFlagComplete.Index = 5;
         fMenuItemFlagComplete.Text = "Complete Flag";
         fMenuItemFlagComplete.Visible = false;
         fMenuItemFlagClear.Index = 6;
         fMenuItemFlagClear.Text = "Clear Flag";
         // 
         // slImagePitch
         // 
         slImagePitch.Images.AddRange(new Image[] { (Image)resources.GetObject("slImagePitch.Images"), (Image)resources.GetObject("slImagePitch.Images1"), (Image)resources.GetObject("slImagePitch.Images2"), (Image)resources.GetObject("slImagePitch.Images3") });
         slImagePitch.ImageSize = new System.Drawing.Size(24, 12);
         // 
         // slImageBend
         // 
         slImageBend.Images.AddRange(new Image[] { (Image)resources.GetObject("slImageBend.Images"), (Image)resources.GetObject("slImageBend.Images1"), (Image)resources.GetObject("slImageBend.Images2"), (Image)resources.GetObject("slImageBend.Images3") });
         slImageBend.ImageSize = new System.Drawing.Size(12, 24);
         // 
         // tmrClock
         // 
         tmrClock.Interval = 1000;
         // 
         // UltraToolTips
         // 
         UltraToolTips.ContainingControl = this;
         // 
         // UltraToolTips2
         // 
         UltraToolTips2.ContainingControl = this;
         // 
         // ImageListCats
         // 
         ImageListCats.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("ImageListCats.ImageStream");
         ImageListCats.TransparentColor = System.Drawing.Color.Transparent;
         ImageListCats.Images.SetKeyName(0, "");
         ImageListCats.Images.SetKeyName(1, "");
         ImageListCats.Images.SetKeyName(2, "");
         ImageListCats.Images.SetKeyName(3, "");
         // 
         // StatusStrip1
         // 
         StatusStrip1.ImageScalingSize = new System.Drawing.Size(24, 24);
         StatusStrip1.Items.AddRange(new ToolStripItem[] { sbProgress, lblStatus, lblStatus2 });
         StatusStrip1.Location = new System.Drawing.Point(0, 705);
         StatusStrip1.Name = "StatusStrip1";
         StatusStrip1.Padding = new Padding(1, 0, 25, 0);
         StatusStrip1.Size = new System.Drawing.Size(1308, 22);
         StatusStrip1.TabIndex = 30;
         StatusStrip1.Text = "StatusStrip1";
         // 
         // sbProgress
         // 
         sbProgress.Name = "sbProgress";
         sbProgress.Size = new System.Drawing.Size(100, 16);
         sbProgress.Visible = false;
         // 
         // lblStatus
         // 
         lblStatus.Name = "lblStatus";
         lblStatus.Size = new System.Drawing.Size(52, 17);
         lblStatus.Text = "lblStatus";
         // 
         // lblStatus2
         // 
         lblStatus2.Name = "lblStatus2";
         lblStatus2.Size = new System.Drawing.Size(58, 17);
         lblStatus2.Text = "lblStatus2";
         lblStatus2.Visible = false;
         // 
         // WindowDockingArea8
         // 
         WindowDockingArea8.Controls.Add(DockableWindow5);
         WindowDockingArea8.Dock = DockStyle.Right;
         WindowDockingArea8.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea8.Location = new System.Drawing.Point(1071, 55);
         WindowDockingArea8.Name = "WindowDockingArea8";
         WindowDockingArea8.Owner = DockManager;
         WindowDockingArea8.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea8.Size = new System.Drawing.Size(237, 650);
         WindowDockingArea8.TabIndex = 0;
         WindowDockingArea6.Dock = DockStyle.Left;
         WindowDockingArea6.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea6.Location = new System.Drawing.Point(814, 49);
         WindowDockingArea6.Name = "WindowDockingArea6";
         WindowDockingArea6.Owner = DockManager;
         WindowDockingArea6.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea6.Size = new System.Drawing.Size(237, 782);
         WindowDockingArea6.TabIndex = 0;
         WindowDockingArea16.Dock = DockStyle.Left;
         WindowDockingArea16.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea16.Location = new System.Drawing.Point(21, 55);
         WindowDockingArea16.Name = "WindowDockingArea16";
         WindowDockingArea16.Owner = DockManager;
         WindowDockingArea16.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea16.Size = new System.Drawing.Size(148, 678);
         WindowDockingArea16.TabIndex = 0;
         WindowDockingArea5.Dock = DockStyle.Left;
         WindowDockingArea5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea5.Location = new System.Drawing.Point(23, 49);
         WindowDockingArea5.Name = "WindowDockingArea5";
         WindowDockingArea5.Owner = DockManager;
         WindowDockingArea5.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea5.Size = new System.Drawing.Size(144, 782);
         WindowDockingArea5.TabIndex = 0;
         WindowDockingArea1.Dock = DockStyle.Left;
         WindowDockingArea1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea1.Location = new System.Drawing.Point(346, 49);
         WindowDockingArea1.Name = "WindowDockingArea1";
         WindowDockingArea1.Owner = DockManager;
         WindowDockingArea1.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea1.Size = new System.Drawing.Size(237, 782);
         WindowDockingArea1.TabIndex = 0;
         WindowDockingArea14.Dock = DockStyle.Left;
         WindowDockingArea14.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea14.Location = new System.Drawing.Point(23, 49);
         WindowDockingArea14.Name = "WindowDockingArea14";
         WindowDockingArea14.Owner = DockManager;
         WindowDockingArea14.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea14.Size = new System.Drawing.Size(186, 782);
         WindowDockingArea14.TabIndex = 0;
         WindowDockingArea19.Dock = DockStyle.Left;
         WindowDockingArea19.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea19.Location = new System.Drawing.Point(21, 49);
         WindowDockingArea19.Name = "WindowDockingArea19";
         WindowDockingArea19.Owner = DockManager;
         WindowDockingArea19.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea19.Size = new System.Drawing.Size(237, 661);
         WindowDockingArea19.TabIndex = 0;
         WindowDockingArea4.Dock = DockStyle.Left;
         WindowDockingArea4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea4.Location = new System.Drawing.Point(21, 49);
         WindowDockingArea4.Name = "WindowDockingArea4";
         WindowDockingArea4.Owner = DockManager;
         WindowDockingArea4.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea4.Size = new System.Drawing.Size(237, 661);
         WindowDockingArea4.TabIndex = 0;
         WindowDockingArea18.Dock = DockStyle.Left;
         WindowDockingArea18.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea18.Location = new System.Drawing.Point(21, 49);
         WindowDockingArea18.Name = "WindowDockingArea18";
         WindowDockingArea18.Owner = DockManager;
         WindowDockingArea18.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea18.Size = new System.Drawing.Size(323, 782);
         WindowDockingArea18.TabIndex = 0;
         WindowDockingArea15.Controls.Add(DockableWindow15);
         WindowDockingArea15.Controls.Add(DockableWindow7);
         WindowDockingArea15.Dock = DockStyle.Left;
         WindowDockingArea15.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea15.Location = new System.Drawing.Point(21, 55);
         WindowDockingArea15.Name = "WindowDockingArea15";
         WindowDockingArea15.Owner = DockManager;
         WindowDockingArea15.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea15.Size = new System.Drawing.Size(322, 650);
         WindowDockingArea15.TabIndex = 0;
         WindowDockingArea13.Controls.Add(DockableWindow19);
         WindowDockingArea13.Dock = DockStyle.Right;
         WindowDockingArea13.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea13.Location = new System.Drawing.Point(719, 55);
         WindowDockingArea13.Name = "WindowDockingArea13";
         WindowDockingArea13.Owner = DockManager;
         WindowDockingArea13.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea13.Size = new System.Drawing.Size(352, 650);
         WindowDockingArea13.TabIndex = 0;
         WindowDockingArea20.Controls.Add(DockableWindow20);
         WindowDockingArea20.Controls.Add(DockableWindow14);
         WindowDockingArea20.Controls.Add(DockableWindow16);
         WindowDockingArea20.Controls.Add(DockableWindow12);
         WindowDockingArea20.Controls.Add(DockableWindow9);
         WindowDockingArea20.Controls.Add(DockableWindow13);
         WindowDockingArea20.Controls.Add(DockableWindow21);
         WindowDockingArea20.Controls.Add(DockableWindow17);
         WindowDockingArea20.Controls.Add(DockableWindow27);
         WindowDockingArea20.Dock = DockStyle.Right;
         WindowDockingArea20.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea20.Location = new System.Drawing.Point(542, 55);
         WindowDockingArea20.Name = "WindowDockingArea20";
         WindowDockingArea20.Owner = DockManager;
         WindowDockingArea20.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea20.Size = new System.Drawing.Size(177, 650);
         WindowDockingArea20.TabIndex = 0;
         WindowDockingArea21.Dock = DockStyle.Fill;
         WindowDockingArea21.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea21.Location = new System.Drawing.Point(668, 49);
         WindowDockingArea21.Name = "WindowDockingArea21";
         WindowDockingArea21.Owner = DockManager;
         WindowDockingArea21.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea21.Size = new System.Drawing.Size(77, 725);
         WindowDockingArea21.TabIndex = 0;
         WindowDockingArea22.Dock = DockStyle.Fill;
         WindowDockingArea22.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea22.Location = new System.Drawing.Point(343, 128);
         WindowDockingArea22.Name = "WindowDockingArea22";
         WindowDockingArea22.Owner = DockManager;
         WindowDockingArea22.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea22.Size = new System.Drawing.Size(77, 725);
         WindowDockingArea22.TabIndex = 0;
         WindowDockingArea23.Dock = DockStyle.Fill;
         WindowDockingArea23.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea23.Location = new System.Drawing.Point(343, 49);
         WindowDockingArea23.Name = "WindowDockingArea23";
         WindowDockingArea23.Owner = DockManager;
         WindowDockingArea23.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea23.Size = new System.Drawing.Size(327, 725);
         WindowDockingArea23.TabIndex = 0;
         WindowDockingArea24.Dock = DockStyle.Fill;
         WindowDockingArea24.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea24.Location = new System.Drawing.Point(343, 49);
         WindowDockingArea24.Name = "WindowDockingArea24";
         WindowDockingArea24.Owner = DockManager;
         WindowDockingArea24.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea24.Size = new System.Drawing.Size(75, 725);
         WindowDockingArea24.TabIndex = 32;
         WindowDockingArea25.Dock = DockStyle.Fill;
         WindowDockingArea25.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea25.Location = new System.Drawing.Point(343, 49);
         WindowDockingArea25.Name = "WindowDockingArea25";
         WindowDockingArea25.Owner = DockManager;
         WindowDockingArea25.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea25.Size = new System.Drawing.Size(100, 100);
         WindowDockingArea25.TabIndex = 0;
         WindowDockingArea29.Controls.Add(DockableWindow24);
         WindowDockingArea29.Controls.Add(DockableWindow26);
         WindowDockingArea29.Controls.Add(DockableWindow10);
         WindowDockingArea29.Dock = DockStyle.Top;
         WindowDockingArea29.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea29.Location = new System.Drawing.Point(343, 55);
         WindowDockingArea29.Name = "WindowDockingArea29";
         WindowDockingArea29.Owner = DockManager;
         WindowDockingArea29.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea29.Size = new System.Drawing.Size(199, 107);
         WindowDockingArea29.TabIndex = 36;
         WindowDockingArea30.Dock = DockStyle.Fill;
         WindowDockingArea30.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea30.Location = new System.Drawing.Point(343, 128);
         WindowDockingArea30.Name = "WindowDockingArea30";
         WindowDockingArea30.Owner = DockManager;
         WindowDockingArea30.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea30.Size = new System.Drawing.Size(100, 100);
         WindowDockingArea30.TabIndex = 38;
         DockableWindow28.Controls.Add(pnlLibraryData);
         DockableWindow28.Location = new System.Drawing.Point(0, 0);
         DockableWindow28.Name = "DockableWindow28";
         DockableWindow28.Owner = DockManager;
         DockableWindow28.Size = new System.Drawing.Size(199, 471);
         DockableWindow28.TabIndex = 67;
         WindowDockingArea32.Controls.Add(DockableWindow28);
         WindowDockingArea32.Controls.Add(DockableWindow3);
         WindowDockingArea32.Dock = DockStyle.Fill;
         WindowDockingArea32.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea32.Location = new System.Drawing.Point(343, 162);
         WindowDockingArea32.Name = "WindowDockingArea32";
         WindowDockingArea32.Owner = DockManager;
         WindowDockingArea32.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea32.Size = new System.Drawing.Size(199, 543);
         WindowDockingArea32.TabIndex = 40;
         DockableWindow3.Controls.Add(pnlCategories);
         DockableWindow3.Location = new System.Drawing.Point(0, 473);
         DockableWindow3.Name = "DockableWindow3";
         DockableWindow3.Owner = DockManager;
         DockableWindow3.Size = new System.Drawing.Size(199, 70);
         DockableWindow3.TabIndex = 68;
         WindowDockingArea33.Dock = DockStyle.Fill;
         WindowDockingArea33.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea33.Location = new System.Drawing.Point(9, 9);
         WindowDockingArea33.Name = "WindowDockingArea33";
         WindowDockingArea33.Owner = DockManager;
         WindowDockingArea33.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea33.Size = new System.Drawing.Size(97, 43);
         WindowDockingArea33.TabIndex = 0;
         WindowDockingArea28.Dock = DockStyle.Fill;
         WindowDockingArea28.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea28.Location = new System.Drawing.Point(9, 9);
         WindowDockingArea28.Name = "WindowDockingArea28";
         WindowDockingArea28.Owner = DockManager;
         WindowDockingArea28.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea28.Size = new System.Drawing.Size(175, 278);
         WindowDockingArea28.TabIndex = 0;
         WindowDockingArea31.Dock = DockStyle.Fill;
         WindowDockingArea31.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea31.Location = new System.Drawing.Point(9, 9);
         WindowDockingArea31.Name = "WindowDockingArea31";
         WindowDockingArea31.Owner = DockManager;
         WindowDockingArea31.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea31.Size = new System.Drawing.Size(100, 100);
         WindowDockingArea31.TabIndex = 0;
         WindowDockingArea10.Dock = DockStyle.Fill;
         WindowDockingArea10.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea10.Location = new System.Drawing.Point(9, 9);
         WindowDockingArea10.Name = "WindowDockingArea10";
         WindowDockingArea10.Owner = DockManager;
         WindowDockingArea10.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea10.Size = new System.Drawing.Size(77, 725);
         WindowDockingArea10.TabIndex = 0;
         WindowDockingArea34.Dock = DockStyle.Fill;
         WindowDockingArea34.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea34.Location = new System.Drawing.Point(9, 9);
         WindowDockingArea34.Name = "WindowDockingArea34";
         WindowDockingArea34.Owner = DockManager;
         WindowDockingArea34.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea34.Size = new System.Drawing.Size(489, 485);
         WindowDockingArea34.TabIndex = 0;
         WindowDockingArea27.Dock = DockStyle.Fill;
         WindowDockingArea27.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea27.Location = new System.Drawing.Point(9, 9);
         WindowDockingArea27.Name = "WindowDockingArea27";
         WindowDockingArea27.Owner = DockManager;
         WindowDockingArea27.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea27.Size = new System.Drawing.Size(175, 278);
         WindowDockingArea27.TabIndex = 0;
         WindowDockingArea35.Dock = DockStyle.Fill;
         WindowDockingArea35.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea35.Location = new System.Drawing.Point(9, 9);
         WindowDockingArea35.Name = "WindowDockingArea35";
         WindowDockingArea35.Owner = DockManager;
         WindowDockingArea35.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea35.Size = new System.Drawing.Size(492, 479);
         WindowDockingArea35.TabIndex = 0;
         FontDialog1.ShowColor = true;
         WindowDockingArea26.Dock = DockStyle.Fill;
         WindowDockingArea26.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
         WindowDockingArea26.Location = new System.Drawing.Point(22, 28);
         WindowDockingArea26.Name = "WindowDockingArea26";
         WindowDockingArea26.Owner = DockManager;
         WindowDockingArea26.RightToLeft = System.Windows.Forms.RightToLeft.No;
         WindowDockingArea26.Size = new System.Drawing.Size(492, 479);
         WindowDockingArea26.TabIndex = 34;


         // 
         // tmrLoadDelay
         // 
         tmrLoadDelay.Interval = 1000;
         // 
         // toolsTop
         // 
         toolsTop.GripStyle = ToolStripGripStyle.Hidden;
         toolsTop.ImageScalingSize = new System.Drawing.Size(24, 24);
         toolsTop.Items.AddRange(new ToolStripItem[] { btnPlayer, btnTrackMngr, ToolStripSeparator8, btnListOpen, btnListSave, ToolStripSeparator15, btnMusicScan, btnRandomPlay, btnPanelMngr, ToolStripSeparator40, btnLoadSearchSettings });
         toolsTop.Location = new System.Drawing.Point(0, 24);
         toolsTop.Name = "toolsTop";
         toolsTop.Size = new System.Drawing.Size(1308, 31);
         toolsTop.TabIndex = 34;
         toolsTop.Text = "ToolStrip1";
         // 
         // btnPlayer
         // 
         btnPlayer.Image = (Image)resources.GetObject("btnPlayer.Image");
         btnPlayer.ImageTransparentColor = System.Drawing.Color.White;
         btnPlayer.Name = "btnPlayer";
         btnPlayer.Size = new System.Drawing.Size(67, 28);
         btnPlayer.Text = "Player";
         // 
         // btnTrackMngr
         // 
         btnTrackMngr.Image = (Image)resources.GetObject("btnTrackMngr.Image");
         btnTrackMngr.ImageTransparentColor = System.Drawing.Color.White;
         btnTrackMngr.Name = "btnTrackMngr";
         btnTrackMngr.Size = new System.Drawing.Size(113, 28);
         btnTrackMngr.Text = "Track Manager";
      }
   }
}

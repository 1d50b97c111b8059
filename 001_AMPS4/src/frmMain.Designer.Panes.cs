/*
 * Sets size, position, styling and nesting for the main form's panes: live tabs, notes, lyrics,
 * two players with playlists, track details, calendar, requests, search and library.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinTabs;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using System.Drawing;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using TenTec.Windows;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
	public partial class frmMain : System.Windows.Forms.Form
	{
/// <summary>
/// appearance16, appearance17 and appearance18 are each assigned to both uTabsLive and uTabsTop, so
/// changing one of them restyles both tab strips.
/// </summary>
[DebuggerStepThrough()]
		private void InitializeComponentPart3()
        {
            global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmMain));
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab9 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance29 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance30 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance31 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance32 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance33 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance34 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance35 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance36 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance37 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance38 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance39 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance40 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance41 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance42 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance43 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance44 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance45 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance46 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance47 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance48 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance60 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance61 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance62 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance49 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance50 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance51 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance52 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance63 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance53 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance54 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance55 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance56 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance57 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance58 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance64 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance59 = new Infragistics.Win.Appearance();
            appearance16.BackColor = System.Drawing.Color.Silver;
            appearance16.BackColor2 = System.Drawing.Color.White;
            appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            this.uTabsLive.Appearance = appearance16;
            this.uTabsLive.Controls.Add(this.UltraTabSharedControlsPage4);
            this.uTabsLive.Dock = System.Windows.Forms.DockStyle.Top;
            this.uTabsLive.ImageSize = new System.Drawing.Size(6, 6);
            this.uTabsLive.Location = new System.Drawing.Point(0, 85);
            this.uTabsLive.Margin = new System.Windows.Forms.Padding(2);
            this.uTabsLive.MinTabWidth = 30;
            this.uTabsLive.Name = "uTabsLive";
            this.uTabsLive.ScrollTrackExtent = 10;
            appearance17.BackColor = System.Drawing.Color.CornflowerBlue;
            appearance17.BackColor2 = System.Drawing.Color.AliceBlue;
            appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            this.uTabsLive.SelectedTabAppearance = appearance17;
            this.uTabsLive.SharedControlsPage = this.UltraTabSharedControlsPage4;
            this.uTabsLive.ShowPartialTabs = Infragistics.Win.DefaultableBoolean.True;
            this.uTabsLive.Size = new System.Drawing.Size(235, 22);
            appearance18.BackColor = System.Drawing.Color.LightSteelBlue;
            this.uTabsLive.TabHeaderAreaAppearance = appearance18;
            this.uTabsLive.TabIndex = 8;
            this.uTabsLive.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft;
            this.uTabsLive.TabPadding = new System.Drawing.Size(5, 1);
            this.uTabsLive.TabPageMargins.Bottom = 0;
            this.uTabsLive.TabPageMargins.Left = 0;
            this.uTabsLive.TabPageMargins.Right = 0;
            this.uTabsLive.TabPageMargins.Top = 0;
            ultraTab9.Key = "UltraTabLiveAll";
            ultraTab9.Text = "All";
            this.uTabsLive.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab9});
            this.uTabsLive.TabStop = false;
            this.uTabsLive.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabsLive.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabsLive.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.uTabsLive.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio2005;
            // 
            // UltraTabSharedControlsPage4
            // 
            this.UltraTabSharedControlsPage4.Location = new System.Drawing.Point(2, 20);
            this.UltraTabSharedControlsPage4.Margin = new System.Windows.Forms.Padding(0);
            this.UltraTabSharedControlsPage4.Name = "UltraTabSharedControlsPage4";
            this.UltraTabSharedControlsPage4.Size = new System.Drawing.Size(231, 0);
            // 
            // pnlLiveHeader
            // 
            this.pnlLiveHeader.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlLiveHeader.Controls.Add(this.chkRemoteOnly);
            this.pnlLiveHeader.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlLiveHeader.Location = new System.Drawing.Point(0, 45);
            this.pnlLiveHeader.Name = "pnlLiveHeader";
            this.pnlLiveHeader.Size = new System.Drawing.Size(235, 40);
            this.pnlLiveHeader.TabIndex = 7;
            // 
            // chkRemoteOnly
            // 
            this.chkRemoteOnly.AutoSize = true;
            this.chkRemoteOnly.Location = new System.Drawing.Point(20, 8);
            this.chkRemoteOnly.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkRemoteOnly.Name = "chkRemoteOnly";
            this.chkRemoteOnly.Size = new System.Drawing.Size(87, 17);
            this.chkRemoteOnly.TabIndex = 31;
            this.chkRemoteOnly.TabStop = false;
            this.chkRemoteOnly.Text = "Remote Only";
            // 
            // Splitter1
            // 
            this.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.Splitter1.Location = new System.Drawing.Point(0, 557);
            this.Splitter1.Name = "Splitter1";
            this.Splitter1.Size = new System.Drawing.Size(235, 3);
            this.Splitter1.TabIndex = 7;
            this.Splitter1.TabStop = false;
            // 
            // pnlLiveTop
            // 
            this.pnlLiveTop.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlLiveTop.Controls.Add(this.picCloudSubscribeHot);
            this.pnlLiveTop.Controls.Add(this.picCloudPublishHot);
            this.pnlLiveTop.Controls.Add(this.picCloudSubscribe);
            this.pnlLiveTop.Controls.Add(this.picCloudPublish);
            this.pnlLiveTop.Controls.Add(this.picLiveDark);
            this.pnlLiveTop.Controls.Add(this.picLive);
            this.pnlLiveTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlLiveTop.Location = new System.Drawing.Point(0, 0);
            this.pnlLiveTop.Name = "pnlLiveTop";
            this.pnlLiveTop.Size = new System.Drawing.Size(235, 45);
            this.pnlLiveTop.TabIndex = 4;
            // 
            // picCloudSubscribeHot
            // 
            this.picCloudSubscribeHot.BackColor = System.Drawing.Color.Black;
            this.picCloudSubscribeHot.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("picCloudSubscribeHot.BackgroundImage")));
            this.picCloudSubscribeHot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picCloudSubscribeHot.Location = new System.Drawing.Point(169, 4);
            this.picCloudSubscribeHot.Name = "picCloudSubscribeHot";
            this.picCloudSubscribeHot.Size = new System.Drawing.Size(24, 24);
            this.picCloudSubscribeHot.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.picCloudSubscribeHot.TabIndex = 6;
            this.picCloudSubscribeHot.TabStop = false;
            this.picCloudSubscribeHot.Visible = false;
            // 
            // picCloudPublishHot
            // 
            this.picCloudPublishHot.BackColor = System.Drawing.Color.Black;
            this.picCloudPublishHot.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("picCloudPublishHot.BackgroundImage")));
            this.picCloudPublishHot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picCloudPublishHot.Location = new System.Drawing.Point(145, 4);
            this.picCloudPublishHot.Name = "picCloudPublishHot";
            this.picCloudPublishHot.Size = new System.Drawing.Size(24, 24);
            this.picCloudPublishHot.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.picCloudPublishHot.TabIndex = 5;
            this.picCloudPublishHot.TabStop = false;
            this.picCloudPublishHot.Visible = false;
            // 
            // picCloudSubscribe
            // 
            this.picCloudSubscribe.BackColor = System.Drawing.Color.Transparent;
            this.picCloudSubscribe.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("picCloudSubscribe.BackgroundImage")));
            this.picCloudSubscribe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picCloudSubscribe.Location = new System.Drawing.Point(119, 9);
            this.picCloudSubscribe.Name = "picCloudSubscribe";
            this.picCloudSubscribe.Size = new System.Drawing.Size(24, 24);
            this.picCloudSubscribe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.picCloudSubscribe.TabIndex = 4;
            this.picCloudSubscribe.TabStop = false;
            // 
            // picCloudPublish
            // 
            this.picCloudPublish.BackColor = System.Drawing.Color.Transparent;
            this.picCloudPublish.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("picCloudPublish.BackgroundImage")));
            this.picCloudPublish.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picCloudPublish.Location = new System.Drawing.Point(95, 9);
            this.picCloudPublish.Name = "picCloudPublish";
            this.picCloudPublish.Size = new System.Drawing.Size(24, 24);
            this.picCloudPublish.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.picCloudPublish.TabIndex = 3;
            this.picCloudPublish.TabStop = false;
            // 
            // picLiveDark
            // 
            this.picLiveDark.BackColor = System.Drawing.Color.Transparent;
            this.picLiveDark.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.picLiveDark.Image = ((System.Drawing.Image) (resources.GetObject("picLiveDark.Image")));
            this.picLiveDark.Location = new System.Drawing.Point(20, 12);
            this.picLiveDark.Name = "picLiveDark";
            this.picLiveDark.Size = new System.Drawing.Size(66, 20);
            this.picLiveDark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picLiveDark.TabIndex = 1;
            this.picLiveDark.TabStop = false;
            // 
            // picLive
            // 
            this.picLive.BackColor = System.Drawing.Color.Transparent;
            this.picLive.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.picLive.Image = ((System.Drawing.Image) (resources.GetObject("picLive.Image")));
            this.picLive.Location = new System.Drawing.Point(20, 12);
            this.picLive.Name = "picLive";
            this.picLive.Size = new System.Drawing.Size(66, 20);
            this.picLive.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picLive.TabIndex = 0;
            this.picLive.TabStop = false;
            // 
            // txtLivePayload
            // 
            this.txtLivePayload.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.txtLivePayload.Location = new System.Drawing.Point(0, 560);
            this.txtLivePayload.Multiline = true;
            this.txtLivePayload.Name = "txtLivePayload";
            this.txtLivePayload.ReadOnly = true;
            this.txtLivePayload.Size = new System.Drawing.Size(235, 70);
            this.txtLivePayload.TabIndex = 5;
            // 
            // pnlSpacer3
            // 
            this.pnlSpacer3.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlSpacer3.Location = new System.Drawing.Point(0, 20);
            this.pnlSpacer3.Name = "pnlSpacer3";
            this.pnlSpacer3.Size = new System.Drawing.Size(235, 658);
            this.pnlSpacer3.TabIndex = 30;
            // 
            // pnlMiniFx
            // 
            this.pnlMiniFx.AllowDrop = true;
            this.pnlMiniFx.Controls.Add(this.pnlMiniFxCanvas);
            this.pnlMiniFx.Controls.Add(this.pnlFXtop);
            this.pnlMiniFx.Location = new System.Drawing.Point(0, 20);
            this.pnlMiniFx.Name = "pnlMiniFx";
            this.pnlMiniFx.Size = new System.Drawing.Size(206, 630);
            this.pnlMiniFx.TabIndex = 1;
            // 
            // pnlMiniFxCanvas
            // 
            this.pnlMiniFxCanvas.AllowDrop = true;
            this.pnlMiniFxCanvas.AutoScroll = true;
            this.pnlMiniFxCanvas.Dock = System.Windows.Forms.DockStyle.None;
            this.pnlMiniFxCanvas.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.pnlMiniFxCanvas.Location = new System.Drawing.Point(0, 38);
            this.pnlMiniFxCanvas.Margin = new System.Windows.Forms.Padding(6);
            this.pnlMiniFxCanvas.Name = "pnlMiniFxCanvas";
            this.pnlMiniFxCanvas.Size = new System.Drawing.Size(206, 592);
            this.pnlMiniFxCanvas.TabIndex = 101;
            // 
            // pnlFXtop
            // 
            this.pnlFXtop.Controls.Add(this.btnFxBankDown);
            this.pnlFXtop.Controls.Add(this.lblFxBank);
            this.pnlFXtop.Controls.Add(this.btnFxBankUp);
            this.pnlFXtop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlFXtop.Location = new System.Drawing.Point(0, 0);
            this.pnlFXtop.Name = "pnlFXtop";
            this.pnlFXtop.Size = new System.Drawing.Size(206, 38);
            this.pnlFXtop.TabIndex = 102;
            this.pnlFXtop.Visible = false;
            // 
            // btnFxBankDown
            // 
            this.btnFxBankDown.AcceptsFocus = false;
            appearance19.BackColor = System.Drawing.Color.Transparent;
            appearance19.Image = "Go back.png";
            appearance19.ImageHAlign = Infragistics.Win.HAlign.Center;
            this.btnFxBankDown.Appearance = appearance19;
            this.btnFxBankDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.btnFxBankDown.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            appearance20.Image = 4;
            this.btnFxBankDown.HotTrackAppearance = appearance20;
            this.btnFxBankDown.ImageList = this.imgListFX20;
            this.btnFxBankDown.ImageSize = new System.Drawing.Size(20, 20);
            this.btnFxBankDown.Location = new System.Drawing.Point(2, 3);
            this.btnFxBankDown.Name = "btnFxBankDown";
            this.btnFxBankDown.ShowFocusRect = false;
            this.btnFxBankDown.Size = new System.Drawing.Size(30, 24);
            this.btnFxBankDown.TabIndex = 0;
            this.btnFxBankDown.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.btnFxBankDown.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // imgListFX20
            // 
            this.imgListFX20.ImageStream = ((System.Windows.Forms.ImageListStreamer) (resources.GetObject("imgListFX20.ImageStream")));
            this.imgListFX20.TransparentColor = System.Drawing.Color.Transparent;
            this.imgListFX20.Images.SetKeyName(0, "Go back.png");
            this.imgListFX20.Images.SetKeyName(1, "Go forward.png");
            this.imgListFX20.Images.SetKeyName(2, "Go back.png");
            this.imgListFX20.Images.SetKeyName(3, "Go forward.png");
            this.imgListFX20.Images.SetKeyName(4, "Go back.png");
            this.imgListFX20.Images.SetKeyName(5, "Go forward.png");
            // 
            // lblFxBank
            // 
            this.lblFxBank.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblFxBank.Location = new System.Drawing.Point(32, 3);
            this.lblFxBank.Name = "lblFxBank";
            this.lblFxBank.Size = new System.Drawing.Size(82, 24);
            this.lblFxBank.TabIndex = 1;
            this.lblFxBank.Text = "Bank 1: 1-10";
            this.lblFxBank.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnFxBankUp
            // 
            this.btnFxBankUp.AcceptsFocus = false;
            appearance21.BackColor = System.Drawing.Color.Transparent;
            appearance21.Image = "Go forward.png";
            appearance21.ImageHAlign = Infragistics.Win.HAlign.Center;
            this.btnFxBankUp.Appearance = appearance21;
            this.btnFxBankUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.btnFxBankUp.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            appearance22.Image = 5;
            this.btnFxBankUp.HotTrackAppearance = appearance22;
            this.btnFxBankUp.ImageList = this.imgListFX20;
            this.btnFxBankUp.ImageSize = new System.Drawing.Size(20, 20);
            this.btnFxBankUp.Location = new System.Drawing.Point(116, 3);
            this.btnFxBankUp.Name = "btnFxBankUp";
            this.btnFxBankUp.ShowFocusRect = false;
            this.btnFxBankUp.Size = new System.Drawing.Size(30, 24);
            this.btnFxBankUp.TabIndex = 2;
            this.btnFxBankUp.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.btnFxBankUp.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // pnlGroupInfo
            // 
            this.pnlGroupInfo.Controls.Add(this.lblGroupName);
            this.pnlGroupInfo.Location = new System.Drawing.Point(0, 20);
            this.pnlGroupInfo.Name = "pnlGroupInfo";
            this.pnlGroupInfo.Size = new System.Drawing.Size(142, 484);
            this.pnlGroupInfo.TabIndex = 30;
            // 
            // lblGroupName
            // 
            this.lblGroupName.Location = new System.Drawing.Point(4, 4);
            this.lblGroupName.Name = "lblGroupName";
            this.lblGroupName.Size = new System.Drawing.Size(114, COLOR_GRADIENTACTIVECAPTION);
            this.lblGroupName.TabIndex = 0;
            this.lblGroupName.Text = "Group Name";
            this.lblGroupName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlSpacer4
            // 
            this.pnlSpacer4.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlSpacer4.Location = new System.Drawing.Point(0, 20);
            this.pnlSpacer4.Name = "pnlSpacer4";
            this.pnlSpacer4.Size = new System.Drawing.Size(321, 658);
            this.pnlSpacer4.TabIndex = 30;
            // 
            // pnlNotepad
            // 
            this.pnlNotepad.Controls.Add(this.RichTextNotePad);
            this.pnlNotepad.Controls.Add(this.ToolStripNotes);
            this.pnlNotepad.Location = new System.Drawing.Point(0, 20);
            this.pnlNotepad.Name = "pnlNotepad";
            this.pnlNotepad.Size = new System.Drawing.Size(235, 360);
            this.pnlNotepad.TabIndex = 30;
            // 
            // RichTextNotePad
            // 
            this.RichTextNotePad.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.RichTextNotePad.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RichTextNotePad.Location = new System.Drawing.Point(0, 31);
            this.RichTextNotePad.Name = "RichTextNotePad";
            this.RichTextNotePad.Size = new System.Drawing.Size(235, 329);
            this.RichTextNotePad.TabIndex = 2;
            this.RichTextNotePad.Text = "";
            // 
            // ToolStripNotes
            // 
            this.ToolStripNotes.ImageScalingSize = new System.Drawing.Size(24, 24);
            this.ToolStripNotes.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnNoteDown,
            this.lblNoteCount,
            this.btnNoteUp,
            this.ToolStripSeparator9,
            this.cmdNotesNew,
            this.ToolStripSeparator18,
            this.cmdNotesClear,
            this.cmdNotesFont,
            this.cmdNotesColor});
            this.ToolStripNotes.Location = new System.Drawing.Point(0, 0);
            this.ToolStripNotes.Name = "ToolStripNotes";
            this.ToolStripNotes.Size = new System.Drawing.Size(235, 31);
            this.ToolStripNotes.TabIndex = 1;
            this.ToolStripNotes.Text = "ToolStrip1";
            // 
            // btnNoteDown
            // 
            this.btnNoteDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnNoteDown.Image = ((System.Drawing.Image) (resources.GetObject("btnNoteDown.Image")));
            this.btnNoteDown.ImageTransparentColor = System.Drawing.Color.White;
            this.btnNoteDown.Name = "btnNoteDown";
            this.btnNoteDown.RightToLeftAutoMirrorImage = true;
            this.btnNoteDown.Size = new System.Drawing.Size(28, 28);
            this.btnNoteDown.Text = "Previous Note";
            // 
            // lblNoteCount
            // 
            this.lblNoteCount.Name = "lblNoteCount";
            this.lblNoteCount.Size = new System.Drawing.Size(30, 28);
            this.lblNoteCount.Text = "1 / 1";
            // 
            // btnNoteUp
            // 
            this.btnNoteUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnNoteUp.Image = ((System.Drawing.Image) (resources.GetObject("btnNoteUp.Image")));
            this.btnNoteUp.ImageTransparentColor = System.Drawing.Color.White;
            this.btnNoteUp.Name = "btnNoteUp";
            this.btnNoteUp.RightToLeftAutoMirrorImage = true;
            this.btnNoteUp.Size = new System.Drawing.Size(28, 28);
            this.btnNoteUp.Text = "Next Note";
            // 
            // ToolStripSeparator9
            // 
            this.ToolStripSeparator9.Name = "ToolStripSeparator9";
            this.ToolStripSeparator9.Size = new System.Drawing.Size(6, 31);
            // 
            // cmdNotesNew
            // 
            this.cmdNotesNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.cmdNotesNew.Image = ((System.Drawing.Image) (resources.GetObject("cmdNotesNew.Image")));
            this.cmdNotesNew.ImageTransparentColor = System.Drawing.Color.White;
            this.cmdNotesNew.Name = "cmdNotesNew";
            this.cmdNotesNew.Size = new System.Drawing.Size(28, 28);
            this.cmdNotesNew.Text = "New note";
            // 
            // ToolStripSeparator18
            // 
            this.ToolStripSeparator18.Name = "ToolStripSeparator18";
            this.ToolStripSeparator18.Size = new System.Drawing.Size(6, 31);
            // 
            // cmdNotesClear
            // 
            this.cmdNotesClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.cmdNotesClear.Image = ((System.Drawing.Image) (resources.GetObject("cmdNotesClear.Image")));
            this.cmdNotesClear.ImageTransparentColor = System.Drawing.Color.White;
            this.cmdNotesClear.Name = "cmdNotesClear";
            this.cmdNotesClear.Size = new System.Drawing.Size(28, 28);
            this.cmdNotesClear.Text = "Delete note";
            // 
            // cmdNotesFont
            // 
            this.cmdNotesFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.cmdNotesFont.Image = ((System.Drawing.Image) (resources.GetObject("cmdNotesFont.Image")));
            this.cmdNotesFont.ImageTransparentColor = System.Drawing.Color.White;
            this.cmdNotesFont.Name = "cmdNotesFont";
            this.cmdNotesFont.Size = new System.Drawing.Size(28, 28);
            this.cmdNotesFont.Text = "Font";
            // 
            // cmdNotesColor
            // 
            this.cmdNotesColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.cmdNotesColor.Image = ((System.Drawing.Image) (resources.GetObject("cmdNotesColor.Image")));
            this.cmdNotesColor.ImageTransparentColor = System.Drawing.Color.White;
            this.cmdNotesColor.Name = "cmdNotesColor";
            this.cmdNotesColor.Size = new System.Drawing.Size(28, 28);
            this.cmdNotesColor.Text = "Color";
            // 
            // pnlLiveNotes
            // 
            this.pnlLiveNotes.Controls.Add(this.rTextLiveNotes);
            this.pnlLiveNotes.Controls.Add(this.lblLiveNotes);
            this.pnlLiveNotes.Location = new System.Drawing.Point(0, 20);
            this.pnlLiveNotes.Name = "pnlLiveNotes";
            this.pnlLiveNotes.Size = new System.Drawing.Size(235, 658);
            this.pnlLiveNotes.TabIndex = 30;
            // 
            // rTextLiveNotes
            // 
            this.rTextLiveNotes.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rTextLiveNotes.Location = new System.Drawing.Point(0, 22);
            this.rTextLiveNotes.Name = "rTextLiveNotes";
            this.rTextLiveNotes.Size = new System.Drawing.Size(235, 636);
            this.rTextLiveNotes.TabIndex = 2;
            this.rTextLiveNotes.Text = "";
            // 
            // lblLiveNotes
            // 
            this.lblLiveNotes.BackColor = System.Drawing.SystemColors.Window;
            this.lblLiveNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblLiveNotes.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblLiveNotes.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lblLiveNotes.Location = new System.Drawing.Point(0, 0);
            this.lblLiveNotes.Name = "lblLiveNotes";
            this.lblLiveNotes.Size = new System.Drawing.Size(235, 22);
            this.lblLiveNotes.TabIndex = 1;
            this.lblLiveNotes.Text = "Live Notes";
            this.lblLiveNotes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlLiveLyrics
            // 
            this.pnlLiveLyrics.Controls.Add(this.LiveBrowser);
            this.pnlLiveLyrics.Controls.Add(this.rTextLiveLyrics2);
            this.pnlLiveLyrics.Controls.Add(this.rTextLiveLyrics);
            this.pnlLiveLyrics.Controls.Add(this.lblLiveLyricsTitle);
            this.pnlLiveLyrics.Location = new System.Drawing.Point(0, 20);
            this.pnlLiveLyrics.Name = "pnlLiveLyrics";
            this.pnlLiveLyrics.Size = new System.Drawing.Size(235, 484);
            this.pnlLiveLyrics.TabIndex = 30;
            // 
            // LiveBrowser
            // 
            this.LiveBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.LiveBrowser.Location = new System.Drawing.Point(0, 22);
            this.LiveBrowser.MinimumSize = new System.Drawing.Size(20, 20);
            this.LiveBrowser.Name = "LiveBrowser";
            this.LiveBrowser.Size = new System.Drawing.Size(235, 462);
            this.LiveBrowser.TabIndex = 107;
            // 
            // rTextLiveLyrics2
            // 
            this.rTextLiveLyrics2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rTextLiveLyrics2.Location = new System.Drawing.Point(0, 22);
            this.rTextLiveLyrics2.Name = "rTextLiveLyrics2";
            this.rTextLiveLyrics2.Size = new System.Drawing.Size(235, 462);
            this.rTextLiveLyrics2.TabIndex = 2;
            this.rTextLiveLyrics2.Text = "";
            // 
            // rTextLiveLyrics
            // 
            this.rTextLiveLyrics.Dock = System.Windows.Forms.DockStyle.Fill;
            this.rTextLiveLyrics.Location = new System.Drawing.Point(0, 22);
            this.rTextLiveLyrics.Name = "rTextLiveLyrics";
            this.rTextLiveLyrics.Size = new System.Drawing.Size(235, 462);
            this.rTextLiveLyrics.TabIndex = 1;
            this.rTextLiveLyrics.Text = "";
            // 
            // lblLiveLyricsTitle
            // 
            this.lblLiveLyricsTitle.BackColor = System.Drawing.SystemColors.Window;
            this.lblLiveLyricsTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lblLiveLyricsTitle.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblLiveLyricsTitle.ForeColor = System.Drawing.SystemColors.WindowText;
            this.lblLiveLyricsTitle.Location = new System.Drawing.Point(0, 0);
            this.lblLiveLyricsTitle.Name = "lblLiveLyricsTitle";
            this.lblLiveLyricsTitle.Size = new System.Drawing.Size(235, 22);
            this.lblLiveLyricsTitle.TabIndex = 0;
            this.lblLiveLyricsTitle.Text = "Live Lyrics";
            this.lblLiveLyricsTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pnlHistory0
            // 
            this.pnlHistory0.Controls.Add(this._iGridHistoryAll);
            this.pnlHistory0.Location = new System.Drawing.Point(0, 20);
            this.pnlHistory0.Name = "pnlHistory0";
            this.pnlHistory0.Size = new System.Drawing.Size(167, 484);
            this.pnlHistory0.TabIndex = 86;
            // 
            // _iGridHistoryAll
            // 
            this._iGridHistoryAll.BorderColor = System.Drawing.Color.SteelBlue;
            this._iGridHistoryAll.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this._iGridHistoryAll.BorderWidth = 3;
            this._iGridHistoryAll.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle;
            this._iGridHistoryAll.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle;
            this._iGridHistoryAll.Dock = System.Windows.Forms.DockStyle.Fill;
            this._iGridHistoryAll.Header.Height = 16;
            this._iGridHistoryAll.Location = new System.Drawing.Point(0, 0);
            this._iGridHistoryAll.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._iGridHistoryAll.Name = "_iGridHistoryAll";
            this._iGridHistoryAll.RowHeader.Width = 18;
            this._iGridHistoryAll.Size = new System.Drawing.Size(167, 484);
            this._iGridHistoryAll.TabIndex = 3;
            // 
            // pnlPlayer2
            // 
            this.pnlPlayer2.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlPlayer2.Controls.Add(this.player2);
            this.pnlPlayer2.Controls.Add(this.panelButtons2);
            this.pnlPlayer2.Dock = System.Windows.Forms.DockStyle.Left;
            this.pnlPlayer2.Location = new System.Drawing.Point(0, 20);
            this.pnlPlayer2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlPlayer2.Name = "pnlPlayer2";
            this.pnlPlayer2.Size = new System.Drawing.Size(320, 726);
            this.pnlPlayer2.TabIndex = 30;
            // 
            // player2
            // 
            this.player2.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("player2.BackgroundImage")));
            this.player2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.player2.Location = new System.Drawing.Point(4, 111);
            this.player2.Name = "player2";
            this.player2.Size = new System.Drawing.Size(310, 120);
            this.player2.TabIndex = 85;
            this.player2.ZoomLevel = AmpsZoom.Fit;
            // 
            // panelButtons2
            // 
            this.panelButtons2.BackColor = System.Drawing.Color.Gainsboro;
            this.panelButtons2.Controls.Add(this.PlayProgressBar2);
            this.panelButtons2.Controls.Add(this.lblTrackName2);
            this.panelButtons2.Controls.Add(this.btnNext2);
            this.panelButtons2.Controls.Add(this.btnStop2);
            this.panelButtons2.Controls.Add(this.btnPause2);
            this.panelButtons2.Controls.Add(this.btnPlay2);
            this.panelButtons2.Controls.Add(this.btnBack2);
            this.panelButtons2.Location = new System.Drawing.Point(4, 5);
            this.panelButtons2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panelButtons2.Name = "panelButtons2";
            this.panelButtons2.Size = new System.Drawing.Size(310, 106);
            this.panelButtons2.TabIndex = 83;
            // 
            // PlayProgressBar2
            // 
            this.PlayProgressBar2.AutoValidate = System.Windows.Forms.AutoValidate.Disable;
            this.PlayProgressBar2.BackColor = System.Drawing.Color.Black;
            this.PlayProgressBar2.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.PlayProgressBar2.Location = new System.Drawing.Point(4, 79);
            this.PlayProgressBar2.Margin = new System.Windows.Forms.Padding(7, 6, 7, 6);
            this.PlayProgressBar2.Maximum = 100;
            this.PlayProgressBar2.Minimum = 0;
            this.PlayProgressBar2.Name = "PlayProgressBar2";
            this.PlayProgressBar2.ProgressBarColor = System.Drawing.Color.Blue;
            this.PlayProgressBar2.ProgressBarColor2 = System.Drawing.Color.Turquoise;
            this.PlayProgressBar2.ProgressBarText = System.Drawing.Color.White;
            this.PlayProgressBar2.ProgressBarText2 = System.Drawing.Color.Yellow;
            this.PlayProgressBar2.Size = new System.Drawing.Size(302, 21);
            this.PlayProgressBar2.TabIndex = 78;
            this.PlayProgressBar2.Val1 = 0;
            this.PlayProgressBar2.Val2 = 0;
            this.PlayProgressBar2.Value = 0;
            // 
            // lblTrackName2
            // 
            this.lblTrackName2.BackColor = System.Drawing.Color.Black;
            this.lblTrackName2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblTrackName2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblTrackName2.ForeColor = System.Drawing.Color.Yellow;
            this.lblTrackName2.Location = new System.Drawing.Point(4, 48);
            this.lblTrackName2.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblTrackName2.Name = "lblTrackName2";
            this.lblTrackName2.Size = new System.Drawing.Size(302, 25);
            this.lblTrackName2.TabIndex = 76;
            this.lblTrackName2.Text = "Player 2";
            this.lblTrackName2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnNext2
            // 
            this.btnNext2.AcceptsFocus = false;
            appearance23.BackColor = System.Drawing.Color.Silver;
            appearance23.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance23.Image = "next.png";
            appearance23.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance23.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnNext2.Appearance = appearance23;
            this.btnNext2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnNext2.ImageList = this.ImageListPlay;
            this.btnNext2.ImageSize = new System.Drawing.Size(32, 32);
            this.btnNext2.Location = new System.Drawing.Point(249, 4);
            this.btnNext2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNext2.Name = "btnNext2";
            appearance24.Image = "next_hot.png";
            this.btnNext2.PressedAppearance = appearance24;
            this.btnNext2.ShowFocusRect = false;
            this.btnNext2.Size = new System.Drawing.Size(55, 32);
            this.btnNext2.TabIndex = 15;
            this.btnNext2.TabStop = false;
            // 
            // ImageListPlay
            // 
            this.ImageListPlay.ImageStream = ((System.Windows.Forms.ImageListStreamer) (resources.GetObject("ImageListPlay.ImageStream")));
            this.ImageListPlay.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageListPlay.Images.SetKeyName(0, "back.png");
            this.ImageListPlay.Images.SetKeyName(1, "back_hot.png");
            this.ImageListPlay.Images.SetKeyName(2, "play.png");
            this.ImageListPlay.Images.SetKeyName(3, "play_hot.png");
            this.ImageListPlay.Images.SetKeyName(4, "pause.png");
            this.ImageListPlay.Images.SetKeyName(5, "pause_hot.png");
            this.ImageListPlay.Images.SetKeyName(6, "stop.png");
            this.ImageListPlay.Images.SetKeyName(7, "stop_hot.png");
            this.ImageListPlay.Images.SetKeyName(8, "next.png");
            this.ImageListPlay.Images.SetKeyName(9, "next_hot.png");
            // 
            // btnStop2
            // 
            this.btnStop2.AcceptsFocus = false;
            appearance26.BackColor = System.Drawing.Color.Silver;
            appearance26.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance26.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance26.Image = "stop.png";
            appearance26.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance26.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnStop2.Appearance = appearance26;
            this.btnStop2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnStop2.ImageList = this.ImageListPlay;
            this.btnStop2.ImageSize = new System.Drawing.Size(32, 32);
            this.btnStop2.Location = new System.Drawing.Point(189, 4);
            this.btnStop2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnStop2.Name = "btnStop2";
            appearance27.Image = "stop_hot.png";
            this.btnStop2.PressedAppearance = appearance27;
            this.btnStop2.ShowFocusRect = false;
            this.btnStop2.Size = new System.Drawing.Size(55, 32);
            this.btnStop2.TabIndex = 14;
            this.btnStop2.TabStop = false;
            // 
            // btnPause2
            // 
            this.btnPause2.AcceptsFocus = false;
            appearance28.BackColor = System.Drawing.Color.Silver;
            appearance28.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance28.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance28.Image = "pause.png";
            appearance28.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance28.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnPause2.Appearance = appearance28;
            this.btnPause2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnPause2.ImageList = this.ImageListPlay;
            this.btnPause2.ImageSize = new System.Drawing.Size(32, 32);
            this.btnPause2.Location = new System.Drawing.Point(128, 4);
            this.btnPause2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnPause2.Name = "btnPause2";
            appearance29.Image = "pause_hot.png";
            this.btnPause2.PressedAppearance = appearance29;
            this.btnPause2.ShowFocusRect = false;
            this.btnPause2.Size = new System.Drawing.Size(55, 32);
            this.btnPause2.TabIndex = 13;
            this.btnPause2.TabStop = false;
            // 
            // btnPlay2
            // 
            this.btnPlay2.AcceptsFocus = false;
            appearance30.BackColor = System.Drawing.Color.Silver;
            appearance30.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance30.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance30.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance30.Image = "play.png";
            appearance30.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance30.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnPlay2.Appearance = appearance30;
            this.btnPlay2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnPlay2.ImageList = this.ImageListPlay;
            this.btnPlay2.ImageSize = new System.Drawing.Size(32, 32);
            this.btnPlay2.Location = new System.Drawing.Point(67, 4);
            this.btnPlay2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnPlay2.Name = "btnPlay2";
            appearance31.Image = "play_hot.png";
            this.btnPlay2.PressedAppearance = appearance31;
            this.btnPlay2.ShowFocusRect = false;
            this.btnPlay2.Size = new System.Drawing.Size(55, 32);
            this.btnPlay2.TabIndex = 12;
            this.btnPlay2.TabStop = false;
            // 
            // btnBack2
            // 
            this.btnBack2.AcceptsFocus = false;
            appearance32.BackColor = System.Drawing.Color.Silver;
            appearance32.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance32.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance32.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance32.Image = "back.png";
            appearance32.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance32.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnBack2.Appearance = appearance32;
            this.btnBack2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnBack2.ImageList = this.ImageListPlay;
            this.btnBack2.ImageSize = new System.Drawing.Size(32, 32);
            this.btnBack2.Location = new System.Drawing.Point(6, 4);
            this.btnBack2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnBack2.Name = "btnBack2";
            appearance33.Image = "back_hot.png";
            this.btnBack2.PressedAppearance = appearance33;
            this.btnBack2.ShowFocusRect = false;
            this.btnBack2.Size = new System.Drawing.Size(55, 32);
            this.btnBack2.TabIndex = 16;
            this.btnBack2.TabStop = false;
            // 
            // pnlPlayList2
            // 
            this.pnlPlayList2.AllowDrop = true;
            this.pnlPlayList2.BackColor = System.Drawing.Color.LightSteelBlue;
            this.pnlPlayList2.Controls.Add(this.PlayListContainer2);
            this.pnlPlayList2.Controls.Add(this.pnlPlayList2C);
            this.pnlPlayList2.Location = new System.Drawing.Point(0, 20);
            this.pnlPlayList2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlPlayList2.Name = "pnlPlayList2";
            this.pnlPlayList2.Size = new System.Drawing.Size(321, 658);
            this.pnlPlayList2.TabIndex = 86;
            // 
            // PlayListContainer2
            // 
            this.PlayListContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PlayListContainer2.Location = new System.Drawing.Point(0, 36);
            this.PlayListContainer2.Name = "PlayListContainer2";
            this.PlayListContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // PlayListContainer2.Panel1
            // 
            this.PlayListContainer2.Panel1.ContextMenuStrip = this.cmRList2;
            this.PlayListContainer2.Panel1.Controls.Add(this._iGridPlayList2);
            this.PlayListContainer2.Panel1.Controls.Add(this.pnlPlayList2Info);
            this.PlayListContainer2.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            // 
            // PlayListContainer2.Panel2
            // 
            this.PlayListContainer2.Panel2.Controls.Add(this._iGridHistoryList2);
            this.PlayListContainer2.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.PlayListContainer2.Size = new System.Drawing.Size(321, 622);
            this.PlayListContainer2.SplitterDistance = 287;
            this.PlayListContainer2.TabIndex = 4;
            // 
            // cmRList2
            // 
            this.cmRList2.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuList2Hide});
            this.cmRList2.Name = "cmRClick";
            this.cmRList2.Size = new System.Drawing.Size(140, 26);
            // 
            // mnuList2Hide
            // 
            this.mnuList2Hide.Name = "mnuList2Hide";
            this.mnuList2Hide.Size = new System.Drawing.Size(139, 22);
            this.mnuList2Hide.Text = "Hide Playlist";
            // 
            // _iGridPlayList2
            // 
            this._iGridPlayList2.BorderColor = System.Drawing.Color.SteelBlue;
            this._iGridPlayList2.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this._iGridPlayList2.BorderWidth = 3;
            this._iGridPlayList2.ContextMenuStrip = this.cmRList2;
            this._iGridPlayList2.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle2;
            this._iGridPlayList2.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle2;
            this._iGridPlayList2.Dock = System.Windows.Forms.DockStyle.Fill;
            this._iGridPlayList2.Header.Height = 16;
            this._iGridPlayList2.Location = new System.Drawing.Point(0, 0);
            this._iGridPlayList2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._iGridPlayList2.Name = "_iGridPlayList2";
            this._iGridPlayList2.RowHeader.Width = 18;
            this._iGridPlayList2.Size = new System.Drawing.Size(321, 247);
            this._iGridPlayList2.TabIndex = 8;
            // 
            // pnlPlayList2Info
            // 
            this.pnlPlayList2Info.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlPlayList2Info.Controls.Add(this.lblPlayList2Ends);
            this.pnlPlayList2Info.Controls.Add(this.lblPlayList2TrackCount);
            this.pnlPlayList2Info.Controls.Add(this.lblPlayList2Footer);
            this.pnlPlayList2Info.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlPlayList2Info.Location = new System.Drawing.Point(0, 247);
            this.pnlPlayList2Info.Name = "pnlPlayList2Info";
            this.pnlPlayList2Info.Size = new System.Drawing.Size(321, 40);
            this.pnlPlayList2Info.TabIndex = 7;
            // 
            // lblPlayList2Ends
            // 
            this.lblPlayList2Ends.BackColor = System.Drawing.Color.Black;
            this.lblPlayList2Ends.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.lblPlayList2Ends.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblPlayList2Ends.ForeColor = System.Drawing.Color.FromArgb(((int) (((byte) (255)))), ((int) (((byte) (255)))), ((int) (((byte) (128)))));
            this.lblPlayList2Ends.Location = new System.Drawing.Point(235, 2);
            this.lblPlayList2Ends.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblPlayList2Ends.Name = "lblPlayList2Ends";
            this.lblPlayList2Ends.Size = new System.Drawing.Size(60, 25);
            this.lblPlayList2Ends.TabIndex = 77;
            this.lblPlayList2Ends.Text = "00:00";
            this.lblPlayList2Ends.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblPlayList2TrackCount
            // 
            this.lblPlayList2TrackCount.AutoSize = true;
            this.lblPlayList2TrackCount.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblPlayList2TrackCount.ForeColor = System.Drawing.Color.Black;
            this.lblPlayList2TrackCount.Location = new System.Drawing.Point(5, 3);
            this.lblPlayList2TrackCount.Name = "lblPlayList2TrackCount";
            this.lblPlayList2TrackCount.Size = new System.Drawing.Size(52, 15);
            this.lblPlayList2TrackCount.TabIndex = 79;
            this.lblPlayList2TrackCount.Text = " 0 Tracks";
            // 
            // lblPlayList2Footer
            // 
            this.lblPlayList2Footer.AutoSize = true;
            this.lblPlayList2Footer.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblPlayList2Footer.ForeColor = System.Drawing.Color.Black;
            this.lblPlayList2Footer.Location = new System.Drawing.Point(151, 3);
            this.lblPlayList2Footer.Name = "lblPlayList2Footer";
            this.lblPlayList2Footer.Size = new System.Drawing.Size(63, 15);
            this.lblPlayList2Footer.TabIndex = 78;
            this.lblPlayList2Footer.Text = "Total Time";
            // 
            // _iGridHistoryList2
            // 
            this._iGridHistoryList2.BorderColor = System.Drawing.Color.SteelBlue;
            this._iGridHistoryList2.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this._iGridHistoryList2.BorderWidth = 3;
            this._iGridHistoryList2.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle;
            this._iGridHistoryList2.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle;
            this._iGridHistoryList2.Dock = System.Windows.Forms.DockStyle.Fill;
            this._iGridHistoryList2.Header.Height = 16;
            this._iGridHistoryList2.Location = new System.Drawing.Point(0, 0);
            this._iGridHistoryList2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._iGridHistoryList2.Name = "_iGridHistoryList2";
            this._iGridHistoryList2.RowHeader.Width = 18;
            this._iGridHistoryList2.Size = new System.Drawing.Size(321, 331);
            this._iGridHistoryList2.TabIndex = 3;
            // 
            // pnlPlayList2C
            // 
            this.pnlPlayList2C.AllowDrop = true;
            this.pnlPlayList2C.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlPlayList2C.Controls.Add(this.cmdAddStop2);
            this.pnlPlayList2C.Controls.Add(this.cmdTrash2);
            this.pnlPlayList2C.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlPlayList2C.Location = new System.Drawing.Point(0, 0);
            this.pnlPlayList2C.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlPlayList2C.Name = "pnlPlayList2C";
            this.pnlPlayList2C.Size = new System.Drawing.Size(321, 36);
            this.pnlPlayList2C.TabIndex = 3;
            // 
            // cmdAddStop2
            // 
            this.cmdAddStop2.AcceptsFocus = false;
            appearance34.Image = ((object) (resources.GetObject("Appearance18.Image")));
            appearance34.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance34.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdAddStop2.Appearance = appearance34;
            this.cmdAddStop2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.PopupBorderless;
            this.cmdAddStop2.ImageSize = new System.Drawing.Size(24, 24);
            this.cmdAddStop2.Location = new System.Drawing.Point(77, 2);
            this.cmdAddStop2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdAddStop2.Name = "cmdAddStop2";
            this.cmdAddStop2.ShowFocusRect = false;
            this.cmdAddStop2.Size = new System.Drawing.Size(36, 36);
            this.cmdAddStop2.TabIndex = 98;
            this.cmdAddStop2.TabStop = false;
            this.cmdAddStop2.UseAppStyling = false;
            this.cmdAddStop2.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.cmdAddStop2.UseHotTracking = Infragistics.Win.DefaultableBoolean.False;
            this.cmdAddStop2.UseMnemonic = false;
            this.cmdAddStop2.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdTrash2
            // 
            this.cmdTrash2.AcceptsFocus = false;
            appearance35.Image = ((object) (resources.GetObject("Appearance19.Image")));
            appearance35.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance35.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdTrash2.Appearance = appearance35;
            this.cmdTrash2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.PopupBorderless;
            this.cmdTrash2.ImageSize = new System.Drawing.Size(32, 32);
            this.cmdTrash2.Location = new System.Drawing.Point(11, 2);
            this.cmdTrash2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdTrash2.Name = "cmdTrash2";
            this.cmdTrash2.ShowFocusRect = false;
            this.cmdTrash2.Size = new System.Drawing.Size(36, 36);
            this.cmdTrash2.TabIndex = 97;
            this.cmdTrash2.TabStop = false;
            this.cmdTrash2.UseAppStyling = false;
            this.cmdTrash2.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.cmdTrash2.UseHotTracking = Infragistics.Win.DefaultableBoolean.False;
            this.cmdTrash2.UseMnemonic = false;
            this.cmdTrash2.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // pnlPlayer
            // 
            this.pnlPlayer.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlPlayer.Controls.Add(this.player1);
            this.pnlPlayer.Controls.Add(this.panelButtons);
            this.pnlPlayer.Dock = System.Windows.Forms.DockStyle.Left;
            this.pnlPlayer.Location = new System.Drawing.Point(0, 20);
            this.pnlPlayer.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlPlayer.Name = "pnlPlayer";
            this.pnlPlayer.Size = new System.Drawing.Size(320, 210);
            this.pnlPlayer.TabIndex = 4;
            // 
            // player1
            // 
            this.player1.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("player1.BackgroundImage")));
            this.player1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.player1.Location = new System.Drawing.Point(4, 111);
            this.player1.Name = "player1";
            this.player1.Size = new System.Drawing.Size(310, 120);
            this.player1.TabIndex = 85;
            this.player1.ZoomLevel = AmpsZoom.Fit;
            // 
            // panelButtons
            // 
            this.panelButtons.BackColor = System.Drawing.Color.Gainsboro;
            this.panelButtons.Controls.Add(this.PlayProgressBar1);
            this.panelButtons.Controls.Add(this.lblTrackName);
            this.panelButtons.Controls.Add(this.btnNext);
            this.panelButtons.Controls.Add(this.btnStop);
            this.panelButtons.Controls.Add(this.btnPause);
            this.panelButtons.Controls.Add(this.btnPlay);
            this.panelButtons.Controls.Add(this.btnBack);
            this.panelButtons.Location = new System.Drawing.Point(4, 5);
            this.panelButtons.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panelButtons.Name = "panelButtons";
            this.panelButtons.Size = new System.Drawing.Size(310, 106);
            this.panelButtons.TabIndex = 83;
            // 
            // PlayProgressBar1
            // 
            this.PlayProgressBar1.AutoValidate = System.Windows.Forms.AutoValidate.Disable;
            this.PlayProgressBar1.BackColor = System.Drawing.Color.Black;
            this.PlayProgressBar1.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.PlayProgressBar1.Location = new System.Drawing.Point(4, 79);
            this.PlayProgressBar1.Margin = new System.Windows.Forms.Padding(7, 6, 7, 6);
            this.PlayProgressBar1.Maximum = 100;
            this.PlayProgressBar1.Minimum = 0;
            this.PlayProgressBar1.Name = "PlayProgressBar1";
            this.PlayProgressBar1.ProgressBarColor = System.Drawing.Color.Blue;
            this.PlayProgressBar1.ProgressBarColor2 = System.Drawing.Color.Turquoise;
            this.PlayProgressBar1.ProgressBarText = System.Drawing.Color.White;
            this.PlayProgressBar1.ProgressBarText2 = System.Drawing.Color.Yellow;
            this.PlayProgressBar1.Size = new System.Drawing.Size(302, 21);
            this.PlayProgressBar1.TabIndex = 78;
            this.PlayProgressBar1.Val1 = 0;
            this.PlayProgressBar1.Val2 = 0;
            this.PlayProgressBar1.Value = 0;
            // 
            // lblTrackName
            // 
            this.lblTrackName.BackColor = System.Drawing.Color.Black;
            this.lblTrackName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblTrackName.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblTrackName.ForeColor = System.Drawing.Color.Yellow;
            this.lblTrackName.Location = new System.Drawing.Point(4, 48);
            this.lblTrackName.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblTrackName.Name = "lblTrackName";
            this.lblTrackName.Size = new System.Drawing.Size(302, 25);
            this.lblTrackName.TabIndex = 76;
            this.lblTrackName.Text = "Player 1";
            this.lblTrackName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btnNext
            // 
            this.btnNext.AcceptsFocus = false;
            appearance36.BackColor = System.Drawing.Color.Silver;
            appearance36.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance36.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance36.Image = "next.png";
            appearance36.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance36.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnNext.Appearance = appearance36;
            this.btnNext.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnNext.ImageList = this.ImageListPlay;
            this.btnNext.ImageSize = new System.Drawing.Size(32, 32);
            this.btnNext.Location = new System.Drawing.Point(249, 4);
            this.btnNext.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNext.Name = "btnNext";
            appearance37.Image = "next_hot.png";
            this.btnNext.PressedAppearance = appearance37;
            this.btnNext.ShowFocusRect = false;
            this.btnNext.Size = new System.Drawing.Size(55, 32);
            this.btnNext.TabIndex = 15;
            this.btnNext.TabStop = false;
            // 
            // btnStop
            // 
            this.btnStop.AcceptsFocus = false;
            appearance38.BackColor = System.Drawing.Color.Silver;
            appearance38.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance38.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance38.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance38.Image = "stop.png";
            appearance38.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance38.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnStop.Appearance = appearance38;
            this.btnStop.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnStop.ImageList = this.ImageListPlay;
            this.btnStop.ImageSize = new System.Drawing.Size(32, 32);
            this.btnStop.Location = new System.Drawing.Point(189, 4);
            this.btnStop.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnStop.Name = "btnStop";
            appearance39.Image = "stop_hot.png";
            this.btnStop.PressedAppearance = appearance39;
            this.btnStop.ShowFocusRect = false;
            this.btnStop.Size = new System.Drawing.Size(55, 32);
            this.btnStop.TabIndex = 14;
            this.btnStop.TabStop = false;
            // 
            // btnPause
            // 
            this.btnPause.AcceptsFocus = false;
            appearance40.BackColor = System.Drawing.Color.Silver;
            appearance40.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance40.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance40.Image = "pause.png";
            appearance40.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance40.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnPause.Appearance = appearance40;
            this.btnPause.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnPause.ImageList = this.ImageListPlay;
            this.btnPause.ImageSize = new System.Drawing.Size(32, 32);
            this.btnPause.Location = new System.Drawing.Point(128, 4);
            this.btnPause.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnPause.Name = "btnPause";
            appearance41.Image = "pause_hot.png";
            this.btnPause.PressedAppearance = appearance41;
            this.btnPause.ShowFocusRect = false;
            this.btnPause.Size = new System.Drawing.Size(55, 32);
            this.btnPause.TabIndex = 13;
            this.btnPause.TabStop = false;
            // 
            // btnPlay
            // 
            this.btnPlay.AcceptsFocus = false;
            appearance42.BackColor = System.Drawing.Color.Silver;
            appearance42.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance42.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance42.Image = "play.png";
            appearance42.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance42.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnPlay.Appearance = appearance42;
            this.btnPlay.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnPlay.ImageList = this.ImageListPlay;
            this.btnPlay.ImageSize = new System.Drawing.Size(32, 32);
            this.btnPlay.Location = new System.Drawing.Point(67, 4);
            this.btnPlay.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnPlay.Name = "btnPlay";
            appearance43.Image = "play_hot.png";
            this.btnPlay.PressedAppearance = appearance43;
            this.btnPlay.ShowFocusRect = false;
            this.btnPlay.Size = new System.Drawing.Size(55, 32);
            this.btnPlay.TabIndex = 12;
            this.btnPlay.TabStop = false;
            // 
            // btnBack
            // 
            this.btnBack.AcceptsFocus = false;
            appearance44.BackColor = System.Drawing.Color.Silver;
            appearance44.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance44.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance44.Image = "back.png";
            appearance44.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance44.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnBack.Appearance = appearance44;
            this.btnBack.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btnBack.ImageList = this.ImageListPlay;
            this.btnBack.ImageSize = new System.Drawing.Size(32, 32);
            this.btnBack.Location = new System.Drawing.Point(6, 4);
            this.btnBack.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnBack.Name = "btnBack";
            appearance45.Image = "back_hot.png";
            this.btnBack.PressedAppearance = appearance45;
            this.btnBack.ShowFocusRect = false;
            this.btnBack.Size = new System.Drawing.Size(55, 32);
            this.btnBack.TabIndex = 16;
            this.btnBack.TabStop = false;
            // 
            // pnlPlayList1
            // 
            this.pnlPlayList1.AllowDrop = true;
            this.pnlPlayList1.BackColor = System.Drawing.Color.LightSteelBlue;
            this.pnlPlayList1.Controls.Add(this.PlayListContainer1);
            this.pnlPlayList1.Controls.Add(this.pnlPlayList1C);
            this.pnlPlayList1.Location = new System.Drawing.Point(0, 20);
            this.pnlPlayList1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlPlayList1.Name = "pnlPlayList1";
            this.pnlPlayList1.Size = new System.Drawing.Size(320, 398);
            this.pnlPlayList1.TabIndex = 0;
            // 
            // PlayListContainer1
            // 
            this.PlayListContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PlayListContainer1.Location = new System.Drawing.Point(0, 34);
            this.PlayListContainer1.Name = "PlayListContainer1";
            this.PlayListContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // PlayListContainer1.Panel1
            // 
            this.PlayListContainer1.Panel1.ContextMenuStrip = this.cmrList1;
            this.PlayListContainer1.Panel1.Controls.Add(this._iGridPlayList1);
            this.PlayListContainer1.Panel1.Controls.Add(this.pnlPlayList1Info);
            this.PlayListContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            // 
            // PlayListContainer1.Panel2
            // 
            this.PlayListContainer1.Panel2.Controls.Add(this._iGridHistoryList1);
            this.PlayListContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.PlayListContainer1.Size = new System.Drawing.Size(320, 364);
            this.PlayListContainer1.SplitterDistance = 228;
            this.PlayListContainer1.TabIndex = 4;
            // 
            // cmrList1
            // 
            this.cmrList1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuList1Hide});
            this.cmrList1.Name = "cmRClick";
            this.cmrList1.Size = new System.Drawing.Size(140, 26);
            // 
            // mnuList1Hide
            // 
            this.mnuList1Hide.Name = "mnuList1Hide";
            this.mnuList1Hide.Size = new System.Drawing.Size(139, 22);
            this.mnuList1Hide.Text = "Hide Playlist";
            // 
            // _iGridPlayList1
            // 
            this._iGridPlayList1.BorderColor = System.Drawing.Color.SteelBlue;
            this._iGridPlayList1.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this._iGridPlayList1.BorderWidth = 3;
            this._iGridPlayList1.ContextMenuStrip = this.cmrList1;
            this._iGridPlayList1.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle2;
            this._iGridPlayList1.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle2;
            this._iGridPlayList1.Dock = System.Windows.Forms.DockStyle.Fill;
            this._iGridPlayList1.Header.Height = 16;
            this._iGridPlayList1.Location = new System.Drawing.Point(0, 0);
            this._iGridPlayList1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._iGridPlayList1.Name = "_iGridPlayList1";
            this._iGridPlayList1.RowHeader.Width = 18;
            this._iGridPlayList1.Size = new System.Drawing.Size(320, 188);
            this._iGridPlayList1.TabIndex = 8;
            // 
            // pnlPlayList1Info
            // 
            this.pnlPlayList1Info.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlPlayList1Info.Controls.Add(this.lblPlayList1Ends);
            this.pnlPlayList1Info.Controls.Add(this.lblPlayList1TrackCount);
            this.pnlPlayList1Info.Controls.Add(this.lblPlayList1Footer);
            this.pnlPlayList1Info.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlPlayList1Info.Location = new System.Drawing.Point(0, 188);
            this.pnlPlayList1Info.Name = "pnlPlayList1Info";
            this.pnlPlayList1Info.Size = new System.Drawing.Size(320, 40);
            this.pnlPlayList1Info.TabIndex = 7;
            // 
            // lblPlayList1Ends
            // 
            this.lblPlayList1Ends.BackColor = System.Drawing.Color.Black;
            this.lblPlayList1Ends.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.lblPlayList1Ends.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblPlayList1Ends.ForeColor = System.Drawing.Color.FromArgb(((int) (((byte) (255)))), ((int) (((byte) (255)))), ((int) (((byte) (128)))));
            this.lblPlayList1Ends.Location = new System.Drawing.Point(235, 2);
            this.lblPlayList1Ends.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblPlayList1Ends.Name = "lblPlayList1Ends";
            this.lblPlayList1Ends.Size = new System.Drawing.Size(60, 25);
            this.lblPlayList1Ends.TabIndex = 77;
            this.lblPlayList1Ends.Text = "00:00";
            this.lblPlayList1Ends.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblPlayList1TrackCount
            // 
            this.lblPlayList1TrackCount.AutoSize = true;
            this.lblPlayList1TrackCount.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblPlayList1TrackCount.ForeColor = System.Drawing.Color.Black;
            this.lblPlayList1TrackCount.Location = new System.Drawing.Point(5, 3);
            this.lblPlayList1TrackCount.Name = "lblPlayList1TrackCount";
            this.lblPlayList1TrackCount.Size = new System.Drawing.Size(52, 15);
            this.lblPlayList1TrackCount.TabIndex = 79;
            this.lblPlayList1TrackCount.Text = " 0 Tracks";
            // 
            // lblPlayList1Footer
            // 
            this.lblPlayList1Footer.AutoSize = true;
            this.lblPlayList1Footer.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblPlayList1Footer.ForeColor = System.Drawing.Color.Black;
            this.lblPlayList1Footer.Location = new System.Drawing.Point(150, 3);
            this.lblPlayList1Footer.Name = "lblPlayList1Footer";
            this.lblPlayList1Footer.Size = new System.Drawing.Size(63, 15);
            this.lblPlayList1Footer.TabIndex = 78;
            this.lblPlayList1Footer.Text = "Total Time";
            // 
            // _iGridHistoryList1
            // 
            this._iGridHistoryList1.BorderColor = System.Drawing.Color.SteelBlue;
            this._iGridHistoryList1.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this._iGridHistoryList1.BorderWidth = 3;
            this._iGridHistoryList1.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle;
            this._iGridHistoryList1.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle;
            this._iGridHistoryList1.Dock = System.Windows.Forms.DockStyle.Fill;
            this._iGridHistoryList1.Header.Height = 16;
            this._iGridHistoryList1.Location = new System.Drawing.Point(0, 0);
            this._iGridHistoryList1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._iGridHistoryList1.Name = "_iGridHistoryList1";
            this._iGridHistoryList1.RowHeader.Width = 18;
            this._iGridHistoryList1.Size = new System.Drawing.Size(320, 132);
            this._iGridHistoryList1.TabIndex = 3;
            // 
            // pnlPlayList1C
            // 
            this.pnlPlayList1C.AllowDrop = true;
            this.pnlPlayList1C.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlPlayList1C.Controls.Add(this.picStopE16);
            this.pnlPlayList1C.Controls.Add(this.picStopH16);
            this.pnlPlayList1C.Controls.Add(this.lblLibraryText);
            this.pnlPlayList1C.Controls.Add(this.lblLED);
            this.pnlPlayList1C.Controls.Add(this.cmdPlayMedia);
            this.pnlPlayList1C.Controls.Add(this.cmdAddStop1);
            this.pnlPlayList1C.Controls.Add(this.cmdTrash1);
            this.pnlPlayList1C.Controls.Add(this.picStopE24);
            this.pnlPlayList1C.Controls.Add(this.picStopH24);
            this.pnlPlayList1C.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlPlayList1C.Location = new System.Drawing.Point(0, 0);
            this.pnlPlayList1C.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlPlayList1C.Name = "pnlPlayList1C";
            this.pnlPlayList1C.Size = new System.Drawing.Size(320, 34);
            this.pnlPlayList1C.TabIndex = 3;
            // 
            // picStopE16
            // 
            this.picStopE16.BackColor = System.Drawing.Color.Transparent;
            this.picStopE16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picStopE16.Image = ((System.Drawing.Image) (resources.GetObject("picStopE16.Image")));
            this.picStopE16.InitialImage = null;
            this.picStopE16.Location = new System.Drawing.Point(138, 5);
            this.picStopE16.Margin = new System.Windows.Forms.Padding(5);
            this.picStopE16.Name = "picStopE16";
            this.picStopE16.Size = new System.Drawing.Size(31, 38);
            this.picStopE16.TabIndex = 105;
            this.picStopE16.TabStop = false;
            this.picStopE16.Visible = false;
            // 
            // picStopH16
            // 
            this.picStopH16.BackColor = System.Drawing.Color.Transparent;
            this.picStopH16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picStopH16.Image = ((System.Drawing.Image) (resources.GetObject("picStopH16.Image")));
            this.picStopH16.InitialImage = null;
            this.picStopH16.Location = new System.Drawing.Point(137, 6);
            this.picStopH16.Margin = new System.Windows.Forms.Padding(5);
            this.picStopH16.Name = "picStopH16";
            this.picStopH16.Size = new System.Drawing.Size(31, 38);
            this.picStopH16.TabIndex = 104;
            this.picStopH16.TabStop = false;
            this.picStopH16.Visible = false;
            // 
            // lblLibraryText
            // 
            this.lblLibraryText.AutoSize = true;
            this.lblLibraryText.BackColor = System.Drawing.Color.White;
            this.lblLibraryText.ForeColor = System.Drawing.Color.Black;
            this.lblLibraryText.Location = new System.Drawing.Point(204, 25);
            this.lblLibraryText.Name = "lblLibraryText";
            this.lblLibraryText.Size = new System.Drawing.Size(21, 13);
            this.lblLibraryText.TabIndex = 103;
            this.lblLibraryText.Text = "Lib";
            this.lblLibraryText.Visible = false;
            // 
            // lblLED
            // 
            this.lblLED.AutoSize = true;
            this.lblLED.BackColor = System.Drawing.Color.Black;
            this.lblLED.ForeColor = System.Drawing.Color.FromArgb(((int) (((byte) (255)))), ((int) (((byte) (255)))), ((int) (((byte) (128)))));
            this.lblLED.Location = new System.Drawing.Point(202, 12);
            this.lblLED.Name = "lblLED";
            this.lblLED.Size = new System.Drawing.Size(28, 13);
            this.lblLED.TabIndex = 102;
            this.lblLED.Text = "LED";
            this.lblLED.Visible = false;
            // 
            // cmdPlayMedia
            // 
            this.cmdPlayMedia.AcceptsFocus = false;
            this.cmdPlayMedia.Anchor = ((System.Windows.Forms.AnchorStyles) ((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            appearance46.Image = ((object) (resources.GetObject("Appearance30.Image")));
            appearance46.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance46.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdPlayMedia.Appearance = appearance46;
            this.cmdPlayMedia.ButtonStyle = Infragistics.Win.UIElementButtonStyle.PopupBorderless;
            this.cmdPlayMedia.ImageSize = new System.Drawing.Size(24, 24);
            this.cmdPlayMedia.Location = new System.Drawing.Point(275, 2);
            this.cmdPlayMedia.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdPlayMedia.Name = "cmdPlayMedia";
            this.cmdPlayMedia.ShowFocusRect = false;
            this.cmdPlayMedia.Size = new System.Drawing.Size(36, 36);
            this.cmdPlayMedia.TabIndex = 99;
            this.cmdPlayMedia.TabStop = false;
            this.cmdPlayMedia.UseAppStyling = false;
            this.cmdPlayMedia.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.cmdPlayMedia.UseHotTracking = Infragistics.Win.DefaultableBoolean.False;
            this.cmdPlayMedia.UseMnemonic = false;
            this.cmdPlayMedia.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdAddStop1
            // 
            this.cmdAddStop1.AcceptsFocus = false;
            appearance47.Image = ((object) (resources.GetObject("Appearance31.Image")));
            appearance47.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance47.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdAddStop1.Appearance = appearance47;
            this.cmdAddStop1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.PopupBorderless;
            this.cmdAddStop1.ImageSize = new System.Drawing.Size(24, 24);
            this.cmdAddStop1.Location = new System.Drawing.Point(77, 2);
            this.cmdAddStop1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdAddStop1.Name = "cmdAddStop1";
            this.cmdAddStop1.ShowFocusRect = false;
            this.cmdAddStop1.Size = new System.Drawing.Size(36, 36);
            this.cmdAddStop1.TabIndex = 98;
            this.cmdAddStop1.TabStop = false;
            this.cmdAddStop1.UseAppStyling = false;
            this.cmdAddStop1.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.cmdAddStop1.UseHotTracking = Infragistics.Win.DefaultableBoolean.False;
            this.cmdAddStop1.UseMnemonic = false;
            this.cmdAddStop1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdTrash1
            // 
            this.cmdTrash1.AcceptsFocus = false;
            appearance48.Image = ((object) (resources.GetObject("Appearance32.Image")));
            appearance48.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance48.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdTrash1.Appearance = appearance48;
            this.cmdTrash1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.PopupBorderless;
            this.cmdTrash1.ImageSize = new System.Drawing.Size(32, 32);
            this.cmdTrash1.Location = new System.Drawing.Point(11, 2);
            this.cmdTrash1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdTrash1.Name = "cmdTrash1";
            this.cmdTrash1.ShowFocusRect = false;
            this.cmdTrash1.Size = new System.Drawing.Size(36, 36);
            this.cmdTrash1.TabIndex = 97;
            this.cmdTrash1.TabStop = false;
            this.cmdTrash1.UseAppStyling = false;
            this.cmdTrash1.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.cmdTrash1.UseHotTracking = Infragistics.Win.DefaultableBoolean.False;
            this.cmdTrash1.UseMnemonic = false;
            this.cmdTrash1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // picStopE24
            // 
            this.picStopE24.BackColor = System.Drawing.Color.Transparent;
            this.picStopE24.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picStopE24.Image = ((System.Drawing.Image) (resources.GetObject("picStopE24.Image")));
            this.picStopE24.InitialImage = null;
            this.picStopE24.Location = new System.Drawing.Point(115, 5);
            this.picStopE24.Margin = new System.Windows.Forms.Padding(5);
            this.picStopE24.Name = "picStopE24";
            this.picStopE24.Size = new System.Drawing.Size(31, 38);
            this.picStopE24.TabIndex = 91;
            this.picStopE24.TabStop = false;
            this.picStopE24.Visible = false;
            // 
            // picStopH24
            // 
            this.picStopH24.BackColor = System.Drawing.Color.Transparent;
            this.picStopH24.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.picStopH24.Image = ((System.Drawing.Image) (resources.GetObject("picStopH24.Image")));
            this.picStopH24.InitialImage = null;
            this.picStopH24.Location = new System.Drawing.Point(156, 6);
            this.picStopH24.Margin = new System.Windows.Forms.Padding(5);
            this.picStopH24.Name = "picStopH24";
            this.picStopH24.Size = new System.Drawing.Size(31, 38);
            this.picStopH24.TabIndex = 90;
            this.picStopH24.TabStop = false;
            this.picStopH24.Visible = false;
            // 
            // pnlData
            // 
            this.pnlData.BackColor = System.Drawing.Color.LightSteelBlue;
            this.pnlData.Controls.Add(this.pnlBoxes);
            this.pnlData.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.pnlData.Location = new System.Drawing.Point(0, 20);
            this.pnlData.Margin = new System.Windows.Forms.Padding(5);
            this.pnlData.Name = "pnlData";
            this.pnlData.Size = new System.Drawing.Size(350, 630);
            this.pnlData.TabIndex = 11;
            // 
            // pnlBoxes
            // 
            this.pnlBoxes.Controls.Add(this.ugBox3);
            this.pnlBoxes.Controls.Add(this.Panel1);
            this.pnlBoxes.Controls.Add(this.ugBox2);
            this.pnlBoxes.Controls.Add(this.panelBox1);
            this.pnlBoxes.Controls.Add(this.ugBox1);
            this.pnlBoxes.Location = new System.Drawing.Point(8, 12);
            this.pnlBoxes.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlBoxes.Name = "pnlBoxes";
            this.pnlBoxes.Size = new System.Drawing.Size(436, 686);
            this.pnlBoxes.TabIndex = 1;
            // 
            // ugBox3
            // 
            appearance60.BackColor = System.Drawing.Color.Silver;
            appearance60.BackColor2 = System.Drawing.Color.White;
            this.ugBox3.ContentAreaAppearance = appearance60;
            this.ugBox3.Controls.Add(this.ubBoxPanel6);
            this.ugBox3.Dock = System.Windows.Forms.DockStyle.Top;
            this.ugBox3.ExpandedSize = new System.Drawing.Size(436, 196);
            this.ugBox3.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            this.ugBox3.Location = new System.Drawing.Point(0, 380);
            this.ugBox3.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.ugBox3.Name = "ugBox3";
            this.ugBox3.ShowFocus = false;
            this.ugBox3.Size = new System.Drawing.Size(436, 196);
            this.ugBox3.TabIndex = 202;
            this.ugBox3.TabStop = false;
            this.ugBox3.Text = "Track History";
            this.ugBox3.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003;
            // 
            // ubBoxPanel6
            // 
            this.ubBoxPanel6.Controls.Add(this.btnMapHistory);
            this.ubBoxPanel6.Controls.Add(this.iGridDateList);
            this.ubBoxPanel6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ubBoxPanel6.Location = new System.Drawing.Point(2, 22);
            this.ubBoxPanel6.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.ubBoxPanel6.Name = "ubBoxPanel6";
            this.ubBoxPanel6.Size = new System.Drawing.Size(432, 172);
            this.ubBoxPanel6.TabIndex = 0;
            // 
            // btnMapHistory
            // 
            this.btnMapHistory.ImageIndex = 0;
            this.btnMapHistory.ImageList = this.ImageList16B;
            this.btnMapHistory.Location = new System.Drawing.Point(208, 9);
            this.btnMapHistory.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnMapHistory.Name = "btnMapHistory";
            this.btnMapHistory.Size = new System.Drawing.Size(48, 48);
            this.btnMapHistory.TabIndex = 3;
            this.btnMapHistory.UseVisualStyleBackColor = true;
            // 
            // ImageList16B
            // 
            this.ImageList16B.ImageStream = ((System.Windows.Forms.ImageListStreamer) (resources.GetObject("ImageList16B.ImageStream")));
            this.ImageList16B.TransparentColor = System.Drawing.Color.Yellow;
            this.ImageList16B.Images.SetKeyName(0, "ampsCalendar2.PNG");
            // 
            // iGridDateList
            // 
            this.iGridDateList.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this.iGridDateList.DefaultAutoGroupRow.Height = 20;
            this.iGridDateList.DefaultRow.Height = 20;
            this.iGridDateList.DefaultRow.NormalCellHeight = 20;
            this.iGridDateList.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.iGridDateList.Header.Height = 18;
            this.iGridDateList.Location = new System.Drawing.Point(15, 9);
            this.iGridDateList.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.iGridDateList.Name = "iGridDateList";
            this.iGridDateList.RowHeader.Width = 18;
            this.iGridDateList.Size = new System.Drawing.Size(193, 146);
            this.iGridDateList.TabIndex = 2;
            // 
            // Panel1
            // 
            this.Panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.Panel1.Location = new System.Drawing.Point(0, 359);
            this.Panel1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new System.Drawing.Size(436, 21);
            this.Panel1.TabIndex = 201;
            // 
            // ugBox2
            // 
            appearance61.BackColor = System.Drawing.Color.Silver;
            appearance61.BackColor2 = System.Drawing.Color.White;
            this.ugBox2.ContentAreaAppearance = appearance61;
            this.ugBox2.Controls.Add(this.ugBoxPanel3);
            this.ugBox2.Dock = System.Windows.Forms.DockStyle.Top;
            this.ugBox2.ExpandedSize = new System.Drawing.Size(436, 140);
            this.ugBox2.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            this.ugBox2.Location = new System.Drawing.Point(0, 219);
            this.ugBox2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.ugBox2.Name = "ugBox2";
            this.ugBox2.ShowFocus = false;
            this.ugBox2.Size = new System.Drawing.Size(436, 140);
            this.ugBox2.TabIndex = 200;
            this.ugBox2.TabStop = false;
            this.ugBox2.Text = "File Details";
            this.ugBox2.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003;
            // 
            // ugBoxPanel3
            // 
            this.ugBoxPanel3.Controls.Add(this.chkAutoPreview);
            this.ugBoxPanel3.Controls.Add(this.cmdPreviewPlay);
            this.ugBoxPanel3.Controls.Add(this.btnMoreInfo);
            this.ugBoxPanel3.Controls.Add(this.btnFileInfo);
            this.ugBoxPanel3.Controls.Add(this.btnFileEdit);
            this.ugBoxPanel3.Controls.Add(this.btnFileBrowse);
            this.ugBoxPanel3.Controls.Add(this.txtFileInfo);
            this.ugBoxPanel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ugBoxPanel3.Location = new System.Drawing.Point(2, 22);
            this.ugBoxPanel3.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.ugBoxPanel3.Name = "ugBoxPanel3";
            this.ugBoxPanel3.Size = new System.Drawing.Size(432, 116);
            this.ugBoxPanel3.TabIndex = 0;
            // 
            // chkAutoPreview
            // 
            this.chkAutoPreview.BackColorInternal = System.Drawing.Color.Transparent;
            this.chkAutoPreview.Location = new System.Drawing.Point(16, 82);
            this.chkAutoPreview.Name = "chkAutoPreview";
            this.chkAutoPreview.Size = new System.Drawing.Size(237, 20);
            this.chkAutoPreview.TabIndex = 92;
            this.chkAutoPreview.Text = "Auto-preview tracks";
            // 
            // cmdPreviewPlay
            // 
            this.cmdPreviewPlay.AcceptsFocus = false;
            appearance62.Image = ((object) (resources.GetObject("Appearance35.Image")));
            appearance62.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance62.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdPreviewPlay.Appearance = appearance62;
            this.cmdPreviewPlay.ImageSize = new System.Drawing.Size(32, 32);
            this.cmdPreviewPlay.Location = new System.Drawing.Point(16, 28);
            this.cmdPreviewPlay.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdPreviewPlay.Name = "cmdPreviewPlay";
            this.cmdPreviewPlay.ShowFocusRect = false;
            this.cmdPreviewPlay.Size = new System.Drawing.Size(48, 48);
            this.cmdPreviewPlay.TabIndex = 91;
            this.cmdPreviewPlay.TabStop = false;
            this.cmdPreviewPlay.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // btnMoreInfo
            // 
            this.btnMoreInfo.AcceptsFocus = false;
            appearance49.Image = ((object) (resources.GetObject("Appearance36.Image")));
            appearance49.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance49.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnMoreInfo.Appearance = appearance49;
            this.btnMoreInfo.ImageSize = new System.Drawing.Size(32, 32);
            this.btnMoreInfo.Location = new System.Drawing.Point(208, 28);
            this.btnMoreInfo.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnMoreInfo.Name = "btnMoreInfo";
            this.btnMoreInfo.ShowFocusRect = false;
            this.btnMoreInfo.Size = new System.Drawing.Size(48, 48);
            this.btnMoreInfo.TabIndex = 90;
            this.btnMoreInfo.TabStop = false;
            this.btnMoreInfo.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // btnFileInfo
            // 
            this.btnFileInfo.AcceptsFocus = false;
            appearance50.Image = ((object) (resources.GetObject("Appearance37.Image")));
            appearance50.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance50.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnFileInfo.Appearance = appearance50;
            this.btnFileInfo.ImageSize = new System.Drawing.Size(32, 32);
            this.btnFileInfo.Location = new System.Drawing.Point(160, 28);
            this.btnFileInfo.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnFileInfo.Name = "btnFileInfo";
            this.btnFileInfo.ShowFocusRect = false;
            this.btnFileInfo.Size = new System.Drawing.Size(48, 48);
            this.btnFileInfo.TabIndex = COLOR_GRADIENTACTIVECAPTION;
            this.btnFileInfo.TabStop = false;
            this.btnFileInfo.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // btnFileEdit
            // 
            this.btnFileEdit.AcceptsFocus = false;
            appearance51.Image = ((object) (resources.GetObject("Appearance38.Image")));
            appearance51.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance51.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnFileEdit.Appearance = appearance51;
            this.btnFileEdit.ImageSize = new System.Drawing.Size(32, 32);
            this.btnFileEdit.Location = new System.Drawing.Point(112, 28);
            this.btnFileEdit.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnFileEdit.Name = "btnFileEdit";
            this.btnFileEdit.ShowFocusRect = false;
            this.btnFileEdit.Size = new System.Drawing.Size(48, 48);
            this.btnFileEdit.TabIndex = 26;
            this.btnFileEdit.TabStop = false;
            this.btnFileEdit.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // btnFileBrowse
            // 
            this.btnFileBrowse.AcceptsFocus = false;
            appearance52.Image = ((object) (resources.GetObject("Appearance39.Image")));
            appearance52.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance52.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btnFileBrowse.Appearance = appearance52;
            this.btnFileBrowse.ImageSize = new System.Drawing.Size(32, 32);
            this.btnFileBrowse.Location = new System.Drawing.Point(64, 28);
            this.btnFileBrowse.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnFileBrowse.Name = "btnFileBrowse";
            this.btnFileBrowse.ShowFocusRect = false;
            this.btnFileBrowse.Size = new System.Drawing.Size(48, 48);
            this.btnFileBrowse.TabIndex = 25;
            this.btnFileBrowse.TabStop = false;
            this.btnFileBrowse.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // txtFileInfo
            // 
            this.txtFileInfo.Location = new System.Drawing.Point(16, 2);
            this.txtFileInfo.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.txtFileInfo.Name = "txtFileInfo";
            this.txtFileInfo.ReadOnly = true;
            this.txtFileInfo.Size = new System.Drawing.Size(356, 23);
            this.txtFileInfo.TabIndex = 23;
            this.txtFileInfo.TabStop = false;
            // 
            // panelBox1
            // 
            this.panelBox1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelBox1.Location = new System.Drawing.Point(0, 198);
            this.panelBox1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panelBox1.Name = "panelBox1";
            this.panelBox1.Size = new System.Drawing.Size(436, 21);
            this.panelBox1.TabIndex = 2;
            // 
            // ugBox1
            // 
            appearance63.BackColor = System.Drawing.Color.Silver;
            appearance63.BackColor2 = System.Drawing.Color.White;
            this.ugBox1.ContentAreaAppearance = appearance63;
            this.ugBox1.Controls.Add(this.UltraExpandableGroupBoxPanel1);
            this.ugBox1.Dock = System.Windows.Forms.DockStyle.Top;
            this.ugBox1.ExpandedSize = new System.Drawing.Size(436, 198);
            this.ugBox1.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
            this.ugBox1.Location = new System.Drawing.Point(0, 0);
            this.ugBox1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.ugBox1.Name = "ugBox1";
            this.ugBox1.ShowFocus = false;
            this.ugBox1.Size = new System.Drawing.Size(436, 198);
            this.ugBox1.TabIndex = 0;
            this.ugBox1.TabStop = false;
            this.ugBox1.Text = "Track Details";
            this.ugBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003;
            // 
            // UltraExpandableGroupBoxPanel1
            // 
            this.UltraExpandableGroupBoxPanel1.Controls.Add(this.Panel2);
            this.UltraExpandableGroupBoxPanel1.Controls.Add(this._IGridFields);
            this.UltraExpandableGroupBoxPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.UltraExpandableGroupBoxPanel1.Location = new System.Drawing.Point(2, 22);
            this.UltraExpandableGroupBoxPanel1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.UltraExpandableGroupBoxPanel1.Name = "UltraExpandableGroupBoxPanel1";
            this.UltraExpandableGroupBoxPanel1.Size = new System.Drawing.Size(432, 174);
            this.UltraExpandableGroupBoxPanel1.TabIndex = 0;
            // 
            // Panel2
            // 
            this.Panel2.Controls.Add(this.Label2);
            this.Panel2.Controls.Add(this.Label1);
            this.Panel2.Location = new System.Drawing.Point(393, -55);
            this.Panel2.Name = "Panel2";
            this.Panel2.Size = new System.Drawing.Size(200, 100);
            this.Panel2.TabIndex = 2;
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(115, 37);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(41, 15);
            this.Label2.TabIndex = 1;
            this.Label2.Text = "Label2";
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(60, 37);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(41, 15);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "Label1";
            // 
            // _IGridFields
            // 
            this._IGridFields.BackColor = System.Drawing.Color.Transparent;
            this._IGridFields.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Etched;
            this._IGridFields.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle1;
            this._IGridFields.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle1;
            this._IGridFields.Dock = System.Windows.Forms.DockStyle.Fill;
            this._IGridFields.Location = new System.Drawing.Point(0, 0);
            this._IGridFields.Margin = new System.Windows.Forms.Padding(5);
            this._IGridFields.Name = "_IGridFields";
            this._IGridFields.RowHeader.Width = 18;
            this._IGridFields.Size = new System.Drawing.Size(432, 174);
            this._IGridFields.TabIndex = 1;
            // 
            // pnlLogo
            // 
            this.pnlLogo.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlLogo.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("pnlLogo.BackgroundImage")));
            this.pnlLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.pnlLogo.Location = new System.Drawing.Point(0, 0);
            this.pnlLogo.Name = "pnlLogo";
            this.pnlLogo.Size = new System.Drawing.Size(175, 45);
            this.pnlLogo.TabIndex = 35;
            // 
            // pnlDJLogo
            // 
            this.pnlDJLogo.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlDJLogo.Controls.Add(this.pbDJLogo);
            this.pnlDJLogo.Location = new System.Drawing.Point(0, 20);
            this.pnlDJLogo.Name = "pnlDJLogo";
            this.pnlDJLogo.Size = new System.Drawing.Size(175, 11);
            this.pnlDJLogo.TabIndex = 30;
            // 
            // pbDJLogo
            // 
            this.pbDJLogo.BackColor = System.Drawing.Color.Transparent;
            this.pbDJLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.pbDJLogo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pbDJLogo.Location = new System.Drawing.Point(0, 0);
            this.pbDJLogo.Name = "pbDJLogo";
            this.pbDJLogo.Size = new System.Drawing.Size(175, 11);
            this.pbDJLogo.TabIndex = 0;
            this.pbDJLogo.TabStop = false;
            // 
            // pnlFader
            // 
            this.pnlFader.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlFader.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("pnlFader.BackgroundImage")));
            this.pnlFader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.pnlFader.Location = new System.Drawing.Point(0, 0);
            this.pnlFader.Name = "pnlFader";
            this.pnlFader.Size = new System.Drawing.Size(175, 80);
            this.pnlFader.TabIndex = 33;
            // 
            // pnlFadePre
            // 
            this.pnlFadePre.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlFadePre.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("pnlFadePre.BackgroundImage")));
            this.pnlFadePre.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.pnlFadePre.Location = new System.Drawing.Point(0, 0);
            this.pnlFadePre.MinimumSize = new System.Drawing.Size(0, 70);
            this.pnlFadePre.Name = "pnlFadePre";
            this.pnlFadePre.Size = new System.Drawing.Size(175, 80);
            this.pnlFadePre.TabIndex = 34;
            // 
            // pnlClock
            // 
            this.pnlClock.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlClock.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.pnlClock.Controls.Add(this.pnlClockFace);
            this.pnlClock.Location = new System.Drawing.Point(0, 20);
            this.pnlClock.Name = "pnlClock";
            this.pnlClock.Size = new System.Drawing.Size(175, 25);
            this.pnlClock.TabIndex = 33;
            // 
            // pnlClockFace
            // 
            this.pnlClockFace.BackgroundImage = ((System.Drawing.Image) (resources.GetObject("pnlClockFace.BackgroundImage")));
            this.pnlClockFace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.pnlClockFace.Controls.Add(this.lblTime);
            this.pnlClockFace.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.pnlClockFace.Location = new System.Drawing.Point(0, 0);
            this.pnlClockFace.Name = "pnlClockFace";
            this.pnlClockFace.Size = new System.Drawing.Size(175, 50);
            this.pnlClockFace.TabIndex = 0;
            // 
            // lblTime
            // 
            this.lblTime.BackColor = System.Drawing.Color.Transparent;
            this.lblTime.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTime.Font = new System.Drawing.Font("Segoe UI", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.lblTime.ForeColor = System.Drawing.Color.Black;
            this.lblTime.Location = new System.Drawing.Point(0, 0);
            this.lblTime.Margin = new System.Windows.Forms.Padding(0);
            this.lblTime.Name = "lblTime";
            this.lblTime.Size = new System.Drawing.Size(175, 40);
            this.lblTime.TabIndex = 4;
            this.lblTime.Text = "CLOCK";
            this.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.lblTime.UseMnemonic = false;
            // 
            // pnlCalendar
            // 
            this.pnlCalendar.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlCalendar.Controls.Add(this.btVersionGroup);
            this.pnlCalendar.Controls.Add(this.btMoreInfo);
            this.pnlCalendar.Controls.Add(this.btLyrics);
            this.pnlCalendar.Controls.Add(this.btNotes);
            this.pnlCalendar.Controls.Add(this.txtCalendarInfo);
            this.pnlCalendar.Controls.Add(this.ampsCalendarGrid1);
            this.pnlCalendar.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.pnlCalendar.Location = new System.Drawing.Point(0, 0);
            this.pnlCalendar.Name = "pnlCalendar";
            this.pnlCalendar.Size = new System.Drawing.Size(175, 145);
            this.pnlCalendar.TabIndex = 30;
            // 
            // btMoreInfo
            // 
            appearance53.Image = ((object) (resources.GetObject("Appearance42.Image")));
            this.btMoreInfo.Appearance = appearance53;
            this.btMoreInfo.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btMoreInfo.Location = new System.Drawing.Point(73, 1);
            this.btMoreInfo.Name = "btMoreInfo";
            this.btMoreInfo.Size = new System.Drawing.Size(26, 26);
            this.btMoreInfo.TabIndex = 91;
            // 
            // btLyrics
            // 
            appearance54.Image = ((object) (resources.GetObject("Appearance43.Image")));
            this.btLyrics.Appearance = appearance54;
            this.btLyrics.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btLyrics.Location = new System.Drawing.Point(46, 1);
            this.btLyrics.Name = "btLyrics";
            this.btLyrics.Size = new System.Drawing.Size(26, 26);
            this.btLyrics.TabIndex = 90;
            // 
            // btNotes
            // 
            appearance55.Image = ((object) (resources.GetObject("Appearance44.Image")));
            this.btNotes.Appearance = appearance55;
            this.btNotes.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.btNotes.Location = new System.Drawing.Point(19, 1);
            this.btNotes.Name = "btNotes";
            this.btNotes.Size = new System.Drawing.Size(26, 26);
            this.btNotes.TabIndex = 89;
            // 
            // txtCalendarInfo
            // 
            this.txtCalendarInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtCalendarInfo.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.txtCalendarInfo.Location = new System.Drawing.Point(2, 28);
            this.txtCalendarInfo.Name = "txtCalendarInfo";
            this.txtCalendarInfo.Size = new System.Drawing.Size(171, 22);
            this.txtCalendarInfo.TabIndex = 88;
            this.txtCalendarInfo.Text = "Track Name Here";
            // 
            // ampsCalendarGrid1
            // 
            this.ampsCalendarGrid1.Anchor = ((System.Windows.Forms.AnchorStyles) (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ampsCalendarGrid1.BackColor = System.Drawing.Color.Transparent;
            this.ampsCalendarGrid1.Controls.Add(this.igridCalendar);
            this.ampsCalendarGrid1.InfoTextBox = null;
            this.ampsCalendarGrid1.Location = new System.Drawing.Point(2, 51);
            this.ampsCalendarGrid1.Name = "ampsCalendarGrid1";
            this.ampsCalendarGrid1.Size = new System.Drawing.Size(171, 142);
            this.ampsCalendarGrid1.TabIndex = 87;
            // 
            // igridCalendar
            // 
            this.igridCalendar.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this.igridCalendar.DefaultAutoGroupRow.Height = 20;
            this.igridCalendar.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle1;
            this.igridCalendar.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle1;
            this.igridCalendar.DefaultRow.Height = 20;
            this.igridCalendar.DefaultRow.NormalCellHeight = 20;
            this.igridCalendar.Font = new System.Drawing.Font("Segoe UI", 13F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((byte) (0)));
            this.igridCalendar.Header.Height = 21;
            this.igridCalendar.Location = new System.Drawing.Point(0, 0);
            this.igridCalendar.Name = "igridCalendar";
            this.igridCalendar.ProcessTab = false;
            this.igridCalendar.ReadOnly = true;
            this.igridCalendar.RowHeader.Width = 18;
            this.igridCalendar.Size = new System.Drawing.Size(170, 142);
            this.igridCalendar.TabIndex = 86;
            // 
            // pnlRequests
            // 
            this.pnlRequests.Controls.Add(this._iGridRequestList1);
            this.pnlRequests.Controls.Add(this.pnlRequestC);
            this.pnlRequests.Location = new System.Drawing.Point(0, 20);
            this.pnlRequests.Name = "pnlRequests";
            this.pnlRequests.Size = new System.Drawing.Size(175, 180);
            this.pnlRequests.TabIndex = 23;
            // 
            // _iGridRequestList1
            // 
            this._iGridRequestList1.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this._iGridRequestList1.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle2;
            this._iGridRequestList1.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle2;
            this._iGridRequestList1.Dock = System.Windows.Forms.DockStyle.Fill;
            this._iGridRequestList1.Header.Height = 16;
            this._iGridRequestList1.Location = new System.Drawing.Point(0, 30);
            this._iGridRequestList1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._iGridRequestList1.Name = "_iGridRequestList1";
            this._iGridRequestList1.RowHeader.Width = 18;
            this._iGridRequestList1.Size = new System.Drawing.Size(175, 150);
            this._iGridRequestList1.TabIndex = 9;
            // 
            // pnlRequestC
            // 
            this.pnlRequestC.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlRequestC.Controls.Add(this.cmdSaveR);
            this.pnlRequestC.Controls.Add(this.cmdLoadR);
            this.pnlRequestC.Controls.Add(this.cmdTrashR);
            this.pnlRequestC.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlRequestC.Location = new System.Drawing.Point(0, 0);
            this.pnlRequestC.Name = "pnlRequestC";
            this.pnlRequestC.Size = new System.Drawing.Size(175, 30);
            this.pnlRequestC.TabIndex = 0;
            // 
            // cmdSaveR
            // 
            this.cmdSaveR.AcceptsFocus = false;
            appearance56.Image = ((object) (resources.GetObject("Appearance45.Image")));
            appearance56.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance56.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdSaveR.Appearance = appearance56;
            this.cmdSaveR.ButtonStyle = Infragistics.Win.UIElementButtonStyle.PopupBorderless;
            this.cmdSaveR.Location = new System.Drawing.Point(70, 2);
            this.cmdSaveR.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdSaveR.Name = "cmdSaveR";
            this.cmdSaveR.ShowFocusRect = false;
            this.cmdSaveR.Size = new System.Drawing.Size(26, 26);
            this.cmdSaveR.TabIndex = 100;
            this.cmdSaveR.TabStop = false;
            this.cmdSaveR.UseAppStyling = false;
            this.cmdSaveR.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.cmdSaveR.UseHotTracking = Infragistics.Win.DefaultableBoolean.False;
            this.cmdSaveR.UseMnemonic = false;
            this.cmdSaveR.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdLoadR
            // 
            this.cmdLoadR.AcceptsFocus = false;
            appearance57.Image = ((object) (resources.GetObject("Appearance46.Image")));
            appearance57.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance57.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdLoadR.Appearance = appearance57;
            this.cmdLoadR.ButtonStyle = Infragistics.Win.UIElementButtonStyle.PopupBorderless;
            this.cmdLoadR.Location = new System.Drawing.Point(36, 2);
            this.cmdLoadR.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdLoadR.Name = "cmdLoadR";
            this.cmdLoadR.ShowFocusRect = false;
            this.cmdLoadR.Size = new System.Drawing.Size(26, 26);
            this.cmdLoadR.TabIndex = 99;
            this.cmdLoadR.TabStop = false;
            this.cmdLoadR.UseAppStyling = false;
            this.cmdLoadR.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.cmdLoadR.UseHotTracking = Infragistics.Win.DefaultableBoolean.False;
            this.cmdLoadR.UseMnemonic = false;
            this.cmdLoadR.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // cmdTrashR
            // 
            this.cmdTrashR.AcceptsFocus = false;
            appearance58.Image = ((object) (resources.GetObject("Appearance47.Image")));
            appearance58.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance58.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.cmdTrashR.Appearance = appearance58;
            this.cmdTrashR.ButtonStyle = Infragistics.Win.UIElementButtonStyle.PopupBorderless;
            this.cmdTrashR.Location = new System.Drawing.Point(2, 2);
            this.cmdTrashR.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.cmdTrashR.Name = "cmdTrashR";
            this.cmdTrashR.ShowFocusRect = false;
            this.cmdTrashR.Size = new System.Drawing.Size(26, 26);
            this.cmdTrashR.TabIndex = 98;
            this.cmdTrashR.TabStop = false;
            this.cmdTrashR.UseAppStyling = false;
            this.cmdTrashR.UseFlatMode = Infragistics.Win.DefaultableBoolean.False;
            this.cmdTrashR.UseHotTracking = Infragistics.Win.DefaultableBoolean.False;
            this.cmdTrashR.UseMnemonic = false;
            this.cmdTrashR.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // pnlSpacer2
            // 
            this.pnlSpacer2.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlSpacer2.Location = new System.Drawing.Point(0, 23);
            this.pnlSpacer2.Name = "pnlSpacer2";
            this.pnlSpacer2.Size = new System.Drawing.Size(175, 0);
            this.pnlSpacer2.TabIndex = 30;
            // 
            // pnlSpacer1
            // 
            this.pnlSpacer1.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlSpacer1.Location = new System.Drawing.Point(0, 20);
            this.pnlSpacer1.Name = "pnlSpacer1";
            this.pnlSpacer1.Size = new System.Drawing.Size(175, 0);
            this.pnlSpacer1.TabIndex = 4;
            // 
            // pnlSearch
            // 
            this.pnlSearch.BackColor = System.Drawing.Color.LightSteelBlue;
            this.pnlSearch.Controls.Add(this.pnlSearchText);
            this.pnlSearch.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.pnlSearch.Location = new System.Drawing.Point(0, 20);
            this.pnlSearch.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlSearch.MinimumSize = new System.Drawing.Size(225, 105);
            this.pnlSearch.Name = "pnlSearch";
            this.pnlSearch.Size = new System.Drawing.Size(225, 105);
            this.pnlSearch.TabIndex = 0;
            // 
            // pnlSearchText
            // 
            this.pnlSearchText.Controls.Add(this.pnlSearchB);
            this.pnlSearchText.Controls.Add(this.pnlSearchA);
            this.pnlSearchText.Location = new System.Drawing.Point(4, 4);
            this.pnlSearchText.MinimumSize = new System.Drawing.Size(280, 74);
            this.pnlSearchText.Name = "pnlSearchText";
            this.pnlSearchText.Size = new System.Drawing.Size(280, 74);
            this.pnlSearchText.TabIndex = 36;
            // 
            // pnlSearchB
            // 
            this.pnlSearchB.BackColor = System.Drawing.Color.Transparent;
            this.pnlSearchB.Controls.Add(this.pnlSearchB2);
            this.pnlSearchB.Location = new System.Drawing.Point(7, 40);
            this.pnlSearchB.Name = "pnlSearchB";
            this.pnlSearchB.Size = new System.Drawing.Size(265, 29);
            this.pnlSearchB.TabIndex = 2;
            // 
            // pnlSearchB2
            // 
            this.pnlSearchB2.ColumnCount = 2;
            this.pnlSearchB2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110F));
            this.pnlSearchB2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.pnlSearchB2.Controls.Add(this.cmbSearch, 1, 0);
            this.pnlSearchB2.Controls.Add(this.cmbFind, 0, 0);
            this.pnlSearchB2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSearchB2.Location = new System.Drawing.Point(0, 0);
            this.pnlSearchB2.Name = "pnlSearchB2";
            this.pnlSearchB2.RowCount = 1;
            this.pnlSearchB2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.pnlSearchB2.Size = new System.Drawing.Size(265, 29);
            this.pnlSearchB2.TabIndex = 1;
            // 
            // cmbSearch
            // 
            this.cmbSearch.BackColor = System.Drawing.SystemColors.Control;
            this.cmbSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSearch.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cmbSearch.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.cmbSearch.Location = new System.Drawing.Point(110, 0);
            this.cmbSearch.Margin = new System.Windows.Forms.Padding(0);
            this.cmbSearch.Name = "cmbSearch";
            this.cmbSearch.Size = new System.Drawing.Size(155, 21);
            this.cmbSearch.TabIndex = 41;
            this.cmbSearch.TabStop = false;
            // 
            // cmbFind
            // 
            this.cmbFind.BackColor = System.Drawing.SystemColors.Control;
            this.cmbFind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbFind.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cmbFind.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.cmbFind.Items.AddRange(new object[] {
            "Anywhere in",
            "At start of"});
            this.cmbFind.Location = new System.Drawing.Point(0, 0);
            this.cmbFind.Margin = new System.Windows.Forms.Padding(0);
            this.cmbFind.Name = "cmbFind";
            this.cmbFind.Size = new System.Drawing.Size(106, 21);
            this.cmbFind.TabIndex = 40;
            this.cmbFind.TabStop = false;
            // 
            // pnlSearchA
            // 
            this.pnlSearchA.BackColor = System.Drawing.Color.Transparent;
            this.pnlSearchA.Controls.Add(this.pnlSearchA2);
            this.pnlSearchA.Location = new System.Drawing.Point(7, 10);
            this.pnlSearchA.Name = "pnlSearchA";
            this.pnlSearchA.Size = new System.Drawing.Size(265, 29);
            this.pnlSearchA.TabIndex = 1;
            // 
            // pnlSearchA2
            // 
            this.pnlSearchA2.BackColor = System.Drawing.Color.Transparent;
            this.pnlSearchA2.ColumnCount = 3;
            this.pnlSearchA2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30F));
            this.pnlSearchA2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 210F));
            this.pnlSearchA2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.pnlSearchA2.Controls.Add(this.btSearchRefresh, 2, 0);
            this.pnlSearchA2.Controls.Add(this.txtSearch, 1, 0);
            this.pnlSearchA2.Controls.Add(this.btSearch, 0, 0);
            this.pnlSearchA2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSearchA2.Location = new System.Drawing.Point(0, 0);
            this.pnlSearchA2.Name = "pnlSearchA2";
            this.pnlSearchA2.RowCount = 1;
            this.pnlSearchA2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.pnlSearchA2.Size = new System.Drawing.Size(265, 29);
            this.pnlSearchA2.TabIndex = 0;
            // 
            // btSearchRefresh
            // 
            this.btSearchRefresh.AcceptsFocus = false;
            this.btSearchRefresh.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Disabled;
            appearance64.Image = ((object) (resources.GetObject("Appearance48.Image")));
            appearance64.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance64.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btSearchRefresh.Appearance = appearance64;
            this.btSearchRefresh.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button;
            this.btSearchRefresh.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btSearchRefresh.Location = new System.Drawing.Point(240, 0);
            this.btSearchRefresh.Margin = new System.Windows.Forms.Padding(0);
            this.btSearchRefresh.Name = "btSearchRefresh";
            this.btSearchRefresh.ShowFocusRect = false;
            this.btSearchRefresh.Size = new System.Drawing.Size(24, 24);
            this.btSearchRefresh.TabIndex = 40;
            this.btSearchRefresh.TabStop = false;
            this.btSearchRefresh.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.btSearchRefresh.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // txtSearch
            // 
            this.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtSearch.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.txtSearch.Location = new System.Drawing.Point(31, 1);
            this.txtSearch.Margin = new System.Windows.Forms.Padding(1);
            this.txtSearch.Name = "txtSearch";
            this.txtSearch.Size = new System.Drawing.Size(207, 23);
            this.txtSearch.TabIndex = 39;
            // 
            // btSearch
            // 
            this.btSearch.AcceptsFocus = false;
            appearance59.Image = 0;
            appearance59.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance59.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this.btSearch.Appearance = appearance59;
            this.btSearch.ImageList = this.ImageList16;
            this.btSearch.Location = new System.Drawing.Point(0, 0);
            this.btSearch.Margin = new System.Windows.Forms.Padding(0);
            this.btSearch.Name = "btSearch";
            this.btSearch.ShowFocusRect = false;
            this.btSearch.Size = new System.Drawing.Size(COLOR_GRADIENTACTIVECAPTION, 24);
            this.btSearch.TabIndex = 36;
            this.btSearch.TabStop = false;
            this.btSearch.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            // 
            // ImageList16
            // 
            this.ImageList16.ImageStream = ((System.Windows.Forms.ImageListStreamer) (resources.GetObject("ImageList16.ImageStream")));
            this.ImageList16.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageList16.Images.SetKeyName(0, "");
            this.ImageList16.Images.SetKeyName(1, "");
            this.ImageList16.Images.SetKeyName(2, "");
            this.ImageList16.Images.SetKeyName(3, "");
            this.ImageList16.Images.SetKeyName(4, "");
            this.ImageList16.Images.SetKeyName(5, "");
            this.ImageList16.Images.SetKeyName(6, "");
            this.ImageList16.Images.SetKeyName(7, "");
            // 
            // pnlShow
            // 
            this.pnlShow.BackColor = System.Drawing.Color.LightSteelBlue;
            this.pnlShow.Controls.Add(this.ugSearchOptions);
            this.pnlShow.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.pnlShow.Location = new System.Drawing.Point(0, 20);
            this.pnlShow.Name = "pnlShow";
            this.pnlShow.Size = new System.Drawing.Size(138, 85);
            this.pnlShow.TabIndex = 30;
            // 
            // ugSearchOptions
            // 
            this.ugSearchOptions.BackColor = System.Drawing.Color.Transparent;
            this.ugSearchOptions.Controls.Add(this.cmbSubTab);
            this.ugSearchOptions.Controls.Add(this.pnlSearchC);
            this.ugSearchOptions.Location = new System.Drawing.Point(4, 4);
            this.ugSearchOptions.MinimumSize = new System.Drawing.Size(180, 74);
            this.ugSearchOptions.Name = "ugSearchOptions";
            this.ugSearchOptions.Size = new System.Drawing.Size(180, 74);
            this.ugSearchOptions.TabIndex = 50;
            // 
            // cmbSubTab
            // 
            this.cmbSubTab.BackColor = System.Drawing.SystemColors.Control;
            this.cmbSubTab.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSubTab.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cmbSubTab.Location = new System.Drawing.Point(9, 39);
            this.cmbSubTab.Name = "cmbSubTab";
            this.cmbSubTab.Size = new System.Drawing.Size(164, 21);
            this.cmbSubTab.TabIndex = 42;
            this.cmbSubTab.TabStop = false;
            // 
            // pnlSearchC
            // 
            this.pnlSearchC.Controls.Add(this.pnlSearchC2);
            this.pnlSearchC.Location = new System.Drawing.Point(9, 8);
            this.pnlSearchC.Name = "pnlSearchC";
            this.pnlSearchC.Size = new System.Drawing.Size(164, 21);
            this.pnlSearchC.TabIndex = 41;
            // 
            // pnlSearchC2
            // 
            this.pnlSearchC2.ColumnCount = 2;
            this.pnlSearchC2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.pnlSearchC2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.pnlSearchC2.Controls.Add(this.chkSubCats, 1, 0);
            this.pnlSearchC2.Controls.Add(this.chkSearchShow, 0, 0);
            this.pnlSearchC2.Location = new System.Drawing.Point(0, -1);
            this.pnlSearchC2.Name = "pnlSearchC2";
            this.pnlSearchC2.RowCount = 1;
            this.pnlSearchC2.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.pnlSearchC2.Size = new System.Drawing.Size(164, 23);
            this.pnlSearchC2.TabIndex = 50;
            // 
            // chkSubCats
            // 
            this.chkSubCats.AutoSize = true;
            this.chkSubCats.Location = new System.Drawing.Point(60, 2);
            this.chkSubCats.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkSubCats.Name = "chkSubCats";
            this.chkSubCats.Size = new System.Drawing.Size(74, 20);
            this.chkSubCats.TabIndex = 32;
            this.chkSubCats.TabStop = false;
            this.chkSubCats.Text = "Categories";
            // 
            // chkSearchShow
            // 
            this.chkSearchShow.AutoSize = true;
            this.chkSearchShow.Location = new System.Drawing.Point(4, 2);
            this.chkSearchShow.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkSearchShow.Name = "chkSearchShow";
            this.chkSearchShow.Size = new System.Drawing.Size(48, 20);
            this.chkSearchShow.TabIndex = 30;
            this.chkSearchShow.TabStop = false;
            this.chkSearchShow.Text = "Show";
            // 
            // pnlSpacer0
            // 
            this.pnlSpacer0.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlSpacer0.Location = new System.Drawing.Point(0, 20);
            this.pnlSpacer0.Name = "pnlSpacer0";
            this.pnlSpacer0.Size = new System.Drawing.Size(234, 507);
            this.pnlSpacer0.TabIndex = 30;
            // 
            // pnlLibraryData
            // 
            this.pnlLibraryData.BackColor = System.Drawing.Color.FromArgb(((int) (((byte) (255)))), ((int) (((byte) (192)))), ((int) (((byte) (192)))));
            this.pnlLibraryData.Controls.Add(this.panelLibraryGrid);
            this.pnlLibraryData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlLibraryData.Location = new System.Drawing.Point(0, 20);
            this.pnlLibraryData.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlLibraryData.Name = "pnlLibraryData";
            this.pnlLibraryData.Size = new System.Drawing.Size(199, 451);
            this.pnlLibraryData.TabIndex = 13;
            // 
            // panelLibraryGrid
            // 
            this.panelLibraryGrid.BackColor = System.Drawing.Color.LightSteelBlue;
            this.panelLibraryGrid.Controls.Add(this._iGridLibrary);
            this.panelLibraryGrid.Controls.Add(this.panelTabsTop);
            this.panelLibraryGrid.Controls.Add(this.panelLowerTabs);
            this.panelLibraryGrid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelLibraryGrid.Location = new System.Drawing.Point(0, 0);
            this.panelLibraryGrid.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panelLibraryGrid.Name = "panelLibraryGrid";
            this.panelLibraryGrid.Padding = new System.Windows.Forms.Padding(3, 0, 3, 0);
            this.panelLibraryGrid.Size = new System.Drawing.Size(199, 451);
            this.panelLibraryGrid.TabIndex = 5;
            // 
            // _iGridLibrary
            // 
            this._iGridLibrary.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.Double;
            this._iGridLibrary.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle3;
            this._iGridLibrary.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle3;
            this._iGridLibrary.Dock = System.Windows.Forms.DockStyle.Fill;
            this._iGridLibrary.Header.Height = 16;
            this._iGridLibrary.ImageList = this.ImageListLibrary;
            this._iGridLibrary.Location = new System.Drawing.Point(1, 32);
            this._iGridLibrary.Name = "_iGridLibrary";
            this._iGridLibrary.RowHeader.Width = 18;
            this._iGridLibrary.Size = new System.Drawing.Size(197, 387);
            this._iGridLibrary.TabIndex = 29;
            // 
            // ImageListLibrary
            // 
            this.ImageListLibrary.ImageStream = ((System.Windows.Forms.ImageListStreamer) (resources.GetObject("ImageListLibrary.ImageStream")));
            this.ImageListLibrary.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageListLibrary.Images.SetKeyName(0, "");
            this.ImageListLibrary.Images.SetKeyName(1, "");
            this.ImageListLibrary.Images.SetKeyName(2, "");
            this.ImageListLibrary.Images.SetKeyName(3, "");
            this.ImageListLibrary.Images.SetKeyName(4, "");
            this.ImageListLibrary.Images.SetKeyName(5, "");
            this.ImageListLibrary.Images.SetKeyName(6, "");
            this.ImageListLibrary.Images.SetKeyName(7, "");
            this.ImageListLibrary.Images.SetKeyName(8, "");
            this.ImageListLibrary.Images.SetKeyName(9, "");
            this.ImageListLibrary.Images.SetKeyName(10, "");
            this.ImageListLibrary.Images.SetKeyName(11, "");
            this.ImageListLibrary.Images.SetKeyName(12, "");
            this.ImageListLibrary.Images.SetKeyName(13, "");
            this.ImageListLibrary.Images.SetKeyName(14, "");
            this.ImageListLibrary.Images.SetKeyName(15, "");
            this.ImageListLibrary.Images.SetKeyName(16, "");
            this.ImageListLibrary.Images.SetKeyName(17, "document.ico");
            this.ImageListLibrary.Images.SetKeyName(18, "List.png");
            this.ImageListLibrary.Images.SetKeyName(19, "Book.png");
            this.ImageListLibrary.Images.SetKeyName(20, "Books.ico");
            this.ImageListLibrary.Images.SetKeyName(21, "table.png");
            this.ImageListLibrary.Images.SetKeyName(22, "document_RTL.ico");
            this.ImageListLibrary.Images.SetKeyName(23, "Books_RTL.ico");
            // 
            // panelTabsTop
            // 
            this.panelTabsTop.Controls.Add(this.uTabsTop);
            this.panelTabsTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panelTabsTop.Location = new System.Drawing.Point(1, 0);
            this.panelTabsTop.Name = "panelTabsTop";
            this.panelTabsTop.Size = new System.Drawing.Size(197, 32);
            this.panelTabsTop.TabIndex = 28;
            // 
            // uTabsTop
            // 
            this.uTabsTop.AllowTabClosing = false;
            this.uTabsTop.Appearance = appearance16;
            this.uTabsTop.Controls.Add(this.UltraTabSharedControlsPage3);
            this.uTabsTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.uTabsTop.ImageSize = new System.Drawing.Size(6, 6);
            this.uTabsTop.Location = new System.Drawing.Point(0, 0);
            this.uTabsTop.Margin = new System.Windows.Forms.Padding(2);
            this.uTabsTop.MinTabWidth = 30;
            this.uTabsTop.Name = "uTabsTop";
            this.uTabsTop.ScrollTrackExtent = 10;
            this.uTabsTop.SelectedTabAppearance = appearance17;
            this.uTabsTop.SharedControlsPage = this.UltraTabSharedControlsPage3;
            this.uTabsTop.ShowPartialTabs = Infragistics.Win.DefaultableBoolean.True;
            this.uTabsTop.Size = new System.Drawing.Size(197, 47);
            this.uTabsTop.TabHeaderAreaAppearance = appearance18;
        }
	}
}

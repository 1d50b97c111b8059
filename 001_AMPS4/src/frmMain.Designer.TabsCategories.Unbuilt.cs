/*
 * Lays out the main form's tab strips, category check buttons, fade boxes and play-mode buttons.
 */
namespace AMPS4
{
    using Microsoft.VisualBasic.CompilerServices;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Web.Script.Serialization;

public partial class frmMain
{
/// <summary>
/// Play-mode buttons choose their images by key name from ImageListPlayMode's resource stream.
/// </summary>
[System.Diagnostics.DebuggerStepThrough]
private void InitializeComponentPart4()
{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AMPS4.frmMain));
            Infragistics.Win.UltraWinTabControl.UltraTab tab16 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance30 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab5 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab6 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab7 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab8 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab9 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab10 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance29 = new Infragistics.Win.Appearance();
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
            // uTabsTop
            this.uTabsTop.TabIndex = COLOR_GRADIENTACTIVECAPTION;
            this.uTabsTop.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft;
            this.uTabsTop.TabPadding = new System.Drawing.Size(5, 1);
            this.uTabsTop.TabPageMargins.Bottom = 0;
            this.uTabsTop.TabPageMargins.Left = 0;
            this.uTabsTop.TabPageMargins.Right = 0;
            this.uTabsTop.TabPageMargins.Top = 0;
            tab16.Text = "All";
            this.uTabsTop.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            tab16});
            this.uTabsTop.TabStop = false;
            this.uTabsTop.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabsTop.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabsTop.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.uTabsTop.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage3
            // 
            this.UltraTabSharedControlsPage3.Location = new System.Drawing.Point(2, 20);
            this.UltraTabSharedControlsPage3.Margin = new System.Windows.Forms.Padding(0);
            this.UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3";
            this.UltraTabSharedControlsPage3.Size = new System.Drawing.Size(193, 25);
            // 
            // panelLowerTabs
            // 
            this.panelLowerTabs.Controls.Add(this.uTabsBtm);
            this.panelLowerTabs.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panelLowerTabs.Location = new System.Drawing.Point(1, 419);
            this.panelLowerTabs.Margin = new System.Windows.Forms.Padding(0);
            this.panelLowerTabs.Name = "panelLowerTabs";
            this.panelLowerTabs.Size = new System.Drawing.Size(197, 32);
            this.panelLowerTabs.TabIndex = 25;
            this.panelLowerTabs.Visible = false;
            // 
            // uTabsBtm
            // 
            this.uTabsBtm.AllowTabClosing = false;
            appearance21.BackColor = System.Drawing.Color.White;
            appearance21.BackColor2 = System.Drawing.Color.Silver;
            appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            this.uTabsBtm.Appearance = appearance21;
            this.uTabsBtm.Controls.Add(this.UltraTabSharedControlsPage2);
            this.uTabsBtm.Location = new System.Drawing.Point(0, -3);
            this.uTabsBtm.Margin = new System.Windows.Forms.Padding(0);
            this.uTabsBtm.MinTabWidth = 30;
            this.uTabsBtm.Name = "uTabsBtm";
            appearance26.BackColor = System.Drawing.Color.AliceBlue;
            appearance26.BackColor2 = System.Drawing.Color.CornflowerBlue;
            appearance26.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            this.uTabsBtm.SelectedTabAppearance = appearance26;
            this.uTabsBtm.SharedControlsPage = this.UltraTabSharedControlsPage2;
            this.uTabsBtm.ShowPartialTabs = Infragistics.Win.DefaultableBoolean.True;
            this.uTabsBtm.Size = new System.Drawing.Size(367, 25);
            appearance30.BackColor = System.Drawing.Color.LightSteelBlue;
            this.uTabsBtm.TabHeaderAreaAppearance = appearance30;
            this.uTabsBtm.TabIndex = 25;
            this.uTabsBtm.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft;
            ultraTab1.Text = "All";
            ultraTab2.Text = "1";
            ultraTab3.Text = "2";
            ultraTab4.Text = "3";
            ultraTab5.Text = "4";
            ultraTab6.Text = "5";
            ultraTab7.Text = "6";
            ultraTab8.Text = "7";
            ultraTab9.Text = "8";
            ultraTab10.Text = "9";
            this.uTabsBtm.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2,
            ultraTab3,
            ultraTab4,
            ultraTab5,
            ultraTab6,
            ultraTab7,
            ultraTab8,
            ultraTab9,
            ultraTab10});
            this.uTabsBtm.TabsPerRow = 4;
            this.uTabsBtm.TabStop = false;
            this.uTabsBtm.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.uTabsBtm.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
            this.uTabsBtm.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.uTabsBtm.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
            // 
            // UltraTabSharedControlsPage2
            // 
            this.UltraTabSharedControlsPage2.Location = new System.Drawing.Point(2, 2);
            this.UltraTabSharedControlsPage2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2";
            this.UltraTabSharedControlsPage2.Size = new System.Drawing.Size(363, 2);
            // 
            // pnlCategories
            // 
            this.pnlCategories.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlCategories.Controls.Add(this.panelCats);
            this.pnlCategories.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlCategories.Location = new System.Drawing.Point(0, 20);
            this.pnlCategories.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.pnlCategories.Name = "pnlCategories";
            this.pnlCategories.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.pnlCategories.Size = new System.Drawing.Size(199, 50);
            this.pnlCategories.TabIndex = 21;
            // 
            // panelCats
            // 
            this.panelCats.BackColor = System.Drawing.SystemColors.ControlDark;
            this.panelCats.Controls.Add(this.chkCatClear);
            this.panelCats.Controls.Add(this.chkCatAnd);
            this.panelCats.Controls.Add(this.chkCatOr);
            this.panelCats.Controls.Add(this.chkCat15);
            this.panelCats.Controls.Add(this.chkCat14);
            this.panelCats.Controls.Add(this.chkCat13);
            this.panelCats.Controls.Add(this.chkCat12);
            this.panelCats.Controls.Add(this.chkCat11);
            this.panelCats.Controls.Add(this.chkCat10);
            this.panelCats.Controls.Add(this.chkCat09);
            this.panelCats.Controls.Add(this.chkCat08);
            this.panelCats.Controls.Add(this.chkCat07);
            this.panelCats.Controls.Add(this.chkCat06);
            this.panelCats.Controls.Add(this.chkCat05);
            this.panelCats.Controls.Add(this.chkCat04);
            this.panelCats.Controls.Add(this.chkCat03);
            this.panelCats.Controls.Add(this.chkCat02);
            this.panelCats.Controls.Add(this.chkCat01);
            this.panelCats.Location = new System.Drawing.Point(5, 0);
            this.panelCats.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panelCats.Name = "panelCats";
            this.panelCats.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.panelCats.Size = new System.Drawing.Size(479, 68);
            this.panelCats.TabIndex = 22;
            // 
            // chkCatClear
            // 
            appearance1.BackColor = System.Drawing.Color.Silver;
            appearance1.BackColor2 = System.Drawing.Color.White;
            appearance1.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance1.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle;
            appearance1.TextHAlignAsString = "Center";
            this.chkCatClear.Appearance = appearance1;
            this.chkCatClear.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCatClear.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance2.BackColor = System.Drawing.Color.LightBlue;
            appearance2.BorderColor = System.Drawing.Color.Blue;
            this.chkCatClear.CheckedAppearance = appearance2;
            this.chkCatClear.Location = new System.Drawing.Point(387, 49);
            this.chkCatClear.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCatClear.Name = "chkCatClear";
            this.chkCatClear.Size = new System.Drawing.Size(46, 20);
            this.chkCatClear.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCatClear.TabIndex = 18;
            this.chkCatClear.TabStop = false;
            this.chkCatClear.Text = "Or";
            this.chkCatClear.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCatAnd
            // 
            appearance3.BackColor = System.Drawing.Color.Silver;
            appearance3.BackColor2 = System.Drawing.Color.White;
            appearance3.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance3.TextHAlignAsString = "Center";
            this.chkCatAnd.Appearance = appearance3;
            this.chkCatAnd.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCatAnd.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.chkCatAnd.Checked = true;
            appearance4.BackColor = System.Drawing.Color.LightBlue;
            appearance4.BorderColor = System.Drawing.Color.Blue;
            this.chkCatAnd.CheckedAppearance = appearance4;
            this.chkCatAnd.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkCatAnd.Location = new System.Drawing.Point(387, 2);
            this.chkCatAnd.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCatAnd.Name = "chkCatAnd";
            this.chkCatAnd.Size = new System.Drawing.Size(46, 20);
            this.chkCatAnd.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCatAnd.TabIndex = 17;
            this.chkCatAnd.TabStop = false;
            this.chkCatAnd.Text = "And";
            this.chkCatAnd.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCatOr
            // 
            appearance5.BackColor = System.Drawing.Color.Silver;
            appearance5.BackColor2 = System.Drawing.Color.White;
            appearance5.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance5.TextHAlignAsString = "Center";
            this.chkCatOr.Appearance = appearance5;
            this.chkCatOr.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCatOr.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance6.BackColor = System.Drawing.Color.LightBlue;
            appearance6.BorderColor = System.Drawing.Color.Blue;
            this.chkCatOr.CheckedAppearance = appearance6;
            this.chkCatOr.Location = new System.Drawing.Point(387, 24);
            this.chkCatOr.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCatOr.Name = "chkCatOr";
            this.chkCatOr.Size = new System.Drawing.Size(46, 20);
            this.chkCatOr.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCatOr.TabIndex = 16;
            this.chkCatOr.TabStop = false;
            this.chkCatOr.Text = "Or";
            this.chkCatOr.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat15
            // 
            appearance7.BackColor = System.Drawing.Color.Silver;
            appearance7.BackColor2 = System.Drawing.Color.White;
            appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat15.Appearance = appearance7;
            this.chkCat15.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat15.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance8.BackColor = System.Drawing.Color.LightBlue;
            appearance8.BorderColor = System.Drawing.Color.Blue;
            this.chkCat15.CheckedAppearance = appearance8;
            this.chkCat15.Location = new System.Drawing.Point(309, 48);
            this.chkCat15.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat15.Name = "chkCat15";
            this.chkCat15.Size = new System.Drawing.Size(70, 20);
            this.chkCat15.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat15.TabIndex = 15;
            this.chkCat15.TabStop = false;
            this.chkCat15.Text = "Cat 05";
            this.chkCat15.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat14
            // 
            appearance9.BackColor = System.Drawing.Color.Silver;
            appearance9.BackColor2 = System.Drawing.Color.White;
            appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat14.Appearance = appearance9;
            this.chkCat14.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat14.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance10.BackColor = System.Drawing.Color.LightBlue;
            appearance10.BorderColor = System.Drawing.Color.Blue;
            this.chkCat14.CheckedAppearance = appearance10;
            this.chkCat14.Location = new System.Drawing.Point(235, 48);
            this.chkCat14.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat14.Name = "chkCat14";
            this.chkCat14.Size = new System.Drawing.Size(70, 20);
            this.chkCat14.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat14.TabIndex = 14;
            this.chkCat14.TabStop = false;
            this.chkCat14.Text = "Cat 04";
            this.chkCat14.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat13
            // 
            appearance11.BackColor = System.Drawing.Color.Silver;
            appearance11.BackColor2 = System.Drawing.Color.White;
            appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat13.Appearance = appearance11;
            this.chkCat13.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat13.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance12.BackColor = System.Drawing.Color.LightBlue;
            appearance12.BorderColor = System.Drawing.Color.Blue;
            this.chkCat13.CheckedAppearance = appearance12;
            this.chkCat13.Location = new System.Drawing.Point(160, 48);
            this.chkCat13.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat13.Name = "chkCat13";
            this.chkCat13.Size = new System.Drawing.Size(70, 20);
            this.chkCat13.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat13.TabIndex = 13;
            this.chkCat13.TabStop = false;
            this.chkCat13.Text = "Cat 03";
            this.chkCat13.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat12
            // 
            appearance13.BackColor = System.Drawing.Color.Silver;
            appearance13.BackColor2 = System.Drawing.Color.White;
            appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat12.Appearance = appearance13;
            this.chkCat12.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat12.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance14.BackColor = System.Drawing.Color.LightBlue;
            appearance14.BorderColor = System.Drawing.Color.Blue;
            this.chkCat12.CheckedAppearance = appearance14;
            this.chkCat12.Location = new System.Drawing.Point(85, 48);
            this.chkCat12.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat12.Name = "chkCat12";
            this.chkCat12.Size = new System.Drawing.Size(70, 20);
            this.chkCat12.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat12.TabIndex = 12;
            this.chkCat12.TabStop = false;
            this.chkCat12.Text = "Cat 02";
            this.chkCat12.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat11
            // 
            appearance15.BackColor = System.Drawing.Color.Silver;
            appearance15.BackColor2 = System.Drawing.Color.White;
            appearance15.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat11.Appearance = appearance15;
            this.chkCat11.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat11.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance16.BackColor = System.Drawing.Color.LightBlue;
            appearance16.BorderColor = System.Drawing.Color.Blue;
            this.chkCat11.CheckedAppearance = appearance16;
            this.chkCat11.Location = new System.Drawing.Point(2, 46);
            this.chkCat11.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat11.Name = "chkCat11";
            this.chkCat11.Size = new System.Drawing.Size(70, 20);
            this.chkCat11.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat11.TabIndex = 11;
            this.chkCat11.TabStop = false;
            this.chkCat11.Text = "Cat 01";
            this.chkCat11.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat10
            // 
            appearance17.BackColor = System.Drawing.Color.Silver;
            appearance17.BackColor2 = System.Drawing.Color.White;
            appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat10.Appearance = appearance17;
            this.chkCat10.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat10.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance18.BackColor = System.Drawing.Color.LightBlue;
            appearance18.BorderColor = System.Drawing.Color.Blue;
            this.chkCat10.CheckedAppearance = appearance18;
            this.chkCat10.Location = new System.Drawing.Point(309, 25);
            this.chkCat10.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat10.Name = "chkCat10";
            this.chkCat10.Size = new System.Drawing.Size(70, 20);
            this.chkCat10.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat10.TabIndex = 10;
            this.chkCat10.TabStop = false;
            this.chkCat10.Text = "Cat 05";
            this.chkCat10.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat09
            // 
            appearance19.BackColor = System.Drawing.Color.Silver;
            appearance19.BackColor2 = System.Drawing.Color.White;
            appearance19.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat09.Appearance = appearance19;
            this.chkCat09.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat09.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance20.BackColor = System.Drawing.Color.LightBlue;
            appearance20.BorderColor = System.Drawing.Color.Blue;
            this.chkCat09.CheckedAppearance = appearance20;
            this.chkCat09.Location = new System.Drawing.Point(235, 25);
            this.chkCat09.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat09.Name = "chkCat09";
            this.chkCat09.Size = new System.Drawing.Size(70, 20);
            this.chkCat09.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat09.TabIndex = 9;
            this.chkCat09.TabStop = false;
            this.chkCat09.Text = "Cat 04";
            this.chkCat09.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat08
            // 
            appearance22.BackColor = System.Drawing.Color.Silver;
            appearance22.BackColor2 = System.Drawing.Color.White;
            appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat08.Appearance = appearance22;
            this.chkCat08.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat08.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance23.BackColor = System.Drawing.Color.LightBlue;
            appearance23.BorderColor = System.Drawing.Color.Blue;
            this.chkCat08.CheckedAppearance = appearance23;
            this.chkCat08.Location = new System.Drawing.Point(160, 25);
            this.chkCat08.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat08.Name = "chkCat08";
            this.chkCat08.Size = new System.Drawing.Size(70, 20);
            this.chkCat08.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat08.TabIndex = 8;
            this.chkCat08.TabStop = false;
            this.chkCat08.Text = "Cat 03";
            this.chkCat08.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat07
            // 
            appearance24.BackColor = System.Drawing.Color.Silver;
            appearance24.BackColor2 = System.Drawing.Color.White;
            appearance24.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat07.Appearance = appearance24;
            this.chkCat07.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat07.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance25.BackColor = System.Drawing.Color.LightBlue;
            appearance25.BorderColor = System.Drawing.Color.Blue;
            this.chkCat07.CheckedAppearance = appearance25;
            this.chkCat07.Location = new System.Drawing.Point(85, 25);
            this.chkCat07.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat07.Name = "chkCat07";
            this.chkCat07.Size = new System.Drawing.Size(70, 20);
            this.chkCat07.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat07.TabIndex = 7;
            this.chkCat07.TabStop = false;
            this.chkCat07.Text = "Cat 02";
            this.chkCat07.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat06
            // 
            appearance27.BackColor = System.Drawing.Color.Silver;
            appearance27.BackColor2 = System.Drawing.Color.White;
            appearance27.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat06.Appearance = appearance27;
            this.chkCat06.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat06.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance28.BackColor = System.Drawing.Color.LightBlue;
            appearance28.BorderColor = System.Drawing.Color.Blue;
            this.chkCat06.CheckedAppearance = appearance28;
            this.chkCat06.Location = new System.Drawing.Point(2, 24);
            this.chkCat06.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat06.Name = "chkCat06";
            this.chkCat06.Size = new System.Drawing.Size(70, 20);
            this.chkCat06.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat06.TabIndex = 6;
            this.chkCat06.TabStop = false;
            this.chkCat06.Text = "Cat 01";
            this.chkCat06.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat05
            // 
            appearance29.BackColor = System.Drawing.Color.Silver;
            appearance29.BackColor2 = System.Drawing.Color.White;
            appearance29.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat05.Appearance = appearance29;
            this.chkCat05.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat05.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance31.BackColor = System.Drawing.Color.LightBlue;
            appearance31.BorderColor = System.Drawing.Color.Blue;
            this.chkCat05.CheckedAppearance = appearance31;
            this.chkCat05.Location = new System.Drawing.Point(309, 0);
            this.chkCat05.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat05.Name = "chkCat05";
            this.chkCat05.Size = new System.Drawing.Size(70, 20);
            this.chkCat05.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat05.TabIndex = 5;
            this.chkCat05.TabStop = false;
            this.chkCat05.Text = "Cat 05";
            this.chkCat05.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat04
            // 
            appearance32.BackColor = System.Drawing.Color.Silver;
            appearance32.BackColor2 = System.Drawing.Color.White;
            appearance32.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat04.Appearance = appearance32;
            this.chkCat04.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat04.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance33.BackColor = System.Drawing.Color.LightBlue;
            appearance33.BorderColor = System.Drawing.Color.Blue;
            this.chkCat04.CheckedAppearance = appearance33;
            this.chkCat04.Location = new System.Drawing.Point(235, 0);
            this.chkCat04.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat04.Name = "chkCat04";
            this.chkCat04.Size = new System.Drawing.Size(70, 20);
            this.chkCat04.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat04.TabIndex = 4;
            this.chkCat04.TabStop = false;
            this.chkCat04.Text = "Cat 04";
            this.chkCat04.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat03
            // 
            appearance34.BackColor = System.Drawing.Color.Silver;
            appearance34.BackColor2 = System.Drawing.Color.White;
            appearance34.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat03.Appearance = appearance34;
            this.chkCat03.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat03.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance35.BackColor = System.Drawing.Color.LightBlue;
            appearance35.BorderColor = System.Drawing.Color.Blue;
            this.chkCat03.CheckedAppearance = appearance35;
            this.chkCat03.Location = new System.Drawing.Point(160, 0);
            this.chkCat03.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat03.Name = "chkCat03";
            this.chkCat03.Size = new System.Drawing.Size(70, 20);
            this.chkCat03.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat03.TabIndex = 3;
            this.chkCat03.TabStop = false;
            this.chkCat03.Text = "Cat 03";
            this.chkCat03.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat02
            // 
            appearance36.BackColor = System.Drawing.Color.Silver;
            appearance36.BackColor2 = System.Drawing.Color.White;
            appearance36.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat02.Appearance = appearance36;
            this.chkCat02.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat02.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance37.BackColor = System.Drawing.Color.LightBlue;
            appearance37.BorderColor = System.Drawing.Color.Blue;
            this.chkCat02.CheckedAppearance = appearance37;
            this.chkCat02.Location = new System.Drawing.Point(85, 0);
            this.chkCat02.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat02.Name = "chkCat02";
            this.chkCat02.Size = new System.Drawing.Size(70, 20);
            this.chkCat02.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat02.TabIndex = 2;
            this.chkCat02.TabStop = false;
            this.chkCat02.Text = "Cat 02";
            this.chkCat02.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // chkCat01
            // 
            appearance38.BackColor = System.Drawing.Color.Silver;
            appearance38.BackColor2 = System.Drawing.Color.White;
            appearance38.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            this.chkCat01.Appearance = appearance38;
            this.chkCat01.BackColorInternal = System.Drawing.Color.Silver;
            this.chkCat01.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance39.BackColor = System.Drawing.Color.LightBlue;
            appearance39.BorderColor = System.Drawing.Color.Blue;
            this.chkCat01.CheckedAppearance = appearance39;
            this.chkCat01.Location = new System.Drawing.Point(2, 2);
            this.chkCat01.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkCat01.Name = "chkCat01";
            this.chkCat01.Size = new System.Drawing.Size(70, 20);
            this.chkCat01.Style = Infragistics.Win.EditCheckStyle.Check;
            this.chkCat01.TabIndex = 1;
            this.chkCat01.TabStop = false;
            this.chkCat01.Text = "Cat 01";
            this.chkCat01.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // _picFade
            // 
            this._picFade.BackColor = System.Drawing.Color.Black;
            this._picFade.BackColorInternal = System.Drawing.Color.Black;
            this._picFade.BorderShadowColor = System.Drawing.Color.Empty;
            this._picFade.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1;
            this._picFade.Location = new System.Drawing.Point(13, 11);
            this._picFade.Name = "_picFade";
            this._picFade.ScaleImage = Infragistics.Win.ScaleImage.Never;
            this._picFade.Size = new System.Drawing.Size(150, 60);
            this._picFade.TabIndex = 0;
            // 
            // _picFade6
            // 
            this._picFade6.BackColor = System.Drawing.Color.Black;
            this._picFade6.BackColorInternal = System.Drawing.Color.Black;
            this._picFade6.BorderShadowColor = System.Drawing.Color.Silver;
            this._picFade6.BorderShadowDepth = ((byte)(2));
            this._picFade6.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
            this._picFade6.Location = new System.Drawing.Point(119, 51);
            this._picFade6.Name = "_picFade6";
            this._picFade6.Size = new System.Drawing.Size(45, 18);
            this._picFade6.TabIndex = 6;
            // 
            // _picFade5
            // 
            this._picFade5.BackColor = System.Drawing.Color.Black;
            this._picFade5.BackColorInternal = System.Drawing.Color.Black;
            this._picFade5.BorderShadowColor = System.Drawing.Color.Silver;
            this._picFade5.BorderShadowDepth = ((byte)(2));
            this._picFade5.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
            this._picFade5.Location = new System.Drawing.Point(66, 51);
            this._picFade5.Name = "_picFade5";
            this._picFade5.Size = new System.Drawing.Size(45, 18);
            this._picFade5.TabIndex = 5;
            // 
            // _picFade4
            // 
            this._picFade4.BackColor = System.Drawing.Color.Black;
            this._picFade4.BackColorInternal = System.Drawing.Color.Black;
            this._picFade4.BorderShadowColor = System.Drawing.Color.Silver;
            this._picFade4.BorderShadowDepth = ((byte)(2));
            this._picFade4.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
            this._picFade4.Location = new System.Drawing.Point(12, 51);
            this._picFade4.Name = "_picFade4";
            this._picFade4.Size = new System.Drawing.Size(45, 18);
            this._picFade4.TabIndex = 4;
            // 
            // _picFade3
            // 
            this._picFade3.BackColor = System.Drawing.Color.Black;
            this._picFade3.BackColorInternal = System.Drawing.Color.Black;
            this._picFade3.BorderShadowColor = System.Drawing.Color.Silver;
            this._picFade3.BorderShadowDepth = ((byte)(2));
            this._picFade3.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
            this._picFade3.Location = new System.Drawing.Point(119, 15);
            this._picFade3.Name = "_picFade3";
            this._picFade3.Size = new System.Drawing.Size(45, 18);
            this._picFade3.TabIndex = 3;
            // 
            // _picFade2
            // 
            this._picFade2.BackColor = System.Drawing.Color.Black;
            this._picFade2.BackColorInternal = System.Drawing.Color.Black;
            this._picFade2.BorderShadowColor = System.Drawing.Color.Silver;
            this._picFade2.BorderShadowDepth = ((byte)(2));
            this._picFade2.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
            this._picFade2.Location = new System.Drawing.Point(66, 15);
            this._picFade2.Name = "_picFade2";
            this._picFade2.Size = new System.Drawing.Size(45, 18);
            this._picFade2.TabIndex = 2;
            // 
            // _picFade1
            // 
            this._picFade1.BackColor = System.Drawing.Color.Black;
            this._picFade1.BackColorInternal = System.Drawing.Color.Black;
            this._picFade1.BorderShadowColor = System.Drawing.Color.Silver;
            this._picFade1.BorderShadowDepth = ((byte)(2));
            this._picFade1.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
            this._picFade1.DrawBorderShadow = true;
            this._picFade1.Location = new System.Drawing.Point(12, 15);
            this._picFade1.Name = "_picFade1";
            this._picFade1.Size = new System.Drawing.Size(45, 18);
            this._picFade1.TabIndex = 1;
            // 
            // _btnModeLoop2
            // 
            this._btnModeLoop2.AcceptsFocus = false;
            appearance40.BackColor = System.Drawing.Color.Silver;
            appearance40.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance40.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance40.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance40.Image = "modeloop.png";
            appearance40.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance40.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this._btnModeLoop2.Appearance = appearance40;
            this._btnModeLoop2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this._btnModeLoop2.ImageList = this.ImageListPlayMode;
            this._btnModeLoop2.Location = new System.Drawing.Point(267, 9);
            this._btnModeLoop2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._btnModeLoop2.Name = "_btnModeLoop2";
            appearance41.Image = "modeloop_hot.png";
            this._btnModeLoop2.PressedAppearance = appearance41;
            this._btnModeLoop2.ShowFocusRect = false;
            this._btnModeLoop2.Size = new System.Drawing.Size(21, 21);
            this._btnModeLoop2.TabIndex = 84;
            this._btnModeLoop2.TabStop = false;
            // 
            // ImageListPlayMode
            // 
            this.ImageListPlayMode.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImageListPlayMode.ImageStream")));
            this.ImageListPlayMode.TransparentColor = System.Drawing.Color.Transparent;
            this.ImageListPlayMode.Images.SetKeyName(0, "modeauto.png");
            this.ImageListPlayMode.Images.SetKeyName(1, "modeauto_hot.png");
            this.ImageListPlayMode.Images.SetKeyName(2, "modeplay.png");
            this.ImageListPlayMode.Images.SetKeyName(3, "modeplay_hot.png");
            this.ImageListPlayMode.Images.SetKeyName(4, "modeloop.png");
            this.ImageListPlayMode.Images.SetKeyName(5, "modeloop_hot.png");
            // 
            // _btnModePlay2
            // 
            this._btnModePlay2.AcceptsFocus = false;
            appearance42.BackColor = System.Drawing.Color.Silver;
            appearance42.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance42.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance42.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance42.Image = "modeplay.png";
            appearance42.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance42.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this._btnModePlay2.Appearance = appearance42;
            this._btnModePlay2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this._btnModePlay2.ImageList = this.ImageListPlayMode;
            this._btnModePlay2.Location = new System.Drawing.Point(245, 9);
            this._btnModePlay2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._btnModePlay2.Name = "_btnModePlay2";
            appearance43.Image = "modeplay_hot.png";
            this._btnModePlay2.PressedAppearance = appearance43;
            this._btnModePlay2.ShowFocusRect = false;
            this._btnModePlay2.Size = new System.Drawing.Size(21, 21);
            this._btnModePlay2.TabIndex = 83;
            this._btnModePlay2.TabStop = false;
            // 
            // _btnModeAuto2
            // 
            this._btnModeAuto2.AcceptsFocus = false;
            appearance44.BackColor = System.Drawing.Color.Silver;
            appearance44.BackColor2 = System.Drawing.Color.Gainsboro;
            appearance44.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance44.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance44.Image = "modeauto.png";
            appearance44.ImageHAlign = Infragistics.Win.HAlign.Center;
            appearance44.ImageVAlign = Infragistics.Win.VAlign.Middle;
            this._btnModeAuto2.Appearance = appearance44;
            this._btnModeAuto2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this._btnModeAuto2.ImageList = this.ImageListPlayMode;
            this._btnModeAuto2.Location = new System.Drawing.Point(223, 9);
            this._btnModeAuto2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this._btnModeAuto2.Name = "_btnModeAuto2";
            appearance45.Image = "modeauto_hot.png";
            this._btnModeAuto2.PressedAppearance = appearance45;
            this._btnModeAuto2.ShowFocusRect = false;
            this._btnModeAuto2.Size = new System.Drawing.Size(21, 21);
        }
}
}

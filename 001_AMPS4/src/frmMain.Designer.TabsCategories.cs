/*
 * Sets the layout, colors and tab labels for the form's top and bottom tab strips, a grid of check
 * buttons, black bordered boxes and three image buttons that take their images from one image
 * list.
 */
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinDock;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using PlayProgressBar4;
using TenTec.Windows.iGridLib;
using TenTec.Windows.iGridLib.Filtering;
using TenTec.Windows.iGridLib.Printing;
using Appearance = Infragistics.Win.Appearance;

namespace AMPS4
{
	public partial class frmMain : System.Windows.Forms.Form
	{
		/// <summary>
		/// The debugger steps over this method; the bottom strip's ten tabs at four per row wrap
		/// into rows of 4, 4 and 2.
		/// </summary>
		[DebuggerStepThrough]
		private void InitializeComponentPart4()
		{
			System.ComponentModel.ComponentResourceManager ComponentResourceManager = new System.ComponentModel.ComponentResourceManager(typeof(frmMain));
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab13 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Appearance Appearance141 = new Appearance();
			Appearance Appearance145 = new Appearance();
			Appearance Appearance147 = new Appearance();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab14 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab15 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab16 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab17 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab18 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab19 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab20 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab21 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab22 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab23 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Appearance Appearance151 = new Appearance();
			Appearance Appearance152 = new Appearance();
			Appearance Appearance153 = new Appearance();
			Appearance Appearance154 = new Appearance();
			Appearance Appearance155 = new Appearance();
			Appearance Appearance156 = new Appearance();
			Appearance Appearance157 = new Appearance();
			Appearance Appearance158 = new Appearance();
			Appearance Appearance159 = new Appearance();
			Appearance Appearance160 = new Appearance();
			Appearance Appearance161 = new Appearance();
			Appearance Appearance162 = new Appearance();
			Appearance Appearance163 = new Appearance();
			Appearance Appearance164 = new Appearance();
			Appearance Appearance165 = new Appearance();
			Appearance Appearance166 = new Appearance();
			Appearance Appearance167 = new Appearance();
			Appearance Appearance168 = new Appearance();
			Appearance Appearance169 = new Appearance();
			Appearance Appearance170 = new Appearance();
			Appearance Appearance171 = new Appearance();
			Appearance Appearance172 = new Appearance();
			Appearance Appearance173 = new Appearance();
			Appearance Appearance174 = new Appearance();
			Appearance Appearance175 = new Appearance();
			Appearance Appearance176 = new Appearance();
			Appearance Appearance177 = new Appearance();
			Appearance Appearance178 = new Appearance();
			Appearance Appearance179 = new Appearance();
			Appearance Appearance180 = new Appearance();
			Appearance Appearance181 = new Appearance();
			Appearance Appearance182 = new Appearance();
			Appearance Appearance183 = new Appearance();
			Appearance Appearance184 = new Appearance();
			Appearance Appearance185 = new Appearance();
			Appearance Appearance186 = new Appearance();
			Appearance Appearance187 = new Appearance();
			Appearance Appearance188 = new Appearance();
			Appearance Appearance189 = new Appearance();
			Appearance Appearance190 = new Appearance();
			Appearance Appearance191 = new Appearance();
			Appearance Appearance192 = new Appearance();
			uTabsTop.TabIndex = COLOR_GRADIENTACTIVECAPTION;
			uTabsTop.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft;
			uTabsTop.TabPadding = new System.Drawing.Size(5, 1);
			uTabsTop.TabPageMargins.Bottom = 0;
			uTabsTop.TabPageMargins.Left = 0;
			uTabsTop.TabPageMargins.Right = 0;
			uTabsTop.TabPageMargins.Top = 0;
			UltraTab13.Text = "All";
			uTabsTop.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
			UltraTab13});
			uTabsTop.TabStop = false;
			uTabsTop.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			uTabsTop.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
			uTabsTop.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			uTabsTop.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
			UltraTabSharedControlsPage3.Location = new System.Drawing.Point(2, 20);
			UltraTabSharedControlsPage3.Margin = new System.Windows.Forms.Padding(0);
			UltraTabSharedControlsPage3.Name = "UltraTabSharedControlsPage3";
			UltraTabSharedControlsPage3.Size = new System.Drawing.Size(193, 25);
			// 
			// panelLowerTabs
			// 
			panelLowerTabs.Controls.Add(uTabsBtm);
			panelLowerTabs.Dock = System.Windows.Forms.DockStyle.Bottom;
			panelLowerTabs.Location = new System.Drawing.Point(1, 419);
			panelLowerTabs.Margin = new System.Windows.Forms.Padding(0);
			panelLowerTabs.Name = "panelLowerTabs";
			panelLowerTabs.Size = new System.Drawing.Size(197, 32);
			panelLowerTabs.TabIndex = 25;
			panelLowerTabs.Visible = false;
			// 
			// uTabsBtm
			// 
			uTabsBtm.AllowTabClosing = false;
			Appearance141.BackColor = Color.White;
			Appearance141.BackColor2 = Color.Silver;
			Appearance141.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			Appearance141.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			uTabsBtm.Appearance = Appearance141;
			uTabsBtm.Controls.Add(UltraTabSharedControlsPage2);
			uTabsBtm.Location = new System.Drawing.Point(0, -3);
			uTabsBtm.Margin = new System.Windows.Forms.Padding(0);
			uTabsBtm.MinTabWidth = 30;
			uTabsBtm.Name = "uTabsBtm";
			Appearance145.BackColor = Color.AliceBlue;
			Appearance145.BackColor2 = Color.CornflowerBlue;
			Appearance145.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			Appearance145.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			uTabsBtm.SelectedTabAppearance = Appearance145;
			uTabsBtm.SharedControlsPage = UltraTabSharedControlsPage2;
			uTabsBtm.ShowPartialTabs = Infragistics.Win.DefaultableBoolean.True;
			uTabsBtm.Size = new System.Drawing.Size(367, 25);
			Appearance147.BackColor = Color.LightSteelBlue;
			uTabsBtm.TabHeaderAreaAppearance = Appearance147;
			uTabsBtm.TabIndex = 25;
			uTabsBtm.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.BottomLeft;
			UltraTab14.Text = "All";
			UltraTab15.Text = "1";
			UltraTab16.Text = "2";
			UltraTab17.Text = "3";
			UltraTab18.Text = "4";
			UltraTab19.Text = "5";
			UltraTab20.Text = "6";
			UltraTab21.Text = "7";
			UltraTab22.Text = "8";
			UltraTab23.Text = "9";
			uTabsBtm.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
			UltraTab14,
			UltraTab15,
			UltraTab16,
			UltraTab17,
			UltraTab18,
			UltraTab19,
			UltraTab20,
			UltraTab21,
			UltraTab22,
			UltraTab23});
			uTabsBtm.TabsPerRow = 4;
			uTabsBtm.TabStop = false;
			uTabsBtm.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			uTabsBtm.UseMnemonics = Infragistics.Win.DefaultableBoolean.False;
			uTabsBtm.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			uTabsBtm.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003;
			UltraTabSharedControlsPage2.Location = new System.Drawing.Point(2, 2);
			UltraTabSharedControlsPage2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			UltraTabSharedControlsPage2.Name = "UltraTabSharedControlsPage2";
			UltraTabSharedControlsPage2.Size = new System.Drawing.Size(363, 2);
			// 
			// pnlCategories
			// 
			pnlCategories.BackColor = Color.SteelBlue;
			pnlCategories.Controls.Add(panelCats);
			pnlCategories.Dock = System.Windows.Forms.DockStyle.Bottom;
			pnlCategories.Location = new System.Drawing.Point(0, 20);
			pnlCategories.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			pnlCategories.Name = "pnlCategories";
			pnlCategories.RightToLeft = System.Windows.Forms.RightToLeft.No;
			pnlCategories.Size = new System.Drawing.Size(199, 50);
			pnlCategories.TabIndex = 21;
			// 
			// panelCats
			// 
			panelCats.BackColor = SystemColors.ControlDark;
			panelCats.Controls.Add(chkCatClear);
			panelCats.Controls.Add(chkCatAnd);
			panelCats.Controls.Add(chkCatOr);
			panelCats.Controls.Add(chkCat15);
			panelCats.Controls.Add(chkCat14);
			panelCats.Controls.Add(chkCat13);
			panelCats.Controls.Add(chkCat12);
			panelCats.Controls.Add(chkCat11);
			panelCats.Controls.Add(chkCat10);
			panelCats.Controls.Add(chkCat09);
			panelCats.Controls.Add(chkCat08);
			panelCats.Controls.Add(chkCat07);
			panelCats.Controls.Add(chkCat06);
			panelCats.Controls.Add(chkCat05);
			panelCats.Controls.Add(chkCat04);
			panelCats.Controls.Add(chkCat03);
			panelCats.Controls.Add(chkCat02);
			panelCats.Controls.Add(chkCat01);
			panelCats.Location = new System.Drawing.Point(5, 0);
			panelCats.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			panelCats.Name = "panelCats";
			panelCats.RightToLeft = System.Windows.Forms.RightToLeft.No;
			panelCats.Size = new System.Drawing.Size(479, 68);
			panelCats.TabIndex = 22;
			// 
			// chkCatClear
			// 
			Appearance151.BackColor = Color.Silver;
			Appearance151.BackColor2 = Color.White;
			Appearance151.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			Appearance151.ImageHAlign = Infragistics.Win.HAlign.Center;
			Appearance151.ImageVAlign = Infragistics.Win.VAlign.Middle;
			Appearance151.TextHAlignAsString = "Center";
			chkCatClear.Appearance = Appearance151;
			chkCatClear.BackColorInternal = Color.Silver;
			chkCatClear.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance152.BackColor = Color.LightBlue;
			Appearance152.BorderColor = Color.Blue;
			chkCatClear.CheckedAppearance = Appearance152;
			chkCatClear.Location = new System.Drawing.Point(387, 49);
			chkCatClear.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCatClear.Name = "chkCatClear";
			chkCatClear.Size = new System.Drawing.Size(46, 20);
			chkCatClear.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCatClear.TabIndex = 18;
			chkCatClear.TabStop = false;
			chkCatClear.Text = "Or";
			chkCatClear.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCatAnd
			// 
			Appearance153.BackColor = Color.Silver;
			Appearance153.BackColor2 = Color.White;
			Appearance153.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			Appearance153.TextHAlignAsString = "Center";
			chkCatAnd.Appearance = Appearance153;
			chkCatAnd.BackColorInternal = Color.Silver;
			chkCatAnd.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			chkCatAnd.Checked = true;
			Appearance154.BackColor = Color.LightBlue;
			Appearance154.BorderColor = Color.Blue;
			chkCatAnd.CheckedAppearance = Appearance154;
			chkCatAnd.CheckState = System.Windows.Forms.CheckState.Checked;
			chkCatAnd.Location = new System.Drawing.Point(387, 2);
			chkCatAnd.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCatAnd.Name = "chkCatAnd";
			chkCatAnd.Size = new System.Drawing.Size(46, 20);
			chkCatAnd.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCatAnd.TabIndex = 17;
			chkCatAnd.TabStop = false;
			chkCatAnd.Text = "And";
			chkCatAnd.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCatOr
			// 
			Appearance155.BackColor = Color.Silver;
			Appearance155.BackColor2 = Color.White;
			Appearance155.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			Appearance155.TextHAlignAsString = "Center";
			chkCatOr.Appearance = Appearance155;
			chkCatOr.BackColorInternal = Color.Silver;
			chkCatOr.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance156.BackColor = Color.LightBlue;
			Appearance156.BorderColor = Color.Blue;
			chkCatOr.CheckedAppearance = Appearance156;
			chkCatOr.Location = new System.Drawing.Point(387, 24);
			chkCatOr.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCatOr.Name = "chkCatOr";
			chkCatOr.Size = new System.Drawing.Size(46, 20);
			chkCatOr.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCatOr.TabIndex = 16;
			chkCatOr.TabStop = false;
			chkCatOr.Text = "Or";
			chkCatOr.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat15
			// 
			Appearance157.BackColor = Color.Silver;
			Appearance157.BackColor2 = Color.White;
			Appearance157.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat15.Appearance = Appearance157;
			chkCat15.BackColorInternal = Color.Silver;
			chkCat15.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance158.BackColor = Color.LightBlue;
			Appearance158.BorderColor = Color.Blue;
			chkCat15.CheckedAppearance = Appearance158;
			chkCat15.Location = new System.Drawing.Point(309, 48);
			chkCat15.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat15.Name = "chkCat15";
			chkCat15.Size = new System.Drawing.Size(70, 20);
			chkCat15.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat15.TabIndex = 15;
			chkCat15.TabStop = false;
			chkCat15.Text = "Cat 05";
			chkCat15.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat14
			// 
			Appearance159.BackColor = Color.Silver;
			Appearance159.BackColor2 = Color.White;
			Appearance159.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat14.Appearance = Appearance159;
			chkCat14.BackColorInternal = Color.Silver;
			chkCat14.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance160.BackColor = Color.LightBlue;
			Appearance160.BorderColor = Color.Blue;
			chkCat14.CheckedAppearance = Appearance160;
			chkCat14.Location = new System.Drawing.Point(235, 48);
			chkCat14.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat14.Name = "chkCat14";
			chkCat14.Size = new System.Drawing.Size(70, 20);
			chkCat14.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat14.TabIndex = 14;
			chkCat14.TabStop = false;
			chkCat14.Text = "Cat 04";
			chkCat14.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat13
			// 
			Appearance161.BackColor = Color.Silver;
			Appearance161.BackColor2 = Color.White;
			Appearance161.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat13.Appearance = Appearance161;
			chkCat13.BackColorInternal = Color.Silver;
			chkCat13.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance162.BackColor = Color.LightBlue;
			Appearance162.BorderColor = Color.Blue;
			chkCat13.CheckedAppearance = Appearance162;
			chkCat13.Location = new System.Drawing.Point(160, 48);
			chkCat13.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat13.Name = "chkCat13";
			chkCat13.Size = new System.Drawing.Size(70, 20);
			chkCat13.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat13.TabIndex = 13;
			chkCat13.TabStop = false;
			chkCat13.Text = "Cat 03";
			chkCat13.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat12
			// 
			Appearance163.BackColor = Color.Silver;
			Appearance163.BackColor2 = Color.White;
			Appearance163.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat12.Appearance = Appearance163;
			chkCat12.BackColorInternal = Color.Silver;
			chkCat12.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance164.BackColor = Color.LightBlue;
			Appearance164.BorderColor = Color.Blue;
			chkCat12.CheckedAppearance = Appearance164;
			chkCat12.Location = new System.Drawing.Point(85, 48);
			chkCat12.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat12.Name = "chkCat12";
			chkCat12.Size = new System.Drawing.Size(70, 20);
			chkCat12.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat12.TabIndex = 12;
			chkCat12.TabStop = false;
			chkCat12.Text = "Cat 02";
			chkCat12.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat11
			// 
			Appearance165.BackColor = Color.Silver;
			Appearance165.BackColor2 = Color.White;
			Appearance165.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat11.Appearance = Appearance165;
			chkCat11.BackColorInternal = Color.Silver;
			chkCat11.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance166.BackColor = Color.LightBlue;
			Appearance166.BorderColor = Color.Blue;
			chkCat11.CheckedAppearance = Appearance166;
			chkCat11.Location = new System.Drawing.Point(2, 46);
			chkCat11.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat11.Name = "chkCat11";
			chkCat11.Size = new System.Drawing.Size(70, 20);
			chkCat11.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat11.TabIndex = 11;
			chkCat11.TabStop = false;
			chkCat11.Text = "Cat 01";
			chkCat11.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat10
			// 
			Appearance167.BackColor = Color.Silver;
			Appearance167.BackColor2 = Color.White;
			Appearance167.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat10.Appearance = Appearance167;
			chkCat10.BackColorInternal = Color.Silver;
			chkCat10.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance168.BackColor = Color.LightBlue;
			Appearance168.BorderColor = Color.Blue;
			chkCat10.CheckedAppearance = Appearance168;
			chkCat10.Location = new System.Drawing.Point(309, 25);
			chkCat10.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat10.Name = "chkCat10";
			chkCat10.Size = new System.Drawing.Size(70, 20);
			chkCat10.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat10.TabIndex = 10;
			chkCat10.TabStop = false;
			chkCat10.Text = "Cat 05";
			chkCat10.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat09
			// 
			Appearance169.BackColor = Color.Silver;
			Appearance169.BackColor2 = Color.White;
			Appearance169.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat09.Appearance = Appearance169;
			chkCat09.BackColorInternal = Color.Silver;
			chkCat09.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance170.BackColor = Color.LightBlue;
			Appearance170.BorderColor = Color.Blue;
			chkCat09.CheckedAppearance = Appearance170;
			chkCat09.Location = new System.Drawing.Point(235, 25);
			chkCat09.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat09.Name = "chkCat09";
			chkCat09.Size = new System.Drawing.Size(70, 20);
			chkCat09.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat09.TabIndex = 9;
			chkCat09.TabStop = false;
			chkCat09.Text = "Cat 04";
			chkCat09.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat08
			// 
			Appearance171.BackColor = Color.Silver;
			Appearance171.BackColor2 = Color.White;
			Appearance171.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat08.Appearance = Appearance171;
			chkCat08.BackColorInternal = Color.Silver;
			chkCat08.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance172.BackColor = Color.LightBlue;
			Appearance172.BorderColor = Color.Blue;
			chkCat08.CheckedAppearance = Appearance172;
			chkCat08.Location = new System.Drawing.Point(160, 25);
			chkCat08.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat08.Name = "chkCat08";
			chkCat08.Size = new System.Drawing.Size(70, 20);
			chkCat08.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat08.TabIndex = 8;
			chkCat08.TabStop = false;
			chkCat08.Text = "Cat 03";
			chkCat08.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat07
			// 
			Appearance173.BackColor = Color.Silver;
			Appearance173.BackColor2 = Color.White;
			Appearance173.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat07.Appearance = Appearance173;
			chkCat07.BackColorInternal = Color.Silver;
			chkCat07.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance174.BackColor = Color.LightBlue;
			Appearance174.BorderColor = Color.Blue;
			chkCat07.CheckedAppearance = Appearance174;
			chkCat07.Location = new System.Drawing.Point(85, 25);
			chkCat07.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat07.Name = "chkCat07";
			chkCat07.Size = new System.Drawing.Size(70, 20);
			chkCat07.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat07.TabIndex = 7;
			chkCat07.TabStop = false;
			chkCat07.Text = "Cat 02";
			chkCat07.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat06
			// 
			Appearance175.BackColor = Color.Silver;
			Appearance175.BackColor2 = Color.White;
			Appearance175.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat06.Appearance = Appearance175;
			chkCat06.BackColorInternal = Color.Silver;
			chkCat06.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance176.BackColor = Color.LightBlue;
			Appearance176.BorderColor = Color.Blue;
			chkCat06.CheckedAppearance = Appearance176;
			chkCat06.Location = new System.Drawing.Point(2, 24);
			chkCat06.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat06.Name = "chkCat06";
			chkCat06.Size = new System.Drawing.Size(70, 20);
			chkCat06.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat06.TabIndex = 6;
			chkCat06.TabStop = false;
			chkCat06.Text = "Cat 01";
			chkCat06.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat05
			// 
			Appearance177.BackColor = Color.Silver;
			Appearance177.BackColor2 = Color.White;
			Appearance177.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat05.Appearance = Appearance177;
			chkCat05.BackColorInternal = Color.Silver;
			chkCat05.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance178.BackColor = Color.LightBlue;
			Appearance178.BorderColor = Color.Blue;
			chkCat05.CheckedAppearance = Appearance178;
			chkCat05.Location = new System.Drawing.Point(309, 0);
			chkCat05.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat05.Name = "chkCat05";
			chkCat05.Size = new System.Drawing.Size(70, 20);
			chkCat05.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat05.TabIndex = 5;
			chkCat05.TabStop = false;
			chkCat05.Text = "Cat 05";
			chkCat05.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat04
			// 
			Appearance179.BackColor = Color.Silver;
			Appearance179.BackColor2 = Color.White;
			Appearance179.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat04.Appearance = Appearance179;
			chkCat04.BackColorInternal = Color.Silver;
			chkCat04.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance180.BackColor = Color.LightBlue;
			Appearance180.BorderColor = Color.Blue;
			chkCat04.CheckedAppearance = Appearance180;
			chkCat04.Location = new System.Drawing.Point(235, 0);
			chkCat04.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat04.Name = "chkCat04";
			chkCat04.Size = new System.Drawing.Size(70, 20);
			chkCat04.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat04.TabIndex = 4;
			chkCat04.TabStop = false;
			chkCat04.Text = "Cat 04";
			chkCat04.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat03
			// 
			Appearance181.BackColor = Color.Silver;
			Appearance181.BackColor2 = Color.White;
			Appearance181.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat03.Appearance = Appearance181;
			chkCat03.BackColorInternal = Color.Silver;
			chkCat03.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance182.BackColor = Color.LightBlue;
			Appearance182.BorderColor = Color.Blue;
			chkCat03.CheckedAppearance = Appearance182;
			chkCat03.Location = new System.Drawing.Point(160, 0);
			chkCat03.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat03.Name = "chkCat03";
			chkCat03.Size = new System.Drawing.Size(70, 20);
			chkCat03.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat03.TabIndex = 3;
			chkCat03.TabStop = false;
			chkCat03.Text = "Cat 03";
			chkCat03.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat02
			// 
			Appearance183.BackColor = Color.Silver;
			Appearance183.BackColor2 = Color.White;
			Appearance183.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat02.Appearance = Appearance183;
			chkCat02.BackColorInternal = Color.Silver;
			chkCat02.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance184.BackColor = Color.LightBlue;
			Appearance184.BorderColor = Color.Blue;
			chkCat02.CheckedAppearance = Appearance184;
			chkCat02.Location = new System.Drawing.Point(85, 0);
			chkCat02.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat02.Name = "chkCat02";
			chkCat02.Size = new System.Drawing.Size(70, 20);
			chkCat02.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat02.TabIndex = 2;
			chkCat02.TabStop = false;
			chkCat02.Text = "Cat 02";
			chkCat02.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// chkCat01
			// 
			Appearance185.BackColor = Color.Silver;
			Appearance185.BackColor2 = Color.White;
			Appearance185.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			chkCat01.Appearance = Appearance185;
			chkCat01.BackColorInternal = Color.Silver;
			chkCat01.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			Appearance186.BackColor = Color.LightBlue;
			Appearance186.BorderColor = Color.Blue;
			chkCat01.CheckedAppearance = Appearance186;
			chkCat01.Location = new System.Drawing.Point(2, 2);
			chkCat01.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			chkCat01.Name = "chkCat01";
			chkCat01.Size = new System.Drawing.Size(70, 20);
			chkCat01.Style = Infragistics.Win.EditCheckStyle.Check;
			chkCat01.TabIndex = 1;
			chkCat01.TabStop = false;
			chkCat01.Text = "Cat 01";
			chkCat01.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// _picFade
			// 
			_picFade.BackColor = Color.Black;
			_picFade.BackColorInternal = Color.Black;
			_picFade.BorderShadowColor = Color.Empty;
			_picFade.BorderStyle = Infragistics.Win.UIElementBorderStyle.Etched;
			_picFade.Location = new System.Drawing.Point(13, 11);
			_picFade.Name = "_picFade";
			_picFade.ScaleImage = Infragistics.Win.ScaleImage.Never;
			_picFade.Size = new System.Drawing.Size(150, 60);
			_picFade.TabIndex = 0;
			// 
			// _picFade6
			// 
			_picFade6.BackColor = Color.Black;
			_picFade6.BackColorInternal = Color.Black;
			_picFade6.BorderShadowColor = Color.Silver;
			_picFade6.BorderShadowDepth = (byte)(2.0F);
			_picFade6.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
			_picFade6.Location = new System.Drawing.Point(119, 51);
			_picFade6.Name = "_picFade6";
			_picFade6.Size = new System.Drawing.Size(45, 18);
			_picFade6.TabIndex = 6;
			// 
			// _picFade5
			// 
			_picFade5.BackColor = Color.Black;
			_picFade5.BackColorInternal = Color.Black;
			_picFade5.BorderShadowColor = Color.Silver;
			_picFade5.BorderShadowDepth = (byte)(2.0F);
			_picFade5.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
			_picFade5.Location = new System.Drawing.Point(66, 51);
			_picFade5.Name = "_picFade5";
			_picFade5.Size = new System.Drawing.Size(45, 18);
			_picFade5.TabIndex = 5;
			// 
			// _picFade4
			// 
			_picFade4.BackColor = Color.Black;
			_picFade4.BackColorInternal = Color.Black;
			_picFade4.BorderShadowColor = Color.Silver;
			_picFade4.BorderShadowDepth = (byte)(2.0F);
			_picFade4.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
			_picFade4.Location = new System.Drawing.Point(12, 51);
			_picFade4.Name = "_picFade4";
			_picFade4.Size = new System.Drawing.Size(45, 18);
			_picFade4.TabIndex = 4;
			// 
			// _picFade3
			// 
			_picFade3.BackColor = Color.Black;
			_picFade3.BackColorInternal = Color.Black;
			_picFade3.BorderShadowColor = Color.Silver;
			_picFade3.BorderShadowDepth = (byte)(2.0F);
			_picFade3.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
			_picFade3.Location = new System.Drawing.Point(119, 15);
			_picFade3.Name = "_picFade3";
			_picFade3.Size = new System.Drawing.Size(45, 18);
			_picFade3.TabIndex = 3;
			// 
			// _picFade2
			// 
			_picFade2.BackColor = Color.Black;
			_picFade2.BackColorInternal = Color.Black;
			_picFade2.BorderShadowColor = Color.Silver;
			_picFade2.BorderShadowDepth = (byte)(2.0F);
			_picFade2.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
			_picFade2.Location = new System.Drawing.Point(66, 15);
			_picFade2.Name = "_picFade2";
			_picFade2.Size = new System.Drawing.Size(45, 18);
			_picFade2.TabIndex = 2;
			// 
			// _picFade1
			// 
			_picFade1.BackColor = Color.Black;
			_picFade1.BackColorInternal = Color.Black;
			_picFade1.BorderShadowColor = Color.Silver;
			_picFade1.BorderShadowDepth = (byte)(2.0F);
			_picFade1.BorderStyle = Infragistics.Win.UIElementBorderStyle.RaisedSoft;
			_picFade1.DrawBorderShadow = true;
			_picFade1.Location = new System.Drawing.Point(12, 15);
			_picFade1.Name = "_picFade1";
			_picFade1.Size = new System.Drawing.Size(45, 18);
			_picFade1.TabIndex = 1;
			// 
			// _btnModeLoop2
			// 
			_btnModeLoop2.AcceptsFocus = false;
			Appearance187.BackColor = Color.Silver;
			Appearance187.BackColor2 = Color.Gainsboro;
			Appearance187.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			Appearance187.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			Appearance187.Image = "modeloop.png";
			Appearance187.ImageHAlign = Infragistics.Win.HAlign.Center;
			Appearance187.ImageVAlign = Infragistics.Win.VAlign.Middle;
			_btnModeLoop2.Appearance = Appearance187;
			_btnModeLoop2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			_btnModeLoop2.ImageList = ImageListPlayMode;
			_btnModeLoop2.Location = new System.Drawing.Point(267, 9);
			_btnModeLoop2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			_btnModeLoop2.Name = "_btnModeLoop2";
			Appearance188.Image = "modeloop_hot.png";
			_btnModeLoop2.PressedAppearance = Appearance188;
			_btnModeLoop2.ShowFocusRect = false;
			_btnModeLoop2.Size = new System.Drawing.Size(21, 21);
			_btnModeLoop2.TabIndex = 84;
			_btnModeLoop2.TabStop = false;
			// 
			// ImageListPlayMode
			// 
			ImageListPlayMode.ImageStream = ((System.Windows.Forms.ImageListStreamer)(ComponentResourceManager.GetObject("ImageListPlayMode.ImageStream")));
			ImageListPlayMode.TransparentColor = Color.Transparent;
			ImageListPlayMode.Images.SetKeyName(0, "modeauto.png");
			ImageListPlayMode.Images.SetKeyName(1, "modeauto_hot.png");
			ImageListPlayMode.Images.SetKeyName(2, "modeplay.png");
			ImageListPlayMode.Images.SetKeyName(3, "modeplay_hot.png");
			ImageListPlayMode.Images.SetKeyName(4, "modeloop.png");
			ImageListPlayMode.Images.SetKeyName(5, "modeloop_hot.png");
			// 
			// _btnModePlay2
			// 
			_btnModePlay2.AcceptsFocus = false;
			Appearance189.BackColor = Color.Silver;
			Appearance189.BackColor2 = Color.Gainsboro;
			Appearance189.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			Appearance189.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			Appearance189.Image = "modeplay.png";
			Appearance189.ImageHAlign = Infragistics.Win.HAlign.Center;
			Appearance189.ImageVAlign = Infragistics.Win.VAlign.Middle;
			_btnModePlay2.Appearance = Appearance189;
			_btnModePlay2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			_btnModePlay2.ImageList = ImageListPlayMode;
			_btnModePlay2.Location = new System.Drawing.Point(245, 9);
			_btnModePlay2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			_btnModePlay2.Name = "_btnModePlay2";
			Appearance190.Image = "modeplay_hot.png";
			_btnModePlay2.PressedAppearance = Appearance190;
			_btnModePlay2.ShowFocusRect = false;
			_btnModePlay2.Size = new System.Drawing.Size(21, 21);
			_btnModePlay2.TabIndex = 83;
			_btnModePlay2.TabStop = false;
			// 
			// _btnModeAuto2
			// 
			_btnModeAuto2.AcceptsFocus = false;
			Appearance191.BackColor = Color.Silver;
			Appearance191.BackColor2 = Color.Gainsboro;
			Appearance191.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			Appearance191.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			Appearance191.Image = "modeauto.png";
			Appearance191.ImageHAlign = Infragistics.Win.HAlign.Center;
			Appearance191.ImageVAlign = Infragistics.Win.VAlign.Middle;
			_btnModeAuto2.Appearance = Appearance191;
			_btnModeAuto2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
			_btnModeAuto2.ImageList = ImageListPlayMode;
			_btnModeAuto2.Location = new System.Drawing.Point(223, 9);
			_btnModeAuto2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
			_btnModeAuto2.Name = "_btnModeAuto2";
			Appearance192.Image = "modeauto_hot.png";
			_btnModeAuto2.PressedAppearance = Appearance192;
			_btnModeAuto2.ShowFocusRect = false;
			_btnModeAuto2.Size = new System.Drawing.Size(21, 21);
		}
	}
}

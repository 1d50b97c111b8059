/*
 * Rebuilds three preference tab pages (library fonts and colors, category fonts and style, and
 * details fonts) into stacked card layouts. The existing designer controls are moved onto the new
 * pages, and the name, size and bold controls are hidden so they only hold values.
 * CreateFontSelector gives each font a visible summary label and a "Change..." button. The button
 * writes the chosen font back into those hidden controls and then runs the page's ProcessFont
 * callback. Each page swaps in its new layout by clearing the page and adding a single root
 * container.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.Misc;
using Switch;

namespace AMPS4
{
    public partial class frmPreferences
    {
        /// <summary>
        /// Keeps the given name, size and bold controls under parentContainer as hidden value
        /// holders. It returns two new controls for the caller to place: the summary label first,
        /// then the "Change..." button. Any of the three value controls may be null; the code then
        /// falls back to Arial, 9pt and Regular.
        /// </summary>
        private Control[] CreateFontSelector(Control parentContainer, Control uFontCtrl, NumericUpDown numCtrl, CheckBox chkCtrl, bool allowBold, Action updateAction)
        {
            if (uFontCtrl != null) { uFontCtrl.Parent = parentContainer; uFontCtrl.Visible = false; }
            // The 6–72 range set here is also the clamp used when the dialog returns, so a 4pt
            // pick is stored as 6 and an 80pt pick as 72.
            if (numCtrl != null) { numCtrl.Parent = parentContainer; numCtrl.Visible = false; numCtrl.Minimum = 6; numCtrl.Maximum = 72; }
            if (chkCtrl != null) { chkCtrl.Parent = parentContainer; chkCtrl.Visible = false; }

            var lblCurrent = new Label() { AutoSize = true, Font = new Font("Segoe UI", 10), ForeColor = Color.Black };
            // Reads the hidden controls each time it runs, so the label follows them after every
            // dialog. When allowBold is false the text shows Regular even if the checkbox is
            // ticked, for example "Segoe UI, 10pt, Regular".
            Action updateLabel = () => {
                string style = "Regular";
                if (chkCtrl != null && chkCtrl.Checked) style = "Bold";
                if (!allowBold) style = "Regular";
                string fontName = uFontCtrl != null ? uFontCtrl.Text : "Arial";
                decimal size = numCtrl != null ? numCtrl.Value : 9;
                lblCurrent.Text = $"{fontName}, {size}pt, {style}";
            };
            // Called once here so the label shows the stored values before the first click.
            updateLabel();

            var btnChange = new FluentButton() { Text = "Change...", AutoSize = true, BackColor = Color.FromArgb(235, 235, 235), FlatStyle = FlatStyle.Flat, Cursor = Cursors.Hand };
            btnChange.FlatAppearance.BorderSize = 0;
            btnChange.Click += (s, e) => {
                using (var fd = new FontDialog()) {
                    // If building a Font from the stored name and size throws, the exception is
                    // ignored and the dialog opens with its own default font.
                    try {
                        FontStyle fs = FontStyle.Regular;
                        if (chkCtrl != null && chkCtrl.Checked) fs = FontStyle.Bold;
                        if (!allowBold) fs = FontStyle.Regular;
                        fd.Font = new Font(uFontCtrl != null ? uFontCtrl.Text : "Arial", (float)(numCtrl != null ? numCtrl.Value : 9), fs);
                    } catch (Exception) { }
                    
                    if (fd.ShowDialog() == DialogResult.OK) {
                        if (uFontCtrl != null) uFontCtrl.Text = fd.Font.Name;
                        // The dialog's float size goes through decimal and is clamped to the
                        // spinner range; assigning a value outside Minimum..Maximum would throw.
                        if (numCtrl != null) numCtrl.Value = Math.Max(numCtrl.Minimum, Math.Min(numCtrl.Maximum, (decimal)fd.Font.Size));
                        // Where bold is not allowed, the checkbox is forced off so a bold pick in
                        // the dialog is never stored.
                        if (allowBold && chkCtrl != null) chkCtrl.Checked = fd.Font.Bold;
                        else if (chkCtrl != null) chkCtrl.Checked = false;
                        // The label and callback run only after all hidden controls hold the new
                        // values, so the callback sees the complete selection.
                        updateLabel();
                        if (updateAction != null) updateAction();
                    }
                }
            };

            return new Control[] { lblCurrent, btnChange };
        }

        private void CustomLibraryFontsLayout()
        {
            // Without the page or the sample grid the page keeps its designer layout.
            if (UltraTabPageControl1 == null || iGridSample == null) return;
            
            // Background color
            Color bgColor = Color.FromArgb(243, 243, 243);
            UltraTabPageControl1.BackColor = bgColor;

            FlowLayoutPanel flp = new FlowLayoutPanel() { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoScroll = true, WrapContents = false, Padding = new Padding(20, 20, 20, 20), BackColor = bgColor };
            // Every card is resized to the client width minus 40, which matches the 20-pixel left
            // and right padding of the flow panel.
            flp.Resize += (s, e) => { foreach (Control c in flp.Controls) c.Width = flp.ClientSize.Width - 40; };

            Panel pnlPreview = new Panel() { Dock = DockStyle.Fill };

            // Create preview tab control on top
            uTabPreview = new UltraTabControl() { Dock = DockStyle.Top, Height = 28 };
            try
            {
                // Copies the look of the main window's top tab strip so the preview matches it.
                // The height is the strip height minus the page area, i.e. only the header band; a
                // 300-pixel strip with a 272-pixel page area gives 28.
                if (Publics.fMain.uTabsTop != null)
                {
                    uTabPreview.Height = Publics.fMain.uTabsTop.Height - Publics.fMain.uTabsTop.TabPageSize.Height;
                    uTabPreview.ImageList = Publics.fMain.uTabsTop.ImageList;
                    uTabPreview.ImageSize = Publics.fMain.uTabsTop.ImageSize;
                    uTabPreview.UseOsThemes = Publics.fMain.uTabsTop.UseOsThemes;
                    uTabPreview.ViewStyle = Publics.fMain.uTabsTop.ViewStyle;
                    uTabPreview.MinTabWidth = Publics.fMain.uTabsTop.MinTabWidth;
                    uTabPreview.Appearance = Publics.fMain.uTabsTop.Appearance;
                    uTabPreview.SelectedTabAppearance = Publics.fMain.uTabsTop.SelectedTabAppearance;
                    uTabPreview.TabHeaderAreaAppearance = Publics.fMain.uTabsTop.TabHeaderAreaAppearance;
                    uTabPreview.Style = Publics.fMain.uTabsTop.Style;
                    uTabPreview.TabOrientation = Publics.fMain.uTabsTop.TabOrientation;
                    uTabPreview.TabPadding = Publics.fMain.uTabsTop.TabPadding;

                    // Only each tab's key, text and image settings are copied; the tab pages
                    // themselves are not.
                    foreach (Infragistics.Win.UltraWinTabControl.UltraTab t in Publics.fMain.uTabsTop.Tabs)
                    {
                        var nt = uTabPreview.Tabs.Add(t.Key, t.Text);
                        nt.Appearance.Image = t.Appearance.Image;
                        nt.Appearance.ImageHAlign = t.Appearance.ImageHAlign;
                        nt.Appearance.ImageVAlign = t.Appearance.ImageVAlign;
                    }
                }
                else
                {
                    // Three placeholder tabs are used when there is no main tab strip, and the
                    // catch below adds the same tabs if any step of the copy throws.
                    uTabPreview.Tabs.Add("t1", "Tab 1");
                    uTabPreview.Tabs.Add("t2", "Tab 2");
                    uTabPreview.Tabs.Add("t3", "Tab 3");
                }
            }
            catch (Exception)
            {
                uTabPreview.Tabs.Add("t1", "Tab 1");
                uTabPreview.Tabs.Add("t2", "Tab 2");
                uTabPreview.Tabs.Add("t3", "Tab 3");
            }

            // The preview strip takes its font from uFont2, the same control the "Tab Font"
            // selector below writes to.
            if (uFont2 != null) uTabPreview.Font = uFont2.Font;

            pnlPreview.Controls.Add(uTabPreview);

            // Docking is applied from back to front, so bringing the grid to the front makes its
            // Fill take only the space left below the Top-docked tab strip.
            iGridSample.Parent = pnlPreview;
            iGridSample.Dock = DockStyle.Fill;
            iGridSample.BringToFront();

            // Font 1: Tab Font
            var ctrls1 = CreateFontSelector(flp, uFont2, numFont2, null, false, () => ProcessFont2());
            // The designer caption is hidden because the card receives its own title text.
            if (lblTabFont != null) lblTabFont.Visible = false;
            // The tab font uses the "2" controls with no bold checkbox and bold disallowed. The
            // library font below uses the "1" controls with bold allowed.
            var card1 = BuildFontRow("Tab Font", "Font used for tabs and sub-tabs.", ctrls1);
            flp.Controls.Add(card1);

            // Font 2: Library List Font
            var ctrls2 = CreateFontSelector(flp, uFont1, numFont1, chkBold1, true, () => ProcessFont1());
            if (lblLibraryFont != null) lblLibraryFont.Visible = false;
            var card2 = BuildFontRow("Library List Font", "Main font used for displaying tracks in the library grid.", ctrls2);
            flp.Controls.Add(card2);

            // Colors
            Panel pnlColors = new Panel() { BackColor = Color.Transparent };
            // The two radio buttons stay as hidden holders of the color mode. The toggle starts
            // from rbCustomColor's state, so nothing here needs to be written back.
            if (rbNormal != null) { rbNormal.Parent = pnlColors; rbNormal.Visible = false; }
            if (rbCustomColor != null) { rbCustomColor.Parent = pnlColors; rbCustomColor.Visible = false; }

            var toggleColor = new Switch.ToggleSwitch() { Parent = pnlColors, Checked = rbCustomColor != null ? rbCustomColor.Checked : false, Size = new Size(52, 26), ThumbColor = Color.White, OnColor = Color.FromArgb(33, 150, 243), OffColor = Color.FromArgb(200, 200, 200) };
            var lblToggle = new Label() { Parent = pnlColors, Text = "Use custom row colors", AutoSize = true, Font = new Font("Segoe UI", 10), ForeColor = Color.Black };
            // Keeps the radios as an exact complementary pair and enables the color pickers only
            // in custom mode.
            toggleColor.CheckedChanged += (s, e) => {
                if (rbCustomColor != null) rbCustomColor.Checked = toggleColor.Checked;
                if (rbNormal != null) rbNormal.Checked = !toggleColor.Checked;
                if (UltraColorPicker1 != null) UltraColorPicker1.Enabled = toggleColor.Checked;
                if (UltraColorPicker2 != null) UltraColorPicker2.Enabled = toggleColor.Checked;
            };

            // The pickers start enabled or disabled to match the toggle, and their captions are
            // renamed for the new layout.
            if (UltraColorPicker1 != null) { UltraColorPicker1.Parent = pnlColors; UltraColorPicker1.Visible = true; UltraColorPicker1.Enabled = toggleColor.Checked; if (Label6 != null) { Label6.Parent = pnlColors; Label6.AutoSize = true; Label6.Visible = true; Label6.Text = "Base Row Color:"; } }
            if (UltraColorPicker2 != null) { UltraColorPicker2.Parent = pnlColors; UltraColorPicker2.Visible = true; UltraColorPicker2.Enabled = toggleColor.Checked; if (Label7 != null) { Label7.Parent = pnlColors; Label7.AutoSize = true; Label7.Visible = true; Label7.Text = "Alternating Row Color:"; } }

            // Layout colors manually so they align
            Action doColorsLayout = () => {
                // Right-aligns each label–control pair against one shared edge. Example: toggle
                // row 120+10+52=182 and picker row 100+10+120=230 give an edge of 240. The toggle
                // then sits at x=188 and its label at 188-120-10=58.
                int maxLabelW = 0;
                maxLabelW = Math.Max(maxLabelW, lblToggle.Width + 10 + toggleColor.Width);
                if (Label6 != null && UltraColorPicker1 != null) maxLabelW = Math.Max(maxLabelW, Label6.Width + 10 + UltraColorPicker1.Width);
                if (Label7 != null && UltraColorPicker2 != null) maxLabelW = Math.Max(maxLabelW, Label7.Width + 10 + UltraColorPicker2.Width);
                
                maxLabelW = maxLabelW + 10;

                int curY = 0;
                toggleColor.Location = new Point(maxLabelW - toggleColor.Width, curY);
                lblToggle.Location = new Point(toggleColor.Left - lblToggle.Width - 10, curY + 3);
                // Rows are separated by 15 pixels after the toggle and 8 after each picker. Labels
                // are shifted 3 or 4 pixels down to line up with the taller control beside them.
                curY += Math.Max(toggleColor.Height, lblToggle.Height) + 15;

                if (Label6 != null && UltraColorPicker1 != null)
                {
                    UltraColorPicker1.Location = new Point(maxLabelW - UltraColorPicker1.Width, curY);
                    Label6.Location = new Point(UltraColorPicker1.Left - Label6.Width - 10, curY + 4);
                    curY += Math.Max(Label6.Height, UltraColorPicker1.Height) + 8;
                }

                if (Label7 != null && UltraColorPicker2 != null)
                {
                    UltraColorPicker2.Location = new Point(maxLabelW - UltraColorPicker2.Width, curY);
                    Label7.Location = new Point(UltraColorPicker2.Left - Label7.Width - 10, curY + 4);
                    curY += Math.Max(Label7.Height, UltraColorPicker2.Height) + 8;
                }

                // The panel is sized to its content so the card height below can be derived from
                // it.
                pnlColors.Width = maxLabelW + 5;
                pnlColors.Height = curY;
            };

            // Rerun on every layout pass, so autosized labels that change width are realigned. The
            // direct call also sets pnlColors.Height before the card uses it.
            pnlColors.Layout += (s, e) => doColorsLayout();
            doColorsLayout();

            var card3 = BuildFontRow("Row Colors", "Configure the default and custom row highlight colors.", new Control[] { pnlColors });
            // The card is at least 90 pixels tall; otherwise it is the panel height plus 40.
            card3.Height = Math.Max(90, pnlColors.Height + 40);
            flp.Controls.Add(card3);

            // Scrollbar
            if (sliderAlpha != null) sliderAlpha.Width = 200;
            var card4 = BuildFontRow("Scrollbar Transparency", "Adjust the visibility of scrollbars in the library.", new Control[] { sliderAlpha });
            if (lblScrollAlpha != null) lblScrollAlpha.Visible = false;
            flp.Controls.Add(card4);

            // Preview Card
            var cardPreview = BuildSettingsItemContainer("Library Preview", "Sample preview of your library configuration.", pnlPreview, 400);
            // Bottom margin leaves space after the last card when the flow panel scrolls to its
            // end.
            cardPreview.Margin = new Padding(0, 0, 0, 10);
            flp.Controls.Add(cardPreview);

            // Clean up and apply
            UltraTabPageControl1.Controls.Clear();
            // The Clear above removes whatever was not already moved elsewhere. The reused
            // controls survive only because they were reparented earlier in this method.
            UltraTabPageControl1.Controls.Add(flp);
        }

        private void CustomCategoryFontsLayout()
        {
            // Without the page or the sample panel the page keeps its designer layout.
            if (UltraTabPageControl13 == null || panelCatSample == null) return;
            
            Color bgColor = Color.FromArgb(243, 243, 243);
            UltraTabPageControl13.BackColor = bgColor;

            FlowLayoutPanel flp = new FlowLayoutPanel() { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoScroll = true, WrapContents = false, Padding = new Padding(20, 20, 20, 20), BackColor = bgColor };
            flp.Resize += (s, e) => { foreach (Control c in flp.Controls) c.Width = flp.ClientSize.Width - 40; };

            Panel pnlPreviewInner = new Panel() { Dock = DockStyle.Fill };
            panelCatSample.Parent = pnlPreviewInner;
            // Centers the sample horizontally, 20 pixels from the top, and uses 0 when the preview
            // is narrower. An inner width of 900 with a 700-wide sample gives x=100.
            pnlPreviewInner.Resize += (s, e) => panelCatSample.Location = new Point(Math.Max(0, (pnlPreviewInner.Width - panelCatSample.Width) / 2), 20);
            panelCatSample.BringToFront();

            // Recreate category sample checkboxes from the main window's category panel
            int maxCatIndex = 15;
            // Finds the highest numbered main-window category checkbox with non-empty text, never
            // going below 15. A labelled chkCat19 gives 19.
            for (int i = 1; i <= 24; i++)
            {
                string ctrlName = "chkCat" + i.ToString("00");
                Control[] found = Publics.fMain.panelCats.Controls.Find(ctrlName, false);
                if (found.Length > 0 && !string.IsNullOrEmpty(found[0].Text))
                {
                    if (i > maxCatIndex) maxCatIndex = i;
                }
            }

            int cols;
            // The first 15 slots form five columns of three. Each extra column holds three more:
            // up to 18 gives 6 columns, up to 21 gives 7, and anything higher gives 8.
            if (maxCatIndex <= 15) cols = 5;
            else if (maxCatIndex <= 18) cols = 6;
            else if (maxCatIndex <= 21) cols = 7;
            else cols = 8;

            int width = 700;
            // With 7 columns: (700-21)/7 = 97 pixels per button, placed every 99 pixels, so the
            // last column ends at 594+2+97=693.
            int buttonWidth = (width - (cols * 3)) / cols;
            int[] tops = new int[] { 2, 24, 46 };

            // Removes samples from any earlier build before the rebuild.
            panelCatSample.Controls.Clear();
            // Indices without a matching UltraCheckEditor in the main panel are skipped, leaving
            // an empty slot in the grid.
            for (int i = 1, loopTo = cols * 3; i <= loopTo; i++)
            {
                string name = "chkCat" + i.ToString("00");
                Control[] found = Publics.fMain.panelCats.Controls.Find(name, false);
                if (found.Length > 0 && found[0] is UltraCheckEditor uSource)
                {
                    var uc = new UltraCheckEditor();
                    uc.Text = uSource.Text;
                    uc.Font = uSource.Font;
                    uc.Style = uSource.Style;
                    uc.UseOsThemes = uSource.UseOsThemes;
                    uc.BackColorInternal = uSource.BackColorInternal;
                    uc.ButtonStyle = uSource.ButtonStyle;
                    if (uSource.Appearance != null) uc.Appearance = uSource.Appearance;
                    if (uSource.CheckedAppearance != null) uc.CheckedAppearance = uSource.CheckedAppearance;
                    int row, col;
                    // Slots 1–15 fill five columns row by row. Later slots fill extra columns top
                    // to bottom: slot 17 gives column 5, row 1, and slot 19 gives column 6, row 0.
                    if (i <= 15)
                    {
                        row = (i - 1) / 5;
                        col = (i - 1) % 5;
                    }
                    else
                    {
                        col = 5 + (i - 16) / 3;
                        row = (i - 16) % 3;
                    }
                    uc.Width = buttonWidth;
                    uc.Height = 20;
                    uc.Left = col * (buttonWidth + 2) + 2;
                    uc.Top = tops[row];
                    // Odd-numbered samples start checked so the preview shows both states.
                    if (i % 2 != 0) uc.Checked = true;
                    uc.Click += this.SampleCheck_Click;
                    panelCatSample.Controls.Add(uc);
                }
            }
            panelCatSample.Width = width;
            // The bottom row top (46) plus the 20-pixel button height plus a 4-pixel margin gives
            // a sample height of 70.
            panelCatSample.Height = tops[2] + 20 + 4;

            // Font
            var ctrls = CreateFontSelector(flp, uFont3, numFont3, chkBold3, true, () => ProcessFont3());
            if (lblCatFont != null) lblCatFont.Visible = false;
            var card1 = BuildFontRow("Category Font", "Font used for category buttons.", ctrls);
            flp.Controls.Add(card1);

            // Style
            FlowLayoutPanel pnlStyle = new FlowLayoutPanel() { FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoSize = true, BackColor = Color.Transparent, Padding = new Padding(0) };
            // The eight style radios move into a vertical flow panel; any null entry is skipped.
            var items = new RadioButton[] { rbStyle1, rbStyle2, rbStyle3, rbStyle4, rbStyle5, rbStyle6, rbStyle7, rbStyle8 };
            foreach (var rb in items) 
            {
                if (rb != null)
                {
                    rb.Parent = pnlStyle; rb.AutoSize = true;
                    rb.Margin = new Padding(0, 2, 0, 8); rb.Font = new Font("Segoe UI", 10); rb.ForeColor = Color.Black;
                    // Texts shorter than three characters get a prefix, so "3" becomes "Style 3".
                    if (rb.Text.Length < 3) rb.Text = "Style " + rb.Text;
                }
            }
            if (grpStyle != null) grpStyle.Visible = false;
            var card2 = BuildSettingsItemContainer("Category Button Style", "Select the visual style for category buttons.", pnlStyle, 350);
            card2.Margin = new Padding(0, 0, 0, 10);
            flp.Controls.Add(card2);

            // Preview
            var cardPrev = BuildSettingsItemContainer("Category Preview", "Sample preview of your category buttons.", pnlPreviewInner, panelCatSample.Height + 130);
            // The preview card above gets the sample height plus 130, which is 200 for the
            // 70-pixel sample.
            cardPrev.Margin = new Padding(0, 0, 0, 10);
            flp.Controls.Add(cardPrev);

            // Clean up and apply
            UltraTabPageControl13.Controls.Clear();
            UltraTabPageControl13.Controls.Add(flp);
        }

        private void CustomDetailsFontsLayout()
        {
            // Without the page or the ugBox1 grid the page keeps its designer layout.
            if (UltraTabPageControl9 == null || ugBox1 == null) return;
            
            Color bgColor = Color.FromArgb(243, 243, 243);
            UltraTabPageControl9.BackColor = bgColor;

            // Panel2 is fixed, so resizing the page changes only the settings side. The starting
            // distance is 75% of the page width, with a minimum of 100.
            SplitContainer sc = new SplitContainer() { Dock = DockStyle.Fill, Orientation = Orientation.Vertical, FixedPanel = FixedPanel.Panel2, IsSplitterFixed = false, BackColor = bgColor, SplitterDistance = Math.Max(100, (int)Math.Round(UltraTabPageControl9.Width * 0.75)), SplitterWidth = 20 };
            // Gives Panel2 a quarter of the width with a minimum of 300. A width of 1000 gives a
            // distance of 700, and 1600 gives 1200. A width of 300 or less leaves the distance
            // unchanged.
            sc.Resize += (s, e) => { 
                if (sc.Width > 0) { 
                    int p2 = (int)Math.Round(sc.Width * 0.25); 
                    if (p2 < 300) p2 = 300; 
                    int dist = sc.Width - p2;
                    if (dist > 0) sc.SplitterDistance = dist;
                } 
            };

            // Padding sets 20 pixels on the top, right and bottom; the left edge has none and sits
            // against the 20-pixel splitter.
            Panel pnlCard = new Panel() { Dock = DockStyle.Fill, Padding = new Padding(0, 20, 20, 20) };
            var cardUG = new SettingsCardPanel() { Dock = DockStyle.Fill, BackColor = Color.White, CornerRadius = 8, BorderThickness = 1, BorderColor = Color.FromArgb(229, 229, 229), Padding = new Padding(1) };
            // ugBox1 moves into the white rounded card and fills it inside the card's 1-pixel
            // padding.
            ugBox1.Parent = cardUG;
            ugBox1.Dock = DockStyle.Fill;
            ugBox1.BringToFront();
            pnlCard.Controls.Add(cardUG);
            sc.Panel2.Controls.Add(pnlCard);

            // Settings
            FlowLayoutPanel flp = new FlowLayoutPanel() { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoScroll = true, WrapContents = false, Padding = new Padding(20, 20, 20, 20), BackColor = bgColor };
            flp.Resize += (s, e) => { foreach (Control c in flp.Controls) c.Width = flp.ClientSize.Width - 40; };

            // The hidden value controls for both selectors are parented to Panel1 rather than to
            // the flow panel. The heading uses the "5" controls with no bold; the data font below
            // uses the "4" controls with bold allowed.
            var ctrls5 = CreateFontSelector(sc.Panel1, uFont5, numFont5, null, false, () => ProcessFont5());
            if (lblPropHeading != null) lblPropHeading.Visible = false;
            var card5 = BuildFontRow("Details Heading", "Font used for property headings.", ctrls5);
            flp.Controls.Add(card5);

            var ctrls4 = CreateFontSelector(sc.Panel1, uFont4, numFont4, chkBold4, true, () => ProcessFont4());
            if (lblPropertiesFont != null) lblPropertiesFont.Visible = false;
            var card4 = BuildFontRow("Details Data", "Font used for property values and data.", ctrls4);
            flp.Controls.Add(card4);

            // The flow panel fills Panel1 and holds both font cards.
            sc.Panel1.Controls.Add(flp);

            // Clean up and apply
            UltraTabPageControl9.Controls.Clear();
            // The Clear above removes whatever was not moved into the split container, which then
            // becomes the page's only child.
            UltraTabPageControl9.Controls.Add(sc);
        }
    }
}

/*
 * Rebuilds parts of the preferences form into card-style layouts at run time and keeps the form's
 * existing controls working behind them. The Advanced panel becomes a scrolling column of cards,
 * each with a toggle switch or button that mirrors a checkbox or button the form already had; the
 * original is hidden or moved off-screen inside the card, so the code that reads or handles it
 * still works. The date display page puts two clickable cards in front of its radio buttons and
 * highlights whichever is checked. Every card builder sizes its card with ScaledCardHeight from
 * the form's DPI. UpdateModernTitle writes the selected tab and sub-tab into the title label, with
 * a translated section name in Hebrew, and RestoreMarkSettings puts the mark colours back to their
 * saved originals.
 */
namespace AMPS4;

public partial class frmPreferences : global::System.Windows.Forms.Form
{
    #region Modern UI Refactoring

    /// <summary>
    /// Replaces the contents of Panel6 with a scrolling column of seven setting cards, added top to
    /// bottom in the order shown.
    /// </summary>
    private void RefactorAdvancedLayout()
    {
        var bg = global::System.Drawing.Color.FromArgb(243, 243, 243);
        Panel6.BackColor = bg;

        // Right padding of 20 keeps cards clear of the vertical scrollbar; WrapContents false
        // keeps them in a single column.
        var scrollingPanel = new global::System.Windows.Forms.FlowLayoutPanel
        {
            Dock = global::System.Windows.Forms.DockStyle.Fill,
            FlowDirection = global::System.Windows.Forms.FlowDirection.TopDown,
            AutoScroll = true,
            WrapContents = false,
            Padding = new global::System.Windows.Forms.Padding(0, 0, 20, 0),
            BackColor = bg
        };

        // Cards are created 800 wide, so this resize handler is what fits them to the panel: each
        // child gets the client width minus 40, which covers the 10-pixel left and right card
        // margins plus slack for the padding.
        scrollingPanel.Resize += (s, e) =>
        {
            foreach (global::System.Windows.Forms.Control c in scrollingPanel.Controls)
                c.Width = scrollingPanel.ClientSize.Width - 40;
        };

        // 1. Auto-Load
        scrollingPanel.Controls.Add(this.BuildSettingsItem(
            modTranslation.GetText("frmPreferences", "cardAutoLoad") ?? "Auto-Load Settings",
            chkAutoLoadSettings.Text, chkAutoLoadSettings));

        // 2. Player Command Signals
        scrollingPanel.Controls.Add(this.BuildSettingsItem(
            modTranslation.GetText("frmPreferences", "cardExtPlayer") ?? "External Player Commands",
            chkPlaySignals.Text, chkPlaySignals));

        // 3. Force Tab Reset
        scrollingPanel.Controls.Add(this.BuildSettingsItem(
            modTranslation.GetText("frmPreferences", "cardForceTab") ?? "Force Tab Reset",
            chkForceTabReset.Text, chkForceTabReset));

        // 4. Request List Tabs
        scrollingPanel.Controls.Add(this.BuildSettingsItem(
            modTranslation.GetText("frmPreferences", "cardRequestTabs") ?? "Tab Filter on Request List",
            modTranslation.GetText("frmPreferences", "chkRequestTabs") ?? chkRequestTabs.Text, chkRequestTabs));

        // 5. Auto-Advance
        scrollingPanel.Controls.Add(this.BuildSettingsItem(
            modTranslation.GetText("frmPreferences", "cardAutoAdvance") ?? "Auto-Advance",
            chkPlayAdvance.Text, chkPlayAdvance));

        // 6. Complex Languages
        scrollingPanel.Controls.Add(this.BuildSettingsItem(
            modTranslation.GetText("frmPreferences", "cardComplexLang") ?? "Complex Language Support",
            chkMultiLang.Text, chkMultiLang));

        // 7. Expert Settings
        scrollingPanel.Controls.Add(this.BuildSettingsItemAction(
            modTranslation.GetText("frmPreferences", "cardExpert") ?? "Expert Settings",
            modTranslation.GetText("frmPreferences", "cardExpertSubtitle") ?? "Advanced configuration options",
            cmdExpert, "Edit"));

        // Each original checkbox and the Expert button were reparented into their cards above, so
        // they are no longer in Panel6 when it is cleared and survive the clear.
        Panel6.Controls.Clear();
        Panel6.Controls.Add(scrollingPanel);
    }

    /// <summary>
    /// Returns a card height for a base height at scale factor sf, adding extra design pixels at
    /// high scaling before multiplying. For example, sf 1.5 gives pct 150, extra 0 and 105; sf 1.75
    /// gives extra 10 and (70+10)*1.75 = 140; sf 2.0 gives extra 20 and 180.
    /// </summary>
    private int ScaledCardHeight(int baseH, float sf)
    {
        // Rounding to a whole percent lets a factor such as 1.7499 still count as 175.
        int pct = (int)global::System.Math.Round((double)(sf * 100f));
        int extra = 0;
        if (pct >= 250)
            extra = 40;
        else if (pct >= 225)
            extra = 30;
        else if (pct >= 200)
            extra = 20;
        else if (pct >= 175)
            extra = 10;
        return (int)global::System.Math.Round((double)((baseH + extra) * sf));
    }

    /// <summary>
    /// Builds one card that shows a title, a subtitle and a toggle switch bound both ways to an
    /// existing checkbox. The checkbox stays in the card, hidden, so any code that reads or handles
    /// it keeps working.
    /// </summary>
    private global::System.Windows.Forms.Panel BuildSettingsItem(string title, string subtitle, global::System.Windows.Forms.CheckBox originalCheck)
    {
        // DeviceDpi over 96 gives the scale factor, for example 144 DPI gives 1.5 and a 30-pixel
        // margin.
        float scaleFactor = (float)this.DeviceDpi / 96f;
        bool isRtl = this.RightToLeft == global::System.Windows.Forms.RightToLeft.Yes;
        int xMargin = (int)global::System.Math.Round((double)(20f * scaleFactor));
        int cardHeight = ScaledCardHeight(70, scaleFactor);

        // Each extra line in the subtitle adds 16 scaled pixels. A two-line subtitle at 100% gives
        // 70 + 16 = 86.
        int subLines = string.IsNullOrEmpty(subtitle) ? 1 : subtitle.Split('\n').Length;
        if (subLines > 1)
            cardHeight += (int)global::System.Math.Round((double)(16f * scaleFactor)) * (subLines - 1);

        // Positions below are computed against this starting width of 800; the anchors then carry
        // the right-aligned parts along when the column resize handler changes the width.
        var card = new SettingsCardPanel
        {
            Width = 800,
            Height = cardHeight,
            BackColor = global::System.Drawing.Color.White,
            Margin = new global::System.Windows.Forms.Padding(10, 5, 10, 5),
            CornerRadius = 8
        };

        var lblTitle = new global::System.Windows.Forms.Label
        {
            Text = title,
            Font = new global::System.Drawing.Font("Segoe UI Semibold", 11f),
            ForeColor = global::System.Drawing.Color.Black,
            AutoSize = true
        };

        var lblSub = new global::System.Windows.Forms.Label
        {
            Text = subtitle,
            Font = new global::System.Drawing.Font("Segoe UI", 9f),
            ForeColor = global::System.Drawing.Color.FromArgb(107, 107, 107),
            AutoSize = true
        };

        // The toggle starts from the checkbox's current checked and enabled state; its 52x26 size
        // is not scaled.
        var toggle = new global::Switch.ToggleSwitch
        {
            Checked = originalCheck.Checked,
            Enabled = originalCheck.Enabled,
            Size = new global::System.Drawing.Size(52, 26),
            ThumbColor = global::System.Drawing.Color.White,
            OnColor = global::System.Drawing.Color.FromArgb(33, 150, 243),
            OffColor = global::System.Drawing.Color.FromArgb(200, 200, 200)
        };

        // In right-to-left mode, labels are right-aligned by measuring their text. A title 150
        // wide at 100% lands at 800 - 150 - 20 = 630, and the toggle moves to the left margin.
        if (isRtl)
        {
            int titleW = global::System.Windows.Forms.TextRenderer.MeasureText(title, lblTitle.Font).Width;
            int subW = global::System.Windows.Forms.TextRenderer.MeasureText(subtitle, lblSub.Font).Width;
            lblTitle.Location = new global::System.Drawing.Point(card.Width - titleW - xMargin, (int)global::System.Math.Round((double)(15f * scaleFactor)));
            lblTitle.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
            lblSub.Location = new global::System.Drawing.Point(card.Width - subW - xMargin, (int)global::System.Math.Round((double)(40f * scaleFactor)));
            lblSub.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
            toggle.Location = new global::System.Drawing.Point(xMargin, (int)global::System.Math.Round((double)(20f * scaleFactor)));
            toggle.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left;
        }
        else
        {
            lblTitle.Location = new global::System.Drawing.Point(xMargin, (int)global::System.Math.Round((double)(15f * scaleFactor)));
            lblSub.Location = new global::System.Drawing.Point(xMargin, (int)global::System.Math.Round((double)(40f * scaleFactor)));
            // At 100% the toggle sits at x = 800 - 80 = 720, anchored right so it follows later
            // width changes.
            toggle.Location = new global::System.Drawing.Point(card.Width - (int)global::System.Math.Round((double)(80f * scaleFactor)), (int)global::System.Math.Round((double)(20f * scaleFactor)));
            toggle.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
        }

        // Two-way sync: the toggle drives the checkbox and the checkbox drives the toggle. The
        // cycle stops because a WinForms CheckBox raises CheckedChanged only when its value
        // actually changes.
        toggle.CheckedChanged += (s, e) => { originalCheck.Checked = toggle.Checked; };
        originalCheck.CheckedChanged += (s, e) => { toggle.Checked = originalCheck.Checked; };

        // The subtitle was taken from the checkbox Text by the caller before this point, so hiding
        // it loses nothing on screen.
        originalCheck.Visible = false;

        card.Controls.Add(lblTitle);
        card.Controls.Add(lblSub);
        card.Controls.Add(toggle);
        card.Controls.Add(originalCheck); // Keep the checkbox logic

        return card;
    }

    /// <summary>
    /// Builds a card like BuildSettingsItem, but with a flat button that forwards its clicks to an
    /// existing button in place of a toggle.
    /// </summary>
    private global::System.Windows.Forms.Panel BuildSettingsItemAction(string title, string subtitle, global::System.Windows.Forms.Button originalBtn, string actionText = "Edit")
    {
        float scaleFactor = (float)this.DeviceDpi / 96f;
        bool isRtl = this.RightToLeft == global::System.Windows.Forms.RightToLeft.Yes;
        int xMargin = (int)global::System.Math.Round((double)(20f * scaleFactor));
        int cardHeight = ScaledCardHeight(70, scaleFactor);

        int subLines = string.IsNullOrEmpty(subtitle) ? 1 : subtitle.Split('\n').Length;
        if (subLines > 1)
            cardHeight += (int)global::System.Math.Round((double)(16f * scaleFactor)) * (subLines - 1);

        var card = new SettingsCardPanel
        {
            Width = 800,
            Height = cardHeight,
            BackColor = global::System.Drawing.Color.White,
            Margin = new global::System.Windows.Forms.Padding(10, 5, 10, 5),
            CornerRadius = 8
        };

        var lblTitle = new global::System.Windows.Forms.Label
        {
            Text = title,
            Font = new global::System.Drawing.Font("Segoe UI Semibold", 11f),
            ForeColor = global::System.Drawing.Color.Black,
            AutoSize = true
        };

        var lblSub = new global::System.Windows.Forms.Label
        {
            Text = subtitle,
            Font = new global::System.Drawing.Font("Segoe UI", 9f),
            ForeColor = global::System.Drawing.Color.FromArgb(107, 107, 107),
            AutoSize = true
        };

        // The button is 80x30 scaled and uses the form's font.
        var btn = new FluentButton
        {
            Text = actionText,
            Font = this.Font,
            BackColor = global::System.Drawing.Color.FromArgb(230, 230, 230),
            ForeColor = global::System.Drawing.Color.Black,
            FlatStyle = global::System.Windows.Forms.FlatStyle.Flat,
            Size = new global::System.Drawing.Size((int)global::System.Math.Round((double)(80f * scaleFactor)), (int)global::System.Math.Round((double)(30f * scaleFactor)))
        };
        btn.FlatAppearance.BorderSize = 0;

        if (isRtl)
        {
            int titleW = global::System.Windows.Forms.TextRenderer.MeasureText(title, lblTitle.Font).Width;
            int subW = global::System.Windows.Forms.TextRenderer.MeasureText(subtitle, lblSub.Font).Width;
            lblTitle.Location = new global::System.Drawing.Point(card.Width - titleW - xMargin, (int)global::System.Math.Round((double)(15f * scaleFactor)));
            lblTitle.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
            lblSub.Location = new global::System.Drawing.Point(card.Width - subW - xMargin, (int)global::System.Math.Round((double)(40f * scaleFactor)));
            lblSub.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
            btn.Location = new global::System.Drawing.Point(xMargin, (int)global::System.Math.Round((double)(20f * scaleFactor)));
            btn.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Left;
        }
        else
        {
            lblTitle.Location = new global::System.Drawing.Point(xMargin, (int)global::System.Math.Round((double)(15f * scaleFactor)));
            lblSub.Location = new global::System.Drawing.Point(xMargin, (int)global::System.Math.Round((double)(40f * scaleFactor)));
            // At 100% the button starts at x = 800 - 100 = 700, leaving a 20-pixel gap to its
            // right edge, and is anchored right.
            btn.Location = new global::System.Drawing.Point(card.Width - (int)global::System.Math.Round((double)(100f * scaleFactor)), (int)global::System.Math.Round((double)(20f * scaleFactor)));
            btn.Anchor = global::System.Windows.Forms.AnchorStyles.Top | global::System.Windows.Forms.AnchorStyles.Right;
        }

        // Clicks are forwarded with PerformClick, so the original button's Click handlers do the
        // work; if the original is disabled, nothing happens.
        btn.Click += (s, e) => { originalBtn.PerformClick(); };

        // PerformClick only raises Click when the button can be selected, which requires it to be
        // visible. The original is therefore kept visible but placed far off-screen inside the
        // card rather than hidden.
        originalBtn.Parent = card;
        originalBtn.Location = new global::System.Drawing.Point(-10000, -10000);
        originalBtn.Visible = true;

        card.Controls.Add(lblTitle);
        card.Controls.Add(lblSub);
        card.Controls.Add(btn);
        card.Controls.Add(originalBtn);

        return card;
    }

    /// <summary>
    /// Event handler that sets the title label to the selected main tab's key, followed by the text
    /// of the selected sub-tab in that section's inner tab control. It does nothing if the label or
    /// the selected main tab is missing.
    /// </summary>
    private void UpdateModernTitle(object sender, global::System.EventArgs e)
    {
        if (lblModernTitle is null)
            return;

        if (this.uTabMain.SelectedTab is null)
            return;

        // The tab Key, not its caption, is used both as the displayed section name and to choose
        // the inner tab control below; a key not matched below gets no sub-section.
        string sectionKey = this.uTabMain.SelectedTab.Key;

        string sectionName = sectionKey;
        string subSectionName = "";

        if (this.uTabMain.SelectedTab.Key == "Display" && this.uTabDisplay.SelectedTab is not null)
            subSectionName = this.uTabDisplay.SelectedTab.Text;
        else if (this.uTabMain.SelectedTab.Key == "Fonts" && this.uTabFonts.SelectedTab is not null)
            subSectionName = this.uTabFonts.SelectedTab.Text;
        else if (this.uTabMain.SelectedTab.Key == "Date Display" && this.uTabDateDisplay.SelectedTab is not null)
            subSectionName = this.uTabDateDisplay.SelectedTab.Text;
        else if (this.uTabMain.SelectedTab.Key == "Advanced" && this.uTabAdvanced.SelectedTab is not null)
            subSectionName = this.uTabAdvanced.SelectedTab.Text;
        else if (this.uTabMain.SelectedTab.Key == "Audio Editor" && this.uTabAudioEditor.SelectedTab is not null)
            subSectionName = this.uTabAudioEditor.SelectedTab.Text;
        else if (this.uTabMain.SelectedTab.Key == "Audio Output" && this.uTabAudioOutput.SelectedTab is not null)
            subSectionName = this.uTabAudioOutput.SelectedTab.Text;
        else if (this.uTabMain.SelectedTab.Key == "ID3 Tags" && this.uTabTagImport.SelectedTab is not null)
            subSectionName = this.uTabTagImport.SelectedTab.Text;
        else if (this.uTabMain.SelectedTab.Key == "Red Marks" && this.uTabRedMarks.SelectedTab is not null)
            subSectionName = this.uTabRedMarks.SelectedTab.Text;
        else if (this.uTabMain.SelectedTab.Key == "Interface" && this.uTabInterfaceCtrl is not null && this.uTabInterfaceCtrl.SelectedTab is not null)
            subSectionName = this.uTabInterfaceCtrl.SelectedTab.Text;

        // A sub-tab captioned "Menu" is treated as having no sub-section.
        if (subSectionName == "Menu")
            subSectionName = "";

        // Append the translated section title when the display language is Hebrew.
        if (AppState.sDisplayLanguage == "HEB")
        {
            string hebTitle = GetHebrewTitleForSection(sectionKey);
            if (!string.IsNullOrEmpty(hebTitle))
                sectionName = sectionKey + " - " + hebTitle;
        }

        // A sub-section equal to the section key is dropped, so the same name is not shown twice.
        if (!string.IsNullOrEmpty(subSectionName) && subSectionName != sectionKey)
        {
            // Only the leading section key is a link, for example "Display  /  Colors" links
            // characters 0 to 6. In Hebrew the link still covers only the English key, not the
            // appended translation.
            lblModernTitle.Text = sectionName + "  /  " + subSectionName;
            lblModernTitle.LinkArea = new global::System.Windows.Forms.LinkArea(0, sectionKey.Length);
        }
        else
        {
            lblModernTitle.Text = sectionName;
            // A zero-length link area means there is no link when no sub-section is shown.
            lblModernTitle.LinkArea = new global::System.Windows.Forms.LinkArea(0, 0);
        }

        // Keep the title aligned to the right for Hebrew.
        if (AppState.sDisplayLanguage == "HEB" && lblModernTitle.Parent != null)
        {
            float sf = (float)this.DeviceDpi / 96f;
            int xMg = (int)global::System.Math.Round((double)(30f * sf));
            // Right-aligns the title in its parent, for example at 100% x = parent width -
            // preferred width - 30, keeping the current Y.
            lblModernTitle.Location = new global::System.Drawing.Point(lblModernTitle.Parent.ClientSize.Width - lblModernTitle.PreferredWidth - xMg, lblModernTitle.Location.Y);
        }
    }

    // Translated title for a section key; empty when there is none.
    private string GetHebrewTitleForSection(string englishKey)
    {
        // Translation keys per section; GetText resolves them for the display language.
        var keyList = new global::System.Collections.Generic.Dictionary<string, string>(global::System.StringComparer.OrdinalIgnoreCase)
        {
            { "Display", "UltraTab13" },
            { "Fonts", "iGridPrefFonts" },
            { "Red Marks", "UltraTab14" },
            { "Date Display", "UltraTab12" },
            { "Audio Output", "UltraTab15" },
            { "id3 Rules", "iGridPrefID3Rules" },
            { "Audio Editor", "UltraTab11" },
            { "Interface", "iGridPrefInterface" },
            { "Metadata", "secMetadata" },
            { "Special", "secSpecial" },
            { "Advanced", "UltraTab2" },
        };
        string key;
        if (!keyList.TryGetValue(englishKey, out key))
            return "";
        string s = modTranslation.GetText("frmPreferences", key);
        // A missing translation, or one that just echoes the English key, counts as none, so the
        // title never reads "Display - Display".
        if (string.IsNullOrEmpty(s) || s == englishKey)
            return "";
        return s;
    }

    /// <summary>
    /// Moves a tab page's existing content into a single card inside a scrolling column and gives
    /// the card the requested height.
    /// </summary>
    private void WrapPageInCard(global::Infragistics.Win.UltraWinTabControl.UltraTabPageControl page, string title, string subtitle, int cardHeight)
    {
        var bg = global::System.Drawing.Color.FromArgb(243, 243, 243);
        page.BackColor = bg;

        var scrollingPanel = new global::System.Windows.Forms.FlowLayoutPanel
        {
            Dock = global::System.Windows.Forms.DockStyle.Fill,
            FlowDirection = global::System.Windows.Forms.FlowDirection.TopDown,
            AutoScroll = true,
            WrapContents = false,
            Padding = new global::System.Windows.Forms.Padding(0, 0, 20, 0),
            BackColor = bg
        };

        scrollingPanel.Resize += (s, e) =>
        {
            foreach (global::System.Windows.Forms.Control c in scrollingPanel.Controls)
                c.Width = scrollingPanel.ClientSize.Width - 40;
        };

        // The container is made while the page still holds its original controls, so this must run
        // before page.Controls.Clear below.
        var container = this.CreateContainerFromControls(page);
        scrollingPanel.Controls.Add(this.BuildSettingsItemContainer(title, subtitle, container, cardHeight));

        page.Controls.Clear();
        page.Controls.Add(scrollingPanel);
    }

    /// <summary>
    /// Lays out the date display page as a header, two selectable cards for "Date Only" and "Date
    /// and Time" that drive the existing radio buttons, and the regional settings link. It returns
    /// without changes if the page or Panel4 is missing.
    /// </summary>
    private void RefactorDateDisplayLayout()
    {
        if (UltraTabPageControl20 is null || Panel4 is null)
            return;

        var bg = global::System.Drawing.Color.FromArgb(243, 243, 243);
        UltraTabPageControl20.BackColor = bg;
        // Panel4 is hidden, not removed, so its controls stay on the page.
        Panel4.Visible = false;

        var scrollingPanel = new global::System.Windows.Forms.FlowLayoutPanel
        {
            Dock = global::System.Windows.Forms.DockStyle.Fill,
            FlowDirection = global::System.Windows.Forms.FlowDirection.TopDown,
            AutoScroll = true,
            WrapContents = false,
            Padding = new global::System.Windows.Forms.Padding(0, 0, 20, 0),
            BackColor = bg
        };

        scrollingPanel.Resize += (s, e) =>
        {
            foreach (global::System.Windows.Forms.Control c in scrollingPanel.Controls)
                c.Width = scrollingPanel.ClientSize.Width - 40;
        };

        // Header
        var lblHeader = new global::System.Windows.Forms.Label
        {
            Text = "Date Display Format",
            Font = new global::System.Drawing.Font("Segoe UI Semibold", 11f),
            ForeColor = global::System.Drawing.Color.Black,
            AutoSize = true,
            Margin = new global::System.Windows.Forms.Padding(20, 20, 20, 5)
        };
        scrollingPanel.Controls.Add(lblHeader);

        var lblSub = new global::System.Windows.Forms.Label
        {
            Text = "Configure how dates are formatted on screen.",
            Font = new global::System.Drawing.Font("Segoe UI", 9f),
            ForeColor = global::System.Drawing.Color.FromArgb(107, 107, 107),
            AutoSize = true,
            Margin = new global::System.Windows.Forms.Padding(20, 0, 20, 20)
        };
        scrollingPanel.Controls.Add(lblSub);

        float scaleFactor = (float)this.DeviceDpi / 96f;
        // Cards here use a base height of 80; their width is left to the column's resize handler.
        int cardHeight = ScaledCardHeight(80, scaleFactor);

        // Card 1: Date Only
        var cardDate = new SettingsCardPanel
        {
            BackColor = global::System.Drawing.Color.White,
            CornerRadius = 8,
            BorderThickness = 1,
            BorderColor = global::System.Drawing.Color.FromArgb(229, 229, 229),
            Margin = new global::System.Windows.Forms.Padding(20, 0, 20, 10),
            Height = cardHeight,
            Cursor = global::System.Windows.Forms.Cursors.Hand
        };

        var lblDateTitle = new global::System.Windows.Forms.Label
        {
            Text = "Date Only",
            Font = new global::System.Drawing.Font("Segoe UI", 10f, global::System.Drawing.FontStyle.Bold),
            ForeColor = global::System.Drawing.Color.Black,
            Location = new global::System.Drawing.Point((int)global::System.Math.Round((double)(20f * scaleFactor)), (int)global::System.Math.Round((double)(15f * scaleFactor))),
            AutoSize = true,
            Cursor = global::System.Windows.Forms.Cursors.Hand
        };
        var lblDateSub = new global::System.Windows.Forms.Label
        {
            // The card subtitles reuse the existing description labels' text when those labels
            // exist.
            Text = lblDateOnly is not null ? lblDateOnly.Text : "Show only the date.",
            Font = new global::System.Drawing.Font("Segoe UI", 9f),
            ForeColor = global::System.Drawing.Color.FromArgb(107, 107, 107),
            Location = new global::System.Drawing.Point((int)global::System.Math.Round((double)(20f * scaleFactor)), (int)global::System.Math.Round((double)(40f * scaleFactor))),
            AutoSize = true,
            Cursor = global::System.Windows.Forms.Cursors.Hand
        };
        cardDate.Controls.Add(lblDateTitle);
        cardDate.Controls.Add(lblDateSub);

        // Card 2: Date and Time
        var cardDateTime = new SettingsCardPanel
        {
            BackColor = global::System.Drawing.Color.White,
            CornerRadius = 8,
            BorderThickness = 1,
            BorderColor = global::System.Drawing.Color.FromArgb(229, 229, 229),
            Margin = new global::System.Windows.Forms.Padding(20, 0, 20, 10),
            Height = cardHeight,
            Cursor = global::System.Windows.Forms.Cursors.Hand
        };

        var lblTimeTitle = new global::System.Windows.Forms.Label
        {
            Text = "Date and Time",
            Font = new global::System.Drawing.Font("Segoe UI", 10f, global::System.Drawing.FontStyle.Bold),
            ForeColor = global::System.Drawing.Color.Black,
            Location = new global::System.Drawing.Point((int)global::System.Math.Round((double)(20f * scaleFactor)), (int)global::System.Math.Round((double)(15f * scaleFactor))),
            AutoSize = true,
            Cursor = global::System.Windows.Forms.Cursors.Hand
        };
        var lblTimeSub = new global::System.Windows.Forms.Label
        {
            Text = lblDateTime is not null ? lblDateTime.Text : "Show both date and time.",
            Font = new global::System.Drawing.Font("Segoe UI", 9f),
            ForeColor = global::System.Drawing.Color.FromArgb(107, 107, 107),
            Location = new global::System.Drawing.Point((int)global::System.Math.Round((double)(20f * scaleFactor)), (int)global::System.Math.Round((double)(40f * scaleFactor))),
            AutoSize = true,
            Cursor = global::System.Windows.Forms.Cursors.Hand
        };
        cardDateTime.Controls.Add(lblTimeTitle);
        cardDateTime.Controls.Add(lblTimeSub);

        // Logic for RadioButtons
        global::System.Action updateSelection = () => {
            if (rbDateOnly is not null && rbDateOnly.Checked)
            {
                cardDate.BorderColor = global::System.Drawing.Color.FromArgb(0, 95, 184);
                cardDate.BorderThickness = 2;
                cardDate.BackColor = global::System.Drawing.Color.FromArgb(243, 248, 253);
                
                cardDateTime.BorderColor = global::System.Drawing.Color.FromArgb(229, 229, 229);
                cardDateTime.BorderThickness = 1;
                cardDateTime.BackColor = global::System.Drawing.Color.White;
            }
            else
            {
                cardDateTime.BorderColor = global::System.Drawing.Color.FromArgb(0, 95, 184);
                cardDateTime.BorderThickness = 2;
                cardDateTime.BackColor = global::System.Drawing.Color.FromArgb(243, 248, 253);
                
                cardDate.BorderColor = global::System.Drawing.Color.FromArgb(229, 229, 229);
                cardDate.BorderThickness = 1;
                cardDate.BackColor = global::System.Drawing.Color.White;
            }
            // The border is painted by the card itself, so both cards are invalidated to repaint
            // with the new style.
            cardDate.Invalidate();
            cardDateTime.Invalidate();
        };

        if (rbDateOnly is not null)
        {
            cardDate.Click += (s, e) => { rbDateOnly.Checked = true; };
            // Labels were added to the card above, so this loop covers them and a click on a label
            // selects the option just like a click on the card. Labels added later would not be
            // covered.
            foreach (global::System.Windows.Forms.Control c in cardDate.Controls) c.Click += (s, e) => { rbDateOnly.Checked = true; };
            // Both radio buttons raise CheckedChanged when the choice switches, so updateSelection
            // can run twice; it sets the same values each time.
            rbDateOnly.CheckedChanged += (s, e) => { updateSelection(); };
        }

        if (rbDateTime is not null)
        {
            cardDateTime.Click += (s, e) => { rbDateTime.Checked = true; };
            foreach (global::System.Windows.Forms.Control c in cardDateTime.Controls) c.Click += (s, e) => { rbDateTime.Checked = true; };
            rbDateTime.CheckedChanged += (s, e) => { updateSelection(); };
        }

        // Sets the initial highlight from the radio buttons' current state.
        updateSelection();

        scrollingPanel.Controls.Add(cardDate);
        scrollingPanel.Controls.Add(cardDateTime);

        if (lblCPRegional is not null)
        {
            lblCPRegional.Margin = new global::System.Windows.Forms.Padding(20, 10, 20, 0);
            lblCPRegional.LinkColor = global::System.Drawing.Color.FromArgb(0, 95, 184);
            lblCPRegional.AutoSize = true;
            // Adding the link here moves it out of its previous parent into the column.
            scrollingPanel.Controls.Add(lblCPRegional);
        }

        UltraTabPageControl20.Controls.Add(scrollingPanel);
        // Brought to the front so the docked column shows above whatever else remains on the page.
        scrollingPanel.BringToFront();
    }

    /// <summary>
    /// Puts the four mark colours back to the values saved in the orig fields, writes them to
    /// settings as ARGB integers (Color.Red would be stored as "-65536"), and repaints the main
    /// window's grids.
    /// </summary>
    private void RestoreMarkSettings()
    {
        try
        {
            // Restore our original global colors
            Publics.cMarkRed = origMarkRed;
            Publics.cMarkBlue = origMarkBlue;
            Publics.cMarkPurple = origMarkPurple;
            Publics.cMarkHighlight = origMarkHighlight;

            modReg.WriteSetting("Display", "ColorRed", origMarkRed.ToArgb().ToString());
            modReg.WriteSetting("Display", "ColorBlue", origMarkBlue.ToArgb().ToString());
            modReg.WriteSetting("Display", "ColorPurple", origMarkPurple.ToArgb().ToString());
            modReg.WriteSetting("Display", "ColorHighlight", origMarkHighlight.ToArgb().ToString());

            // The associated-versions setting is written only when an original value was saved.
            if (origMarkAssociated is not null)
                modReg.WriteSetting("Display", "MarkAssociatedVersions", origMarkAssociated);

            if (Publics.fMain is not null)
                Publics.fMain.RefreshAllGridColors();
        }
        catch (global::System.Exception ex)
        {
            // Any exception is logged and swallowed, so a failure part way through leaves the
            // steps before it applied.
            AppState.Log(ex, AppState.LogLevels.Top);
        }
    }

    #endregion
}

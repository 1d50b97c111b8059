/*
 * Restyles the preferences form at run time into a bottom button bar, a left navigation grid and a
 * page area with a title, all scaled to the monitor DPI. ApplyModernLayout drives it: it sets the
 * scale factor that S reads, builds footer and nav, moves the existing page panels into a fill
 * panel, then calls the page builders. The Display, Fonts and AutoComplete builders replace their
 * tab page contents with a top-down flow of white cards made by NewCard, ToggleCard, RowCard and
 * ContentCard. Replaced checkboxes and radio buttons stay as hidden holders of state, kept in step
 * with new toggle switches through handlers guarded by local flags.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace WeltaRel;

public partial class frmPreferences : System.Windows.Forms.Form
{
    /// <summary>
    /// Scales a size given at 96 DPI to device pixels using sfModern, so sfModern must already be
    /// set by ApplyModernLayout. At 144 DPI the factor is 1.5, so S(24f) gives 36; the result is
    /// rounded, not truncated.
    /// </summary>
    private int S(float v)
    {
        return (int)Math.Round(v * sfModern);
    }

    /// <summary>
    /// Limits the form to the primary screen's working area less a 40 pixel margin on each axis.
    /// </summary>
    private void SizeModernShell()
    {
        // Shrink the window so it fits inside the working area of the primary screen
        Rectangle wa = Screen.PrimaryScreen.WorkingArea;
        // If only one dimension is too large, both are passed through Math.Min, so the dimension
        // that fits keeps its value. With a 1366 x 728 working area, a 1000 x 800 window becomes
        // 1000 x 688.
        if (Width > wa.Width - 40 || Height > wa.Height - 40)
        {
            // MinimumSize is lowered first because the form raises any Size below its MinimumSize
            // back up, which would cancel the shrink on the next line.
            MinimumSize = new Size(Math.Min(MinimumSize.Width, wa.Width - 40), Math.Min(MinimumSize.Height, wa.Height - 40));
            Size = new Size(Math.Min(Width, wa.Width - 40), Math.Min(Height, wa.Height - 40));
        }
    }

    /// <summary>
    /// Builds the whole modern shell. The factor must be computed first, because every S call in
    /// the builders below reads it.
    /// </summary>
    private void ApplyModernLayout()
    {
        sfModern = DeviceDpi / 96f;

        // Layout is suspended while controls are reparented and docked, so docking runs once in
        // ResumeLayout(true) instead of after every change.
        SuspendLayout();

        // Footer and nav are both added to the form's Controls here. Their docking order is
        // settled later by the z-order calls, not by this order of creation.
        Panel footer = BuildModernFooter();
        Panel nav = BuildModernNav();

        pnlBlank.Visible = false;

        // The fill panel that holds the title label and every page panel; its side and bottom
        // padding keeps pages away from the nav and the footer.
        Panel content = new Panel
        {
            Name = "pnlModernContent",
            Dock = DockStyle.Fill,
            BackColor = PageBack,
            Padding = new Padding(S(24f), 0, S(24f), S(12f))
        };

        // Assigned to the field so that UpdatePageTitle can reach it; until this runs, the field
        // stays null and UpdatePageTitle returns early.
        lblPageTitle = new Label
        {
            Dock = DockStyle.Top,
            Height = S(64f),
            Font = new Font("Segoe UI Semibold", 20f),
            ForeColor = Color.Black,
            TextAlign = ContentAlignment.MiddleLeft,
            UseMnemonic = false
        };

        // Move the page panels into the new content area.
        foreach (Panel pnl in new Panel[] { pnlDisplay, pnlFonts, pnlAutoComplete, pnlAudioPlayer, pnlAudioEditor, pnlAdvanced })
        {
            // Every page panel is docked Fill in the same parent, so they overlap in the area left
            // below the title.
            pnl.Parent = content;
            pnl.Dock = DockStyle.Fill;
            pnl.BackColor = PageBack;
        }

        // Flatten the tabcontrols' own chrome too.
        foreach (Infragistics.Win.UltraWinTabControl.UltraTabControl uTab in new Infragistics.Win.UltraWinTabControl.UltraTabControl[] { uTabDisplay, uTabFonts, uTabAutoComplete, uTabAudioPlayer, uTabAudioEditor, uTabAdvanced })
        {
            // Both the tab control's own appearance and its client area are painted in the page
            // colour with no gradient or visible border, so the tab control blends into the page.
            uTab.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat;
            foreach (Infragistics.Win.AppearanceBase look in new Infragistics.Win.AppearanceBase[] { uTab.Appearance, uTab.ClientAreaAppearance })
            {
                look.BackColor = PageBack;
                look.BackColor2 = PageBack;
                look.BackGradientStyle = Infragistics.Win.GradientStyle.None;
                look.BorderColor = PageBack;
            }
        }

        content.Controls.Add(lblPageTitle);
        // Within content, the control at the back of the z-order docks first, so the Top-docked
        // title takes its strip before the Fill page panels share what is left.
        lblPageTitle.SendToBack();

        Controls.Add(content);
        // Docking is applied from the back of the z-order to the front. Footer ends up furthest
        // back, so it docks first and spans the full width at the bottom. Nav then takes the left
        // side of the remaining height, and content, at the front, fills the rest.
        content.BringToFront();
        nav.SendToBack();
        footer.SendToBack();

        BuildDisplayPage();
        BuildFontsPage();
        BuildAutoCompletePage();
        BuildAudioPlayerPage();
        BuildAudioEditorPage();
        BuildAdvancedPage();

        // Keeps the page title equal to the text of the selected nav row; the direct call below
        // sets it for the row already selected at start.
        iGridPrefs.CurRowChanged += (s, e) => UpdatePageTitle();
        UpdatePageTitle();

        ResumeLayout(true);
    }

    private void UpdatePageTitle()
    {
        if (lblPageTitle is null)
            return;
        // With no current row the title is cleared to an empty string instead of keeping stale
        // text.
        lblPageTitle.Text = iGridPrefs.CurRow?.RowTextCell.Text ?? "";
    }

    /// <summary>
    /// Creates the bottom bar and moves btnClose and btnCancel into it, with Close marked as the
    /// accent button.
    /// </summary>
    private Panel BuildModernFooter()
    {
        int footerHeight = S(64f);
        Panel footer = new Panel
        {
            Name = "pnlFooter",
            Dock = DockStyle.Bottom,
            Height = footerHeight,
            BackColor = Color.FromArgb(235, 235, 235)
        };
        // Draws a one pixel line along the top edge as a separator between the bar and the content
        // above it.
        footer.Paint += (s, e) =>
        {
            using (var pen = new Pen(Color.FromArgb(218, 218, 218)))
            {
                e.Graphics.DrawLine(pen, 0, 0, footer.Width, 0);
            }
        };
        Controls.Add(footer);

        btnClose.Variant = FluentButtonVariant.Accent;
        btnCancel.Variant = FluentButtonVariant.Standard;
        int btnWidth = S(120f);
        int btnHeight = S(32f);
        int spacing = S(8f);
        int rightMargin = S(20f);
        // Centres the buttons vertically: at a factor of 1, (64 - 32) / 2 = 16.
        int top = (footerHeight - btnHeight) / 2;
        foreach (FluentButton b in new FluentButton[] { btnClose, btnCancel })
        {
            b.Parent = footer;
            b.Size = new Size(btnWidth, btnHeight);
            b.Font = new Font("Segoe UI", 9.75f);
            b.Anchor = AnchorStyles.Top | AnchorStyles.Right;
        }
        // Buttons are placed from the right edge with Close to the left of Cancel. At a factor of
        // 1, Cancel starts 140 pixels from the right and Close starts 268 pixels from it (20 + 2 *
        // 120 + 8). The right anchor keeps that gap when the footer width changes.
        btnClose.Location = new Point(footer.ClientSize.Width - rightMargin - 2 * btnWidth - spacing, top);
        btnCancel.Location = new Point(footer.ClientSize.Width - rightMargin - btnWidth, top);
        btnClose.TabIndex = 0;
        btnCancel.TabIndex = 1;

        return footer;
    }

    /// <summary>
    /// Moves iGridPrefs into a left panel and restyles it as a flat, borderless page list.
    /// </summary>
    private Panel BuildModernNav()
    {
        Panel nav = new Panel
        {
            Name = "pnlNav",
            Dock = DockStyle.Left,
            Width = S(230f),
            BackColor = PageBack,
            Padding = new Padding(S(8f), S(16f), S(8f), S(8f))
        };
        Controls.Add(nav);

        iGridPrefs.Parent = nav;
        iGridPrefs.Dock = DockStyle.Fill;
        iGridPrefs.BorderStyle = TenTec.Windows.iGridLib.iGBorderStyle.None;
        iGridPrefs.BackColor = PageBack;
        iGridPrefs.ForeColor = Color.Black;
        iGridPrefs.Font = new Font("Segoe UI", 11f);
        Color selected = Color.FromArgb(225, 225, 225);
        iGridPrefs.SelRowsBackColor = selected;
        iGridPrefs.SelRowsForeColor = Color.Black;
        // The no-focus selection colours match the focused ones, so the selected page keeps the
        // same highlight when focus leaves the grid.
        iGridPrefs.SelRowsBackColorNoFocus = selected;
        iGridPrefs.SelRowsForeColorNoFocus = Color.Black;
        iGridPrefs.DefaultRow.Height = S(40f);
        // DefaultRow.Height only affects rows added later, so rows already in the grid are resized
        // one by one.
        foreach (TenTec.Windows.iGridLib.iGRow row in iGridPrefs.Rows)
        {
            row.Height = S(40f);
        }

        return nav;
    }

    // Shared container for settings panels: A FlowLayoutPanel, full width,
    // with top to bottom layout
    private FlowLayoutPanel NewPageFlow(Control tabPage)
    {
        // WrapContents false with TopDown direction gives a single column, and AutoScroll adds a
        // vertical scrollbar when the cards are taller than the page.
        FlowLayoutPanel flow = new FlowLayoutPanel
        {
            Dock = DockStyle.Fill,
            FlowDirection = FlowDirection.TopDown,
            WrapContents = false,
            AutoScroll = true,
            BackColor = PageBack,
            Padding = new Padding(0, 0, 0, S(8f))
        };
        flow.Resize += (s, e) =>
        {
            // Update the width of panels when the window is resized
            int usable = flow.ClientSize.Width - S(6f);
            // The 100 pixel floor skips resizing while the flow is still tiny or collapsed, so
            // cards are not squeezed to near-zero width.
            if (usable > 100)
            {
                foreach (Control c in flow.Controls)
                    c.Width = usable;
            }
        };
        // Removes whatever the tab page held before, so the flow becomes its only child.
        tabPage.Controls.Clear();
        tabPage.BackColor = PageBack;
        tabPage.Controls.Add(flow);
        return flow;
    }

    // Build a white card with a title and possibly subtitle,
    // as an empty container for settings controls
    private SettingsCardPanel NewCard(string title, string subtitle, int height)
    {
        // Cards start at 600 scaled pixels wide; the flow's Resize handler later stretches them to
        // the page width.
        var card = new SettingsCardPanel
        {
            Width = S(600f),
            Height = height,
            BackColor = Color.White,
            Margin = new Padding(0, 0, 0, S(6f)),
            CornerRadius = 8
        };

        var lblTitle = new Label
        {
            Text = title,
            Font = new Font("Segoe UI Semibold", 11f),
            ForeColor = Color.Black,
            AutoSize = true,
            BackColor = Color.White,
            UseMnemonic = false,
            Location = new Point(S(20f), S(13f))
        };
        card.Controls.Add(lblTitle);

        // Without a subtitle, only the title label is added, and callers choose a card height that
        // fits.
        if (!string.IsNullOrEmpty(subtitle))
        {
            var lblSub = new Label
            {
                Text = subtitle,
                Font = new Font("Segoe UI", 9f),
                ForeColor = SubtitleGrey,
                AutoSize = true,
                BackColor = Color.White,
                UseMnemonic = false,
                Location = new Point(S(20f), S(38f))
            };
            card.Controls.Add(lblSub);
        }
        return card;
    }

    // A toggle switch functionally bound to the chk, optional action control
    // to the left of the switch.
    private SettingsCardPanel ToggleCard(string title, string subtitle, CheckBox chk, Control extra = null)
    {
        // The card is a fixed 68 scaled pixels tall; the switch is centred in it vertically.
        var card = NewCard(title, subtitle, S(68f));

        var toggle = new Switch.ToggleSwitch
        {
            Checked = chk.Checked,
            Enabled = chk.Enabled,
            Size = new Size(S(52f), S(26f)),
            ThumbColor = Color.White,
            OnColor = ToggleOn,
            OffColor = ToggleOff,
            Anchor = AnchorStyles.Top | AnchorStyles.Right,
            Location = new Point(card.Width - S(20f) - S(52f), (card.Height - S(26f)) / 2)
        };

        // Shared by both handlers below, so a change made by one handler does not trigger the
        // other handler to write back, which prevents loops between the two controls.
        bool syncing = false;
        toggle.CheckedChanged += (s, e) =>
        {
            if (syncing) return;
            syncing = true;
            chk.Checked = toggle.Checked;
            syncing = false;
        };
        chk.CheckedChanged += (s, e) =>
        {
            if (syncing) return;
            syncing = true;
            toggle.Checked = chk.Checked;
            syncing = false;
        };
        // Keeps the switch enabled and disabled together with the hidden checkbox, so code that
        // disables the checkbox also locks the switch.
        chk.EnabledChanged += (s, e) => toggle.Enabled = chk.Enabled;
        // The original checbox isn't visible anymore, but it still functions
        // as a hidden holder of the Checked value and a Changed event
        chk.Visible = false;
        chk.Parent = card;

        card.Controls.Add(toggle);

        if (extra is not null)
        {
            extra.Parent = card;
            // A FluentButton gets its own font and preferred size here
            if (extra is FluentButton fb)
            {
                fb.Font = new Font("Segoe UI", 9f);
                fb.Size = fb.GetPreferredSize(Size.Empty);
            }
            extra.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            // The extra control sits 16 scaled pixels left of the switch and is centred
            // vertically. Its right anchor makes it follow the switch when the card width changes.
            extra.Location = new Point(toggle.Left - S(16f) - extra.Width, (card.Height - extra.Height) / 2);
        }
        return card;
    }

    // A white card containing multiple controls from their original location,
    // keeping their positions relative to each other.
    private SettingsCardPanel ContentCard(string title, string subtitle, params Control[] controls)
    {
        // Calculate the bounding box of all controls so the white card behind them is correct
        int cardX = controls.Min(c => c.Left);
        int cardY = controls.Min(c => c.Top);
        int cardR = controls.Max(c => c.Right);
        int cardB = controls.Max(c => c.Bottom);

        // The content panel starts below the header: 44 scaled pixels with a title only, 66 with a
        // subtitle.
        int headerHeight = string.IsNullOrEmpty(subtitle) ? S(44f) : S(66f);
        int gap = S(18f);
        int contentX = S(20f);

        // Create a holding panel for all controls, placed below the card header
        var content = new Panel
        {
            BackColor = Color.White,
            Location = new Point(contentX, headerHeight),
            Size = new Size(cardR - cardX, cardB - cardY)
        };

        foreach (Control c in controls)
        {
            // Each control is moved by the box's top-left corner, so the first example control
            // lands at (0,0) and the second at (0,60), keeping their relative spacing.
            Point local = new Point(c.Left - cardX, c.Top - cardY);
            c.Parent = content;
            c.Location = local;
            c.Anchor = AnchorStyles.Top | AnchorStyles.Left;
            StyleOnWhite(c);
        }

        // With a subtitle and the example above, the height at a factor of 1 is 66 + 90 + 18 =
        // 174.
        var card = NewCard(title, subtitle, headerHeight + content.Height + gap);
        card.Controls.Add(content);
        return card;
    }

    /// <summary>
    /// Gives the label exactly the partner's height and top, with right-aligned, vertically centred
    /// text, so its text lines up with the middle of the partner. Because AutoSize is turned off,
    /// the width is set from PreferredWidth to fit the text.
    /// </summary>
    private static void MatchTextCentre(Label l, Control partner)
    {
        l.AutoSize = false;
        l.TextAlign = ContentAlignment.MiddleRight;
        l.Size = new Size(l.PreferredWidth, partner.Height);
        l.Top = partner.Top;
    }

    /// <summary>
    /// Recurses through every descendant. Only labels, radio buttons, checkboxes and group boxes
    /// get black text on white; track bars only get the white background; other types keep their
    /// colours.
    /// </summary>
    private static void StyleOnWhite(Control c)
    {
        if (c is Label || c is RadioButton || c is CheckBox || c is GroupBox)
        {
            c.ForeColor = Color.Black;
            c.BackColor = Color.White;
        }
        else if (c is TrackBar)
        {
            c.BackColor = Color.White;
        }
        foreach (Control child in c.Controls)
        {
            StyleOnWhite(child);
        }
    }

    /// <summary>
    /// The top margin separates a header from the card above it, and the bottom margin separates it
    /// from the cards under it.
    /// </summary>
    private Label SectionHeader(string text)
    {
        return new Label
        {
            Text = text,
            Font = new Font("Segoe UI Semibold", 12f),
            ForeColor = Color.Black,
            AutoSize = true,
            Margin = new Padding(S(2f), S(14f), 0, S(6f)),
            UseMnemonic = false
        };
    }

    // -------------------- Pages from existing controls -------------------------------------

    private void BuildDisplayPage()
    {
        var resolution = NewCard("Screen resolution", "The working area of the primary screen", S(68f));

        // lblScreenInfo00 is moved into the card, right aligned and vertically centred
        lblScreenInfo00.Parent = resolution;
        lblScreenInfo00.AutoSize = true;
        lblScreenInfo00.Font = new Font("Segoe UI", 10f);
        lblScreenInfo00.ForeColor = Color.Black;
        lblScreenInfo00.BackColor = Color.White;
        lblScreenInfo00.TextAlign = ContentAlignment.MiddleRight;
        lblScreenInfo00.Anchor = AnchorStyles.Top | AnchorStyles.Right;
        // Re-aligns the label to the right whenever its auto-sized width changes with new text;
        // the right anchor handles changes in card width.
        lblScreenInfo00.SizeChanged += (s, e) => lblScreenInfo00.Left = resolution.Width - S(20f) - lblScreenInfo00.Width;
        lblScreenInfo00.Location = new Point(resolution.Width - S(20f) - lblScreenInfo00.Width, (resolution.Height - lblScreenInfo00.Height) / 2);

        Control[] display =
        {
            resolution,
            ToggleCard("Maximize on load", "Open Media Manager in a maximized window", chkMaximize),
            ToggleCard("Splash screen", "Show the splash screen while Media Manager starts", chkSplashScreen),
            ToggleCard("Help balloons", "Show help balloons in Media Manager", chkHelpMediaMngr)
        };

        FlowLayoutPanel flow = NewPageFlow(UltraTabPageControl17);
        flow.Controls.AddRange(display);
    }

    /// <summary>
    /// Puts all controls in one row at the right of a card that is 76 scaled pixels tall, keeping
    /// their order from left to right.
    /// </summary>
    private SettingsCardPanel RowCard(string title, string subtitle, params Control[] ctrls)
    {
        const int h = 76;
        var card = NewCard(title, subtitle, S(h));

        // All controls are right adjusted. Labels get the height of the tallest
        // other control so their text lines up with it.
        Control partner = ctrls.Where(c => !(c is Label)).OrderByDescending(c => c.Height).FirstOrDefault();

        // Changing a label's size or a control's location inside layout raises SizeChanged or
        // Resize, which calls layout again; busy stops that re-entry.
        bool busy = false;
        Action layout = () =>
        {
            if (busy)
                return;
            busy = true;

            if (partner is not null)
            {
                foreach (Label l in ctrls.OfType<Label>())
                {
                    MatchTextCentre(l, partner);
                }
            }

            int right = card.Width - S(20f);
            // Works from the last control to the first, stepping left by each width plus a 10
            // pixel gap. At a factor of 1, on a 600 pixel card with a label 150 wide and a button
            // 90 wide and 30 high: the button goes to x = 490, y = (76 - 30) / 2 = 23, and the
            // label goes to x = 330.
            for (int i = ctrls.Length - 1; i >= 0; i--)
            {
                Control c = ctrls[i];
                right -= c.Width;
                c.Location = new Point(right, (card.Height - c.Height) / 2);
                right -= S(10f);
            }
            busy = false;
        };
        foreach (Control c in ctrls)
        {
            c.Parent = card;
            // The visible flag is set again because reparented controls may have been hidden
            // before.
            c.Visible = true;
            c.SizeChanged += (s, e) => layout();
        }
        card.Resize += (s, e) => layout();
        layout();

        return card;
    }

    /// <summary>
    /// Replaces the designer's font name, size and bold controls with a summary label and a Change
    /// button, which are returned for use in a row card.
    /// </summary>
    private Control[] FontSelector(Control holder)
    {
        // Reparent the old font controls into our own holder
        foreach (Control c in new Control[] { uFont1, numFont1, chkBold1, lblLibraryFont })
        {
            c.Parent = holder;
            // The originals stay alive but hidden as holders of the font settings. With the page
            // flow as holder they are its children, but as invisible controls they take no place
            // in its layout.
            c.Visible = false;
        }

        var lblCurrent = new Label
        {
            AutoSize = true,
            Font = new Font("Segoe UI", 10f),
            ForeColor = Color.Black,
            BackColor = Color.White
        };

        Action updateLabel = () =>
        {
            // Produces text such as the font name followed by ", 10pt, Bold". It is refreshed by
            // any of the three handlers below, including when the dialog writes its result back.
            lblCurrent.Text = uFont1.Text + ", " + numFont1.Value.ToString() + "pt, " + (chkBold1.Checked ? "Bold" : "Regular");
        };
        updateLabel();
        uFont1.TextChanged += (s, e) => updateLabel();
        numFont1.ValueChanged += (s, e) => updateLabel();
        chkBold1.CheckedChanged += (s, e) => updateLabel();

        var btnBrowse = new FluentButton { Text = "Change...", Font = new Font("Segoe UI", 9f) };
        btnBrowse.Size = btnBrowse.GetPreferredSize(Size.Empty);
        btnBrowse.Click += (s, e) =>
        {
            using (var fd = new FontDialog { ShowEffects = false })
            {
                try
                {
                    // If this font cannot be created from the stored values, the exception is
                    // dropped and the dialog opens with its own default font.
                    fd.Font = new Font(uFont1.Text, (float)numFont1.Value, chkBold1.Checked ? FontStyle.Bold : FontStyle.Regular);
                }
                catch (Exception)
                {
                }

                if (fd.ShowDialog(this) != DialogResult.OK)
                    return;

                uFont1.Text = fd.Font.Name;
                // The chosen size is rounded to the nearest whole point, with halves going to the
                // even number (10.5 gives 10, 11.5 gives 12), then limited to the range of
                // numFont1.
                numFont1.Value = Math.Max(numFont1.Minimum, Math.Min(numFont1.Maximum, (decimal)Math.Round(fd.Font.Size)));
                chkBold1.Checked = fd.Font.Bold;
                ProcessFont1();
            }
        };
        return new Control[] { lblCurrent, btnBrowse };
    }

    /// <summary>
    /// Replaces the normal and custom row colour radio buttons with one switch, and lays out two
    /// labelled colour pickers under it inside a white panel.
    /// </summary>
    private Panel RowColorsBlock()
    {
        var pnl = new Panel { BackColor = Color.White };
        rbNormal.Parent = pnl;
        // Both radio buttons get the same parent, so they stay one group in which checking one
        // unchecks the other.
        rbCustomColor.Parent = pnl;
        rbNormal.Visible = false;
        rbCustomColor.Visible = false;

        // The default row color option is now selected with a switch

        var toggle = new Switch.ToggleSwitch
        {
            Checked = rbCustomColor.Checked,
            Size = new Size(S(52f), S(26f)),
            ThumbColor = Color.White,
            OnColor = ToggleOn,
            OffColor = ToggleOff
        };

        var lblToggle = new Label
        {
            Text = "Use custom row colors",
            AutoSize = true,
            Font = new Font("Segoe UI", 10f),
            ForeColor = Color.Black,
            BackColor = Color.White
        };

        Label6.Text = "Base row color:";
        Label7.Text = "Alternating row color:";
        foreach (Control c in new Control[] { toggle, lblToggle, Label6, UltraColorPicker1, Label7, UltraColorPicker2 })
        {
            c.Parent = pnl;
            c.Visible = true;
            StyleOnWhite(c);
        }
        Label6.AutoSize = true;
        Label7.AutoSize = true;
        Label6.Font = Label7.Font = new Font("Segoe UI", 9f);

        bool syncing = false;
        // Colour pickers can be used only while custom colours are selected.
        Action apply = () =>
        {
            UltraColorPicker1.Enabled = rbCustomColor.Checked;
            UltraColorPicker2.Enabled = rbCustomColor.Checked;
        };

        toggle.CheckedChanged += (s, e) =>
        {
            if (syncing) return;
            syncing = true;
            // Switching off selects rbNormal rather than clearing rbCustomColor, so exactly one
            // option of the pair stays checked.
            if (toggle.Checked)
                rbCustomColor.Checked = true;
            else
                rbNormal.Checked = true;
            apply();
            syncing = false;
        };
        // Only rbCustomColor is watched, because in a two-button group any change to rbNormal also
        // changes rbCustomColor.
        rbCustomColor.CheckedChanged += (s, e) =>
        {
            if (syncing) return;
            syncing = true;
            toggle.Checked = rbCustomColor.Checked;
            apply();
            syncing = false;

        };
        apply();

        // Stack the switch and the two color pickers right aligned, each with its
        // label to the left, and size the panel to fit them.
        bool busy = false;
        Action layout = () =>
        {
            if (busy)
                return;
            busy = true;

            int dy = S(1f);
            // The right edge is the widest row of label, gap and control. If those rows are
            // 160+10+52, 100+10+120 and 140+10+120 wide, right = 270 and every control ends at x =
            // 270.
            int right = Math.Max(
                lblToggle.PreferredWidth + S(10f) + toggle.Width,
                Math.Max(
                    Label6.PreferredWidth + S(10f) + UltraColorPicker1.Width,
                    Label7.PreferredWidth + S(10f) + UltraColorPicker2.Width));
            toggle.Location = new Point(right - toggle.Width, dy);
            MatchTextCentre(lblToggle, toggle);
            lblToggle.Left = toggle.Left - S(10f) - lblToggle.Width;
            // Rows are stacked from the top with 12 scaled pixels after the switch and 8 after the
            // first picker, and each label is centred against its control.
            dy += toggle.Height + S(12f);
            UltraColorPicker1.Location = new Point(right - UltraColorPicker1.Width, dy);
            MatchTextCentre(Label6, UltraColorPicker1);
            Label6.Left = UltraColorPicker1.Left - S(10f) - Label6.Width;
            dy += UltraColorPicker1.Height + S(8f);
            UltraColorPicker2.Location = new Point(right - UltraColorPicker2.Width, dy);
            MatchTextCentre(Label7, UltraColorPicker2);
            Label7.Left = UltraColorPicker2.Left - S(10f) - Label7.Width;
            dy += UltraColorPicker2.Height;

            // The panel grows or shrinks to its content, and its SizeChanged event lets the Fonts
            // page resize the card holding it.
            pnl.Size = new Size(right + S(2f), dy + S(4f));
            busy = false;
        };

        // Update the size when the internal controls change
        foreach (Control c in new Control[] { toggle, UltraColorPicker1, UltraColorPicker2 })
        {
            c.SizeChanged += (s, e) => layout();
        }
        layout();

        return pnl;
    }

    /// <summary>
    /// Builds the Fonts page from four cards: font summary, row colours, scrollbar transparency and
    /// a preview grid.
    /// </summary>
    private void BuildFontsPage()
    {
        FlowLayoutPanel flow = NewPageFlow(UltraTabPageControl1);

        SettingsCardPanel fontCard = RowCard("Library list font", "Main font used for displaying tracks in the library grid", FontSelector(flow));

        Panel colors = RowColorsBlock();
        SettingsCardPanel colorsCard = RowCard("Row colors", "Default or custom alternating row colors", colors);
        // RowCard creates a fixed 76 pixel card, so the colours card is made taller to fit the
        // stacked block plus 36 scaled pixels. The handler below keeps it in step when the block
        // is laid out again.
        colorsCard.Height = Math.Max(S(76f), colors.Height + S(36f));
        colors.SizeChanged += (s, e) => colorsCard.Height = Math.Max(S(76f), colors.Height + S(36f));

        sliderAlpha.Width = S(220f);
        sliderAlpha.BackColor = Color.White;
        SettingsCardPanel scrollCard = RowCard("Scrollbar transparency", "Adjust the visibility of scrollbars in the library", sliderAlpha);

        // The sample grid is moved into its own card as a preview of the current settings
        var preview = NewCard("Library preview", "Sample of your library with these settings", S(380f));
        iGridSample.Parent = preview;
        iGridSample.Location = new Point(S(20f), S(68f));
        // At a factor of 1 the preview grid is 560 x 294 (600 - 40 wide, 380 - 68 - 18 high). It
        // is anchored on all sides, so it grows with the card.
        iGridSample.Size = new Size(preview.Width - S(40f), preview.Height - S(68f) - S(18f));
        iGridSample.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;

        flow.Controls.AddRange(new Control[] { fontCard, colorsCard, scrollCard, preview });

        // The slider was moved into its own card above, so the group box that held it is hidden.
        grpSlider.Visible = false;
    }

    /// <summary>
    /// Fills iGridSample with up to 14 library rows, or with generated sample rows if none are
    /// copied.
    /// </summary>
    private void FillModernPreview()
    {
        // Columns taken over from the library grid
        (string, string, int)[] cols = new (string, string, int)[]
        {
            ("tag_Title", "Title", 260),
            ("tag_Artist", "Artist", 180),
            ("tag_Album", "Album", 180),
            ("tag_Year", "Year", 60),
            ("FileLength", "Length", 70)
        };

        var src = AppForms.frmMain.iGridLibrary;
        // EndUpdate is in the finally block, so the grid resumes drawing even if filling it
        // throws.
        iGridSample.BeginUpdate();
        try
        {
            iGridSample.Rows.Clear();
            iGridSample.Cols.Clear();
            iGridSample.Header.Visible = true;
            iGridSample.ReadOnly = true;

            // Add the empty columns
            foreach ((string key, string head, int w) in cols)
            {
                TenTec.Windows.iGridLib.iGCol col = iGridSample.Cols.Add(key, head);
                col.Width = S(w);
            }

            // .. and the content
            int shown = 0;
            foreach (TenTec.Windows.iGridLib.iGRow row in src.Rows)
            {
                if (shown >= 14)
                    break;
                // Only normal rows are copied; rows of any other type are skipped and do not count
                // toward the 14.
                if (row.Type != TenTec.Windows.iGridLib.iGRowType.Normal)
                    continue;
                TenTec.Windows.iGridLib.iGRow dst = iGridSample.Rows.Add();
                foreach ((string key, string head, _) in cols)
                {
                    // A key missing from the library grid yields an empty cell instead of an
                    // exception from the Cells lookup.
                    string txt = src.Cols.KeyExists(key) ? row.Cells[key].Text : "";
                    dst.Cells[key].Value = txt;
                }
                shown++;
            }

            // Fallback if there are no tracks on the library
            if (shown == 0)
            {
                for (int i = 1; i <= 14; i++)
                {
                    TenTec.Windows.iGridLib.iGRow row = iGridSample.Rows.Add();
                    row.Cells["tag_Title"].Value = "Track title " + i.ToString();
                    row.Cells["tag_Artist"].Value = "Artist " + ((i - 1) % 4 + 1).ToString();
                    row.Cells["tag_Album"].Value = "Album " + ((i - 1) % 3 + 1).ToString();
                    row.Cells["tag_Year"].Value = (2000 + i).ToString();
                    row.Cells["FileLength"].Value = (2 + i % 3).ToString() + ":" + (i * 7 % 60).ToString("00");
                }
            }
        }
        finally
        {
            iGridSample.EndUpdate();
        }
        AdjustRowHeight();
    }

    private void BuildAutoCompletePage()
    {
        // Each auto-complete checkbox becomes a toggle card. The checkboxes stay as hidden holders
        // of the setting.
        Control[] ac =
        {
            ToggleCard("Artist", "Suggest artists from the library while you type", chkAutoArtist),
            ToggleCard("Album", "Suggest albums from the library while you type", chkAutoAlbum),
            ToggleCard("Year", "Suggest years while you type", chkAutoYear)
        };
        FlowLayoutPanel flow = NewPageFlow(UltraTabPageControl14);
        flow.Controls.AddRange(ac);
    }
}

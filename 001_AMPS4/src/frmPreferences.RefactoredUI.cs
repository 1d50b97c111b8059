/*
 * Builds, at run time, a scrolling settings page on UltraTabPageControl18 in place of Panel2's
 * content. The page has cards for choosing manual or automatic red-mark clearing, cards for
 * editing four mark colors, and a toggle for marking associated versions. The cards only mirror
 * and drive state held elsewhere: rbManualRed and rbAutoRed hold the mode, Publics holds the live
 * colors, and modReg stores each setting. Each color edit or reset writes its settings at once,
 * updates Publics, sets bMarkSettingsChanged and, when Publics.fMain exists, calls
 * RefreshAllGridColors; the toggle does the same, except that turning it off skips the refresh.
 * The handlers share the local preview colors through their closures, so a reset also changes the
 * color the next picker dialog opens with.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace AMPS4
{
    public partial class frmPreferences : Form
    {
        /// <summary>
        /// Builds the whole page and wires every handler in one pass. Apart from the orig*
        /// snapshots and bMarkSettingsChanged, the new controls are reached only through the
        /// lambdas created here.
        /// </summary>
        private void RefactorRedMarksLayout()
        {
            // When either control is absent, the method returns before creating or changing
            // anything, and the tab keeps its current content.
            if (UltraTabPageControl18 == null || Panel2 == null) return;

            // The tab page and the flow panel share one background color, so no seam shows between
            // them.
            Color bgColor = Color.FromArgb(243, 243, 243);
            UltraTabPageControl18.BackColor = bgColor;

            // Panel2 is only hidden, not removed, so its controls remain part of the form and stay
            // reachable through their fields.
            Panel2.Visible = false;

            // TopDown with WrapContents off gives a single column. AutoScroll adds a scrollbar
            // once the stacked cards are taller than the tab.
            var flp = new FlowLayoutPanel
            {
                Dock = DockStyle.Fill,
                FlowDirection = FlowDirection.TopDown,
                AutoScroll = true,
                WrapContents = false,
                Padding = new Padding(0, 0, 20, 0),
                BackColor = bgColor
            };

            // Stretches every child to the panel's client width minus 40; a 600 px client area
            // gives 560 px children. Changing a card's Width raises that card's own Resize event,
            // which positions its right-aligned buttons, codes and toggle. Card layout therefore
            // depends on this handler running, which happens when the docked panel is sized at the
            // end of this method.
            flp.Resize += (s, e) =>
            {
                foreach (Control c in flp.Controls)
                {
                    c.Width = flp.ClientSize.Width - 40; 
                }
            };

            var lblTitle = new Label { Text = "Red Marks Behavior", Font = new Font("Segoe UI Semibold", 11f), ForeColor = Color.Black, AutoSize = true, Margin = new Padding(20, 20, 20, 5) };
            flp.Controls.Add(lblTitle);

            var lblDesc = new Label { Text = "Configure when red marks are automatically cleared from files.", Font = new Font("Segoe UI", 9f), ForeColor = Color.FromArgb(107, 107, 107), AutoSize = true, Margin = new Padding(20, 0, 20, 20) };
            flp.Controls.Add(lblDesc);

            // Scale factor relative to 96 DPI, used for every hand-placed offset and size. At 144
            // DPI sfRM is 1.5, so 20f becomes 30 px and 55f becomes 82, because Math.Round rounds
            // 82.5 to the even neighbour.
            float sfRM = this.DeviceDpi / 96f;
            // Both mode cards share this height, so they line up whichever one is selected.
            int origCardHeightRM = ScaledCardHeight(80, sfRM);

            // Manual Option
            SettingsCardPanel cardManual = new SettingsCardPanel
            {
                BackColor = Color.White,
                CornerRadius = 8,
                BorderThickness = 1,
                BorderColor = Color.FromArgb(229, 229, 229),
                Margin = new Padding(20, 0, 20, 10),
                Height = origCardHeightRM,
                Cursor = Cursors.Hand
            };
            var lblManTitle = new Label { Text = "Manual Mode", Font = new Font("Segoe UI", 10f, FontStyle.Bold), ForeColor = Color.Black, Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(15f * sfRM)), AutoSize = true, Cursor = Cursors.Hand };
            // Reuses the text of lblRedManual when that label exists, and falls back to a fixed
            // sentence otherwise; the automatic card below does the same with lblRedAutomatic.
            var lblManDesc = new Label { Text = lblRedManual != null ? lblRedManual.Text : "Clear red marks manually.", Font = new Font("Segoe UI", 9f), ForeColor = Color.FromArgb(107, 107, 107), Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(40f * sfRM)), AutoSize = true, Cursor = Cursors.Hand };
            cardManual.Controls.Add(lblManTitle);
            cardManual.Controls.Add(lblManDesc);

            // Auto Option
            SettingsCardPanel cardAuto = new SettingsCardPanel
            {
                BackColor = Color.White,
                CornerRadius = 8,
                BorderThickness = 1,
                BorderColor = Color.FromArgb(229, 229, 229),
                Margin = new Padding(20, 0, 20, 10),
                Height = origCardHeightRM,
                Cursor = Cursors.Hand
            };
            var lblAutoTitle = new Label { Text = "Automatic Mode", Font = new Font("Segoe UI", 10f, FontStyle.Bold), ForeColor = Color.Black, Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(15f * sfRM)), AutoSize = true, Cursor = Cursors.Hand };
            var lblAutoDesc = new Label { Text = lblRedAutomatic != null ? lblRedAutomatic.Text : "Automatically clear red marks.", Font = new Font("Segoe UI", 9f), ForeColor = Color.FromArgb(107, 107, 107), Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(40f * sfRM)), AutoSize = true, Cursor = Cursors.Hand };
            cardAuto.Controls.Add(lblAutoTitle);
            cardAuto.Controls.Add(lblAutoDesc);

            // Gives the card of the current mode the accent border, a thickness of 2 and a tinted
            // fill, and resets the other card to its plain look. Only rbManualRed is read, so when
            // it is null or unchecked the automatic card is shown as selected. Invalidate makes
            // both cards repaint with the new border values.
            Action updateSelection = () => {
                if (rbManualRed != null && rbManualRed.Checked)
                {
                    cardManual.BorderColor = Color.FromArgb(0, 95, 184); cardManual.BorderThickness = 2; cardManual.BackColor = Color.FromArgb(243, 248, 253);
                    cardAuto.BorderColor = Color.FromArgb(229, 229, 229); cardAuto.BorderThickness = 1; cardAuto.BackColor = Color.White;
                }
                else
                {
                    cardAuto.BorderColor = Color.FromArgb(0, 95, 184); cardAuto.BorderThickness = 2; cardAuto.BackColor = Color.FromArgb(243, 248, 253);
                    cardManual.BorderColor = Color.FromArgb(229, 229, 229); cardManual.BorderThickness = 1; cardManual.BackColor = Color.White;
                }
                cardManual.Invalidate(); cardAuto.Invalidate();
            };

            // Clicking a card or one of its labels checks the matching radio button. The labels
            // need their own handlers because a click on a child control does not raise the
            // parent's Click. The loop covers only children already added, which is why the labels
            // are added to each card first.
            if (rbManualRed != null)
            {
                cardManual.Click += (s, e) => rbManualRed.Checked = true;
                foreach (Control c in cardManual.Controls) c.Click += (s, e) => rbManualRed.Checked = true;
                // Subscribing to CheckedChanged keeps the highlight in step with the radio button,
                // whether the card or other code changed it.
                rbManualRed.CheckedChanged += (s, e) => updateSelection();
            }
            if (rbAutoRed != null)
            {
                cardAuto.Click += (s, e) => rbAutoRed.Checked = true;
                foreach (Control c in cardAuto.Controls) c.Click += (s, e) => rbAutoRed.Checked = true;
                rbAutoRed.CheckedChanged += (s, e) => updateSelection();
            }

            // Sets the initial highlight, since no CheckedChanged event has fired yet for the
            // current state.
            updateSelection();

            flp.Controls.Add(cardManual);
            flp.Controls.Add(cardAuto);

            Label lblMarkTitle = new Label
            {
                Text = "Custom Mark Colors",
                Font = new Font("Segoe UI Semibold", 11f),
                ForeColor = Color.Black,
                AutoSize = true,
                Margin = new Padding(20, 20, 20, 5)
            };
            flp.Controls.Add(lblMarkTitle);

            Label lblMarkDesc = new Label
            {
                Text = "Customize the colors used to mark and decorate tracks in the library.",
                Font = new Font("Segoe UI", 9f),
                ForeColor = Color.FromArgb(107, 107, 107),
                AutoSize = true,
                Margin = new Padding(20, 0, 20, 10)
            };
            flp.Controls.Add(lblMarkDesc);

            // Working copies of the four current colors. The handlers below capture them and
            // overwrite them on each pick or reset, so each dialog opens with the last chosen
            // value.
            Color previewRed = Publics.cMarkRed;
            Color previewBlue = Publics.cMarkBlue;
            Color previewPurple = Publics.cMarkPurple;
            Color previewHighlight = Publics.cMarkHighlight;

            // Records the colors as found when the page is built, before any handler here can
            // change Publics.
            origMarkRed = previewRed;
            origMarkBlue = previewBlue;
            origMarkPurple = previewPurple;
            origMarkHighlight = previewHighlight;

            // These two fonts are shared by the labels of all the color cards rather than created
            // per label.
            Font cardFont = new Font("Segoe UI", 10f);
            Font cardBoldFont = new Font("Segoe UI", 10f, FontStyle.Bold);

            SettingsCardPanel cardNormal = new SettingsCardPanel
            {
                BackColor = Color.White,
                CornerRadius = 8,
                BorderThickness = 1,
                BorderColor = Color.FromArgb(229, 229, 229),
                Margin = new Padding(20, 0, 20, 10),
                Height = (int)Math.Round(55f * sfRM)
            };
            Label lblNormal = new Label { Text = "Normal Track Text", Font = cardFont, ForeColor = Color.Black, Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(15f * sfRM)), AutoSize = true };
            // btnReset gets only its size and Top here; its Left is set by the cardNormal Resize
            // handler below.
            FluentButton btnReset = new FluentButton { Text = "Reset All", Width = (int)Math.Round(120f * sfRM), Height = (int)Math.Round(30f * sfRM), Top = (int)Math.Round(12f * sfRM) };
            cardNormal.Controls.Add(lblNormal);
            cardNormal.Controls.Add(btnReset);

            // The queued card and the played + queued card use the highlight color as their
            // background. The background handler and the reset repaint both, so their text colors
            // are always previewed against the current highlight.
            SettingsCardPanel cardBlue = new SettingsCardPanel
            {
                BackColor = previewHighlight,
                CornerRadius = 8,
                BorderThickness = 1,
                BorderColor = Color.FromArgb(229, 229, 229),
                Margin = new Padding(20, 0, 20, 10),
                Height = (int)Math.Round(55f * sfRM)
            };
            Label lblBlue = new Label { Text = "Queued Track Text", Font = cardBoldFont, ForeColor = previewBlue, Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(15f * sfRM)), AutoSize = true };
            FluentButton btnCustBlue = new FluentButton { Text = "Customize", Width = (int)Math.Round(120f * sfRM), Height = (int)Math.Round(30f * sfRM), Top = (int)Math.Round(12f * sfRM) };
            // Hex code built from R, G and B as two upper-case hex digits each, without alpha;
            // Color.Blue gives "#0000FF".
            Label lblCodeBlue = new Label { Text = "#" + previewBlue.R.ToString("X2") + previewBlue.G.ToString("X2") + previewBlue.B.ToString("X2"), Font = cardFont, ForeColor = Color.Gray, AutoSize = true, Top = (int)Math.Round(15f * sfRM) };
            cardBlue.Controls.Add(lblBlue);
            cardBlue.Controls.Add(lblCodeBlue);
            cardBlue.Controls.Add(btnCustBlue);

            SettingsCardPanel cardRed = new SettingsCardPanel
            {
                BackColor = Color.White,
                CornerRadius = 8,
                BorderThickness = 1,
                BorderColor = Color.FromArgb(229, 229, 229),
                Margin = new Padding(20, 0, 20, 10),
                Height = (int)Math.Round(55f * sfRM)
            };
            Label lblRed = new Label { Text = "Played Track Text", Font = cardFont, ForeColor = previewRed, Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(15f * sfRM)), AutoSize = true };
            FluentButton btnCustRed = new FluentButton { Text = "Customize", Width = (int)Math.Round(120f * sfRM), Height = (int)Math.Round(30f * sfRM), Top = (int)Math.Round(12f * sfRM) };
            Label lblCodeRed = new Label { Text = "#" + previewRed.R.ToString("X2") + previewRed.G.ToString("X2") + previewRed.B.ToString("X2"), Font = cardFont, ForeColor = Color.Gray, AutoSize = true, Top = (int)Math.Round(15f * sfRM) };
            cardRed.Controls.Add(lblRed);
            cardRed.Controls.Add(lblCodeRed);
            cardRed.Controls.Add(btnCustRed);

            SettingsCardPanel cardPurple = new SettingsCardPanel
            {
                BackColor = previewHighlight,
                CornerRadius = 8,
                BorderThickness = 1,
                BorderColor = Color.FromArgb(229, 229, 229),
                Margin = new Padding(20, 0, 20, 10),
                Height = (int)Math.Round(55f * sfRM)
            };
            Label lblPurple = new Label { Text = "Played + Queued Track Text", Font = cardBoldFont, ForeColor = previewPurple, Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(15f * sfRM)), AutoSize = true };
            FluentButton btnCustPurple = new FluentButton { Text = "Customize", Width = (int)Math.Round(120f * sfRM), Height = (int)Math.Round(30f * sfRM), Top = (int)Math.Round(12f * sfRM) };
            Label lblCodePurple = new Label { Text = "#" + previewPurple.R.ToString("X2") + previewPurple.G.ToString("X2") + previewPurple.B.ToString("X2"), Font = cardFont, ForeColor = Color.Gray, AutoSize = true, Top = (int)Math.Round(15f * sfRM) };
            cardPurple.Controls.Add(lblPurple);
            cardPurple.Controls.Add(lblCodePurple);
            cardPurple.Controls.Add(btnCustPurple);

            SettingsCardPanel cardBg = new SettingsCardPanel
            {
                BackColor = Color.White,
                CornerRadius = 8,
                BorderThickness = 1,
                BorderColor = Color.FromArgb(229, 229, 229),
                Margin = new Padding(20, 0, 20, 10),
                Height = (int)Math.Round(55f * sfRM)
            };
            Label lblBgTitle = new Label { Text = "Queued Background Color", Font = cardFont, ForeColor = Color.Black, Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(15f * sfRM)), AutoSize = true };
            FluentButton btnCustBg = new FluentButton { Text = "Customize", Width = (int)Math.Round(120f * sfRM), Height = (int)Math.Round(30f * sfRM), Top = (int)Math.Round(12f * sfRM) };
            PictureBox pbBg = new PictureBox { BackColor = previewHighlight, BorderStyle = BorderStyle.FixedSingle, Width = (int)Math.Round(30f * sfRM), Height = (int)Math.Round(30f * sfRM), Top = (int)Math.Round(12f * sfRM) };
            Label lblCodeBg = new Label { Text = "#" + previewHighlight.R.ToString("X2") + previewHighlight.G.ToString("X2") + previewHighlight.B.ToString("X2"), Font = cardFont, ForeColor = Color.Gray, AutoSize = true, Top = (int)Math.Round(15f * sfRM) };
            cardBg.Controls.Add(lblBgTitle);
            cardBg.Controls.Add(lblCodeBg);
            cardBg.Controls.Add(pbBg);
            cardBg.Controls.Add(btnCustBg);

            // Right-aligns each card's controls. The button sits 20·sfRM from the right edge, the
            // code label 15·sfRM left of the button, and on the background card the swatch 15·sfRM
            // left of the code. For example, at sfRM 1 a 560 px card with a 120 px button puts the
            // button at 420, and a 60 px code label at 345.
            cardNormal.Resize += (s, e) => { btnReset.Left = cardNormal.Width - btnReset.Width - (int)Math.Round(20f * sfRM); };
            cardBlue.Resize += (s, e) => { btnCustBlue.Left = cardBlue.Width - btnCustBlue.Width - (int)Math.Round(20f * sfRM); lblCodeBlue.Left = btnCustBlue.Left - lblCodeBlue.Width - (int)Math.Round(15f * sfRM); };
            cardRed.Resize += (s, e) => { btnCustRed.Left = cardRed.Width - btnCustRed.Width - (int)Math.Round(20f * sfRM); lblCodeRed.Left = btnCustRed.Left - lblCodeRed.Width - (int)Math.Round(15f * sfRM); };
            cardPurple.Resize += (s, e) => { btnCustPurple.Left = cardPurple.Width - btnCustPurple.Width - (int)Math.Round(20f * sfRM); lblCodePurple.Left = btnCustPurple.Left - lblCodePurple.Width - (int)Math.Round(15f * sfRM); };
            cardBg.Resize += (s, e) => { btnCustBg.Left = cardBg.Width - btnCustBg.Width - (int)Math.Round(20f * sfRM); lblCodeBg.Left = btnCustBg.Left - lblCodeBg.Width - (int)Math.Round(15f * sfRM); pbBg.Left = lblCodeBg.Left - pbBg.Width - (int)Math.Round(15f * sfRM); };

            // Opens the picker in text mode with the current queued color. Cancel changes nothing.
            // On OK the handler updates the flag, the preview, the label color and the code, and
            // stores the color as ToArgb in decimal; Color.Blue is stored as -16776961.
            btnCustBlue.Click += (s, e) => {
                using (var sel = new frmPickColor())
                {
                    sel.IsTextMode = true;
                    sel.UltraColorPicker.Color = previewBlue;
                    sel.Text = "Select Queued Track Text Color";
                    if (sel.ShowDialog() == DialogResult.OK)
                    {
                        bMarkSettingsChanged = true;
                        previewBlue = sel.UltraColorPicker.Color;
                        lblBlue.ForeColor = previewBlue;
                        lblCodeBlue.Text = "#" + previewBlue.R.ToString("X2") + previewBlue.G.ToString("X2") + previewBlue.B.ToString("X2");
                        // The new code text can change the auto-sized label's width, and no card
                        // Resize fires here, so the label is moved again to keep its gap to the
                        // button.
                        lblCodeBlue.Left = btnCustBlue.Left - lblCodeBlue.Width - (int)Math.Round(15f * sfRM);
                        modReg.WriteSetting("Display", "ColorBlue", previewBlue.ToArgb().ToString());
                        Publics.cMarkBlue = previewBlue;
                        if (Publics.fMain != null) Publics.fMain.RefreshAllGridColors();
                    }
                }
            };

            // Same sequence as the queued handler, for the played-text color under "ColorRed" and
            // Publics.cMarkRed.
            btnCustRed.Click += (s, e) => {
                using (var sel = new frmPickColor())
                {
                    sel.IsTextMode = true;
                    sel.UltraColorPicker.Color = previewRed;
                    sel.Text = "Select Played Track Text Color";
                    if (sel.ShowDialog() == DialogResult.OK)
                    {
                        bMarkSettingsChanged = true;
                        previewRed = sel.UltraColorPicker.Color;
                        lblRed.ForeColor = previewRed;
                        lblCodeRed.Text = "#" + previewRed.R.ToString("X2") + previewRed.G.ToString("X2") + previewRed.B.ToString("X2");
                        lblCodeRed.Left = btnCustRed.Left - lblCodeRed.Width - (int)Math.Round(15f * sfRM);
                        modReg.WriteSetting("Display", "ColorRed", previewRed.ToArgb().ToString());
                        Publics.cMarkRed = previewRed;
                        if (Publics.fMain != null) Publics.fMain.RefreshAllGridColors();
                    }
                }
            };

            // Same sequence, for the played + queued text color under "ColorPurple" and
            // Publics.cMarkPurple.
            btnCustPurple.Click += (s, e) => {
                using (var sel = new frmPickColor())
                {
                    sel.IsTextMode = true;
                    sel.UltraColorPicker.Color = previewPurple;
                    sel.Text = "Select Played + Queued Track Text Color";
                    if (sel.ShowDialog() == DialogResult.OK)
                    {
                        bMarkSettingsChanged = true;
                        previewPurple = sel.UltraColorPicker.Color;
                        lblPurple.ForeColor = previewPurple;
                        lblCodePurple.Text = "#" + previewPurple.R.ToString("X2") + previewPurple.G.ToString("X2") + previewPurple.B.ToString("X2");
                        lblCodePurple.Left = btnCustPurple.Left - lblCodePurple.Width - (int)Math.Round(15f * sfRM);
                        modReg.WriteSetting("Display", "ColorPurple", previewPurple.ToArgb().ToString());
                        Publics.cMarkPurple = previewPurple;
                        if (Publics.fMain != null) Publics.fMain.RefreshAllGridColors();
                    }
                }
            };

            // Unlike the three text pickers, this dialog is opened without IsTextMode. A new
            // background color recolors both queued cards and the swatch.
            btnCustBg.Click += (s, e) => {
                using (var sel = new frmPickColor())
                {
                    sel.UltraColorPicker.Color = previewHighlight;
                    sel.Text = "Select Queued Background Color";
                    if (sel.ShowDialog() == DialogResult.OK)
                    {
                        bMarkSettingsChanged = true;
                        previewHighlight = sel.UltraColorPicker.Color;
                        cardBlue.BackColor = previewHighlight;
                        cardPurple.BackColor = previewHighlight;
                        pbBg.BackColor = previewHighlight;
                        lblCodeBg.Text = "#" + previewHighlight.R.ToString("X2") + previewHighlight.G.ToString("X2") + previewHighlight.B.ToString("X2");
                        // The code label moves first and the swatch after it, because the swatch's
                        // Left is computed from the code label's new Left.
                        lblCodeBg.Left = btnCustBg.Left - lblCodeBg.Width - (int)Math.Round(15f * sfRM);
                        pbBg.Left = lblCodeBg.Left - pbBg.Width - (int)Math.Round(15f * sfRM);
                        cardBlue.Invalidate();
                        cardPurple.Invalidate();
                        modReg.WriteSetting("Display", "ColorHighlight", previewHighlight.ToArgb().ToString());
                        Publics.cMarkHighlight = previewHighlight;
                        if (Publics.fMain != null) Publics.fMain.RefreshAllGridColors();
                    }
                }
            };

            // Restores Color.Red, Color.Blue, Color.Purple and SystemColors.Info at once, with no
            // confirmation, and writes all four settings. bMarkSettingsChanged is set even when
            // the colors were already these values.
            btnReset.Click += (s, e) => {
                bMarkSettingsChanged = true;
                // Resetting the closure-shared previews as well means the next picker opens with
                // the default, not the color chosen before the reset.
                previewRed = Color.Red; previewBlue = Color.Blue; previewPurple = Color.Purple; previewHighlight = SystemColors.Info;
                Publics.cMarkRed = Color.Red; Publics.cMarkBlue = Color.Blue; Publics.cMarkPurple = Color.Purple; Publics.cMarkHighlight = SystemColors.Info;
                
                modReg.WriteSetting("Display", "ColorRed", Color.Red.ToArgb().ToString());
                modReg.WriteSetting("Display", "ColorBlue", Color.Blue.ToArgb().ToString());
                modReg.WriteSetting("Display", "ColorPurple", Color.Purple.ToArgb().ToString());
                modReg.WriteSetting("Display", "ColorHighlight", SystemColors.Info.ToArgb().ToString());

                lblRed.ForeColor = previewRed;
                lblBlue.ForeColor = previewBlue;
                lblPurple.ForeColor = previewPurple;
                cardBlue.BackColor = previewHighlight;
                cardPurple.BackColor = previewHighlight;
                pbBg.BackColor = previewHighlight;
                cardBlue.Invalidate();
                cardPurple.Invalidate();

                // Codes are rebuilt from the new values: Color.Red gives "#FF0000" and
                // Color.Purple gives "#800080". The background code follows whatever
                // SystemColors.Info resolves to on this system.
                lblCodeBlue.Text = "#" + previewBlue.R.ToString("X2") + previewBlue.G.ToString("X2") + previewBlue.B.ToString("X2");
                lblCodeRed.Text = "#" + previewRed.R.ToString("X2") + previewRed.G.ToString("X2") + previewRed.B.ToString("X2");
                lblCodePurple.Text = "#" + previewPurple.R.ToString("X2") + previewPurple.G.ToString("X2") + previewPurple.B.ToString("X2");
                lblCodeBg.Text = "#" + previewHighlight.R.ToString("X2") + previewHighlight.G.ToString("X2") + previewHighlight.B.ToString("X2");

                // Code labels are repositioned before the swatch for the same reason as in the
                // background handler: the swatch depends on lblCodeBg.Left.
                lblCodeBlue.Left = btnCustBlue.Left - lblCodeBlue.Width - (int)Math.Round(15f * sfRM);
                lblCodeRed.Left = btnCustRed.Left - lblCodeRed.Width - (int)Math.Round(15f * sfRM);
                lblCodePurple.Left = btnCustPurple.Left - lblCodePurple.Width - (int)Math.Round(15f * sfRM);
                lblCodeBg.Left = btnCustBg.Left - lblCodeBg.Width - (int)Math.Round(15f * sfRM);
                pbBg.Left = lblCodeBg.Left - pbBg.Width - (int)Math.Round(15f * sfRM);

                if (Publics.fMain != null) Publics.fMain.RefreshAllGridColors();
            };

            flp.Controls.Add(cardNormal);
            flp.Controls.Add(cardBlue);
            flp.Controls.Add(cardRed);
            flp.Controls.Add(cardPurple);
            flp.Controls.Add(cardBg);

            Label lblMarkTitleAssoc = new Label { Text = "Associated Versions", Font = new Font("Segoe UI Semibold", 11f), ForeColor = Color.Black, AutoSize = true, Margin = new Padding(20, 20, 20, 5) };
            flp.Controls.Add(lblMarkTitleAssoc);

            SettingsCardPanel cardAssoc = new SettingsCardPanel
            {
                BackColor = Color.White,
                CornerRadius = 8,
                BorderThickness = 1,
                BorderColor = Color.FromArgb(229, 229, 229),
                Margin = new Padding(20, 0, 20, 10),
                Height = (int)Math.Round(75f * sfRM)
            };
            Label lblAssocTitle = new Label { Text = "Mark Associated Versions", Font = cardBoldFont, ForeColor = Color.Black, Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(15f * sfRM)), AutoSize = true };
            Label lblAssocDesc = new Label { Text = "Also mark all known versions of the same type when a track is marked.", Font = new Font("Segoe UI", 9f), ForeColor = Color.FromArgb(107, 107, 107), Location = new Point((int)Math.Round(20f * sfRM), (int)Math.Round(38f * sfRM)), AutoSize = true };
            // The initial Location uses the card's width as it is at construction. The Resize
            // handler below recomputes both Left and Top once the flow panel gives the card its
            // real width.
            Switch.ToggleSwitch toggleAssoc = new Switch.ToggleSwitch
            {
                Location = new Point(cardAssoc.Width - (int)Math.Round(80f * sfRM), (int)Math.Round(24f * sfRM)),
                Anchor = AnchorStyles.Top | AnchorStyles.Right,
                Size = new Size(52, 26),
                ThumbColor = Color.White,
                OnColor = Color.FromArgb(33, 150, 243),
                OffColor = Color.FromArgb(200, 200, 200)
            };
            // Defaults to "False" when no value is stored. ToLower makes the comparison ignore
            // case, so "True" or "TRUE" turns the switch on and any other value leaves it off.
            string savedVal = modReg.ReadSetting("Display", "MarkAssociatedVersions", "False");
            toggleAssoc.Checked = (savedVal.ToLower() == "true");
            // Keeps the raw stored string, not the parsed bool.
            origMarkAssociated = savedVal;
            // Checked is assigned before this handler is attached, so loading the saved value
            // neither sets bMarkSettingsChanged nor writes the setting back. The setting is
            // written as "True" or "False".
            toggleAssoc.CheckedChanged += (s, e) => {
                bMarkSettingsChanged = true;
                modReg.WriteSetting("Display", "MarkAssociatedVersions", toggleAssoc.Checked.ToString());
                // The grids are refreshed only when the option is switched on; switching it off
                // writes the setting but does not refresh.
                if (Publics.fMain != null && toggleAssoc.Checked) Publics.fMain.RefreshAllGridColors();
            };
            // Keeps the toggle 20·sfRM from the right edge and centres it vertically; at sfRM 1 a
            // 75 px card and a 26 px toggle give a Top of (75 - 26) / 2 = 24 with integer
            // division.
            cardAssoc.Resize += (s, e) => { toggleAssoc.Left = cardAssoc.Width - toggleAssoc.Width - (int)Math.Round(20f * sfRM); toggleAssoc.Top = (cardAssoc.Height - toggleAssoc.Height) / 2; };
            cardAssoc.Controls.Add(lblAssocTitle);
            cardAssoc.Controls.Add(lblAssocDesc);
            cardAssoc.Controls.Add(toggleAssoc);
            flp.Controls.Add(cardAssoc);

            // Adding the fill-docked panel gives it its real size. That raises its Resize handler,
            // which widens the cards and, through their Resize handlers, places the right-aligned
            // controls.
            UltraTabPageControl18.Controls.Add(flp);
            // Moves the panel to the top of the tab page's z-order, so it shows above the tab's
            // other controls.
            flp.BringToFront();
        }
    }
}

using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace AMPS4;

/// <summary>
/// The Voiceover Intro settings form.
/// Two rows of three voice buttons pick the primary and secondary voices, two
/// <see cref="StepBar"/>s set the intro delay and volume, and each preview button can audition
/// its voice clip. OK stores the settings through <see cref="VoiceIntroSettings"/>.
/// </summary>
internal sealed class frmVoiceIntroSettings : Form
{
    /// <summary>The deck whose player auditions the voices.</summary>
    private readonly int _deck;

    /// <summary>The primary and secondary voice pickers, one button per voice.</summary>
    private readonly System.Windows.Forms.RadioButton[] _primary = new System.Windows.Forms.RadioButton[3];
    private readonly System.Windows.Forms.RadioButton[] _secondary = new System.Windows.Forms.RadioButton[3];

    /// <summary>The seconds-to-wait step bar.</summary>
    private readonly StepBar _delay;

    /// <summary>The intro volume step bar.</summary>
    private readonly StepBar _volume;

    /// <summary>The per-voice audition buttons ("V0"-"V2").</summary>
    private readonly Button[] _preview = new Button[3];

    /// <summary>The OK button, which takes the focus after an audition.</summary>
    private readonly Button _ok;

    /// <summary>True once an audition played, so the preview is stopped on close.</summary>
    private bool _previewed;

    /// <summary>The background of the pressed-in ("on") state of both button rows.</summary>
    private static readonly Color SelectedBack = Color.FromArgb(144, 238, 144);

    /// <summary>Picks the Hebrew or the English text, following the UI language.</summary>
    private static string Tx(string eng, string heb)
    {
        // The comparison is exact and case-sensitive, so any other language code gets the English
        // text.
        if (modTranslation.GetEffectiveLanguageForUI() == "HEB")
        {
            return heb;
        }

        return eng;
    }

    /// <summary>
    /// Builds the dialog from the current <see cref="VoiceIntroSettings"/> values and the
    /// voice clips loaded for <paramref name="deck"/>; preview buttons of absent voices are disabled.
    /// </summary>
    public frmVoiceIntroSettings(int deck)
    {
        _deck = deck;

        Font = new Font("Segoe UI", 9f);
        Text = Tx("Voiceover Intro Settings", "הגדרות קריינות פתיחה");
        FormBorderStyle = FormBorderStyle.FixedDialog;
        MaximizeBox = false;
        MinimizeBox = false;
        ShowInTaskbar = false;
        ShowIcon = false;
        StartPosition = FormStartPosition.CenterParent;
        ClientSize = new Size(390, 296);

        Label primaryLabel = new() { AutoSize = true, Location = new Point(12, 20), Text = Tx("Primary voice", "קול ראשי") };
        Label secondaryLabel = new() { AutoSize = true, Location = new Point(12, 60), Text = Tx("Secondary voice", "קול משני") };
        Label note = new()
        {
            Location = new Point(12, 88),
            Size = new Size(366, 32),
            ForeColor = SystemColors.GrayText,
            Text = Tx(
                "Primary voice intros at track start.\nSecondary voice intros if primary is missing.",
                "קריינות פתיחה בקול הראשי בתחילת הרצועה.\nקריינות בקול המשני אם הקול הראשי חסר.")
        };
        Label delayLabel = new() { AutoSize = true, Location = new Point(12, 134), Text = Tx("Intro Delay", "השהיית פתיחה") };
        Label volumeLabel = new() { AutoSize = true, Location = new Point(12, 170), Text = Tx("Intro Volume", "עוצמת פתיחה") };
        Label previewLabel = new() { AutoSize = true, Location = new Point(12, 212), Text = Tx($"Preview (player {deck})", $"השמעה (נגן {deck})") };

        int primary = VoiceIntroSettings.PrimaryVoice;
        int secondary = VoiceIntroSettings.SecondaryVoice;
        // Without a main form every preview button starts disabled. An array shorter than three
        // leaves the missing voices disabled, through the length check on Enabled below.
        bool[] loaded = Publics.fMain == null ? [false, false, false] : Publics.fMain.VoiceIntroClips(deck);
        for (int voice = 0; voice < 3; voice++)
        {
            // A stored voice outside 0-2 leaves its row with no button lit.
            _primary[voice] = VoiceButton(voice, 14, selected: voice == primary);
            _secondary[voice] = VoiceButton(voice, 54, selected: voice == secondary);
            int v = voice; // each closure over its own voice — never the loop variable
            // Both rows run KeepVoicesApart after every click. When the primary is moved onto the
            // secondary's voice, it is the secondary that moves away.
            _primary[v].Click += (_, _) => { LightButton(_primary, v, allowNone: false); KeepVoicesApart(); };
            _secondary[v].Click += (_, _) => { LightButton(_secondary, v, allowNone: true); KeepVoicesApart(); };
            _preview[voice] = new Button
            {
                FlatStyle = FlatStyle.Flat,
                TextAlign = ContentAlignment.MiddleCenter,
                Location = new Point(146 + (voice * 58), 206),
                Size = new Size(52, 28),
                Text = "V" + voice,
                Enabled = voice < loaded.Length && loaded[voice]
            };
            _preview[voice].FlatAppearance.BorderColor = SystemColors.ControlDark;
            _preview[v].Click += (_, _) => Preview(v);
        }

        // Invariant culture keeps a decimal point even where the system uses a comma, e.g. 1.5
        // shows as "1.5 s". The stored setting becomes a step index through NearestStep.
        _delay = new StepBar(VoiceIntroSettings.DelaySteps, v => v.ToString("0.0", CultureInfo.InvariantCulture) + Tx(" s", " שנ'"))
        {
            Location = new Point(146, 130),
            Size = new Size(232, 22),
            Step = VoiceIntroSettings.NearestStep(VoiceIntroSettings.DelaySteps, VoiceIntroSettings.DelaySeconds)
        };
        // Like VolumePercent, the text drops any fraction of the step value, e.g. 62.5 shows as
        // "62%".
        _volume = new StepBar(VoiceIntroSettings.VolumeSteps, v => ((int)v).ToString(CultureInfo.InvariantCulture) + "%")
        {
            Location = new Point(146, 166),
            Size = new Size(232, 22),
            Step = VoiceIntroSettings.NearestStep(VoiceIntroSettings.VolumeSteps, VoiceIntroSettings.Volume)
        };

        Button okButton = new() { Location = new Point(206, 258), Size = new Size(80, 28), Text = Tx("OK", "אישור") };
        _ok = okButton;
        okButton.Click += btnOK_Click;
        // Cancel closes through its DialogResult alone and saves nothing. OK saves in btnOK_Click
        // and only then sets its result.
        Button cancel = new() { Location = new Point(298, 258), Size = new Size(80, 28), Text = Tx("Cancel", "ביטול"), DialogResult = DialogResult.Cancel };
        Controls.AddRange([primaryLabel, secondaryLabel, note, delayLabel, _delay, volumeLabel, _volume, previewLabel, okButton, cancel]);
        Controls.AddRange(_primary);
        Controls.AddRange(_secondary);
        Controls.AddRange(_preview);
        AcceptButton = okButton;
        CancelButton = cancel;

        if (modTranslation.GetEffectiveLanguageForUI() == "HEB")
        {
            // A Hebrew UI mirrors the layout.
            RightToLeft = RightToLeft.Yes;
            RightToLeftLayout = true;
        }

        // The coordinates above are 96-DPI pixels. Dpi mode rescales them on screens with another
        // DPI.
        AutoScaleDimensions = new SizeF(96f, 96f);
        AutoScaleMode = AutoScaleMode.Dpi;
    }

    /// <summary>One pressed-in-when-selected "V0"-style choice button.</summary>
    private static RadioButton VoiceButton(int voice, int y, bool selected)
    {
        return new RadioButton
        {
            Appearance = Appearance.Button,
            AutoCheck = false,
            FlatStyle = FlatStyle.Flat,
            TextAlign = ContentAlignment.MiddleCenter,
            Location = new Point(146 + (voice * 58), y),
            Size = new Size(52, 28),
            Text = "V" + voice,
            Checked = selected,
            // The "on" state of both rows gets one explicit green; off is the plain face.
            FlatAppearance = { CheckedBackColor = SelectedBack, BorderColor = SystemColors.ControlDark }
        };
    }

    /// <summary>
    /// Presses one voice button of a row in and lifts the rest — the buttons do not check
    /// themselves (see <see cref="VoiceButton"/>).
    /// The primary row has no "none" state: pressing the lit button again changes nothing,
    /// so the settings always name a real voice.
    /// </summary>
    private static void LightButton(RadioButton[] row, int voice, bool allowNone)
    {
        // This is read before the loop, because the loop overwrites Checked. Pressing the lit
        // secondary button clears the whole row, and Selected then returns -1 for it.
        bool release = allowNone && row[voice].Checked;
        for (int i = 0; i < row.Length; i++)
        {
            row[i].Checked = !release && i == voice;
        }
    }

    /// <summary>Keeps one voice off both rows: when the secondary row picks the primary's
    /// voice, the secondary moves to a free voice.</summary>
    private void KeepVoicesApart()
    {
        int primary = Selected(_primary);
        // primary is below 0 only when no primary button is lit, and then there is nothing to keep
        // apart.
        if (primary < 0 || Selected(_secondary) != primary)
        {
            return;
        }

        // The lower of the two voices the primary did not take.
        int free = primary == 1 ? 2 : 1;
        // Primary 0 or 2 moves the secondary to 1; primary 1 moves it to 2.
        for (int voice = 0; voice < _secondary.Length; voice++)
        {
            _secondary[voice].Checked = voice == free;
        }
    }

    /// <summary>The pressed-in voice of one of the button rows (-1 when none is pressed).</summary>
    private static int Selected(RadioButton[] row)
    {
        for (int voice = 0; voice < row.Length; voice++)
        {
            if (row[voice].Checked)
            {
                return voice;
            }
        }

        return -1;
    }

    /// <summary>The chosen intro volume as a percentage.</summary>
    private int VolumePercent => (int)VoiceIntroSettings.VolumeSteps[_volume.Step];

    /// <summary>Auditions one voice at the chosen volume and moves focus to OK.</summary>
    private void Preview(int voice)
    {
        // Without a main form nothing plays and _previewed stays false, so closing sends no stop.
        if (Publics.fMain == null)
        {
            return;
        }

        // This is set before the call, so closing stops this deck's preview whether the dialog
        // ends with OK or Cancel.
        _previewed = true;
        Publics.fMain.PreviewVoiceIntro(_deck, voice, VolumePercent);
        // Focus leaves the preview button, so a following Enter presses OK instead of replaying
        // the clip.
        _ok.Focus();
    }

    protected override void OnFormClosed(FormClosedEventArgs e)
    {
        base.OnFormClosed(e);
        if (_previewed && Publics.fMain != null)
        {
            Publics.fMain.StopVoiceIntroPreview(_deck);
        }
    }

    /// <summary>
    /// Stores the chosen settings and closes the dialog.
    /// </summary>
    private void btnOK_Click(object sender, EventArgs e)
    {
        // With no primary pressed, voice 0 is stored.
        VoiceIntroSettings.Save(
            Math.Max(0, Selected(_primary)),
            Selected(_secondary),
            VoiceIntroSettings.DelaySteps[_delay.Step],
            VolumePercent);

        // A secondary of -1 (no button lit) is saved as it is. The settings are stored before the
        // result is set, and Close then runs OnFormClosed.
        DialogResult = DialogResult.OK;
        Close();
    }
}

/// <summary>
/// A control that steps through a fixed set of values: a bar filled up to the current value,
/// with the value printed in the middle. Left and Right step one position; click and drag
/// pick the step nearest to the pointer.
/// </summary>
internal sealed class StepBar : Control
{
    /// <summary>The fill color of the bar.</summary>
    private static readonly Color FillColor = Color.FromArgb(0, 120, 215);

    /// <summary>The increasing values this bar lands on.</summary>
    private readonly double[] _steps;

    /// <summary>Renders a value for the displayed text, e.g. 1.5 w/ " s".</summary>
    private readonly Func<double, string> _text;

    /// <summary>The current position, an index into <see cref="_steps"/>.</summary>
    private int _step;

    public StepBar(double[] steps, Func<double, string> text)
    {
        // steps must hold at least one increasing value. Min and Max read its first and last
        // entries, and an empty array makes every read of _steps[_step] fail.
        _steps = steps;
        _text = text;
        // UserPaint with double buffering draws the bar without flicker. Selectable lets it take
        // focus by Tab or by click.
        SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
        BackColor = Color.Black;
        ForeColor = Color.White;
        TabStop = true;
        Cursor = Cursors.Hand;
    }

    /// <summary>The current position, an index into the constructor's steps.</summary>
    public int Step
    {
        get => _step;
        set
        {
            // Out-of-range values are clamped, so Step-- at 0 stays 0 and Step++ on the last step
            // stays there.
            int next = Math.Max(0, Math.Min(_steps.Length - 1, value));
            // An unchanged step skips the repaint, so a drag that stays within one step does not
            // redraw.
            if (next == _step)
            {
                return;
            }

            _step = next;
            Invalidate();
        }
    }

    private double Min => _steps[0];

    private double Max => _steps[_steps.Length - 1];

    protected override void OnPaint(PaintEventArgs e)
    {
        Graphics g = e.Graphics;
        Rectangle rect = ClientRectangle;
        g.Clear(Color.Black);

        // The fill, inside a 2px margin, in proportion to the current value.
        Rectangle inner = Rectangle.Inflate(rect, -2, -2);
        double span = Max - Min;
        // A single step, or equal first and last values, gives a span of 0 and so no fill, with no
        // division by zero. A 232x22 bar has an inner width of 228, so with steps 0-100 at 50 the
        // fill is 114 pixels.
        int fillWidth = span <= 0 ? 0 : (int)Math.Round(inner.Width * (_steps[_step] - Min) / span);
        if (fillWidth > 0)
        {
            using var fill = new SolidBrush(FillColor);
            g.FillRectangle(fill, inner.X, inner.Y, fillWidth, inner.Height);
        }

        // The border color follows Focused, which is why the focus handlers repaint.
        ControlPaint.DrawBorder(g, rect, Focused ? SystemColors.Highlight : Color.Gray, ButtonBorderStyle.Solid);

        // The value in the middle, as plain text.
        TextRenderer.DrawText(g, _text.Invoke(_steps[_step]), Font, rect, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
    }

    /// <summary>Sets the step nearest to the value under an x coordinate.</summary>
    private void PickAt(int x)
    {
        Rectangle inner = Rectangle.Inflate(ClientRectangle, -2, -2);
        // A client width of 4 pixels or less leaves no inner area to map.
        if (inner.Width <= 0)
        {
            return;
        }

        // The pointer is clamped into the bar, so dragging past either end picks the first or last
        // step. At x = 116 in a 232-wide bar the fraction is (116 - 2) / 228 = 0.5.
        double fraction = Math.Max(0, Math.Min(1, (double)(x - inner.X) / inner.Width));
        Step = VoiceIntroSettings.NearestStep(_steps, Min + (fraction * (Max - Min)));
    }

    protected override void OnMouseDown(MouseEventArgs e)
    {
        base.OnMouseDown(e);
        // Clicking gives the bar focus, so Left and Right act on it next.
        Focus();
        if (e.Button == MouseButtons.Left)
        {
            PickAt(e.X);
        }
    }

    protected override void OnMouseMove(MouseEventArgs e)
    {
        base.OnMouseMove(e);
        // Only movement with the left button held changes the step.
        if (e.Button == MouseButtons.Left)
        {
            PickAt(e.X);
        }
    }

    protected override bool IsInputKey(Keys keyData)
    {
        // Left and Right must reach OnKeyDown — they are otherwise dialog navigation keys.
        return keyData is Keys.Left or Keys.Right || base.IsInputKey(keyData);
    }

    protected override void OnKeyDown(KeyEventArgs e)
    {
        base.OnKeyDown(e);
        if (e.KeyCode == Keys.Right)
        {
            Step++;
        }
        else if (e.KeyCode == Keys.Left)
        {
            Step--;
        }
    }

    protected override void OnGotFocus(EventArgs e)
    {
        base.OnGotFocus(e);
        Invalidate();
    }

    protected override void OnLostFocus(EventArgs e)
    {
        base.OnLostFocus(e);
        Invalidate();
    }
}

// Stand-in for the Infragistics WinForms controls (Infragistics.Win.UltraWinEditors): check editor, picture box,
// font name editor and colour picker, each working as the WinForms control it resembles. See the README.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Base of the two-state editors: a check box painted from Appearance, or CheckedAppearance while checked.</summary>
    public abstract class UltraToggleEditorBase : UltraControlBase
    {
        Appearance appearance, checkedAppearance;
        CheckState checkState;

        public Appearance Appearance { get => appearance ?? Watch(ref appearance, new Appearance()); set => Watch(ref appearance, value); }
        public Appearance CheckedAppearance { get => checkedAppearance ?? Watch(ref checkedAppearance, new Appearance()); set => Watch(ref checkedAppearance, value); }

        public CheckState CheckState
        {
            get => checkState;
            set
            {
                if (checkState == value) return;
                checkState = value;
                Invalidate();
                OnCheckedChanged(EventArgs.Empty);
            }
        }

        public bool Checked
        {
            get => checkState != CheckState.Unchecked;
            set => CheckState = value ? CheckState.Checked : CheckState.Unchecked;
        }

        public event EventHandler CheckedChanged;
        protected virtual void OnCheckedChanged(EventArgs e) => CheckedChanged?.Invoke(this, e);

        internal Appearance Current() => Appearance.Resolve(Checked ? checkedAppearance : null, appearance);
    }

    /// <summary>A check box (as CheckBox): a click or the space bar toggles Checked and raises CheckedChanged.</summary>
    public class UltraCheckEditor : UltraToggleEditorBase
    {
        EditCheckStyle style;

        public UltraCheckEditor()
        {
            Size = new Size(120, 20);
        }

        public EditCheckStyle Style { get => style; set { style = value; Invalidate(); } }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public ContentAlignment CheckAlign { get; set; } = ContentAlignment.MiddleLeft;
        public Color BackColorInternal { get => BackColor; set => BackColor = value; }
        /// <summary>
        /// In this stub UseAppStyling and UseOsThemes are only stored and never change the
        /// painting, whereas the Infragistics control uses them to apply application styling or
        /// draw with the operating system's theme.
        /// </summary>
        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseOsThemes { get; set; }

        bool AsButton => style == EditCheckStyle.Button || style == EditCheckStyle.CheckButton || style == EditCheckStyle.Custom;

        protected override void OnClick(EventArgs e)
        {
            Checked = !Checked;
            base.OnClick(e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Space) OnClick(EventArgs.Empty);
            base.OnKeyUp(e);
        }

        protected override void OnGotFocus(EventArgs e) { Invalidate(); base.OnGotFocus(e); }
        protected override void OnLostFocus(EventArgs e) { Invalidate(); base.OnLostFocus(e); }

        protected override UIElement CreateMainElement() => new CheckEditorUIElement(this);

        sealed class CheckEditorUIElement : UIElement
        {
            readonly UltraCheckEditor editor;
            public CheckEditorUIElement(UltraCheckEditor editor) : base(editor) { this.editor = editor; }

            protected override void DrawBackColor(ref UIElementDrawParams p) =>
                editor.Current().PaintBack(p.Graphics, Rect, editor.BackColor);

            protected override void DrawBorders(ref UIElementDrawParams p)
            {
                if (!editor.AsButton) return;
                Color c = editor.Current().BorderColor;
                if (c.IsEmpty && editor.ButtonStyle != UIElementButtonStyle.FlatBorderless)
                    ControlPaint.DrawBorder3D(p.Graphics, Rect, editor.Checked ? Border3DStyle.Sunken : Border3DStyle.Raised);
                else if (!c.IsEmpty)
                    ControlPaint.DrawBorder(p.Graphics, Rect, c, ButtonBorderStyle.Solid);
            }

            protected override void DrawForeground(ref UIElementDrawParams p)
            {
                Rectangle r = Rect;
                Appearance a = editor.Current();
                if (!editor.AsButton)
                {
                    // The glyph sits at CheckAlign's side; the text takes the rest.
                    const int box = 13;
                    bool right = editor.CheckAlign == ContentAlignment.MiddleRight || editor.CheckAlign == ContentAlignment.TopRight ||
                                 editor.CheckAlign == ContentAlignment.BottomRight;
                    var glyph = new Rectangle(right ? r.Right - box - 1 : r.Left + 1, r.Top + (r.Height - box) / 2, box, box);
                    var state = (editor.Checked ? ButtonState.Checked : ButtonState.Normal) | (editor.Enabled ? 0 : ButtonState.Inactive);
                    if (editor.style == EditCheckStyle.Radio) ControlPaint.DrawRadioButton(p.Graphics, glyph, state);
                    else ControlPaint.DrawCheckBox(p.Graphics, glyph, state);
                    r = right ? Rectangle.FromLTRB(r.Left, r.Top, glyph.Left - 3, r.Bottom) : Rectangle.FromLTRB(glyph.Right + 3, r.Top, r.Right, r.Bottom);
                    if (a.TextHAlign == HAlign.Default) a.TextHAlign = HAlign.Left;
                }
                a.PaintContent(p.Graphics, Rectangle.Inflate(r, -1, -1), editor.Text, editor.Font, editor.ForeColor, null, Size.Empty, editor.Enabled);
                if (editor.Focused) ControlPaint.DrawFocusRectangle(p.Graphics, Rectangle.Inflate(Rect, -1, -1));
            }
        }
    }

    /// <summary>A picture box (as PictureBox) with the border and shadow styles of the original.</summary>
    public class UltraPictureBox : PictureBox
    {
        ScaleImage scaleImage;
        UIElementBorderStyle borderStyle;

        public UltraPictureBox()
        {
            SizeMode = PictureBoxSizeMode.Zoom;
        }

        public Color BackColorInternal { get => BackColor; set => BackColor = value; }
        public Color BorderShadowColor { get; set; } = SystemColors.ControlDark;
        public byte BorderShadowDepth { get; set; } = 2;
        public bool DrawBorderShadow { get; set; }
        public new UIElementBorderStyle BorderStyle { get => borderStyle; set { borderStyle = value; Invalidate(); } }

        /// <summary>Never shows the image at its own size, centred; otherwise it is scaled into the box.</summary>
        public ScaleImage ScaleImage
        {
            get => scaleImage;
            set
            {
                scaleImage = value;
                SizeMode = value == ScaleImage.Never ? PictureBoxSizeMode.CenterImage : PictureBoxSizeMode.Zoom;
            }
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
            var r = ClientRectangle;
            var g = pe.Graphics;
            if (DrawBorderShadow && BorderShadowDepth > 0)
            {
                int d = BorderShadowDepth;
                using (var b = new SolidBrush(BorderShadowColor))
                {
                    g.FillRectangle(b, r.Right - d, r.Top + d, d, r.Height - d);
                    g.FillRectangle(b, r.Left + d, r.Bottom - d, r.Width - d, d);
                }
                r = new Rectangle(r.X, r.Y, r.Width - d, r.Height - d);
            }
            if (borderStyle == UIElementBorderStyle.RaisedSoft) ControlPaint.DrawBorder3D(g, r, Border3DStyle.RaisedInner);
            else if (borderStyle == UIElementBorderStyle.Etched) ControlPaint.DrawBorder3D(g, r, Border3DStyle.Etched);
            else if (borderStyle == UIElementBorderStyle.Rounded1) ControlPaint.DrawBorder(g, r, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }
    }

    /// <summary>Base of the text editors: ValueChanged follows the edited text.</summary>
    public abstract class TextEditorControlBase : ComboBox, System.ComponentModel.ISupportInitialize
    {
        public event EventHandler ValueChanged;

        public void BeginInit() => BeginUpdate();
        public void EndInit() => EndUpdate();

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            ValueChanged?.Invoke(this, e);
        }
    }

    /// <summary>
    /// A combo box (as ComboBox) listing the installed font families; with LimitToList a typed name that is not
    /// in the list is undone when the editor is left.
    /// </summary>
    public class UltraFontNameEditor : TextEditorControlBase
    {
        string lastValid = "";

        public UltraFontNameEditor()
        {
            foreach (FontFamily f in FontFamily.Families) Items.Add(f.Name);
        }

        public bool LimitToList { get; set; }
        /// <summary>
        /// ShowFontTypeIndicator and DropDownButtonAlignment are only stored here: the list never
        /// shows a font-type mark and the drop-down button stays where ComboBox puts it, unlike the
        /// Infragistics editor, which draws the indicator and places the button on the chosen side.
        /// </summary>
        public bool ShowFontTypeIndicator { get; set; }
        public ButtonAlignment DropDownButtonAlignment { get; set; }

        public new AutoCompleteMode AutoCompleteMode
        {
            get => (AutoCompleteMode)(base.AutoCompleteMode + 1);
            set
            {
                base.AutoCompleteSource = AutoCompleteSource.ListItems;
                base.AutoCompleteMode = value == AutoCompleteMode.Default ? System.Windows.Forms.AutoCompleteMode.None
                    : (System.Windows.Forms.AutoCompleteMode)(value - 1);
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            if (!LimitToList || Items.Contains(Text) || !Focused) lastValid = Text;
            base.OnTextChanged(e);
        }

        protected override void OnValidating(System.ComponentModel.CancelEventArgs e)
        {
            if (LimitToList && !Items.Contains(Text)) Text = lastValid;
            base.OnValidating(e);
        }
    }

    /// <summary>A colour box with a drop-down button: a click opens the colour dialog, a choice sets Color and raises ColorChanged.</summary>
    public class UltraColorPicker : UltraControlBase
    {
        Color color = Color.Black;

        public UltraColorPicker()
        {
            Size = new Size(100, 21);
        }

        public Color Color
        {
            get => color;
            set
            {
                if (color == value) return;
                color = value;
                Invalidate();
                ColorChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public event EventHandler ColorChanged;

        /// <summary>
        /// A click here opens the standard Windows colour dialog, whereas the Infragistics picker
        /// opens its own drop-down of colour palettes.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            using (var dlg = new ColorDialog { Color = color, FullOpen = true })
                if (dlg.ShowDialog(FindForm()) == DialogResult.OK) Color = dlg.Color;
        }

        protected override UIElement CreateMainElement() => new ColorPickerUIElement(this);

        sealed class ColorPickerUIElement : UIElement
        {
            readonly UltraColorPicker picker;
            public ColorPickerUIElement(UltraColorPicker picker) : base(picker) { this.picker = picker; }

            protected override void DrawBackColor(ref UIElementDrawParams p) => p.Graphics.FillRectangle(SystemBrushes.Window, Rect);

            protected override void DrawBorders(ref UIElementDrawParams p) =>
                ControlPaint.DrawBorder(p.Graphics, Rect, SystemColors.ControlDark, ButtonBorderStyle.Solid);

            protected override void DrawForeground(ref UIElementDrawParams p)
            {
                int b = Math.Min(17, Rect.Width / 3);
                var swatch = new Rectangle(Rect.X + 3, Rect.Y + 3, Math.Max(4, Rect.Height - 6) * 2, Math.Max(4, Rect.Height - 6));
                using (var brush = new SolidBrush(picker.Color)) p.Graphics.FillRectangle(brush, swatch);
                p.Graphics.DrawRectangle(SystemPens.ControlText, swatch);
                var text = Rectangle.FromLTRB(swatch.Right + 4, Rect.Top, Rect.Right - b, Rect.Bottom);
                Color c = picker.Color;
                string name = string.IsNullOrEmpty(picker.Text) ? (c.IsNamedColor ? c.Name : ColorTranslator.ToHtml(c)) : picker.Text;
                TextRenderer.DrawText(p.Graphics, name, picker.Font, text, picker.ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                ControlPaint.DrawComboButton(p.Graphics, new Rectangle(Rect.Right - b - 1, Rect.Y + 1, b, Rect.Height - 2), ButtonState.Normal);
            }
        }
    }
}

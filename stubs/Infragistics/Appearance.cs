// Stand-in for the Infragistics WinForms controls (Infragistics.Win): the Appearance object, its enums, and
// how an appearance is painted. Only what the suite's parts call is here; see the README.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum GradientStyle { Default, None, Vertical, Horizontal }
    public enum GradientAlignment { Default, Element, Client, Container, Form }
    public enum AlphaBlendMode { Default, Disabled, Optimized, Standard }
    public enum ButtonAlignment { Default, Left, Right }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum EditCheckStyle { Default, Check, Radio, Button, CheckButton, Custom }
    public enum ScaleImage { Default, Never, OnlyWhenNeeded, Always }
    public enum ToolTipImage { Default, None, Info, Warning, Error }
    public enum ToolTipDisplayStyle { Default, Standard, BalloonTip, Office2007 }
    /// <summary>RaisedSoft and Rounded1 keep the numbers (8, 9) that part 001's VB code casts to them.</summary>
    public enum UIElementBorderStyle { Default, Etched, RaisedSoft = 8, Rounded1 = 9 }
    /// <summary>WindowsVistaButton keeps the number (16) that parts 001's and 019's code casts to it.</summary>
    public enum UIElementButtonStyle
    {
        Default, Button, Button3D, ButtonSoft, Flat, FlatBorderless, Borderless, PopupBorderless, Hand,
        HotTrackButtonFill, Office2003ToolbarButton, Office2007RibbonButton, Office2007ScrollbarButton,
        Office2010Button, Office2010RibbonFourStateButton, Office2010RibbonGlassCheckButton, WindowsVistaButton,
        Office2013Button, OfficeXPToolbarButton, ScenicRibbonButton, VisualStudio2005Button, VisualStudio7,
        WindowsSlimButton
    }

    /// <summary>Font settings of an appearance; a set Name replaces the control's font family.</summary>
    public class FontData
    {
        public string Name { get; set; }
    }

    public abstract class AppearanceBase
    {
        public abstract Color BackColor { get; set; }
        public abstract Color BackColor2 { get; set; }
        public abstract GradientStyle BackGradientStyle { get; set; }
        public abstract Color BorderColor { get; set; }
    }

    /// <summary>
    /// The colours, gradient, image and alignments a control paints an element with. Unset values (empty
    /// colours, Default enums, no image) fall through to the next appearance in the control's order
    /// (for example pressed, then hot-track, then the plain appearance), and then to the control's own.
    /// </summary>
    public class Appearance : AppearanceBase
    {
        Color backColor, backColor2, borderColor, foreColor;
        GradientStyle gradientStyle;
        object image;
        Image imageBackground;
        HAlign imageHAlign, textHAlign;
        VAlign imageVAlign, textVAlign;
        readonly FontData fontData = new FontData();

        /// <summary>Raised when a value changes, so the controls that use this appearance repaint.</summary>
        internal event EventHandler Changed;

        void Set<T>(ref T field, T value)
        {
            field = value;
            Changed?.Invoke(this, EventArgs.Empty);
        }

        public override Color BackColor { get => backColor; set => Set(ref backColor, value); }
        public override Color BackColor2 { get => backColor2; set => Set(ref backColor2, value); }
        public override GradientStyle BackGradientStyle { get => gradientStyle; set => Set(ref gradientStyle, value); }
        public override Color BorderColor { get => borderColor; set => Set(ref borderColor, value); }
        public GradientAlignment BackGradientAlignment { get; set; }
        public Color ForeColor { get => foreColor; set => Set(ref foreColor, value); }
        /// <summary>An Image, or the key (string) or index (int) of an image in the control's ImageList.</summary>
        public object Image { get => image; set => Set(ref image, value); }
        /// <summary>Painted stretched over the element, above the back colour.</summary>
        public Image ImageBackground { get => imageBackground; set => Set(ref imageBackground, value); }
        public HAlign ImageHAlign { get => imageHAlign; set => Set(ref imageHAlign, value); }
        public VAlign ImageVAlign { get => imageVAlign; set => Set(ref imageVAlign, value); }
        public HAlign TextHAlign { get => textHAlign; set => Set(ref textHAlign, value); }
        public VAlign TextVAlign { get => textVAlign; set => Set(ref textVAlign, value); }
        public string TextHAlignAsString { get => textHAlign.ToString(); set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); }
        public string TextVAlignAsString { get => textVAlign.ToString(); set => TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); }
        public FontData FontData => fontData;

        public object Clone()
        {
            var a = (Appearance)MemberwiseClone();
            a.Changed = null;
            return a;
        }

        /// <summary>Each value from the first layer that sets it (layers in priority order, nulls skipped).</summary>
        internal static Appearance Resolve(params Appearance[] layers)
        {
            var r = new Appearance();
            foreach (var a in layers)
            {
                if (a == null) continue;
                if (r.backColor.IsEmpty) r.backColor = a.backColor;
                if (r.backColor2.IsEmpty) r.backColor2 = a.backColor2;
                if (r.borderColor.IsEmpty) r.borderColor = a.borderColor;
                if (r.foreColor.IsEmpty) r.foreColor = a.foreColor;
                if (r.gradientStyle == GradientStyle.Default) r.gradientStyle = a.gradientStyle;
                if (r.image == null) r.image = a.image;
                if (r.imageBackground == null) r.imageBackground = a.imageBackground;
                if (r.imageHAlign == HAlign.Default) r.imageHAlign = a.imageHAlign;
                if (r.imageVAlign == VAlign.Default) r.imageVAlign = a.imageVAlign;
                if (r.textHAlign == HAlign.Default) r.textHAlign = a.textHAlign;
                if (r.textVAlign == VAlign.Default) r.textVAlign = a.textVAlign;
                if (r.fontData.Name == null) r.fontData.Name = a.fontData.Name;
            }
            return r;
        }

        /// <summary>The image to draw: an Image as it is, or looked up in the list by key or index.</summary>
        internal Image GetImage(ImageList list)
        {
            if (image is Image img) return img;
            if (list == null) return null;
            if (image is string key && list.Images.ContainsKey(key)) return list.Images[key];
            if (image is int i && i >= 0 && i < list.Images.Count) return list.Images[i];
            return null;
        }

        /// <summary>Fills r with the back colour (or its gradient to BackColor2) and the background image.</summary>
        internal void PaintBack(Graphics g, Rectangle r, Color fallback)
        {
            if (r.Width <= 0 || r.Height <= 0) return;
            Color c1 = backColor.IsEmpty ? fallback : backColor;
            bool gradient = !backColor2.IsEmpty && (gradientStyle == GradientStyle.Vertical || gradientStyle == GradientStyle.Horizontal);
            if (gradient)
            {
                var mode = gradientStyle == GradientStyle.Vertical ? LinearGradientMode.Vertical : LinearGradientMode.Horizontal;
                using (var b = new LinearGradientBrush(r, c1, backColor2, mode)) g.FillRectangle(b, r);
            }
            else if (c1.A > 0)
            {
                using (var b = new SolidBrush(c1)) g.FillRectangle(b, r);
            }
            if (imageBackground != null) g.DrawImage(imageBackground, r);
        }

        /// <summary>Draws the image (at imageSize, or its own size when empty) and the text inside r, each placed by its alignment.</summary>
        internal void PaintContent(Graphics g, Rectangle r, string text, Font font, Color foreFallback, ImageList list, Size imageSize, bool enabled)
        {
            Image img = GetImage(list);
            if (img != null)
            {
                Size s = imageSize.IsEmpty ? img.Size : imageSize;
                s = new Size(Math.Min(s.Width, r.Width), Math.Min(s.Height, r.Height));
                int x = Align(r.Left, r.Width, s.Width, imageHAlign == HAlign.Default ? HAlign.Center : imageHAlign);
                int y = AlignV(r.Top, r.Height, s.Height, imageVAlign == VAlign.Default ? VAlign.Middle : imageVAlign);
                var dest = new Rectangle(x, y, s.Width, s.Height);
                if (enabled) g.DrawImage(img, dest);
                else ControlPaint.DrawImageDisabled(g, img, dest.X, dest.Y, Color.Transparent);
                // Text keeps clear of an image on the side it is aligned to.
                if (!string.IsNullOrEmpty(text) && imageHAlign == HAlign.Left) r = Rectangle.FromLTRB(dest.Right + 2, r.Top, r.Right, r.Bottom);
                else if (!string.IsNullOrEmpty(text) && imageHAlign == HAlign.Right) r = Rectangle.FromLTRB(r.Left, r.Top, dest.Left - 2, r.Bottom);
            }
            if (string.IsNullOrEmpty(text)) return;
            Font f = font;
            bool own = fontData.Name != null && fontData.Name != font.Name;
            if (own) f = new Font(fontData.Name, font.Size, font.Style);
            var flags = TextFormatFlags.WordBreak | TextFormatFlags.EndEllipsis;
            switch (textHAlign)
            {
                case HAlign.Left: flags |= TextFormatFlags.Left; break;
                case HAlign.Right: flags |= TextFormatFlags.Right; break;
                default: flags |= TextFormatFlags.HorizontalCenter; break;
            }
            switch (textVAlign)
            {
                case VAlign.Top: flags |= TextFormatFlags.Top; break;
                case VAlign.Bottom: flags |= TextFormatFlags.Bottom; break;
                default: flags |= TextFormatFlags.VerticalCenter; break;
            }
            Color fore = enabled ? (foreColor.IsEmpty ? foreFallback : foreColor) : SystemColors.GrayText;
            TextRenderer.DrawText(g, text, f, r, fore, flags);
            if (own) f.Dispose();
        }

        internal static int Align(int start, int room, int size, HAlign a) =>
            a == HAlign.Left ? start : a == HAlign.Right ? start + room - size : start + (room - size) / 2;

        internal static int AlignV(int start, int room, int size, VAlign a) =>
            a == VAlign.Top ? start : a == VAlign.Bottom ? start + room - size : start + (room - size) / 2;
    }

    /// <summary>An item of a value list; part 013 names it in a using alias only.</summary>
    public class ValueListItem
    {
    }
}

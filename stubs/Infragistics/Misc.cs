// Stand-in for the Infragistics WinForms controls (Infragistics.Win.Misc): the button, group boxes and the
// splitter, each working as the WinForms control it resembles. Only what the suite's parts call; see the README.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public enum GroupBoxViewStyle { Default, Office2003, Office2007, Office2013, Report, VisualStudio2005 }
    public enum GroupBoxHeaderClickAction { Default, None, ToggleExpansion }
    public enum GroupBoxExpansionIndicator { Default, None, Near, Far, CheckOnExpand }

    /// <summary>A push button painted from its Appearance, HotTrackAppearance (mouse over) and PressedAppearance.</summary>
    public class UltraButton : UltraControlBase, IButtonControl
    {
        Appearance appearance, hotTrackAppearance, pressedAppearance;
        UIElementButtonStyle buttonStyle;
        bool acceptsFocus = true, hot, pressed;

        public UltraButton()
        {
            Size = new Size(75, 23);
        }

        public Appearance Appearance { get => appearance ?? Watch(ref appearance, new Appearance()); set => Watch(ref appearance, value); }
        public Appearance HotTrackAppearance { get => hotTrackAppearance ?? Watch(ref hotTrackAppearance, new Appearance()); set => Watch(ref hotTrackAppearance, value); }
        public Appearance PressedAppearance { get => pressedAppearance ?? Watch(ref pressedAppearance, new Appearance()); set => Watch(ref pressedAppearance, value); }
        public UIElementButtonStyle ButtonStyle { get => buttonStyle; set { buttonStyle = value; Invalidate(); } }
        public ImageList ImageList { get; set; }
        public Size ImageSize { get; set; } = new Size(16, 16);
        public bool ShowFocusRect { get; set; } = true;
        public bool ShowOutline { get; set; } = true;
        public bool UseMnemonic { get; set; } = true;
        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseHotTracking { get; set; }
        /// <summary>
        /// UseOsThemes and AlphaBlendMode are only stored in this stub and never read when
        /// painting. In Infragistics, UseOsThemes decides whether the button is drawn with the
        /// operating system's themes.
        /// </summary>
        public DefaultableBoolean UseOsThemes { get; set; }
        public AlphaBlendMode AlphaBlendMode { get; set; }
        public DialogResult DialogResult { get; set; }

        /// <summary>False keeps the button from taking the focus when clicked or tabbed to.</summary>
        public bool AcceptsFocus
        {
            get => acceptsFocus;
            set { acceptsFocus = value; SetStyle(ControlStyles.Selectable, value); }
        }

        /// <summary>
        /// NotifyDefault has an empty body in this stub, so being a form's AcceptButton never
        /// changes how the button paints, whereas Infragistics, like the WinForms Button, gives the
        /// default button its own look.
        /// </summary>
        public void NotifyDefault(bool value) { }
        public void PerformClick() { if (Enabled) OnClick(EventArgs.Empty); }

        protected override UIElement CreateMainElement() => new ButtonUIElement(this);

        protected override void OnClick(EventArgs e)
        {
            // As a Button does: a dialog result closes the form with it.
            Form form = FindForm();
            if (DialogResult != DialogResult.None && form != null) form.DialogResult = DialogResult;
            base.OnClick(e);
        }

        protected override void OnMouseEnter(EventArgs e) { hot = true; Invalidate(); base.OnMouseEnter(e); }
        protected override void OnMouseLeave(EventArgs e) { hot = false; Invalidate(); base.OnMouseLeave(e); }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left) { pressed = true; Invalidate(); }
            base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            pressed = false;
            Invalidate();
            base.OnMouseUp(e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Space || e.KeyCode == Keys.Enter) PerformClick();
            base.OnKeyUp(e);
        }

        protected override bool ProcessMnemonic(char charCode)
        {
            if (UseMnemonic && CanSelect && IsMnemonic(charCode, Text)) { PerformClick(); return true; }
            return base.ProcessMnemonic(charCode);
        }

        protected override void OnGotFocus(EventArgs e) { Invalidate(); base.OnGotFocus(e); }
        protected override void OnLostFocus(EventArgs e) { Invalidate(); base.OnLostFocus(e); }

        /// <summary>Pressed over hot-track over plain: the appearance the button paints with now.</summary>
        Appearance Current()
        {
            bool tracking = UseHotTracking != DefaultableBoolean.False;
            return Appearance.Resolve(pressed && hot ? pressedAppearance : null, hot && tracking ? hotTrackAppearance : null, appearance);
        }

        /// <summary>Styles drawn without a border, and those that show one only under the mouse.</summary>
        bool BorderShown()
        {
            switch (buttonStyle)
            {
                case UIElementButtonStyle.Borderless:
                case UIElementButtonStyle.FlatBorderless:
                    return false;
                case UIElementButtonStyle.PopupBorderless:
                case UIElementButtonStyle.Hand:
                case UIElementButtonStyle.HotTrackButtonFill:
                case UIElementButtonStyle.Office2003ToolbarButton:
                case UIElementButtonStyle.OfficeXPToolbarButton:
                case UIElementButtonStyle.Office2007RibbonButton:
                case UIElementButtonStyle.ScenicRibbonButton:
                case UIElementButtonStyle.VisualStudio2005Button:
                    return hot || pressed;
                default:
                    return true;
            }
        }

        sealed class ButtonUIElement : UIElement
        {
            readonly UltraButton button;
            public ButtonUIElement(UltraButton button) : base(button) { this.button = button; }

            protected override void DrawBackColor(ref UIElementDrawParams p) =>
                button.Current().PaintBack(p.Graphics, Rect, button.BackColor);

            protected override void DrawBorders(ref UIElementDrawParams p)
            {
                if (!button.BorderShown()) return;
                bool pressed = button.pressed && button.hot;
                var style = button.buttonStyle;
                bool threeD = button.UseFlatMode != DefaultableBoolean.True &&
                              (style == UIElementButtonStyle.Default || style == UIElementButtonStyle.Button3D || style == UIElementButtonStyle.ButtonSoft);
                Color border = button.Current().BorderColor;
                if (threeD && border.IsEmpty)
                    ControlPaint.DrawBorder3D(p.Graphics, Rect, pressed ? Border3DStyle.Sunken : Border3DStyle.Raised);
                else
                    ControlPaint.DrawBorder(p.Graphics, Rect, border.IsEmpty ? SystemColors.ControlDark : border, ButtonBorderStyle.Solid);
            }

            protected override void DrawForeground(ref UIElementDrawParams p)
            {
                var r = Rectangle.Inflate(Rect, -3, -3);
                if (button.pressed && button.hot) r.Offset(1, 1);
                button.Current().PaintContent(p.Graphics, r, button.UseMnemonic ? button.Text : button.Text.Replace("&", "&&"),
                    button.Font, button.ForeColor, button.ImageList, button.ImageSize, button.Enabled);
                if (button.Focused && button.ShowFocusRect) ControlPaint.DrawFocusRectangle(p.Graphics, Rectangle.Inflate(Rect, -2, -2));
            }
        }
    }

    /// <summary>The header of a group box: its text and, on an expandable one, the expansion indicator.</summary>
    public class GroupBoxHeaderUIElement : UIElement
    {
        readonly UltraGroupBox box;
        internal GroupBoxHeaderUIElement(UIElement parent, UltraGroupBox box) : base(parent) { this.box = box; }

        protected override void PositionChildElements()
        {
            Rectangle r = Rectangle.Inflate(Rect, -4, 0);
            if (box is UltraExpandableGroupBox ex && ex.ExpansionIndicator != GroupBoxExpansionIndicator.None)
            {
                int s = Math.Min(13, Rect.Height - 2);
                bool far = ex.ExpansionIndicator == GroupBoxExpansionIndicator.Far;
                var ind = new GroupBoxExpansionIndicatorUIElement(this, ex)
                {
                    Rect = new Rectangle(far ? r.Right - s : r.Left, r.Top + (r.Height - s) / 2, s, s)
                };
                ChildElements.Add(ind);
                r = far ? Rectangle.FromLTRB(r.Left, r.Top, ind.Rect.Left - 4, r.Bottom) : Rectangle.FromLTRB(ind.Rect.Right + 4, r.Top, r.Right, r.Bottom);
            }
            var header = Appearance.Resolve(box.HeaderAppearance);
            ChildElements.Add(new TextUIElementBase(this, box.Text) { Rect = r, ForeColor = header.ForeColor });
        }

        protected override void DrawBackColor(ref UIElementDrawParams p) =>
            Appearance.Resolve(box.HeaderAppearance, box.Appearance).PaintBack(p.Graphics, Rect, Color.Transparent);
    }

    /// <summary>The plus/minus (or, with CheckOnExpand, check box) that shows and toggles the expanded state.</summary>
    public class GroupBoxExpansionIndicatorUIElement : UIElement
    {
        readonly UltraExpandableGroupBox box;
        internal GroupBoxExpansionIndicatorUIElement(UIElement parent, UltraExpandableGroupBox box) : base(parent) { this.box = box; }

        protected override void DrawForeground(ref UIElementDrawParams p)
        {
            if (box.ExpansionIndicator == GroupBoxExpansionIndicator.CheckOnExpand)
            {
                ControlPaint.DrawCheckBox(p.Graphics, Rect, box.Expanded ? ButtonState.Checked : ButtonState.Normal);
                return;
            }
            var g = p.Graphics;
            g.FillRectangle(SystemBrushes.Window, Rect);
            g.DrawRectangle(SystemPens.ControlDark, Rect.X, Rect.Y, Rect.Width - 1, Rect.Height - 1);
            int cx = Rect.X + Rect.Width / 2, cy = Rect.Y + Rect.Height / 2;
            g.DrawLine(SystemPens.ControlText, Rect.X + 3, cy, Rect.Right - 4, cy);
            if (!box.Expanded) g.DrawLine(SystemPens.ControlText, cx, Rect.Y + 3, cx, Rect.Bottom - 4);
        }
    }

    /// <summary>A group box (as GroupBox): a header with its text over a content area that holds the child controls.</summary>
    public class UltraGroupBox : UltraControlBase
    {
        Appearance appearance, headerAppearance, contentAreaAppearance;

        public UltraGroupBox()
        {
            SetStyle(ControlStyles.Selectable, false);
            Size = new Size(200, 100);
        }

        public Appearance Appearance { get => appearance ?? Watch(ref appearance, new Appearance()); set => Watch(ref appearance, value); }
        public Appearance HeaderAppearance { get => headerAppearance ?? Watch(ref headerAppearance, new Appearance()); set => Watch(ref headerAppearance, value); }
        public Appearance ContentAreaAppearance { get => contentAreaAppearance ?? Watch(ref contentAreaAppearance, new Appearance()); set => Watch(ref contentAreaAppearance, value); }
        /// <summary>
        /// ViewStyle is only stored in this stub, so the box paints the same plain border and
        /// header for every value, whereas Infragistics draws each view style with its own look.
        /// </summary>
        public GroupBoxViewStyle ViewStyle { get; set; }
        public bool UseAppStyling { get; set; } = true;

        internal int HeaderHeight => Font.Height + 6;

        public override Rectangle DisplayRectangle =>
            Rectangle.FromLTRB(2, HeaderHeight, Math.Max(2, Width - 2), Math.Max(HeaderHeight, Height - 2));

        protected override UIElement CreateMainElement() => new GroupBoxUIElement(this);

        sealed class GroupBoxUIElement : UIElement
        {
            readonly UltraGroupBox box;
            public GroupBoxUIElement(UltraGroupBox box) : base(box) { this.box = box; }

            protected override void PositionChildElements() =>
                ChildElements.Add(new GroupBoxHeaderUIElement(this, box) { Rect = new Rectangle(Rect.X, Rect.Y, Rect.Width, box.HeaderHeight) });

            protected override void DrawBackColor(ref UIElementDrawParams p)
            {
                var content = Rectangle.FromLTRB(Rect.Left, Rect.Top + box.HeaderHeight, Rect.Right, Rect.Bottom);
                Appearance.Resolve(box.contentAreaAppearance, box.appearance).PaintBack(p.Graphics, Rect, box.BackColor);
                if (box.contentAreaAppearance != null) box.contentAreaAppearance.PaintBack(p.Graphics, content, Color.Transparent);
            }

            protected override void DrawBorders(ref UIElementDrawParams p)
            {
                Color c = Appearance.Resolve(box.appearance).BorderColor;
                ControlPaint.DrawBorder(p.Graphics, Rect, c.IsEmpty ? SystemColors.ControlDark : c, ButtonBorderStyle.Solid);
            }
        }
    }

    /// <summary>
    /// A group box that collapses to its header and expands again to ExpandedSize, by a click on the header or
    /// its indicator; its controls live on its UltraExpandableGroupBoxPanel.
    /// </summary>
    public class UltraExpandableGroupBox : UltraGroupBox
    {
        bool expanded = true;
        Size expandedSize;
        GroupBoxExpansionIndicator expansionIndicator;

        public UltraExpandableGroupBox()
        {
            SetStyle(ControlStyles.Selectable, true);
        }

        public GroupBoxExpansionIndicator ExpansionIndicator
        {
            get => expansionIndicator;
            set { expansionIndicator = value; UIElement.DirtyChildElements(); }
        }
        public GroupBoxHeaderClickAction HeaderClickAction { get; set; }
        public bool ShowFocus { get; set; } = true;
        public Size ExpandedSize
        {
            get => expandedSize.IsEmpty ? Size : expandedSize;
            set { expandedSize = value; if (expanded) Size = value; }
        }

        public bool Expanded
        {
            get => expanded;
            set
            {
                if (expanded == value) return;
                if (!value) expandedSize = Size;
                expanded = value;
                foreach (Control c in Controls) c.Visible = value;
                Size = value ? ExpandedSize : new Size(Width, HeaderHeight + 2);
                UIElement.DirtyChildElements();
            }
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            if (expanded) expandedSize = Size;
            base.OnSizeChanged(e);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Y >= HeaderHeight) return;
            bool onIndicator = false;
            foreach (var header in UIElement.ChildElements)
                foreach (var child in header.ChildElements)
                    onIndicator |= child is GroupBoxExpansionIndicatorUIElement && child.Rect.Contains(e.Location);
            if (onIndicator || HeaderClickAction == GroupBoxHeaderClickAction.ToggleExpansion) Expanded = !Expanded;
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Space) Expanded = !Expanded;
            base.OnKeyDown(e);
        }
    }

    /// <summary>The panel inside an UltraExpandableGroupBox that holds its controls.</summary>
    public class UltraExpandableGroupBoxPanel : Panel
    {
    }

    public class SplitterDragStartEventArgs : System.ComponentModel.CancelEventArgs { }
    public class SplitterDragCompletedEventArgs : EventArgs { }
    public class SplitterDragCancelledEventArgs : EventArgs { }

    public class SplitterDraggingEventArgs : EventArgs
    {
        internal SplitterDraggingEventArgs(int min, int max, int extent)
        {
            MinTargetExtent = min;
            MaxTargetExtent = max;
            NewTargetExtent = extent;
        }
        public int MinTargetExtent { get; }
        public int MaxTargetExtent { get; }
        /// <summary>The size the target control gets; a handler may change it.</summary>
        public int NewTargetExtent { get; set; }
    }

    /// <summary>The button in the middle of the splitter that collapses and restores the target control.</summary>
    public class SplitterButtonUIElement : UIElement
    {
        internal SplitterButtonUIElement(UIElement parent) : base(parent) { }
        internal override int BorderWidth => 1;

        protected override void DrawBorders(ref UIElementDrawParams p) =>
            ControlPaint.DrawBorder(p.Graphics, Rect, SystemColors.ControlDark, ButtonBorderStyle.Solid);

        protected override void DrawForeground(ref UIElementDrawParams p)
        {
            var s = (UltraSplitter)Control;
            Rectangle r = RectInsideBorders;
            int cx = r.X + r.Width / 2, cy = r.Y + r.Height / 2, h = Math.Max(2, Math.Min(r.Width, r.Height) / 3);
            // The arrow points the way the target control moves when the button is clicked.
            bool towardEdge = !s.Collapsed;
            bool right = s.Dock == DockStyle.Right ? !towardEdge : towardEdge;
            Point[] tri = right
                ? new[] { new Point(cx + h / 2, cy), new Point(cx - h / 2, cy - h), new Point(cx - h / 2, cy + h) }
                : new[] { new Point(cx - h / 2, cy), new Point(cx + h / 2, cy - h), new Point(cx + h / 2, cy + h) };
            p.Graphics.FillPolygon(SystemBrushes.ControlText, tri);
        }
    }

    /// <summary>
    /// A splitter (as Splitter) that resizes the control docked before it on the same edge by dragging, and
    /// collapses or restores that control with its button; a drag indicator follows the mouse.
    /// </summary>
    public class UltraSplitter : UltraControlBase
    {
        bool collapsed, dragging;
        int dragStartX, dragStartY, startExtent, newExtent;
        Control target;
        Form indicator;

        public UltraSplitter()
        {
            SetStyle(ControlStyles.Selectable, false);
            Dock = DockStyle.Left;
            Size = new Size(6, 6);
        }

        /// <summary>
        /// ButtonStyle and UseHotTracking are only stored on the splitter in this stub. Its button
        /// always paints as a plain bordered box with an arrow, whereas Infragistics styles the
        /// splitter button from ButtonStyle.
        /// </summary>
        public UIElementButtonStyle ButtonStyle { get; set; }
        public DefaultableBoolean UseHotTracking { get; set; }
        public int RestoreExtent { get; set; }
        public Color DragIndicatorColor { get; set; }
        public double DragIndicatorOpacity { get; set; } = 0.5;

        public event EventHandler CollapsedChanged;
        public event EventHandler<SplitterDragStartEventArgs> SplitterDragStart;
        public event EventHandler<SplitterDraggingEventArgs> SplitterDragging;
        public event EventHandler<SplitterDragCompletedEventArgs> SplitterDragCompleted;
        public event EventHandler<SplitterDragCancelledEventArgs> SplitterDragCancelled;

        bool Horizontal => Dock == DockStyle.Top || Dock == DockStyle.Bottom;

        /// <summary>Hides the target control (true) or shows it again at RestoreExtent or its last size.</summary>
        public bool Collapsed
        {
            get => collapsed;
            set
            {
                if (collapsed == value) return;
                Control t = Target();
                if (t != null)
                {
                    if (value) RestoreExtent = Horizontal ? t.Height : t.Width;
                    else if (RestoreExtent > 0) SetExtent(t, RestoreExtent);
                    t.Visible = !value;
                }
                collapsed = value;
                UIElement.DirtyChildElements();
                CollapsedChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>The control docked to the same edge just before the splitter (found once, kept while hidden).</summary>
        Control Target()
        {
            if (target != null && target.Parent == Parent) return target;
            target = null;
            if (Parent == null) return null;
            int i = Parent.Controls.GetChildIndex(this);
            for (int j = i + 1; j < Parent.Controls.Count && target == null; j++)
                if (Parent.Controls[j].Dock == Dock) target = Parent.Controls[j];
            return target;
        }

        void SetExtent(Control t, int extent)
        {
            if (Horizontal) t.Height = extent; else t.Width = extent;
        }

        protected override UIElement CreateMainElement() => new SplitterUIElement(this);

        Rectangle ButtonRect()
        {
            foreach (var e in UIElement.ChildElements) return e.Rect;
            return Rectangle.Empty;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Control t = Target();
            if (e.Button != MouseButtons.Left || t == null || ButtonRect().Contains(e.Location) || collapsed) return;
            var start = new SplitterDragStartEventArgs();
            SplitterDragStart?.Invoke(this, start);
            if (start.Cancel) return;
            dragging = true;
            Capture = true;
            dragStartX = MousePosition.X;
            dragStartY = MousePosition.Y;
            startExtent = newExtent = Horizontal ? t.Height : t.Width;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            Cursor = ButtonRect().Contains(e.Location) ? Cursors.Hand : Horizontal ? Cursors.HSplit : Cursors.VSplit;
            if (!dragging) return;
            Control t = Target();
            int delta = Horizontal ? MousePosition.Y - dragStartY : MousePosition.X - dragStartX;
            // Moving away from the target's edge makes it larger.
            if (Dock == DockStyle.Right || Dock == DockStyle.Bottom) delta = -delta;
            int max = Horizontal ? Parent.ClientSize.Height - Height : Parent.ClientSize.Width - Width;
            var args = new SplitterDraggingEventArgs(0, Math.Max(0, max), Math.Max(0, Math.Min(max, startExtent + delta)));
            SplitterDragging?.Invoke(this, args);
            newExtent = args.NewTargetExtent;
            ShowIndicator(t);
        }

        /// <summary>A translucent bar where the splitter lands when the mouse is released.</summary>
        void ShowIndicator(Control t)
        {
            if (indicator == null)
            {
                indicator = new Form { FormBorderStyle = FormBorderStyle.None, ShowInTaskbar = false, StartPosition = FormStartPosition.Manual, TopMost = true };
            }
            indicator.BackColor = DragIndicatorColor.IsEmpty ? SystemColors.WindowText : DragIndicatorColor;
            indicator.Opacity = DragIndicatorOpacity;
            int shift = newExtent - (Horizontal ? t.Height : t.Width);
            if (Dock == DockStyle.Right || Dock == DockStyle.Bottom) shift = -shift;
            Rectangle r = RectangleToScreen(ClientRectangle);
            r.Offset(Horizontal ? 0 : shift, Horizontal ? shift : 0);
            indicator.Bounds = r;
            if (!indicator.Visible) indicator.Show(FindForm());
        }

        void EndDrag(bool apply)
        {
            dragging = false;
            Capture = false;
            indicator?.Hide();
            if (apply)
            {
                SetExtent(Target(), newExtent);
                SplitterDragCompleted?.Invoke(this, new SplitterDragCompletedEventArgs());
            }
            else SplitterDragCancelled?.Invoke(this, new SplitterDragCancelledEventArgs());
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (dragging) EndDrag(true);
            else if (e.Button == MouseButtons.Left && ButtonRect().Contains(e.Location)) Collapsed = !Collapsed;
        }

        protected override void OnMouseCaptureChanged(EventArgs e)
        {
            base.OnMouseCaptureChanged(e);
            if (dragging && !Capture) EndDrag(false);
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (dragging && keyData == Keys.Escape) { EndDrag(false); return true; }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) indicator?.Dispose();
            base.Dispose(disposing);
        }

        sealed class SplitterUIElement : UIElement
        {
            readonly UltraSplitter splitter;
            public SplitterUIElement(UltraSplitter splitter) : base(splitter) { this.splitter = splitter; }

            protected override void PositionChildElements()
            {
                int len = Math.Min(splitter.Horizontal ? Rect.Width : Rect.Height, 60);
                ChildElements.Add(new SplitterButtonUIElement(this)
                {
                    Rect = splitter.Horizontal
                        ? new Rectangle(Rect.X + (Rect.Width - len) / 2, Rect.Y, len, Rect.Height)
                        : new Rectangle(Rect.X, Rect.Y + (Rect.Height - len) / 2, Rect.Width, len)
                });
            }

            protected override void DrawBackColor(ref UIElementDrawParams p)
            {
                using (var b = new SolidBrush(splitter.BackColor)) p.Graphics.FillRectangle(b, Rect);
            }
        }
    }
}

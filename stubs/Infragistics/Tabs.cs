// Stand-in for the Infragistics WinForms controls (Infragistics.Win.UltraWinTabControl, .UltraWinTabs): the tab
// control (as TabControl, with a page per tab) and the tab strip (tabs over one shared page). See the README.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabs;

namespace Infragistics.Win.UltraWinTabs
{
    /// <summary>
    /// Tabs are kept in a per-control collection. Adding, removing, hiding or selecting a tab,
    /// changing a tab's text or appearance, or changing the margins, orientation, layout style,
    /// style, font or layout reruns LayoutTabs. LayoutTabs measures each visible tab into a header
    /// rectangle in one row, repositions the pages through ShowPage and marks the drawing element
    /// dirty. A left click inside a header selects that tab and raises SelectedTabChanged with the
    /// new and the previous tab. UltraTabControl gives each tab its own page and shows only the
    /// selected one, while the base class only places the shared page.
    /// </summary>
    public enum TabOrientation { Default, TopLeft, TopRight, BottomLeft, BottomRight }
    public enum TabLayoutStyle { Default, SingleRowAutoSize, SingleRowFixed, SingleRowSizeToFit }
}

namespace Infragistics.Win.UltraWinTabControl
{
    public enum ViewStyle { Default, Standard, Office2003, Office2007, VisualStudio, VisualStudio2005 }
    public enum UltraTabControlStyle { Default, Flat, Visual_Studio, Wizard }

    public class SelectedTabChangedEventArgs : EventArgs
    {
        internal SelectedTabChangedEventArgs(UltraTab tab, UltraTab previous)
        {
            Tab = tab;
            PreviousSelectedTab = previous;
        }
        public UltraTab Tab { get; }
        public UltraTab PreviousSelectedTab { get; }
    }

    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);

    /// <summary>Space kept between the page area and the control's edges.</summary>
    public class TabPageMargins
    {
        internal Action Changed;
        int left, top, right, bottom;
        public int Left { get => left; set { left = value; Changed?.Invoke(); } }
        public int Top { get => top; set { top = value; Changed?.Invoke(); } }
        public int Right { get => right; set { right = value; Changed?.Invoke(); } }
        public int Bottom { get => bottom; set { bottom = value; Changed?.Invoke(); } }
    }

    /// <summary>A tab: its header text and appearance, and (on an UltraTabControl) the page it shows.</summary>
    public class UltraTab
    {
        Appearance appearance;
        string text = "";
        bool visible = true;

        public UltraTab() { }
        public UltraTab(string key, string text) { Key = key; this.text = text ?? ""; }

        internal UltraTabControlBase Control { get; set; }
        public string Key { get; set; }
        public object Tag { get; set; }
        public UltraTabPageControl TabPage { get; set; }
        public int Index => Control == null ? -1 : Control.Tabs.IndexOf(this);
        public Appearance Appearance { get => appearance ?? (appearance = new Appearance()); set { appearance = value; Control?.LayoutTabs(); } }
        public string Text { get => text; set { text = value ?? ""; Control?.LayoutTabs(); } }

        public bool Visible
        {
            get => visible;
            set
            {
                visible = value;
                if (Control == null) return;
                if (!value && Control.SelectedTab == this) Control.SelectedTab = Control.FirstVisibleTab();
                Control.LayoutTabs();
            }
        }

        public bool Selected
        {
            get => Control != null && Control.SelectedTab == this;
            set { if (value && Control != null) Control.SelectedTab = this; }
        }
    }

    public class UltraTabsCollection : IEnumerable<UltraTab>
    {
        readonly UltraTabControlBase owner;
        readonly List<UltraTab> tabs = new List<UltraTab>();

        internal UltraTabsCollection(UltraTabControlBase owner) { this.owner = owner; }

        public int Count => tabs.Count;
        public UltraTab this[int index] => tabs[index];
        public UltraTab this[string key] => tabs.Find(t => t.Key == key) ?? throw new KeyNotFoundException(key);
        public bool Exists(string key) => tabs.Exists(t => t.Key == key);
        public int IndexOf(UltraTab tab) => tabs.IndexOf(tab);

        public UltraTab Add() => Insert(tabs.Count, null, "");
        public UltraTab Add(string key, string text) => Insert(tabs.Count, key, text);
        public UltraTab Insert(int index, string key) => Insert(index, key, key);

        public UltraTab Insert(int index, string key, string text)
        {
            var tab = new UltraTab(key, text);
            Insert(index, tab);
            return tab;
        }

        public void AddRange(UltraTab[] range)
        {
            foreach (var t in range) Insert(tabs.Count, t);
        }

        void Insert(int index, UltraTab tab)
        {
            if (tab.Key != null && Exists(tab.Key)) throw new ArgumentException("A tab with the key '" + tab.Key + "' already exists.");
            tab.Control = owner;
            tabs.Insert(index, tab);
            owner.OnTabAdded(tab);
        }

        public void Remove(UltraTab tab)
        {
            if (!tabs.Remove(tab)) return;
            owner.OnTabRemoved(tab);
        }

        public void Clear()
        {
            foreach (var t in tabs.ToArray()) Remove(t);
        }

        public IEnumerator<UltraTab> GetEnumerator() => tabs.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => tabs.GetEnumerator();
    }

    /// <summary>The page of an UltraTabControl that one tab shows.</summary>
    public class UltraTabPageControl : Panel
    {
    }

    /// <summary>The page whose controls are shown whichever tab is selected.</summary>
    public class UltraTabSharedControlsPage : Panel
    {
    }

    /// <summary>
    /// What the tab control and the tab strip share: a row of tab headers along the top or bottom, the selected
    /// tab (a click on a header selects it and raises SelectedTabChanged) and the page area below the headers.
    /// </summary>
    public abstract class UltraTabControlBase : UltraControlBase
    {
        Appearance appearance, selectedTabAppearance, tabHeaderAreaAppearance, clientAreaAppearance;
        UltraTab selectedTab;
        UltraTabSharedControlsPage sharedControlsPage;
        TabOrientation tabOrientation;
        TabLayoutStyle tabLayoutStyle;
        UltraTabControlStyle style;
        readonly Dictionary<UltraTab, Rectangle> headers = new Dictionary<UltraTab, Rectangle>();

        protected UltraTabControlBase()
        {
            Tabs = new UltraTabsCollection(this);
            TabPageMargins.Changed = LayoutTabs;
            Size = new Size(200, 100);
        }

        public UltraTabsCollection Tabs { get; }
        public TabPageMargins TabPageMargins { get; } = new TabPageMargins();
        public Appearance Appearance { get => appearance ?? Watch(ref appearance, new Appearance()); set => Watch(ref appearance, value); }
        public Appearance SelectedTabAppearance { get => selectedTabAppearance ?? Watch(ref selectedTabAppearance, new Appearance()); set => Watch(ref selectedTabAppearance, value); }
        public Appearance TabHeaderAreaAppearance { get => tabHeaderAreaAppearance ?? Watch(ref tabHeaderAreaAppearance, new Appearance()); set => Watch(ref tabHeaderAreaAppearance, value); }
        public Appearance ClientAreaAppearance { get => clientAreaAppearance ?? Watch(ref clientAreaAppearance, new Appearance()); set => Watch(ref clientAreaAppearance, value); }
        public ImageList ImageList { get; set; }
        public Size ImageSize { get; set; } = new Size(16, 16);
        public int MinTabWidth { get; set; }
        public Size TabPadding { get; set; } = new Size(3, 2);
        public TabOrientation TabOrientation { get => tabOrientation; set { tabOrientation = value; LayoutTabs(); } }
        public TabLayoutStyle TabLayoutStyle { get => tabLayoutStyle; set { tabLayoutStyle = value; LayoutTabs(); } }
        /// <summary>Wizard shows no tab headers: the code switches the pages.</summary>
        public UltraTabControlStyle Style { get => style; set { style = value; LayoutTabs(); } }
        /// <summary>
        /// ViewStyle and the three DefaultableBoolean settings below are only stored in this stub:
        /// neither layout nor painting reads them. In the library these settings change how the
        /// control is drawn and how it reacts to hot tracking, mnemonics and operating system
        /// themes.
        /// </summary>
        public ViewStyle ViewStyle { get; set; }
        public DefaultableBoolean UseHotTracking { get; set; }
        public DefaultableBoolean UseMnemonics { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        public UltraTabSharedControlsPage SharedControlsPage
        {
            get => sharedControlsPage;
            set
            {
                sharedControlsPage = value;
                if (value != null && value.Parent != this) Controls.Add(value);
                LayoutTabs();
            }
        }

        public event SelectedTabChangedEventHandler SelectedTabChanged;

        public UltraTab SelectedTab
        {
            get => selectedTab;
            set
            {
                if (value == selectedTab || (value != null && value.Control != this)) return;
                var previous = selectedTab;
                selectedTab = value;
                ShowPage();
                LayoutTabs();
                SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(value, previous));
            }
        }

        bool Bottom => tabOrientation == TabOrientation.BottomLeft || tabOrientation == TabOrientation.BottomRight;
        int HeaderHeight => style == UltraTabControlStyle.Wizard ? 0 : Font.Height + TabPadding.Height * 2 + 6;

        /// <summary>The area below (or above) the headers, inside the page margins, where the pages go.</summary>
        internal Rectangle PageRect()
        {
            int h = HeaderHeight;
            var m = TabPageMargins;
            var r = new Rectangle(m.Left, (Bottom ? 0 : h) + m.Top, Width - m.Left - m.Right, Height - h - m.Top - m.Bottom);
            return new Rectangle(r.X, r.Y, Math.Max(0, r.Width), Math.Max(0, r.Height));
        }

        public Size TabPageSize => PageRect().Size;

        public UltraTab TabFromPoint(Point point)
        {
            foreach (var h in headers) if (h.Value.Contains(point)) return h.Key;
            return null;
        }

        internal UltraTab FirstVisibleTab()
        {
            foreach (var t in Tabs) if (t.Visible) return t;
            return null;
        }

        internal virtual void OnTabAdded(UltraTab tab)
        {
            if (selectedTab == null && tab.Visible) SelectedTab = tab;
            else { ShowPage(); LayoutTabs(); }
        }

        internal virtual void OnTabRemoved(UltraTab tab)
        {
            tab.Control = null;
            if (selectedTab == tab) SelectedTab = FirstVisibleTab();
            LayoutTabs();
        }

        /// <summary>Places the pages: the selected tab's page (and the shared page) fill the page area, the others are hidden.</summary>
        internal virtual void ShowPage()
        {
            Rectangle r = PageRect();
            if (sharedControlsPage != null)
            {
                sharedControlsPage.Bounds = r;
                sharedControlsPage.SendToBack();
            }
        }

        /// <summary>Works out each visible tab's header rectangle and repaints.</summary>
        internal void LayoutTabs()
        {
            headers.Clear();
            int h = HeaderHeight;
            if (h > 0)
            {
                var visible = new List<UltraTab>();
                foreach (var t in Tabs) if (t.Visible) visible.Add(t);
                var widths = new List<int>();
                int total = 0;
                foreach (var t in visible)
                {
                    int w = TextRenderer.MeasureText(t.Text, Font).Width + TabPadding.Width * 2 + 8;
                    if (t.Appearance.GetImage(ImageList) != null) w += ImageSize.Width + 2;
                    w = Math.Max(MinTabWidth, w);
                    widths.Add(w);
                    total += w;
                }
                if (tabLayoutStyle == TabLayoutStyle.SingleRowSizeToFit && visible.Count > 0)
                    for (int i = 0; i < widths.Count; i++) widths[i] = Width / visible.Count;
                bool right = tabOrientation == TabOrientation.TopRight || tabOrientation == TabOrientation.BottomRight;
                int x = right ? Math.Max(0, Width - total) : 0, y = Bottom ? Height - h : 0;
                for (int i = 0; i < visible.Count; i++)
                {
                    headers[visible[i]] = new Rectangle(x, y, widths[i], h);
                    x += widths[i];
                }
            }
            ShowPage();
            UIElement.DirtyChildElements();
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            LayoutTabs();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            LayoutTabs();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            var tab = TabFromPoint(e.Location);
            if (tab != null && e.Button == MouseButtons.Left) SelectedTab = tab;
            base.OnMouseDown(e);
        }

        protected override UIElement CreateMainElement() => new TabsUIElement(this);

        sealed class TabsUIElement : UIElement
        {
            readonly UltraTabControlBase tabs;
            public TabsUIElement(UltraTabControlBase tabs) : base(tabs) { this.tabs = tabs; }

            protected override void DrawBackColor(ref UIElementDrawParams p)
            {
                var g = p.Graphics;
                Appearance.Resolve(tabs.clientAreaAppearance, tabs.appearance).PaintBack(g, Rect, tabs.BackColor);
                int h = tabs.HeaderHeight;
                if (h > 0)
                    Appearance.Resolve(tabs.tabHeaderAreaAppearance).PaintBack(g, new Rectangle(0, tabs.Bottom ? tabs.Height - h : 0, tabs.Width, h), Color.Transparent);
            }

            protected override void DrawForeground(ref UIElementDrawParams p)
            {
                foreach (var pair in tabs.headers)
                {
                    UltraTab tab = pair.Key;
                    Rectangle r = pair.Value;
                    bool selected = tab == tabs.selectedTab;
                    var a = Appearance.Resolve(selected ? tabs.selectedTabAppearance : null, tab.Appearance, tabs.appearance);
                    if (!selected) r.Inflate(0, -2);
                    a.PaintBack(p.Graphics, r, selected ? SystemColors.Window : SystemColors.Control);
                    Color border = a.BorderColor.IsEmpty ? SystemColors.ControlDark : a.BorderColor;
                    ControlPaint.DrawBorder(p.Graphics, r, border, ButtonBorderStyle.Solid);
                    a.PaintContent(p.Graphics, Rectangle.Inflate(r, -tabs.TabPadding.Width, 0), tab.Text, tabs.Font, tabs.ForeColor,
                        tabs.ImageList, tabs.ImageSize, tabs.Enabled);
                }
            }
        }
    }

    /// <summary>A tab control (as TabControl): each tab shows its own UltraTabPageControl, made for it when a tab is added without one.</summary>
    public class UltraTabControl : UltraTabControlBase
    {
        internal override void OnTabAdded(UltraTab tab)
        {
            if (tab.TabPage == null) tab.TabPage = new UltraTabPageControl();
            if (tab.TabPage.Parent != this) Controls.Add(tab.TabPage);
            base.OnTabAdded(tab);
        }

        internal override void OnTabRemoved(UltraTab tab)
        {
            if (tab.TabPage != null && tab.TabPage.Parent == this) Controls.Remove(tab.TabPage);
            base.OnTabRemoved(tab);
        }

        internal override void ShowPage()
        {
            base.ShowPage();
            foreach (var t in Tabs)
            {
                if (t.TabPage == null) continue;
                bool shown = t == SelectedTab;
                if (shown)
                {
                    t.TabPage.Bounds = PageRect();
                    t.TabPage.BringToFront();
                }
                t.TabPage.Visible = shown;
            }
        }
    }

    /// <summary>A strip of tabs over one shared page: selecting a tab changes what the code shows, not the page.</summary>
    public class UltraTabStripControl : UltraTabControlBase
    {
        /// <summary>
        /// These four settings are only stored in this stub. Headers are always laid out in a
        /// single row, with no close buttons and no scrolling of partly hidden tabs. In the library
        /// these settings change how the strip lays out and handles its tabs.
        /// </summary>
        public bool AllowTabClosing { get; set; }
        public DefaultableBoolean ShowPartialTabs { get; set; }
        public int ScrollTrackExtent { get; set; }
        public int TabsPerRow { get; set; }
    }
}

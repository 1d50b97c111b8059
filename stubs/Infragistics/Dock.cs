// Stand-in for the Infragistics WinForms controls (Infragistics.Win.UltraWinDock): the dock manager. The form's
// designer code builds the docking areas (WindowDockingArea, docked to the form's edges) holding the dockable
// windows that hold the panes' controls; the manager lays the windows out inside their areas within the panes'
// sizes, closes and shows panes, moves unpinned panes to the flyout behind the unpinned tab areas (flown out when
// the pointer rests on a pane's tab or it is clicked), floats and docks them, lets the splitter bars be dragged,
// and saves and loads that layout. See the README.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace Infragistics.Win.UltraWinDock
{
    public enum DockedLocation { Floating, DockedLeft, DockedRight, DockedTop, DockedBottom }
    public enum DockedState { Docked, Floating }
    public enum ChildPaneStyle { Default, HorizontalSplit, VerticalSplit, TabGroup, SlidingGroup }
    public enum AnimationSpeed { Default, StandardSpeed, StandardSpeedPlus10, StepSize10 }
    public enum CaptionStyle { Default, Large, VisualStudio2005 }
    public enum DockAreaLayoutStyle { Default, FillContainer }
    public enum DragWindowStyle { Default, LayeredWindowWithIndicators }

    public class PaneEventArgs : EventArgs
    {
        internal PaneEventArgs(DockablePaneBase pane) { Pane = pane; }
        public DockablePaneBase Pane { get; }
    }

    public class CancelablePaneEventArgs : CancelEventArgs
    {
        internal CancelablePaneEventArgs(DockablePaneBase pane) { Pane = pane; }
        public DockablePaneBase Pane { get; }
    }

    public class BeforeNavigatorDisplayedEventArgs : CancelEventArgs { }

    public delegate void PaneEventHandler(object sender, PaneEventArgs e);
    public delegate void CancelablePaneEventHandler(object sender, CancelablePaneEventArgs e);
    public delegate void BeforeNavigatorDisplayedHandler(object sender, BeforeNavigatorDisplayedEventArgs e);

    /// <summary>What a pane allows; Default takes the setting of the dock area it is in, and then allows.</summary>
    public class PaneSettings
    {
        internal Action Changed;
        DefaultableBoolean showCaption;
        public DefaultableBoolean AllowClose { get; set; }
        public DefaultableBoolean AllowDockAsTab { get; set; }
        public DefaultableBoolean AllowDockBottom { get; set; }
        public DefaultableBoolean AllowDockLeft { get; set; }
        public DefaultableBoolean AllowDockRight { get; set; }
        public DefaultableBoolean AllowDockTop { get; set; }
        public DefaultableBoolean AllowFloating { get; set; }
        public DefaultableBoolean AllowMaximize { get; set; }
        public DefaultableBoolean AllowMinimize { get; set; }
        public DefaultableBoolean AllowPin { get; set; }
        public DefaultableBoolean AllowResize { get; set; }
        public DefaultableBoolean ShowCaption { get => showCaption; set { showCaption = value; Changed?.Invoke(); } }
    }

    public abstract class DockablePaneBase
    {
        Size size, minimumSize, maximumSize;

        internal DockablePaneBase(Guid key) { Key = key; Settings.Changed = Relayout; }

        internal Guid Key { get; }
        internal UltraDockManager Manager { get; set; }
        public PaneSettings Settings { get; } = new PaneSettings();
        /// <summary>The docked area this pane is in.</summary>
        public DockAreaPane DockAreaPane { get; internal set; }

        public virtual Size Size { get => size; set { size = value; Relayout(); } }
        /// <summary>Zero in a dimension leaves it free.</summary>
        public Size MinimumSize { get => minimumSize; set { minimumSize = value; Relayout(); } }
        public Size MaximumSize { get => maximumSize; set { maximumSize = value; Relayout(); } }

        internal void StoreSize(Size value) => size = value;
        internal abstract void Relayout();
        public abstract void Close();
        public abstract void Show();

        internal bool Allows(Func<PaneSettings, DefaultableBoolean> setting)
        {
            var own = setting(Settings);
            if (own == DefaultableBoolean.Default && DockAreaPane != null && DockAreaPane != this) own = setting(DockAreaPane.Settings);
            return own != DefaultableBoolean.False;
        }
    }

    public class DockablePanesCollection : IEnumerable<DockablePaneBase>
    {
        readonly DockAreaPane owner;
        readonly List<DockablePaneBase> panes = new List<DockablePaneBase>();
        internal DockablePanesCollection(DockAreaPane owner) { this.owner = owner; }

        public void AddRange(DockablePaneBase[] range)
        {
            foreach (var p in range)
            {
                p.DockAreaPane = owner;
                panes.Add(p);
            }
        }

        public IEnumerator<DockablePaneBase> GetEnumerator() => panes.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => panes.GetEnumerator();
    }

    /// <summary>An area at one edge of the form (or floating) holding panes; its Size is the docking area's size.</summary>
    public class DockAreaPane : DockablePaneBase
    {
        public DockAreaPane(DockedLocation location, Guid key) : base(key)
        {
            DockedLocation = location;
            Panes = new DockablePanesCollection(this);
        }

        public DockedLocation DockedLocation { get; }
        public DockablePanesCollection Panes { get; }
        public ChildPaneStyle ChildPaneStyle { get; set; }
        public Guid DockedBefore { get; set; }
        public Point FloatingLocation { get; set; }
        public int SelectedTabIndex { get; set; }
        public Size UnfilledSize { get; set; }

        /// <summary>The docking area showing this area's panes, found through their windows once laid out.</summary>
        internal WindowDockingArea Host { get; set; }

        public override Size Size
        {
            get => Host != null ? Host.Size : base.Size;
            set
            {
                StoreSize(value);
                if (Host == null) return;
                if (Host.Dock == DockStyle.Left || Host.Dock == DockStyle.Right) Host.Width = value.Width;
                else if (Host.Dock == DockStyle.Top || Host.Dock == DockStyle.Bottom) Host.Height = value.Height;
            }
        }

        internal override void Relayout() => Host?.LayoutWindows();

        public override void Close() { foreach (var p in Panes) p.Close(); }
        public override void Show() { foreach (var p in Panes) p.Show(); }
    }

    /// <summary>A pane showing one control of the form, in a DockableWindow.</summary>
    public class DockableControlPane : DockablePaneBase
    {
        bool pinned = true, closed;

        public DockableControlPane(Guid key, Guid floatingParentKey, int floatingIndex, Guid dockedParentKey, int dockedIndex) : base(key)
        {
            FloatingParentKey = floatingParentKey;
        }

        internal Guid FloatingParentKey { get; }
        internal DockableWindow Window { get; set; }
        internal Form FloatingForm { get; set; }

        public Control Control { get; set; }
        string text;
        /// <summary>The caption: a new one shows at once on the pane's window (and its floating window).</summary>
        public string Text
        {
            get => text;
            set
            {
                text = value;
                Window?.Invalidate();
                if (FloatingForm != null) FloatingForm.Text = value;
            }
        }
        public Size FlyoutSize { get; set; }
        public Rectangle OriginalControlBounds { get; set; }
        public DockedState DockedState => FloatingForm != null ? DockedState.Floating : DockedState.Docked;
        public bool Closed => closed;

        /// <summary>An unpinned pane hides at its edge behind a tab and flies out when the tab is clicked.</summary>
        public bool Pinned
        {
            get => pinned;
            set
            {
                if (pinned == value) return;
                pinned = value;
                Manager?.MovePinned(this);
            }
        }

        public override void Close()
        {
            if (closed) return;
            closed = true;
            Manager?.Apply(this);
        }

        public override void Show()
        {
            if (!closed) return;
            closed = false;
            Manager?.Apply(this);
        }

        internal void SetClosed(bool value) => closed = value;
        internal void SetPinned(bool value) => pinned = value;

        internal override void Relayout()
        {
            Window?.UpdateCaption();
            (Window?.Parent as WindowDockingArea)?.LayoutWindows();
        }
    }

    public class DockAreasCollection : IEnumerable<DockAreaPane>
    {
        readonly UltraDockManager owner;
        readonly List<DockAreaPane> areas = new List<DockAreaPane>();
        internal DockAreasCollection(UltraDockManager owner) { this.owner = owner; }

        public void AddRange(DockAreaPane[] range)
        {
            foreach (var a in range)
            {
                areas.Add(a);
                owner.Register(a);
            }
        }

        public IEnumerator<DockAreaPane> GetEnumerator() => areas.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => areas.GetEnumerator();
    }

    public class DockableControlPanesCollection : IEnumerable<DockableControlPane>
    {
        internal readonly List<DockableControlPane> Panes = new List<DockableControlPane>();

        public int Count => Panes.Count;
        public DockableControlPane this[int index] => Panes[index];
        /// <summary>The pane showing the control, or null when no pane shows it.</summary>
        public DockableControlPane this[Control control] => Panes.Find(p => p.Control == control);
        public DockableControlPane this[string key] => Panes.Find(p => p.Key.ToString() == key);

        public IEnumerator<DockableControlPane> GetEnumerator() => Panes.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => Panes.GetEnumerator();
    }

    /// <summary>The dock manager (a component of the form it docks panes in).</summary>
    public class UltraDockManager : Component, ISupportInitialize
    {
        internal readonly List<WindowDockingArea> Areas = new List<WindowDockingArea>();
        internal readonly List<UnpinnedTabArea> TabAreas = new List<UnpinnedTabArea>();
        internal AutoHideControl AutoHide;
        int updating;
        bool initialized;
        int splitterBarWidth = 2;

        public UltraDockManager() { }
        public UltraDockManager(IContainer container) { container?.Add(this); }

        public DockableControlPanesCollection ControlPanes { get; } = new DockableControlPanesCollection();
        public DockAreasCollection DockAreas => dockAreas ?? (dockAreas = new DockAreasCollection(this));
        DockAreasCollection dockAreas;

        public ContainerControl HostControl { get; set; }
        public bool AnimationEnabled { get; set; }
        public AnimationSpeed AnimationSpeed { get; set; }
        public int AutoHideDelay { get; set; } = 400;
        public UIElementBorderStyle BorderStyleSplitterBars { get; set; }
        public UIElementButtonStyle CaptionButtonStyle { get; set; }
        public CaptionStyle CaptionStyle { get; set; }
        public bool CompressUnpinnedTabs { get; set; }
        public DragWindowStyle DragWindowStyle { get; set; }
        public DockAreaLayoutStyle LayoutStyle { get; set; }
        public string SettingsKey { get; set; }

        /// <summary>The width of the bars between panes and at an area's inner edge, by which they are resized.</summary>
        public int SplitterBarWidth
        {
            get => splitterBarWidth;
            set { splitterBarWidth = value; LayoutAll(); }
        }

        public event PaneEventHandler AfterDockChange;
        public event CancelablePaneEventHandler BeforeToggleDockState;
        public event BeforeNavigatorDisplayedHandler BeforeNavigatorDisplayed;

        internal void Register(DockAreaPane area)
        {
            area.Manager = this;
            foreach (var p in area.Panes)
            {
                p.Manager = this;
                if (p is DockableControlPane cp && !ControlPanes.Panes.Contains(cp)) ControlPanes.Panes.Add(cp);
            }
            if (initialized) Attach();
        }

        public void BeginInit() { }

        public void EndInit()
        {
            initialized = true;
            Attach();
        }

        /// <summary>
        /// Joins each pane to the window its control was put in by the designer code (one in the flyout holds an
        /// unpinned pane); the areas then place every window, also those the designer code left off the screen.
        /// </summary>
        void Attach()
        {
            // Hiding a window lays its area out: none until every pane is joined.
            BeginUpdate();
            foreach (var pane in ControlPanes)
            {
                if (pane.Window != null || !(pane.Control?.Parent is DockableWindow w)) continue;
                pane.Window = w;
                w.Pane = pane;
                if (w.Parent is WindowDockingArea area && pane.DockAreaPane != null) pane.DockAreaPane.Host = area;
                pane.SetPinned(!(w.Parent is AutoHideControl));
                if (pane.Size.IsEmpty) pane.StoreSize(w.Size);
                w.UpdateCaption();
            }
            if (AutoHide != null) AutoHide.Visible = false;
            EndUpdate();
        }

        public void BeginUpdate() => updating++;

        public void EndUpdate()
        {
            if (updating > 0) updating--;
            LayoutAll();
        }

        /// <summary>No layout until EndInit has joined the panes to their windows.</summary>
        internal bool Updating => updating > 0 || !initialized;

        internal void LayoutAll()
        {
            if (Updating) return;
            foreach (var a in Areas) a.LayoutWindows();
            foreach (var t in TabAreas) t.UpdateTabs();
        }

        /// <summary>Shows or hides a pane's window after Close/Show.</summary>
        internal void Apply(DockableControlPane pane)
        {
            var w = pane.Window;
            if (w == null) return;
            if (pane.FloatingForm != null) pane.FloatingForm.Visible = !pane.Closed;
            else if (pane.Pinned) w.Visible = !pane.Closed;
            else if (pane.Closed) w.Visible = false;
            (w.Parent as WindowDockingArea)?.LayoutWindows();
            foreach (var t in TabAreas) t.UpdateTabs();
        }

        /// <summary>Moves the window of a pane whose Pinned changed: to the flyout, or back into a docking area at its edge.</summary>
        internal void MovePinned(DockableControlPane pane)
        {
            var w = pane.Window;
            if (w == null || pane.FloatingForm != null) return;
            var from = w.Parent as WindowDockingArea;
            if (!pane.Pinned)
            {
                if (AutoHide == null) return;
                AutoHide.Controls.Add(w);
                w.Visible = false;
            }
            else
            {
                var area = AreaFor(pane);
                if (area == null) return;
                if (AutoHide != null) AutoHide.HideFlyout();
                area.Controls.Add(w);
                w.Visible = !pane.Closed;
                area.LayoutWindows();
            }
            from?.LayoutWindows();
            foreach (var t in TabAreas) t.UpdateTabs();
            AfterDockChange?.Invoke(this, new PaneEventArgs(pane));
        }

        /// <summary>The docking area of the pane's dock area, or an empty one at its edge (made when there is none).</summary>
        WindowDockingArea AreaFor(DockableControlPane pane)
        {
            var dap = pane.DockAreaPane;
            if (dap?.Host != null) return dap.Host;
            DockStyle side = EdgeOf(dap?.DockedLocation ?? DockedLocation.DockedLeft);
            var area = Areas.Find(a => a.Dock == side && a.Controls.Count == 0);
            Control host = HostControl ?? AutoHide?.Parent;
            if (area == null && host != null)
            {
                area = new WindowDockingArea { Dock = side, Owner = this };
                host.Controls.Add(area);
            }
            if (area != null && dap != null)
            {
                dap.Host = area;
                if (!dap.Size.IsEmpty) dap.Size = dap.Size;
            }
            return area;
        }

        internal static DockStyle EdgeOf(DockedLocation l) =>
            l == DockedLocation.DockedRight ? DockStyle.Right : l == DockedLocation.DockedTop ? DockStyle.Top :
            l == DockedLocation.DockedBottom ? DockStyle.Bottom : DockStyle.Left;

        /// <summary>
        /// A double click on a caption floats a docked pane in its own window, or docks a floating one again; a
        /// layout being loaded does so without asking (no events, whatever the pane allows).
        /// </summary>
        internal void ToggleDockState(DockableControlPane pane, bool byUser = true)
        {
            var args = new CancelablePaneEventArgs(pane);
            if (byUser) BeforeToggleDockState?.Invoke(this, args);
            if (args.Cancel || pane.Window == null || byUser && !pane.Allows(s => s.AllowFloating)) return;
            var w = pane.Window;
            if (pane.FloatingForm == null)
            {
                var from = w.Parent as WindowDockingArea;
                if (!pane.Pinned) { pane.SetPinned(true); AutoHide?.HideFlyout(); }
                DockAreaPane floating = null;
                foreach (var a in DockAreas) if (a.Key == pane.FloatingParentKey) floating = a;
                var form = new Form
                {
                    FormBorderStyle = FormBorderStyle.SizableToolWindow, ShowInTaskbar = false, Text = pane.Text,
                    StartPosition = FormStartPosition.Manual, ControlBox = false,
                    Location = floating?.FloatingLocation ?? w.PointToScreen(Point.Empty),
                    ClientSize = w.Size
                };
                pane.FloatingForm = form;
                form.Controls.Add(w);
                w.Location = Point.Empty;
                w.Dock = DockStyle.Fill;
                w.Visible = true;
                form.Show(HostControl?.FindForm());
                from?.LayoutWindows();
            }
            else
            {
                var form = pane.FloatingForm;
                pane.FloatingForm = null;
                w.Dock = DockStyle.None;
                var area = AreaFor(pane);
                area?.Controls.Add(w);
                form.Dispose();
                area?.LayoutWindows();
            }
            w.UpdateCaption();
            foreach (var t in TabAreas) t.UpdateTabs();
            if (byUser) AfterDockChange?.Invoke(this, new PaneEventArgs(pane));
        }

        public void SaveAsXML(Stream stream)
        {
            var settings = new XmlWriterSettings { Indent = true, CloseOutput = false };
            using (var x = XmlWriter.Create(stream, settings))
            {
                x.WriteStartElement("DockLayout");
                foreach (var a in DockAreas)
                {
                    x.WriteStartElement("Area");
                    x.WriteAttributeString("key", a.Key.ToString());
                    WriteSize(x, a.Size);
                    x.WriteEndElement();
                }
                foreach (var p in ControlPanes)
                {
                    x.WriteStartElement("Pane");
                    x.WriteAttributeString("key", p.Key.ToString());
                    x.WriteAttributeString("closed", XmlConvert.ToString(p.Closed));
                    x.WriteAttributeString("pinned", XmlConvert.ToString(p.Pinned));
                    x.WriteAttributeString("floating", XmlConvert.ToString(p.DockedState == DockedState.Floating));
                    if (p.Text != null) x.WriteAttributeString("text", p.Text);
                    if (p.FloatingForm != null)
                    {
                        x.WriteAttributeString("x", XmlConvert.ToString(p.FloatingForm.Left));
                        x.WriteAttributeString("y", XmlConvert.ToString(p.FloatingForm.Top));
                    }
                    WriteSize(x, p.Size);
                    x.WriteEndElement();
                }
                x.WriteEndElement();
            }
        }

        static void WriteSize(XmlWriter x, Size s)
        {
            x.WriteAttributeString("width", XmlConvert.ToString(s.Width));
            x.WriteAttributeString("height", XmlConvert.ToString(s.Height));
        }

        /// <summary>Puts the areas and panes back as a SaveAsXML layout has them; panes the layout does not name stay as they are.</summary>
        public void LoadFromXML(Stream stream)
        {
            var doc = new XmlDocument();
            doc.Load(stream);
            if (doc.DocumentElement?.Name != "DockLayout") throw new InvalidDataException("Not a dock layout.");
            BeginUpdate();
            try
            {
                foreach (XmlElement e in doc.DocumentElement.ChildNodes)
                {
                    string key = e.GetAttribute("key");
                    var size = new Size(XmlConvert.ToInt32(e.GetAttribute("width")), XmlConvert.ToInt32(e.GetAttribute("height")));
                    if (e.Name == "Area")
                    {
                        foreach (var a in DockAreas) if (a.Key.ToString() == key) a.Size = size;
                        continue;
                    }
                    var p = ControlPanes[key];
                    if (p == null) continue;
                    p.Size = size;
                    p.Pinned = XmlConvert.ToBoolean(e.GetAttribute("pinned"));
                    if (e.HasAttribute("text")) p.Text = e.GetAttribute("text");
                    if (XmlConvert.ToBoolean(e.GetAttribute("floating")) != (p.DockedState == DockedState.Floating)) ToggleDockState(p, false);
                    if (p.FloatingForm != null && e.HasAttribute("x"))
                        p.FloatingForm.Location = new Point(XmlConvert.ToInt32(e.GetAttribute("x")), XmlConvert.ToInt32(e.GetAttribute("y")));
                    if (XmlConvert.ToBoolean(e.GetAttribute("closed"))) p.Close(); else p.Show();
                }
            }
            finally
            {
                EndUpdate();
            }
        }

        /// <summary>The same layout as SaveAsXML, kept in memory by the callers.</summary>
        public void SaveAsBinary(Stream stream) => SaveAsXML(stream);
        public void LoadFromBinary(Stream stream) => LoadFromXML(stream);
    }

    /// <summary>
    /// A docking area at an edge of the form (Fill: the rest of it): its dockable windows are stacked (top to
    /// bottom, or side by side in a top or bottom area) within their panes' sizes, with a splitter bar between
    /// them and at the inner edge; it hides while it shows no window.
    /// </summary>
    public class WindowDockingArea : Panel
    {
        UltraDockManager owner;
        int dragStart, dragIndex = -2;
        List<DockableWindow> stacked = new List<DockableWindow>();

        public UltraDockManager Owner
        {
            get => owner;
            set { owner = value; if (!value.Areas.Contains(this)) value.Areas.Add(this); }
        }

        bool Across => Dock == DockStyle.Top || Dock == DockStyle.Bottom;
        int Bar => owner?.SplitterBarWidth ?? 0;

        bool laying;

        internal void LayoutWindows()
        {
            if (owner == null || owner.Updating || laying) return;
            laying = true;
            try { Stack(); } finally { laying = false; }
        }

        void Stack()
        {
            stacked = new List<DockableWindow>();
            // The panes' state decides, not Visible, which is false while the form is not shown yet.
            foreach (Control c in Controls)
                if (c is DockableWindow w && (w.Pane == null || !w.Pane.Closed)) stacked.Add(w);
            Visible = stacked.Count > 0;
            if (stacked.Count == 0) return;
            // In the order of the panes in their dock area (the designer code's), else by position.
            Func<DockableWindow, int> order = w =>
            {
                int i = -1, n = 0;
                if (w.Pane?.DockAreaPane != null)
                    foreach (var p in w.Pane.DockAreaPane.Panes) { if (p == w.Pane) i = n; n++; }
                return i >= 0 ? i : Across ? w.Left : w.Top;
            };
            stacked.Sort((a, b) => order(a).CompareTo(order(b)));

            int bar = Bar;
            // The bar at the inner edge faces the middle of the form.
            int lead = Dock == DockStyle.Right || Dock == DockStyle.Bottom ? bar : 0;
            int cross = (Across ? Height : Width) - (Dock == DockStyle.Fill ? 0 : bar);
            int room = (Across ? Width : Height) - bar * (stacked.Count - 1);
            var sizes = new int[stacked.Count];
            int total = 0, crossMin = 0;
            for (int i = 0; i < stacked.Count; i++)
            {
                var p = stacked[i].Pane;
                int caption = Across ? 0 : stacked[i].CaptionHeight;
                int want = p == null ? (Across ? stacked[i].Width : stacked[i].Height) : (Across ? p.Size.Width : p.Size.Height) + caption;
                sizes[i] = Clamp(i, want);
                total += sizes[i];
                if (p != null) crossMin = Math.Max(crossMin, Across ? p.MinimumSize.Height : p.MinimumSize.Width);
            }
            // Panes cut for want of room keep the size they ask for, and get it back once there is room.
            bool cut = total > room;
            if (cut) Shrink(sizes, room);
            // Room left over goes to the panes below their maximum, in proportion to their sizes.
            total = 0;
            foreach (int v in sizes) total += v;
            for (int pass = 0; pass < 4 && total < room; pass++)
            {
                long sum = 0;
                int last = -1;
                for (int i = 0; i < stacked.Count; i++)
                    if (sizes[i] < Clamp(i, int.MaxValue)) { sum += sizes[i] + 1; last = i; }
                if (last < 0) break;
                long extra = room - total;
                for (int i = 0; i <= last; i++)
                {
                    if (sizes[i] >= Clamp(i, int.MaxValue)) continue;
                    int before = sizes[i];
                    sizes[i] = Clamp(i, sizes[i] + (int)(i == last ? room - total : extra * (sizes[i] + 1) / sum));
                    total += sizes[i] - before;
                }
            }
            int pos = 0;
            for (int i = 0; i < stacked.Count; i++)
            {
                var w = stacked[i];
                w.Bounds = Across ? new Rectangle(pos, lead, sizes[i], cross) : new Rectangle(lead, pos, cross, sizes[i]);
                if (!cut) w.Pane?.StoreSize(w.PaneSize);
                pos += sizes[i] + bar;
            }
            // The area is kept as large as its dock area's minimum and its panes' minimum across.
            Size min = stacked[0].Pane?.DockAreaPane?.MinimumSize ?? Size.Empty;
            if (crossMin > 0) min = Across ? new Size(min.Width, Math.Max(min.Height, crossMin + bar)) : new Size(Math.Max(min.Width, crossMin + bar), min.Height);
            MinimumSize = min;
        }

        /// <summary>
        /// Too little room is taken from the longest windows first: all longer than some length are cut to it
        /// (none below its minimum), so a pane asking for far more than there is gives up the most.
        /// </summary>
        void Shrink(int[] sizes, int room)
        {
            Func<int, int> fit = level =>
            {
                int sum = 0;
                for (int i = 0; i < sizes.Length; i++) sum += Math.Max(Clamp(i, 0), Math.Min(sizes[i], level));
                return sum;
            };
            int lo = 0, hi = 0;
            foreach (int v in sizes) hi = Math.Max(hi, v);
            while (lo < hi)
            {
                int mid = (lo + hi + 1) / 2;
                if (fit(mid) <= room) lo = mid; else hi = mid - 1;
            }
            int left = room - fit(lo);
            for (int i = 0; i < sizes.Length; i++)
            {
                int cut = Math.Max(Clamp(i, 0), Math.Min(sizes[i], lo));
                // What the cut leaves over goes, a pixel each, to the windows cut to the level.
                if (left > 0 && cut == lo && sizes[i] > lo) { cut++; left--; }
                sizes[i] = cut;
            }
        }

        /// <summary>A window's length along the stack within its pane's minimum and maximum (zero: free).</summary>
        int Clamp(int i, int length)
        {
            var w = stacked[i];
            var p = w.Pane;
            if (p == null) return Math.Max(0, length);
            int caption = Across ? 0 : w.CaptionHeight;
            int min = (Across ? p.MinimumSize.Width : p.MinimumSize.Height) + caption;
            int max = Across ? p.MaximumSize.Width : p.MaximumSize.Height;
            if (max > 0) length = Math.Min(length, max + caption);
            return Math.Max(Math.Max(min, 0), length);
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            LayoutWindows();
        }

        /// <summary>The bar under the mouse: -1 the inner edge, i the bar after window i, -2 none.</summary>
        int BarAt(Point pt)
        {
            int bar = Bar;
            if (bar <= 0) return -2;
            int along = Across ? pt.X : pt.Y, crossPos = Across ? pt.Y : pt.X;
            int cross = Across ? Height : Width;
            bool edge = Dock == DockStyle.Right || Dock == DockStyle.Bottom ? crossPos < bar : Dock != DockStyle.Fill && crossPos >= cross - bar;
            if (edge) return Resizable(-1) ? -1 : -2;
            for (int i = 0; i < stacked.Count - 1; i++)
            {
                int end = Across ? stacked[i].Right : stacked[i].Bottom;
                if (along >= end && along < end + bar) return Resizable(i) && Resizable(i + 1) ? i : -2;
            }
            return -2;
        }

        bool Resizable(int i)
        {
            if (i >= 0) return stacked[i].Pane?.Allows(s => s.AllowResize) ?? true;
            foreach (var w in stacked) if (w.Pane != null && !w.Pane.Allows(s => s.AllowResize)) return false;
            return true;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            dragIndex = e.Button == MouseButtons.Left ? BarAt(e.Location) : -2;
            dragStart = Across ? (dragIndex == -1 ? e.Y : e.X) : (dragIndex == -1 ? e.X : e.Y);
            Capture = dragIndex != -2;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            int at = dragIndex != -2 ? dragIndex : BarAt(e.Location);
            bool vertical = at == -1 ? !Across : Across;
            Cursor = at == -2 ? Cursors.Default : vertical ? Cursors.VSplit : Cursors.HSplit;
        }

        /// <summary>Dropping a bar resizes the area (inner edge) or the two windows beside it.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (dragIndex == -2) return;
            int i = dragIndex;
            dragIndex = -2;
            Capture = false;
            if (i == -1)
            {
                int delta = (Across ? e.Y : e.X) - dragStart;
                if (Dock == DockStyle.Right || Dock == DockStyle.Bottom) delta = -delta;
                if (Across) Height = Math.Max(MinimumSize.Height, Height + delta); else Width = Math.Max(MinimumSize.Width, Width + delta);
                foreach (var w in stacked) w.Pane?.DockAreaPane?.StoreSize(Size);
            }
            else if (i < stacked.Count - 1)
            {
                int delta = (Across ? e.X : e.Y) - dragStart;
                var a = stacked[i].Pane;
                var b = stacked[i + 1].Pane;
                if (a == null || b == null) return;
                a.StoreSize(Across ? new Size(a.Size.Width + delta, a.Size.Height) : new Size(a.Size.Width, a.Size.Height + delta));
                b.StoreSize(Across ? new Size(b.Size.Width - delta, b.Size.Height) : new Size(b.Size.Width, b.Size.Height - delta));
            }
            LayoutWindows();
        }
    }

    /// <summary>
    /// The window a pane's control sits in: a caption (when shown) with the pane's text and its close and pin
    /// buttons over the control, which fills the rest. A double click on the caption floats or docks the pane.
    /// </summary>
    public class DockableWindow : Panel
    {
        UltraDockManager owner;
        internal DockableControlPane Pane { get; set; }

        public UltraDockManager Owner
        {
            get => owner;
            set => owner = value;
        }

        internal int CaptionHeight => Padding.Top;
        internal Size PaneSize => new Size(Width, Height - CaptionHeight);

        Rectangle CloseButton => new Rectangle(Width - CaptionHeight, 0, CaptionHeight, CaptionHeight);
        Rectangle PinButton => new Rectangle(Width - CaptionHeight * 2, 0, CaptionHeight, CaptionHeight);

        internal void UpdateCaption()
        {
            bool show = Pane != null && (Pane.FloatingForm != null || Pane.Allows(s => s.ShowCaption));
            int h = show ? Font.Height + 6 : 0;
            if (Padding.Top != h) Padding = new Padding(0, h, 0, 0);
            Invalidate();
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            if (Pane?.Control != null && Pane.Control.Parent == this) Pane.Control.Bounds = DisplayRectangle;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int h = CaptionHeight;
            if (h == 0) return;
            var g = e.Graphics;
            g.FillRectangle(SystemBrushes.ActiveCaption, 0, 0, Width, h);
            TextRenderer.DrawText(g, Pane.Text ?? "", Font, new Rectangle(3, 0, Width - h * 2 - 3, h), SystemColors.ActiveCaptionText,
                TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            if (Pane.Allows(s => s.AllowClose)) ControlPaint.DrawCaptionButton(g, CloseButton, CaptionButton.Close, ButtonState.Flat);
            if (Pane.Allows(s => s.AllowPin) && Pane.FloatingForm == null)
            {
                var r = Rectangle.Inflate(PinButton, -4, -4);
                g.DrawRectangle(SystemPens.ActiveCaptionText, Pane.Pinned ? new Rectangle(r.X + r.Width / 4, r.Y, r.Width / 2, r.Height) : new Rectangle(r.X, r.Y + r.Height / 4, r.Width, r.Height / 2));
            }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (Pane == null || e.Y >= CaptionHeight) return;
            if (CloseButton.Contains(e.Location) && Pane.Allows(s => s.AllowClose)) Pane.Close();
            else if (PinButton.Contains(e.Location) && Pane.Allows(s => s.AllowPin) && Pane.FloatingForm == null) Pane.Pinned = !Pane.Pinned;
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            if (Pane != null && e.Y < CaptionHeight && !CloseButton.Contains(e.Location) && !PinButton.Contains(e.Location))
                owner?.ToggleDockState(Pane);
        }
    }

    /// <summary>The tabs, along one edge of the form, of the unpinned panes docked at that edge; the pointer resting on a tab, or a click on it, flies the pane out.</summary>
    public class UnpinnedTabArea : Control
    {
        UltraDockManager owner;
        readonly List<KeyValuePair<DockableControlPane, Rectangle>> tabs = new List<KeyValuePair<DockableControlPane, Rectangle>>();
        readonly Timer rest = new Timer();

        public UnpinnedTabArea()
        {
            rest.Tick += (s, e) =>
            {
                rest.Stop();
                Point p = PointToClient(MousePosition);
                foreach (var t in tabs)
                    if (t.Value.Contains(p)) owner.AutoHide?.Flyout(t.Key, this);
            };
        }

        public UltraDockManager Owner
        {
            get => owner;
            set { owner = value; if (!value.TabAreas.Contains(this)) value.TabAreas.Add(this); }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) rest.Dispose();
            base.Dispose(disposing);
        }

        bool Vertical => Dock == DockStyle.Left || Dock == DockStyle.Right;

        internal void UpdateTabs()
        {
            tabs.Clear();
            if (owner == null) return;
            int pos = 2;
            foreach (var p in owner.ControlPanes)
            {
                if (p.Pinned || p.Closed || p.Window == null || UltraDockManager.EdgeOf(p.DockAreaPane?.DockedLocation ?? DockedLocation.DockedLeft) != Dock) continue;
                int len = TextRenderer.MeasureText(p.Text ?? "", Font).Width + 12;
                tabs.Add(new KeyValuePair<DockableControlPane, Rectangle>(p, Vertical ? new Rectangle(0, pos, Width, len) : new Rectangle(pos, 0, len, Height)));
                pos += len + 2;
            }
            Visible = tabs.Count > 0;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            using (var centred = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
            using (var brush = new SolidBrush(ForeColor))
                foreach (var t in tabs)
                {
                    var r = t.Value;
                    g.FillRectangle(SystemBrushes.Control, r);
                    g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                    if (!Vertical) { g.DrawString(t.Key.Text, Font, brush, r, centred); continue; }
                    // Down the side: the text is drawn turned a quarter round about the tab's centre.
                    var state = g.Save();
                    g.TranslateTransform(r.X + r.Width / 2f, r.Y + r.Height / 2f);
                    g.RotateTransform(90);
                    g.DrawString(t.Key.Text, Font, brush, new RectangleF(-r.Height / 2f, -r.Width / 2f, r.Height, r.Width), centred);
                    g.Restore(state);
                }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            foreach (var t in tabs)
                if (t.Value.Contains(e.Location)) owner.AutoHide?.Flyout(t.Key, this);
        }

        /// <summary>The pointer resting on a tab after a move (Mono raises MouseHover once a visit to the area, wherever it rests).</summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            rest.Stop();
            rest.Interval = SystemInformation.MouseHoverTime;
            rest.Start();
        }
    }

    /// <summary>The flyout showing one unpinned pane beside its tab area until the mouse has left both for AutoHideDelay.</summary>
    public class AutoHideControl : Panel
    {
        UltraDockManager owner;
        UnpinnedTabArea from;
        readonly Timer timer = new Timer();

        public AutoHideControl()
        {
            timer.Tick += (s, e) => CheckMouse();
        }

        public UltraDockManager Owner
        {
            get => owner;
            set { owner = value; value.AutoHide = this; }
        }

        internal void Flyout(DockableControlPane pane, UnpinnedTabArea tabArea)
        {
            if (Parent == null) return;
            from = tabArea;
            foreach (Control c in Controls) c.Visible = c == pane.Window;
            var host = Parent.ClientRectangle;
            int w = pane.FlyoutSize.Width > 0 ? pane.FlyoutSize.Width : pane.Window.Width;
            int h = pane.FlyoutSize.Height > 0 ? pane.FlyoutSize.Height : pane.Window.Height;
            var t = tabArea.Bounds;
            switch (tabArea.Dock)
            {
                case DockStyle.Right: Bounds = new Rectangle(t.Left - w, t.Top, w, t.Height); break;
                case DockStyle.Top: Bounds = new Rectangle(t.Left, t.Bottom, t.Width, h); break;
                case DockStyle.Bottom: Bounds = new Rectangle(t.Left, t.Top - h, t.Width, h); break;
                default: Bounds = new Rectangle(t.Right, t.Top, w, t.Height); break;
            }
            pane.Window.Bounds = new Rectangle(Point.Empty, Size);
            Visible = true;
            BringToFront();
            timer.Interval = Math.Max(50, owner.AutoHideDelay);
            timer.Start();
        }

        internal void HideFlyout()
        {
            timer.Stop();
            Visible = false;
        }

        void CheckMouse()
        {
            if (Parent == null || !Visible) { timer.Stop(); return; }
            Point p = Parent.PointToClient(MousePosition);
            if (!Bounds.Contains(p) && (from == null || !from.Bounds.Contains(p)) && !ContainsFocus) HideFlyout();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) timer.Dispose();
            base.Dispose(disposing);
        }
    }
}

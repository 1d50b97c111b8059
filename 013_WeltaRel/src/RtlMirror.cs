using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Infragistics.Win.Misc;

namespace WeltaRel
{
    // App-wide RTL mirror helper. Mirrored containers have their children flipped
    // geometrically (docking and one-sided anchors swapped) while the window is shown RTL.
    internal static class RtlMirror
    {
        /// <summary>
        /// Containers whose children are currently flipped; Walk flips a container only when its
        /// membership here differs from the requested state, so repeated Apply calls with the same
        /// flag never flip twice.
        /// </summary>
        private static readonly HashSet<Control> mirrored = new HashSet<Control>();
        /// <summary>
        /// Cached LTR near-edge distance per control, captured before the first flip and removed
        /// when the control is disposed.
        /// </summary>
        private static readonly Dictionary<Control, int> nearMargins = new Dictionary<Control, int>();

        // Enables/disables mirroring for a whole subtree. Only plain panels, group boxes,
        // expandable group boxes and usercontrols mirror; their children are flipped in
        // MirrorChildren.
        public static void Apply(Control root, bool on)
        {
            // Layout is suspended for the whole walk so docking changes in nested containers are
            // laid out once at the end.
            root.SuspendLayout();
            try
            {
                Walk(root, on);
            }
            finally
            {
                root.ResumeLayout(true);
            }
        }

        public static bool IsMirrored(Control container)
        {
            return container != null && mirrored.Contains(container);
        }

        public static int NearLeft(Control c)
        {
            // In a mirrored parent the near edge is the right one: a 10px-wide child at Left 20 in
            // a 100px parent measures 100 - 30 = 70.
            return IsMirrored(c.Parent) ? c.Parent.ClientSize.Width - c.Right : c.Left;
        }

        // The control's distance from the parent's anchor (near) edge, as laid out in LTR.
        public static int NearMargin(Control c)
        {
            // Recorded once and never refreshed, so the value stays the LTR margin even after the
            // control has been mirrored.
            if (!nearMargins.TryGetValue(c, out int m))
            {
                m = NearLeft(c);
                nearMargins[c] = m;
                c.Disposed += delegate (object sender, EventArgs e) { nearMargins.Remove((Control)sender); };
            }
            return m;
        }

        // Resizes a control in place, keeping its near edge fixed.
        public static void SetNearWidth(Control c, int width)
        {
            if (IsMirrored(c.Parent))
            {
                // The right edge is rebuilt from the cached margin so the control grows toward the
                // left while mirrored.
                int right = c.Parent.ClientSize.Width - NearMargin(c);
                c.SetBounds(right - width, c.Top, width, c.Height);
            }
            else
            {
                c.Width = width;
            }
        }

        private static void Walk(Control container, bool on)
        {
            if (IsMirrorable(container) && mirrored.Contains(container) != on)
            {
                // Margins must be cached before MirrorChildren moves the children, otherwise the
                // cache would hold mirrored positions.
                foreach (Control c in container.Controls)
                {
                    NearMargin(c);
                }

                MirrorChildren(container);

                if (on)
                {
                    mirrored.Add(container);
                    container.Disposed -= MirroredContainer_Disposed;
                    container.Disposed += MirroredContainer_Disposed;
                }
                else
                {
                    mirrored.Remove(container);
                }
            }

            // Descent happens whether or not this container flipped, so nested containers still
            // reach the requested state.
            foreach (Control c in container.Controls)
            {
                if (IsMirrorable(c))
                {
                    Walk(c, on);
                }
            }
        }

        private static void MirroredContainer_Disposed(object sender, EventArgs e)
        {
            mirrored.Remove((Control)sender);
        }

        private static bool IsMirrorable(Control c)
        {
            // Layout panels, splitter panels and unlisted control types are neither flipped nor
            // descended into.
            return (c is Panel && !(c is FlowLayoutPanel) && !(c is TableLayoutPanel) && !(c is SplitterPanel)) ||
                   c is GroupBox || c is UltraExpandableGroupBox || c is UltraExpandableGroupBoxPanel ||
                   c is UserControl;
        }

        private static readonly Dictionary<Control, int> autoSizeWidths = new Dictionary<Control, int>();

        // Controls whose width tracks their content (auto-size labels/buttons) may change width
        // after mirroring, which would leave them in the wrong spot - monitor and pin
        // their right edge while mirrored.
        private static void TrackAutoSize(Control c)
        {
            // Each control is hooked only once, however often it is mirrored.
            if (!c.AutoSize || autoSizeWidths.ContainsKey(c))
            {
                return;
            }

            autoSizeWidths[c] = c.Width;
            c.SizeChanged += AutoSizeControl_SizeChanged;
            c.Disposed += delegate (object sender, EventArgs e) { autoSizeWidths.Remove((Control)sender); };
        }

        private static bool adjusting;

        private static void AutoSizeControl_SizeChanged(object sender, EventArgs e)
        {
            Control c = (Control)sender;
            if (autoSizeWidths.TryGetValue(c, out int prev))
            {
                // The adjusting flag stops the Left change below from re-entering this handler;
                // docked controls are positioned by the parent and are skipped.
                if (prev != c.Width && !adjusting && IsMirrored(c.Parent) && c.Dock == DockStyle.None)
                {
                    adjusting = true;
                    try
                    {
                        // A label growing from 40 to 50 wide moves 10px left so its right edge
                        // stays put.
                        c.Left -= c.Width - prev; // keep the right edge fixed
                    }
                    finally
                    {
                        adjusting = false;
                    }
                }
            }
            // The width is stored even when no shift was made, so the next change compares against
            // the current width.
            autoSizeWidths[c] = c.Width;
        }

        // Geometric mirror of each child within the container: docked controls flip
        // Left/Right, everything else gets left = containerWidth - right and has its
        // anchor edges swapped.
        private static void MirrorChildren(Control container)
        {
            // Width is read once before any child moves; flipping is its own inverse, so the same
            // method also un-mirrors.
            int w = container.ClientSize.Width;

            container.SuspendLayout();
            foreach (Control c in container.Controls)
            {
                TrackAutoSize(c);

                switch (c.Dock)
                {
                    case DockStyle.Left:
                        c.Dock = DockStyle.Right;
                        break;
                    case DockStyle.Right:
                        c.Dock = DockStyle.Left;
                        break;
                    case DockStyle.None:
                        // Left = width - right: a 30px child at Left 10 in a 200px container moves
                        // to 160.
                        c.Left = w - c.Left - c.Width;
                        {
                            bool hadL = (c.Anchor & AnchorStyles.Left) != 0;
                            bool hadR = (c.Anchor & AnchorStyles.Right) != 0;

                            // Only deliberately one-sided controls get their anchor
                            // mirrored (left<->right); controls anchored both sides or
                            // not at all are left untouched.
                            if (hadL != hadR)
                            {
                                c.Anchor = (c.Anchor & ~(AnchorStyles.Left | AnchorStyles.Right)) |
                                           (hadL ? AnchorStyles.Right : AnchorStyles.Left);
                            }
                        }
                        break;
                }
            }
            // No layout pass here; Apply resumes layout on the root once the walk is done.
            container.ResumeLayout(false);
        }
    }
}

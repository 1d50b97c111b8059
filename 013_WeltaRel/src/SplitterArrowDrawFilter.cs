/*
 * Replaces the arrow drawn on an UltraSplitter's buttons while the Mirrored delegate returns true.
 * GetPhasesToFilter opts those button elements into the foreground and border phases. DrawElement
 * paints a filled triangle in the foreground phase and returns true in both phases, which
 * suppresses the default arrow and border. The triangle's direction follows the splitter's
 * Collapsed state at paint time.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;

namespace WeltaRel
{
    // Repaints the splitter buttons' arrows pointing the other way while the layout is mirrored.
    internal sealed class SplitterArrowDrawFilter : IUIElementDrawFilter
    {
        private readonly UltraSplitter splitter;
        public System.Func<bool> Mirrored;

        public SplitterArrowDrawFilter(UltraSplitter splitter)
        {
            this.splitter = splitter;
        }

        public DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams)
        {
            if (drawParams.Element is SplitterButtonUIElement &&
                Mirrored != null && Mirrored())
            {
                return DrawPhase.BeforeDrawForeground | DrawPhase.BeforeDrawBorders;
            }
            return DrawPhase.None;
        }

        public bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams)
        {
            if (drawPhase == DrawPhase.BeforeDrawForeground)
            {
                bool expanded = !splitter.Collapsed;
                Rectangle r = drawParams.Element.RectInsideBorders;
                // For example, a 10x40 interior gives min(10, 20) / 2 = 5, so the triangle spans 5
                // px above and below the centre. The floor of 3 keeps small buttons from getting a
                // degenerate triangle.
                int size = Math.Max(3, Math.Min(r.Width, r.Height / 2) / 2);
                int cx = r.Left + r.Width / 2;
                int cy = r.Top + r.Height / 2;
                // When the splitter is expanded, the triangle points left (tip at cx - size/2 -
                // 1); when collapsed, it points right.
                Point[] tri = expanded
                    ? new Point[] { new Point(cx - size / 2 - 1, cy), new Point(cx + size / 2, cy - size), new Point(cx + size / 2, cy + size) }
                    : new Point[] { new Point(cx + size / 2 + 1, cy), new Point(cx - size / 2, cy - size), new Point(cx - size / 2, cy + size) };
                using (SolidBrush b = new SolidBrush(SystemColors.ControlText))
                {
                    drawParams.Graphics.FillPolygon(b, tri);
                }
            }
            return true;
        }
    }
}

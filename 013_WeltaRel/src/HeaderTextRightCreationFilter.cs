using System;
using System.Drawing;
using System.Web;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;

namespace WeltaRel
{
    // Moves a GroupBox's header text to the outer (right) edge in RTL.
    internal sealed class HeaderTextRightCreationFilter : IUIElementCreationFilter
    {
        /// <summary>
        /// Checked on every header build; when null or false the header keeps its normal layout.
        /// </summary>
        public Func<bool> Active;

        /// <summary>
        /// Returning false lets the default child elements be created before they are repositioned.
        /// </summary>
        public bool BeforeCreateChildElements(UIElement parent) { return false; }

        public void AfterCreateChildElements(UIElement parent)
        {
            if (!(parent is GroupBoxHeaderUIElement) || Active == null || !Active())
            {
                return;
            }

            Rectangle inside = parent.RectInsideBorders;
            foreach (UIElement child in parent.ChildElements)
            {
                // The expansion indicator keeps its own position; only text and other children
                // move.
                if (child is GroupBoxExpansionIndicatorUIElement)
                {
                    continue;
                }

                Rectangle r = child.Rect;
                int width = r.Width;

                // Shrink-to-text so the header's own padding keeps the text off the border,
                // as a normal right-aligned label would sit.
                if (child is TextUIElementBase textChild)
                {
                    // A null text or control falls back to an empty string and the system default
                    // font.
                    int textWidth = TextRenderer.MeasureText(textChild.Text ?? "",
                                                             textChild.Control?.Font ?? SystemFonts.DefaultFont).Width;
                    // Never wider than the original rect; the extra 4px leaves room for padding,
                    // e.g. 60px text gets 64px.
                    width = Math.Min(r.Width, textWidth + 4);
                }

                // 2px inset keeps plain text clear of the border stroke.
                child.Rect = new Rectangle(inside.Right - width - 2, r.Top, width, r.Height);
            }
        }
    }
}

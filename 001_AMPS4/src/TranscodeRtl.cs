/*
 * Mirrors a container's child controls horizontally for right-to-left display and recurses into
 * plain panels; Hebrew reports whether the UI language is Hebrew.
 */
using System.Windows.Forms;

namespace AMPS4
{
    internal static class TranscodeRtl
    {
        public static bool Hebrew
        {
            get { return modTranslation.GetEffectiveLanguageForUI() == "HEB"; }
        }

        public static void Mirror(Control container)
        {
            int parentWidth = container.ClientSize.Width;
            container.SuspendLayout();
            foreach (Control c in container.Controls)
            {
                // With a parent width of 400, a control at Left 10 and Width 100 moves to Left
                // 290.
                c.Left = parentWidth - c.Left - c.Width;
                bool wasLeft = (c.Anchor & AnchorStyles.Left) != 0;
                bool wasRight = (c.Anchor & AnchorStyles.Right) != 0;
                // Only anchors on one side swap; ~12 clears the Left and Right bits and keeps Top
                // and Bottom.
                if (wasLeft != wasRight)
                    c.Anchor = (AnchorStyles)((int)c.Anchor & ~12) | (wasLeft ? AnchorStyles.Right : AnchorStyles.Left);
                if (c is ProgressBar pb)
                    pb.RightToLeftLayout = true; // progress bars fill toward "their own Left"
                if (c is Panel && !(c is FlowLayoutPanel) && !(c is TableLayoutPanel))
                    Mirror(c); // recurse into group-box style panels
            }
            container.ResumeLayout(false);
        }
    }
}

using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    /// <summary>How a FluentButton is coloured: Accent for the main action, Standard for the others.</summary>
    public enum FluentButtonVariant
    {
        Standard,
        Accent
    }

    /// <summary>A flat button in the colours of its Variant.</summary>
    public class FluentButton : Button
    {
        private FluentButtonVariant variant;

        public FluentButton()
        {
            FlatStyle = FlatStyle.Flat;
            Variant = FluentButtonVariant.Standard;
        }

        public FluentButtonVariant Variant
        {
            get => variant;
            set
            {
                variant = value;
                bool accent = value == FluentButtonVariant.Accent;
                BackColor = accent ? Color.FromArgb(0, 103, 192) : Color.FromArgb(251, 251, 251);
                ForeColor = accent ? Color.White : Color.Black;
                FlatAppearance.BorderColor = accent ? Color.FromArgb(0, 95, 184) : Color.FromArgb(209, 209, 209);
                FlatAppearance.MouseOverBackColor = accent ? Color.FromArgb(25, 117, 197) : Color.FromArgb(246, 246, 246);
            }
        }
    }
}

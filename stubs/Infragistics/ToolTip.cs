// Stand-in for the Infragistics WinForms controls (Infragistics.Win.UltraWinToolTip): tool tips shown through a
// WinForms ToolTip. See the README.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolTip
{
    public class UltraToolTipInfo
    {
        public UltraToolTipInfo() { }

        public UltraToolTipInfo(string toolTipText, ToolTipImage toolTipImage, string toolTipTitle, DefaultableBoolean enabled)
        {
            ToolTipText = toolTipText;
            ToolTipImage = toolTipImage;
            ToolTipTitle = toolTipTitle;
            Enabled = enabled;
        }

        public string ToolTipText { get; set; }
        public string ToolTipTitle { get; set; }
        public ToolTipImage ToolTipImage { get; set; }
        public DefaultableBoolean Enabled { get; set; }
    }

    /// <summary>Shows each control's UltraToolTipInfo (title over text) when the mouse rests on it.</summary>
    public class UltraToolTipManager : Component
    {
        readonly ToolTip toolTip;

        public UltraToolTipManager() { toolTip = new ToolTip(); }
        public UltraToolTipManager(IContainer container) : this() { container?.Add(this); }

        public Control ContainingControl { get; set; }

        public bool Enabled { get => toolTip.Active; set => toolTip.Active = value; }

        ToolTipDisplayStyle displayStyle;

        public ToolTipDisplayStyle DisplayStyle
        {
            get => displayStyle;
            set { displayStyle = value; toolTip.IsBalloon = value == ToolTipDisplayStyle.BalloonTip; }
        }

        public void SetUltraToolTip(Control control, UltraToolTipInfo info)
        {
            string text = null;
            if (info != null && info.Enabled != DefaultableBoolean.False)
                text = string.IsNullOrEmpty(info.ToolTipTitle) ? info.ToolTipText : info.ToolTipTitle + "\n" + info.ToolTipText;
            toolTip.SetToolTip(control, text);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) toolTip.Dispose();
            base.Dispose(disposing);
        }
    }
}

using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    /// <summary>A question with a heading, a text and two buttons, asked in a modal window.</summary>
    public static class FluentConfirmDialog
    {
        /// <summary>
        /// True when the user chose okText. With defaultOk, Enter chooses okText; otherwise the cancel button
        /// has the focus, so a stray Enter changes nothing.
        /// </summary>
        public static bool Confirm(IWin32Window owner, string title, string heading, string text, string okText, string cancelText, bool rtl, bool defaultOk)
        {
            using (Form dlg = new Form())
            {
                dlg.Text = title;
                dlg.FormBorderStyle = FormBorderStyle.FixedDialog;
                dlg.MinimizeBox = false;
                dlg.MaximizeBox = false;
                dlg.ShowInTaskbar = false;
                dlg.StartPosition = owner == null ? FormStartPosition.CenterScreen : FormStartPosition.CenterParent;
                dlg.ClientSize = new Size(420, 190);
                dlg.BackColor = Color.White;
                dlg.Font = new Font("Segoe UI", 9.75f);
                dlg.RightToLeft = rtl ? RightToLeft.Yes : RightToLeft.No;
                Label lblHeading = new Label { Text = heading, Font = new Font("Segoe UI Semibold", 13f), AutoSize = false, Bounds = new Rectangle(20, 16, 380, 30), UseMnemonic = false };
                Label lblText = new Label { Text = text, AutoSize = false, Bounds = new Rectangle(20, 52, 380, 70), UseMnemonic = false };
                Panel footer = new Panel { Dock = DockStyle.Bottom, Height = 56, BackColor = Color.FromArgb(243, 243, 243) };
                FluentButton ok = new FluentButton { Text = okText, Variant = FluentButtonVariant.Accent, DialogResult = DialogResult.OK, Bounds = new Rectangle(170, 12, 110, 32) };
                FluentButton cancel = new FluentButton { Text = cancelText, DialogResult = DialogResult.Cancel, Bounds = new Rectangle(290, 12, 110, 32) };
                footer.Controls.AddRange(new Control[] { ok, cancel });
                dlg.Controls.AddRange(new Control[] { lblHeading, lblText, footer });
                dlg.CancelButton = cancel;
                if (defaultOk)
                    dlg.AcceptButton = ok;
                dlg.Shown += (s, e) => (defaultOk ? (Control)ok : cancel).Focus();
                return dlg.ShowDialog(owner) == DialogResult.OK;
            }
        }
    }
}

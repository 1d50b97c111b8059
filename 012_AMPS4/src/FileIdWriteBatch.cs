/*
 * Queues ID3Tag.FileIdWrite requests and writes them one after another on the UI thread. While it
 * does, a small progress dialog in English or Hebrew shows the current file and offers Cancel. Run
 * disables the owner form for the duration so the dialog behaves modally. It pumps messages
 * between files so that clicks and closes are handled. When it finishes, it restores the owner,
 * builds a summary of written, failed and cancelled files, and empties the batch for reuse.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace AMPS4
{
    public class FileIdWriteBatch
    {
        private readonly List<ID3Tag.FileIdWrite> _items = new List<ID3Tag.FileIdWrite>();
        public int Count { get { return _items.Count; } }
        /// <summary>
        /// Null requests are dropped, so Count reflects only real work.
        /// </summary>
        public void Add(ID3Tag.FileIdWrite w) { if (w != null) _items.Add(w); }
        /// <returns>A status message, empty when there was nothing to do.</returns>
        public string Run(Form owner)
        {
            // With an empty batch, no dialog appears and the empty string is returned.
            if (_items.Count == 0) return "";
            bool heb = (AppState.sDisplayLanguage == "HEB");
            int done = 0, failed = 0, started = 0;
            bool cancelled = false;
            using (var dlg = new Form())
            {
                dlg.Text = heb ? "כתיבת תגיות" : "Writing tags";
                dlg.Font = SystemFonts.MessageBoxFont;
                dlg.FormBorderStyle = FormBorderStyle.FixedDialog;
                dlg.ControlBox = false;
                dlg.ShowInTaskbar = false;
                dlg.StartPosition = FormStartPosition.CenterParent;
                dlg.AutoSize = true;
                dlg.AutoSizeMode = AutoSizeMode.GrowAndShrink;
                dlg.Padding = new Padding(12);
                // Hebrew mirrors both the text direction and the layout of the controls.
                if (heb) { dlg.RightToLeft = RightToLeft.Yes; dlg.RightToLeftLayout = true; }
                // The label's MaximumSize and the bar's size are given in DIPs,
                // scaled to this monitor's DPI.
                float scale = (float)(ScreenDpi.Value / 96.0);
                var stack = new TableLayoutPanel { AutoSize = true, ColumnCount = 1, Dock = DockStyle.Fill };
                // The name is cut off with an ellipsis rather than wrapped or stretched: a
                // filename fits no useful width; and with no mnemonics, a file named with
                // an ampersand doesn't hide a letter.
                var label = new Label { AutoSize = true, AutoEllipsis = true, UseMnemonic = false, MaximumSize = new Size((int)Math.Round(420 * scale), 0), Margin = new Padding(0, 0, 0, 8) };
                // Maximum equals the item count, so setting Value to the number started fills the
                // bar exactly after the last file.
                var bar = new ProgressBar { Width = (int)Math.Round(420 * scale), Height = (int)Math.Round(18 * scale), Maximum = _items.Count };
                Button btn = new Button { Text = heb ? "ביטול" : "Cancel", AutoSize = true, Anchor = AnchorStyles.Right, Margin = new Padding(0, 10, 0, 0) };
                // This only raises the flag. The loop tests it between files, so a write already
                // in progress completes. Disabling the button prevents repeat clicks.
                btn.Click += delegate { cancelled = true; btn.Enabled = false; };
                bool finished = false;
                // A close request during the loop becomes a cancel and the dialog stays open. Only
                // a Windows shutdown or Task Manager may actually close it, and the loop then
                // stops on IsDisposed.
                dlg.FormClosing += delegate(object sender, FormClosingEventArgs e)
                {
                    if (finished) return;
                    cancelled = true;
                    if (e.CloseReason == CloseReason.WindowsShutDown || e.CloseReason == CloseReason.TaskManagerClosing) return;
                    e.Cancel = true;
                    btn.Enabled = false;
                };
                stack.Controls.Add(label); stack.Controls.Add(bar); stack.Controls.Add(btn);
                dlg.Controls.Add(stack);
                // The owner's earlier state is remembered so that an owner that was already
                // disabled stays disabled afterward.
                bool ownerWasEnabled = (owner != null && owner.Enabled);
                try
                {
                    // Show is modeless, so disabling the owner is what keeps the user out of it
                    // while the loop runs.
                    if (owner != null) { dlg.Show(owner); owner.Enabled = false; }
                    else dlg.Show();
                    foreach (ID3Tag.FileIdWrite item in _items)
                    {
                        if (cancelled) break;
                        if (dlg.IsDisposed) break;  // the OS is shutting down over the dialog
                        label.Text = string.Format(heb ? "כותב את התגיות של {0} מתוך {1}: {2}" : "Writing the tags of {0} of {1}: {2}", started + 1, _items.Count, Path.GetFileName(item.Path));
                        // This paints the new label and processes a Cancel click or close request.
                        // The write that follows blocks the UI until it returns.
                        Application.DoEvents();
                        // Checked again because a Cancel click is handled only inside DoEvents
                        // above.
                        if (cancelled) break;
                        if (ID3Tag.WriteFileIds(item)) done++; else failed++;
                        started++;
                        bar.Value = started;
                    }
                }
                finally
                {
                    // This runs even if a write throws, so the owner is re-enabled and the dialog
                    // closed before the exception leaves Run.
                    if (owner != null) owner.Enabled = ownerWasEnabled;
                    // This must be set first, or the Close below would be turned into a cancel and
                    // refused.
                    finished = true;  // before Close, whose FormClosing will run again
                    dlg.Close();
                    if (owner != null) owner.Activate();
                }
            }
            // Files not reached keep the values already in the library.
            int canceled = _items.Count - started;
            // Suppose ten items and Cancel pressed after four have started: done plus failed make
            // four, and six are reported as cancelled.
            string message = string.Format(heb ? "התגיות נכתבו ל-{0} קבצים." : "Tags written to {0} file(s).", done);
            if (failed > 0) message += " " + string.Format(heb ? "{0} לא נכתבו (קובץ חסר, בשימוש בנגן, או שגיאה: ראו את היומן)." : "{0} not written (missing, loaded in a player, or an error: see the log).", failed);
            if (canceled > 0) message += " " + string.Format(heb ? "בוטל: {0} לא נכתבו; ערכיהם שמורים בספרייה." : "Cancelled: {0} not written; the library has their values.", canceled);
            // Clearing lets the same batch collect and run a new set; Count returns to 0.
            _items.Clear();
            return message;
        }
    }
}

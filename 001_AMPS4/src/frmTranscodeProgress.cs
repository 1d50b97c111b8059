/*
 * Shows a modal dialog that a batch conversion updates while it runs. SetBatch starts each file:
 * it resets the file bar and shows "File X of N" with the file name. SetFile moves the per-file
 * bar, and Finish fills the batch bar and closes the dialog. Cancel, Escape and the close box all
 * go through RequestCancel, which sets CancelWasRequested once, disables the button and raises
 * CancelRequested for the running batch to observe. OnFormClosing refuses every close until Finish
 * has set _finished, so the caller has to call Finish to dismiss the dialog.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Live progress for a batch conversion: which file (X of N), a bar for the
    /// whole batch and a bar for the file in hand. Cancelling asks the batch to
    /// stop; the dialog then stays open until it is finished.
    /// </summary>
    public sealed class frmTranscodeProgress : Form
    {
        readonly float _s;
        readonly Label _lblBatch;
        readonly Label _lblFile;
        readonly Label _lblFilePct;
        readonly ProgressBar _barBatch;
        readonly ProgressBar _barFile;
        readonly FluentButton _btnCancel;
        readonly Font _headingFont = new Font("Segoe UI Semibold", 14f);

        /// <summary>
        /// Set only by Finish; until then, OnFormClosing cancels every attempt to close.
        /// </summary>
        bool _finished;

        /// <summary>Fires when the user asks to stop.</summary>
        public event EventHandler CancelRequested;

        /// <summary>
        /// Once set it stays true, so a caller can poll it instead of subscribing to
        /// CancelRequested.
        /// </summary>
        public bool CancelWasRequested { get; private set; }

        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmTranscodeProgress", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        int S(float v)
        {
            return (int)System.Math.Round(v * _s);
        }

        public frmTranscodeProgress()
        {
            using (var g = Graphics.FromHwnd(IntPtr.Zero))
            {
                _s = g.DpiX / 96f;
            }

            Text = T("Me", "Converting");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            BackColor = Color.White;
            Font = new Font("Segoe UI", 9f);

            int pad = S(24);
            int width = S(460);
            int y = pad;

            Label heading = new Label
            {
                Text = T("lblHeading", "Converting files"),
                Font = _headingFont,
                AutoSize = true,
                Location = new Point(pad, y),
                ForeColor = Color.Black
            };
            Controls.Add(heading);
            y += heading.PreferredHeight + S(14);

            _lblBatch = new Label
            {
                AutoSize = false,
                Location = new Point(pad, y),
                Size = new Size(width, S(20)),
                ForeColor = Color.Black,
                UseMnemonic = false
            };
            Controls.Add(_lblBatch);
            y += S(22);

            // The batch bar starts with Maximum 1; SetBatch replaces that with the real file
            // count.
            _barBatch = new ProgressBar
            {
                Location = new Point(pad, y),
                Size = new Size(width, S(14)),
                Minimum = 0,
                Maximum = 1
            };
            Controls.Add(_barBatch);
            y += S(14) + S(18);

            // AutoEllipsis trims long file names to fit and leaves S(60) on the right for the
            // percentage label beside it.
            _lblFile = new Label
            {
                AutoSize = false,
                AutoEllipsis = true,
                Location = new Point(pad, y),
                Size = new Size(width - S(60), S(20)),
                ForeColor = Color.Black,
                UseMnemonic = false
            };
            _lblFilePct = new Label
            {
                AutoSize = false,
                TextAlign = ContentAlignment.TopRight,
                Location = new Point(pad + width - S(60), y),
                Size = new Size(S(60), S(20)),
                ForeColor = Color.FromArgb(107, 107, 107)
            };
            Controls.Add(_lblFile);
            Controls.Add(_lblFilePct);
            y += S(22);

            _barFile = new ProgressBar
            {
                Location = new Point(pad, y),
                Size = new Size(width, S(14)),
                Minimum = 0,
                Maximum = 100
            };
            Controls.Add(_barFile);
            y += S(14) + pad;

            int footerH = S(64);
            Panel footer = new Panel
            {
                Location = new Point(0, y),
                Size = new Size(width + pad * 2, footerH),
                BackColor = Color.FromArgb(243, 243, 243)
            };
            footer.Paint += (s, e) =>
            {
                using (Pen pen = new Pen(Color.FromArgb(229, 229, 229)))
                {
                    e.Graphics.DrawLine(pen, 0, 0, footer.Width, 0);
                }
            };

            _btnCancel = new FluentButton
            {
                Text = T("btnCancel", "Cancel"),
                Variant = FluentButtonVariant.Subtle,
                Font = new Font("Segoe UI", 9.75f),
                Size = new Size(S(120), S(32))
            };
            _btnCancel.Location = new Point(
                footer.Width - pad - _btnCancel.Width,
                (footerH - _btnCancel.Height) / 2);
            // The button has no DialogResult, so clicking it only requests a stop and never closes
            // the form by itself.
            _btnCancel.Click += (s, e) => RequestCancel();
            footer.Controls.Add(_btnCancel);
            Controls.Add(footer);

            // Escape presses this button as well, so it also goes through RequestCancel instead of
            // closing the dialog.
            CancelButton = _btnCancel;
            ClientSize = new Size(footer.Width, y + footerH);

            if (TranscodeRtl.Hebrew)
            {
                RightToLeft = RightToLeft.Yes;
                TranscodeRtl.Mirror(this);
            }
        }

        /// <summary>Marks the start of a file.</summary>
        public void SetBatch(int index, int total, string fileName)
        {
            // Maximum is clamped to at least 1 and Value to 0..Maximum, so a total of 0 or an
            // index past the end cannot throw. With index 2 and total 5 the bar shows 2 of 5 and
            // the label reads "File 3 of 5". Index 5 of 5 reads "File 5 of 5", because the
            // displayed number is capped at total.
            _barBatch.Maximum = Math.Max(1, total);
            _barBatch.Value = Math.Max(0, Math.Min(index, _barBatch.Maximum));
            _lblBatch.Text = string.Format(T("msgBatch", "File {0} of {1}"), Math.Min(index + 1, total), total);
            _lblFile.Text = fileName;
            // Each new file restarts the file bar at 0%.
            SetFile(0);
        }

        /// <summary>How far along the current file is, 0-100.</summary>
        public void SetFile(int percent)
        {
            // Clamping keeps out-of-range input from throwing in the bar: 130 shows 100% and -5
            // shows 0%.
            percent = Math.Max(0, Math.Min(100, percent));
            _barFile.Value = percent;
            _lblFilePct.Text = percent.ToString() + "%";
        }

        /// <summary>Fills the batch bar and lets the dialog close.</summary>
        public void Finish()
        {
            // This must be set before Close, or OnFormClosing would cancel the close and treat it
            // as a stop request.
            _finished = true;
            _barBatch.Value = _barBatch.Maximum;
            Close();
        }

        void RequestCancel()
        {
            // This guard keeps repeated clicks, Escape presses and close attempts from raising
            // CancelRequested more than once.
            if (CancelWasRequested)
            {
                return;
            }
            CancelWasRequested = true;
            _btnCancel.Enabled = false;
            _btnCancel.Text = T("btnCancelling", "Stopping...");
            // The file label keeps this notice until the next SetBatch call writes a file name
            // over it.
            _lblFile.Text = T("msgStopping", "Stopping after the current step...");
            CancelRequested?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // Not done yet: the close button acts like Cancel, so the dialog
            // stays put until the run has finished.
            if (!_finished)
            {
                e.Cancel = true;
                RequestCancel();
            }
            // The base call still runs and raises FormClosing to subscribers, with Cancel already
            // set when the run is not finished.
            base.OnFormClosing(e);
        }

        protected override void Dispose(bool disposing)
        {
            // The heading font is released only on explicit disposal, after base disposal has run.
            base.Dispose(disposing);
            if (disposing)
            {
                _headingFont.Dispose();
            }
        }
    }
}

/*
 * Builds a fixed summary dialog from the counts passed to the constructor. It shows a heading
 * picked from the cancelled and failed values, a table of labelled counts, a hint when any file
 * failed, and an OK footer. Each row is a pair of labels placed at a running y offset, and the
 * client height is the final offset plus the footer height. Nothing changes after construction,
 * and the dialog closes with OK.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>Outcome of a batch conversion, shown once it finishes.</summary>
    public sealed class frmTranscodeResults : Form
    {
        readonly float _s;
        readonly Font _headingFont = new Font("Segoe UI Semibold", 14f);
        readonly Font _numberFont = new Font("Segoe UI Semibold", 11f);

        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmTranscodeResults", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        int S(float v)
        {
            return (int)System.Math.Round(v * _s);
        }

        public frmTranscodeResults(int total, int converted, int skipped, int failed, bool cancelled)
        {
            using (var g = Graphics.FromHwnd(IntPtr.Zero))
            {
                _s = g.DpiX / 96f;
            }

            Text = T("Me", "Transcode Results");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            BackColor = Color.White;
            Font = new Font("Segoe UI", 9.75f);

            int pad = S(24);
            int width = S(360);
            int y = pad;

            // Cancellation takes priority over errors: a stopped run with failures still reads
            // "Conversion stopped", and otherwise any failure selects the errors heading.
            string headingText = cancelled
                ? T("lblStopped", "Conversion stopped")
                : (failed > 0 ? T("lblDoneErrors", "Conversion finished with errors") : T("lblDone", "Conversion complete"));

            Label heading = new Label
            {
                Text = headingText,
                Font = _headingFont,
                AutoSize = true,
                Location = new Point(pad, y),
                ForeColor = Color.Black
            };
            Controls.Add(heading);
            y += heading.PreferredHeight + S(16);

            // Counts files the run never reached, clamped at 0; for example, total 10 with 4
            // converted, 1 skipped and 1 failed gives 4. It is only shown when the run was
            // cancelled.
            int notStarted = Math.Max(0, total - converted - skipped - failed);
            // Each tuple holds the label text, the count and the count's colour; the Errors count
            // turns red only when it is above zero.
            var rows = new System.Collections.Generic.List<Tuple<string, int, Color>>
            {
                Tuple.Create(T("lblTotal", "Total files"), total, Color.Black),
                Tuple.Create(T("lblConverted", "Converted"), converted, Color.FromArgb(16, 124, 16)),
                Tuple.Create(T("lblSkipped", "Skipped"), skipped, Color.FromArgb(107, 107, 107)),
                Tuple.Create(T("lblErrors", "Errors"), failed, failed > 0 ? Color.FromArgb(196, 43, 28) : Color.FromArgb(107, 107, 107))
            };
            if (cancelled)
            {
                rows.Add(Tuple.Create(T("lblNotStarted", "Not started - cancelled"), notStarted, Color.FromArgb(107, 107, 107)));
            }

            for (int i = 0; i < rows.Count; i++)
            {
                var row = rows[i];
                Label name = new Label
                {
                    Text = row.Item1,
                    AutoSize = false,
                    Location = new Point(pad, y),
                    Size = new Size(width - S(80), S(26)),
                    TextAlign = ContentAlignment.MiddleLeft,
                    ForeColor = Color.Black,
                    UseMnemonic = false
                };
                // Formats the count with group separators for the current culture, so 1234 shows
                // as 1,234 under en-US.
                Label count = new Label
                {
                    Text = row.Item2.ToString("n0"),
                    Font = _numberFont,
                    AutoSize = false,
                    Location = new Point(pad + width - S(80), y),
                    Size = new Size(S(80), S(26)),
                    TextAlign = ContentAlignment.MiddleRight,
                    ForeColor = row.Item3
                };
                Controls.Add(name);
                Controls.Add(count);
                y += S(26);

                // A thin rule after the first row separates the Total line from its breakdown and
                // adds S(8) to the offset.
                if (i == 0)
                {
                    Panel rule = new Panel
                    {
                        Location = new Point(pad, y + S(3)),
                        Size = new Size(width, 1),
                        BackColor = Color.FromArgb(229, 229, 229)
                    };
                    Controls.Add(rule);
                    y += S(8);
                }
            }

            // The hint appears only when failed is above zero, and it adds S(44): S(8) of spacing
            // above plus its own S(36) height.
            if (failed > 0)
            {
                Label hint = new Label
                {
                    Text = T("lblErrorHint", "The Result column says what went wrong with each file."),
                    AutoSize = false,
                    Location = new Point(pad, y + S(8)),
                    Size = new Size(width, S(36)),
                    ForeColor = Color.FromArgb(107, 107, 107)
                };
                Controls.Add(hint);
                y += S(44);
            }

            y += pad;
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

            FluentButton btnOk = new FluentButton
            {
                Text = T("btnOk", "OK"),
                Variant = FluentButtonVariant.Primary,
                DialogResult = DialogResult.OK,
                Font = new Font("Segoe UI", 9.75f),
                Size = new Size(S(120), S(32))
            };
            btnOk.Location = new Point(
                footer.Width - pad - btnOk.Width,
                (footerH - btnOk.Height) / 2);
            footer.Controls.Add(btnOk);
            Controls.Add(footer);

            // Both Enter and Escape press OK, so either key closes the dialog with
            // DialogResult.OK.
            AcceptButton = btnOk;
            CancelButton = btnOk;
            // Width comes from the footer, for example 360 + 2*24 = 408 at 96 DPI; height is the
            // final y offset plus the footer.
            ClientSize = new Size(footer.Width, y + footerH);

            // This runs last, after every control is added and ClientSize is set, so
            // TranscodeRtl.Mirror receives the complete form.
            if (TranscodeRtl.Hebrew)
            {
                RightToLeft = RightToLeft.Yes;
                TranscodeRtl.Mirror(this);
            }
        }

        protected override void Dispose(bool disposing)
        {
            // The heading and number fonts are released only on explicit disposal, after base
            // disposal has run.
            base.Dispose(disposing);
            if (disposing)
            {
                _headingFont.Dispose();
                _numberFont.Dispose();
            }
        }
    }
}

/*
 * Shows a modal picker in which each conversion format from TranscodeFormats.DisplayOrder becomes
 * a clickable card, with lossy formats in one column and lossless formats in the other, under
 * translated heading text. The constructor measures every format's description once so that all
 * cards share one height. It then lays out the heading, subtitle, both columns and a footer
 * holding Cancel, and sizes the client area from those running offsets. BuildCard wires each card
 * and its labels to one pick handler, which stores the format's key in SelectedKey and closes with
 * OK. Escape or Cancel closes with Cancel and leaves SelectedKey at the key passed in, and the
 * card matching that key gets an accent border and a Current tag.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Asks which format to convert the batch to. One card per format.
    /// </summary>
    public sealed class frmTranscodeFormat : Form
    {
        static readonly Color PageBack = Color.FromArgb(243, 243, 243);
        static readonly Color Accent = Color.FromArgb(0, 103, 192);
        static readonly Color CardBorder = Color.FromArgb(229, 229, 229);
        static readonly Color CardHover = Color.FromArgb(249, 249, 249);
        static readonly Color SubtitleGrey = Color.FromArgb(107, 107, 107);

        /// <summary>
        /// Scale factor from screen DPI to the 96 DPI baseline, for example 1.0 at 96 DPI and 1.5
        /// at 144 DPI; it is set once in the constructor and read by S.
        /// </summary>
        readonly float _s;
        /// <summary>
        /// These two fonts are shared by every card title, column badge and Current tag, are owned
        /// by the form and are released in Dispose.
        /// </summary>
        readonly Font _titleFont = new Font("Segoe UI Semibold", 12f);
        readonly Font _badgeFont = new Font("Segoe UI Semibold", 9f);
        /// <summary>
        /// Key passed to the constructor, compared in BuildCard against each format's key to decide
        /// which card is marked as current.
        /// </summary>
        readonly string _current;

        /// <summary>The key the user picked. Set only when the dialog returned OK.</summary>
        public string SelectedKey { get; private set; }

        /// <summary>
        /// Looks up a translated string for this form by key and returns the given English text
        /// when the lookup yields null or an empty string.
        /// </summary>
        static string T(string key, string english)
        {
            var t = modTranslation.GetText("frmTranscodeFormat", key);
            return string.IsNullOrEmpty(t) ? english : t;
        }

        /// <summary>
        /// Converts a 96-DPI design size to pixels, rounding to the nearest integer; with _s at
        /// 1.25, S(24) gives 30 and S(32) gives 40.
        /// </summary>
        int S(float v)
        {
            return (int)System.Math.Round(v * _s);
        }

        public frmTranscodeFormat(string currentKey)
        {
            _current = currentKey;
            // Preloaded with the incoming key, so a caller reading it after Cancel or Escape gets
            // back the unchanged key.
            SelectedKey = currentKey;

            using (var g = Graphics.FromHwnd(IntPtr.Zero))
            {
                // Reads the horizontal DPI of the screen device context; this must run before any
                // S call below, because S multiplies by _s.
                _s = g.DpiX / 96f;
            }

            Text = T("Me", "Select Format");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            BackColor = PageBack;
            Font = new Font("Segoe UI", 9f);
            // KeyPreview lets the form's KeyDown handler see Escape even while a card or label has
            // focus.
            KeyPreview = true;
            KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Escape)
                {
                    DialogResult = DialogResult.Cancel;
                    Close();
                }
            };

            int pad = S(24);
            int gap = S(10);
            const int cols = 2;
            int cardW = S(390);
            // Description width leaves an S(16) margin on each side, matching the desc label at x
            // = S(16) in BuildCard; cardH then adds S(58) for the title and traits rows and S(14)
            // of bottom padding to the tallest measured description, so the desc label, sized h -
            // S(58), always fits the longest text.
            int descW = cardW - S(32);

            // Every card is as tall as the tallest description.
            int cardH = S(58) + TranscodeFormats.All.Max(f =>
                TextRenderer.MeasureText(f.DescriptionText, Font,
                    new Size(descW, int.MaxValue), TextFormatFlags.WordBreak).Height) + S(14);

            int y = pad;
            Label heading = new Label
            {
                Text = T("lblHeading", "Select Format"),
                Font = new Font("Segoe UI Semibold", 18f),
                AutoSize = true,
                Location = new Point(pad, y),
                ForeColor = Color.Black
            };
            Controls.Add(heading);
            // y is a running top offset: each block adds its PreferredHeight plus a gap, so the
            // next block starts below it.
            y += heading.PreferredHeight + S(4);

            Label sub = new Label
            {
                Text = T("lblSub", "Each checked file is converted to the format you pick here."),
                AutoSize = true,
                ForeColor = SubtitleGrey,
                Location = new Point(pad, y)
            };
            Controls.Add(sub);
            y += sub.PreferredHeight + S(16);

            // Holds the lowest card bottom across both columns, so the footer sits under whichever
            // column is longer.
            int rowsBottom = y;
            for (int col = 0; col < cols; col++)
            {
                // Column 0 holds the lossy formats and column 1 the lossless ones; at 96 DPI
                // column 1 starts at x = 24 + 390 + 10 = 424.
                bool lossless = col == 1;
                int x = pad + col * (cardW + gap);
                int cy = y;

                Label badge = new Label
                {
                    Text = lossless ? T("lblLossless", "Lossless") : T("lblLossy", "Lossy"),
                    Font = _badgeFont,
                    AutoSize = true,
                    Location = new Point(x + S(2), cy),
                    ForeColor = lossless ? Color.FromArgb(16, 124, 16) : SubtitleGrey
                };
                Controls.Add(badge);
                cy += badge.PreferredHeight + S(6);

                // Filters the display order by the lossless flag, which keeps the relative order
                // of formats within each column.
                foreach (var f in TranscodeFormats.DisplayOrder.Where(f => f.Lossless == lossless))
                {
                    Control card = BuildCard(f, cardW, cardH);
                    card.Location = new Point(x, cy);
                    Controls.Add(card);
                    cy += cardH + gap;
                }

                // Subtracting gap removes the spacing added after the last card, leaving that
                // card's bottom edge.
                rowsBottom = Math.Max(rowsBottom, cy - gap);
            }

            // --- Footer ---
            y = rowsBottom + pad;
            int footerH = S(64);

            // The footer spans both columns plus the outer padding, for example 24*2 + 2*390 + 10
            // = 838 pixels at 96 DPI, and this width also becomes the form's client width.
            Panel footer = new Panel
            {
                Location = new Point(0, y),
                Size = new Size(pad * 2 + cols * cardW + (cols - 1) * gap, footerH),
                BackColor = Color.FromArgb(235, 235, 235)
            };
            // Draws a one-pixel divider along the footer's top edge.
            footer.Paint += (s, e) =>
            {
                using (Pen pen = new Pen(Color.FromArgb(218, 218, 218)))
                {
                    e.Graphics.DrawLine(pen, 0, 0, footer.Width, 0);
                }
            };

            FluentButton btnCancel = new FluentButton
            {
                Text = T("btnCancel", "Cancel"),
                Variant = FluentButtonVariant.Subtle,
                DialogResult = DialogResult.Cancel,
                Font = new Font("Segoe UI", 9.75f),
                Size = new Size(S(120), S(32))
            };
            // Right-aligns the button inside the footer with pad spacing and centres it
            // vertically.
            btnCancel.Location = new Point(
                footer.Width - pad - btnCancel.Width,
                (footerH - btnCancel.Height) / 2);
            footer.Controls.Add(btnCancel);
            Controls.Add(footer);

            // Escape now also presses this button, on top of the KeyDown handler above.
            CancelButton = btnCancel;
            ClientSize = new Size(footer.Width, y + footerH);

            // This runs after every control is added and ClientSize is set, so TranscodeRtl.Mirror
            // receives the finished layout.
            if (TranscodeRtl.Hebrew)
            {
                RightToLeft = RightToLeft.Yes;
                TranscodeRtl.Mirror(this);
            }
        }

        Control BuildCard(TranscodeFormat f, int w, int h)
        {
            // The comparison is ordinal and ignores case, so keys that differ only in letter case
            // still mark the card as current.
            bool isCurrent = string.Equals(f.Key, _current, StringComparison.OrdinalIgnoreCase);

            SettingsCardPanel card = new SettingsCardPanel
            {
                Size = new Size(w, h),
                BackColor = Color.White,
                CornerRadius = 8,
                BorderColor = isCurrent ? Accent : CardBorder,
                BorderThickness = isCurrent ? 2 : 1,
                Cursor = Cursors.Hand
            };

            Label title = new Label
            {
                Text = f.Title,
                Font = _titleFont,
                AutoSize = true,
                Location = new Point(S(16), S(10)),
                BackColor = Color.Transparent,
                ForeColor = Color.Black,
                UseMnemonic = false
            };

            Label traits = new Label
            {
                Text = f.TraitsText,
                AutoSize = true,
                Location = new Point(S(16), S(34)),
                BackColor = Color.Transparent,
                ForeColor = f.Lossless ? Color.FromArgb(16, 124, 16) : SubtitleGrey,
                UseMnemonic = false
            };

            // Fixed-size label, so long text wraps within w - S(32), the same width used when
            // measuring cardH.
            Label desc = new Label
            {
                Text = f.DescriptionText,
                AutoSize = false,
                Location = new Point(S(16), S(54)),
                Size = new Size(w - S(32), h - S(58)),
                BackColor = Color.Transparent,
                ForeColor = Color.FromArgb(64, 64, 64),
                UseMnemonic = false
            };

            card.Controls.AddRange(new Control[] { title, traits, desc });

            if (isCurrent)
            {
                Label current = new Label
                {
                    Text = T("lblCurrent", "Current"),
                    AutoSize = true,
                    BackColor = Color.Transparent,
                    ForeColor = Accent,
                    Font = _badgeFont
                };
                // Right-aligns the tag with an S(16) inset, using its measured PreferredWidth.
                current.Location = new Point(w - S(16) - current.PreferredWidth, S(14));
                card.Controls.Add(current);
            }

            // Every click target shares this handler; it is the only place that sets SelectedKey
            // to a new value and closes with OK.
            EventHandler pick = (s, e) =>
            {
                SelectedKey = f.Key;
                DialogResult = DialogResult.OK;
                Close();
            };
            EventHandler enter = (s, e) =>
            {
                card.BackColor = CardHover;
                card.Invalidate();
            };
            // Labels cover most of the card, so moving the pointer from the card onto a label
            // raises MouseLeave on the card; the cursor-position check keeps the hover colour in
            // that case.
            EventHandler leave = (s, e) =>
            {
                // Only reset when the pointer really left the card.
                if (!card.ClientRectangle.Contains(card.PointToClient(Cursor.Position)))
                {
                    card.BackColor = Color.White;
                    card.Invalidate();
                }
            };

            // Without their own handlers the labels would take clicks and hover away from the
            // card, so each of the four controls gets the same three handlers and the hand cursor.
            foreach (var c in new Control[] { card, title, traits, desc })
            {
                c.Click += pick;
                c.MouseEnter += enter;
                c.MouseLeave += leave;
                c.Cursor = Cursors.Hand;
            }

            return card;
        }

        protected override void Dispose(bool disposing)
        {
            // Base disposal runs first; the shared fonts are then released only on explicit
            // disposal, not from a finalizer.
            base.Dispose(disposing);
            if (disposing)
            {
                _titleFont.Dispose();
                _badgeFont.Dispose();
            }
        }
    }
}

/*
 * Shows a dialog for choosing which database record an incoming name belongs to, and returns the
 * choice through DialogResult plus two key properties. The constructor stores the incoming name,
 * alternate name, metadata and candidate list. The Load handler then fills the header and calls
 * BuildCards, which collapses the candidates to one clickable card per DbKey via CreateCard. Every
 * card click, link and button closes the form with a distinct result: OK with SelectedVersionKey
 * and SelectedDbKey set, Retry, Ignore, Cancel or No. A static location field carries the window
 * position from one closed instance to the next opened one.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Hebrew mode ("HEB") mirrors the layout and swaps every visible string; any other language
    /// value gets the English layout.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmResolveMatch : Form
    {
        private readonly string _localName;
        private readonly string _localAltName;
        private readonly string _localMetadata;
        private readonly List<MatchCandidate> _candidates;
        /// <summary>
        /// Position of the current conflict within the batch; together with _totalConflicts it
        /// yields the "remaining" count, e.g. total 5 and index 2 show "3 remaining".
        /// </summary>
        private readonly int _conflictIndex;
        /// <summary>
        /// Zero, the default, hides the remaining-count label altogether.
        /// </summary>
        private readonly int _totalConflicts;

        /// <summary>
        /// Static, so it is shared by every instance: written on FormClosed, read on Load, and null
        /// until the first dialog closes.
        /// </summary>
        private static Point? _lastLocation;

        private System.ComponentModel.IContainer components;
        internal Label lblTitle;
        internal Panel pnlContext;
        internal Label lblContextName;
        internal Label lblContextChor;
        internal Label lblRemaining;
        internal Label lblConsider;
        internal FlowLayoutPanel pnlCards;
        internal Button btnSkip;
        internal Button btnCancel;
        internal Button btnNotADance;

        /// <summary>
        /// Set only by SelectCandidate, so it is meaningful only after an OK result; on any other
        /// result it keeps whatever value it already had.
        /// </summary>
        public int SelectedVersionKey { get; set; }
        public int SelectedDbKey { get; set; }

        /// <summary>
        /// Runs InitializeComponent first; Load fires later, when the form is shown, so the fields
        /// assigned here are ready for it. A null candidates list would fail later in BuildCards.
        /// </summary>
        public frmResolveMatch(string localName, string localAltName, string localMetadata,
            List<MatchCandidate> candidates, int conflictIndex = 0, int totalConflicts = 0)
        {
            InitializeComponent();
            _localName = localName;
            _localAltName = localAltName;
            _localMetadata = localMetadata;
            _candidates = candidates;
            _conflictIndex = conflictIndex;
            _totalConflicts = totalConflicts;

            if (AppState.sDisplayLanguage == "HEB")
            {
                RightToLeft = RightToLeft.Yes;
                RightToLeftLayout = true;
            }
        }

        private void frmResolveMatch_Load(object sender, EventArgs e)
        {
            // Any language value other than "HEB" counts as English.
            bool isENG = AppState.sDisplayLanguage != "HEB";

            if (!isENG)
            {
                Text = "פתרון התנגשות";
                lblTitle.Text = "התנגשות התאמה";
                lblConsider.Text = "שקול:";
                btnSkip.Text = "דלג";
                btnCancel.Text = "ביטול";
                btnNotADance.Text = "זה לא ריקוד";
            }

            // Context header — use AutoSize off, fit to panel
            lblContextName.AutoSize = false;
            // The header is split into two equal halves for the name and the alternate name; with
            // the designer's 448 px panel each half is (448 - 40) / 2 = 204 px.
            lblContextName.Width = (pnlContext.Width - 40) / 2;
            lblContextName.RightToLeft = isENG ? RightToLeft.No : RightToLeft.Yes;
            lblContextName.Text = _localName;

            // In English the alternate name sits in the right half (x = 20 + 204 = 224); in Hebrew
            // it takes the left half and the main name moves right. Its text is empty unless
            // hybrid language is on.
            var lblAlt = new Label
            {
                AutoSize = false,
                Width = (pnlContext.Width - 40) / 2,
                Location = new System.Drawing.Point(isENG ? 20 + lblContextName.Width : 20, 8),
                RightToLeft = isENG ? RightToLeft.Yes : RightToLeft.No,
                Font = new System.Drawing.Font("Segoe UI", 11f, FontStyle.Regular),
                ForeColor = System.Drawing.Color.FromArgb(80, 80, 80),
                Text = AppState.bHybridLanguage ? _localAltName : ""
            };
            if (!isENG)
                lblContextName.Location = new System.Drawing.Point(20 + lblAlt.Width, 8);
            pnlContext.Controls.Add(lblAlt);

            lblContextChor.AutoSize = false;
            lblContextChor.Width = pnlContext.Width - 40;
            lblContextChor.RightToLeft = isENG ? RightToLeft.No : RightToLeft.Yes;
            lblContextChor.Text = _localMetadata;
            // With no metadata the second header line is hidden, not left blank.
            if (string.IsNullOrEmpty(_localMetadata))
                lblContextChor.Visible = false;

            if (_totalConflicts > 0)
            {
                int remaining = _totalConflicts - _conflictIndex;
                lblRemaining.Text = isENG
                    ? $"{remaining} remaining"
                    : $"{remaining} נותרו";
            }
            else
            {
                lblRemaining.Visible = false;
            }

            // StartPosition must switch to Manual, or the designer's CenterParent setting would
            // override the restored location.
            if (_lastLocation.HasValue)
            {
                StartPosition = FormStartPosition.Manual;
                Location = _lastLocation.Value;
            }

            // Escape now triggers btnCancel, whose Click handler yields a Cancel result.
            CancelButton = btnCancel;

            // Cards are built last, after the header and position are settled.
            BuildCards();
        }

        private void frmResolveMatch_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Recorded whatever the result, so the next dialog reopens where this one closed.
            _lastLocation = Location;
        }

        /// <summary>
        /// Rebuilds the card list from scratch inside one suspended layout pass. The 40 px
        /// subtracted from the width leaves room for the vertical scrollbar and the card margins.
        /// </summary>
        private void BuildCards()
        {
            pnlCards.SuspendLayout();
            pnlCards.Controls.Clear();

            int cardWidth = pnlCards.ClientSize.Width - 40;

            // Show one card per unique DbKey — pick the canonical name candidate for each
            var uniqueCandidates = new List<MatchCandidate>();
            // GroupBy keeps groups in order of first appearance. Each group falls back in three
            // steps: a plain entry with DbKey == VersionKey, then any entry that is neither alias
            // nor typo, then the first entry. For example, a group holding only an alias and a
            // plain version entry yields the version entry.
            foreach (var group in _candidates.GroupBy(c => c.DbKey))
            {
                // Prefer the canonical name (DbKey == VersionKey), not Typo or Alt
                var canonical = group.FirstOrDefault(c => c.DbKey == c.VersionKey && !c.IsAlt && !c.IsTypo);
                if (canonical == null)
                    canonical = group.FirstOrDefault(c => !c.IsAlt && !c.IsTypo);
                if (canonical == null)
                    canonical = group.First();
                uniqueCandidates.Add(canonical);
            }

            // Sort: candidates whose Type appears in the imported entry's metadata first
            uniqueCandidates = uniqueCandidates
                .OrderByDescending(c => !string.IsNullOrEmpty(c.Type) && !string.IsNullOrEmpty(_localMetadata)
                    && _localMetadata.Contains(c.Type))
                .ToList();

            // The sort before this is a stable, case-sensitive substring test: matching types move
            // to the top, and both halves keep the grouping order.
            foreach (var candidate in uniqueCandidates)
            {
                var card = CreateCard(candidate, cardWidth);
                pnlCards.Controls.Add(card);
            }

            // "Show all options" link at the bottom, closes the dialog with Retry
            bool isENG = AppState.sDisplayLanguage != "HEB";
            // Closes with Retry and leaves both selected keys untouched.
            var lblShowAll = new LinkLabel
            {
                Text = isENG ? "Show all options..." : "הצג את כל האפשרויות...",
                AutoSize = true,
                Margin = new System.Windows.Forms.Padding(isENG ? 14 : 0, 10, isENG ? 0 : 14, 10),
                Font = new System.Drawing.Font("Segoe UI", 9.5f, FontStyle.Regular),
                Cursor = Cursors.Hand,
                RightToLeft = isENG ? RightToLeft.No : RightToLeft.Yes
            };
            lblShowAll.Click += (s, ev) =>
            {
                DialogResult = DialogResult.Retry;
                Close();
            };
            pnlCards.Controls.Add(lblShowAll);

            pnlCards.ResumeLayout();
        }

        /// <summary>
        /// Border and idle accent colour; CardHover is the hover background, and SelectLinkColor
        /// colours the link and the hovered accent.
        /// </summary>
        private static readonly System.Drawing.Color CardBorder = System.Drawing.Color.FromArgb(220, 220, 220);
        private static readonly System.Drawing.Color CardHover = System.Drawing.Color.FromArgb(235, 243, 255);
        private static readonly System.Drawing.Color SelectLinkColor = System.Drawing.Color.FromArgb(0, 102, 204);

        /// <summary>
        /// Builds one 84 px card whose Tag and every child control lead to the same candidate.
        /// </summary>
        private Panel CreateCard(MatchCandidate candidate, int width)
        {
            var card = new Panel
            {
                Width = width,
                Height = 84,
                BackColor = System.Drawing.Color.White,
                Cursor = Cursors.Hand,
                Margin = new System.Windows.Forms.Padding(4, 3, 4, 3),
                Tag = candidate
            };

            bool isENG = AppState.sDisplayLanguage != "HEB";

            // Accent bar on the leading side, highlighted on hover
            var accent = new Panel
            {
                Width = 4,
                Dock = isENG ? DockStyle.Left : DockStyle.Right,
                BackColor = CardBorder
            };
            // Docked to the leading edge, left in English and right in Hebrew.
            card.Controls.Add(accent);

            // "Select" link on the opposite side from name — clicking it selects the card
            var lblSelect = new LinkLabel
            {
                AutoSize = true,
                Font = new System.Drawing.Font("Segoe UI", 9f, FontStyle.Regular),
                LinkColor = SelectLinkColor,
                ActiveLinkColor = SelectLinkColor,
                Location = new System.Drawing.Point(isENG ? width - 60 : 14, 32),
                Text = isENG ? "Select" : "בחר",
                Tag = candidate,
                Cursor = Cursors.Hand
            };
            // The link sits on the trailing side: at width - 60 in English, at 14 in Hebrew. The
            // text labels are width - 90 wide, leaving room for it.
            lblSelect.Click += (s, ev) => SelectCandidate(candidate);
            card.Controls.Add(lblSelect);

            var lblName = new Label
            {
                AutoSize = false,
                Width = width - 90,
                Height = 22,
                RightToLeft = isENG ? RightToLeft.No : RightToLeft.Yes,
                Font = new System.Drawing.Font("Segoe UI", 10.5f, FontStyle.Bold),
                ForeColor = System.Drawing.Color.FromArgb(30, 30, 30),
                Location = new System.Drawing.Point(isENG ? 14 : 60, 8),
                Text = candidate.DisplayName,
                Cursor = Cursors.Hand
            };
            card.Controls.Add(lblName);

            var parts = new List<string>();
            if (!string.IsNullOrEmpty(candidate.Type)) parts.Add(candidate.Type);
            if (!string.IsNullOrEmpty(candidate.Year)) parts.Add(candidate.Year);

            string tag = "";
            // Each later check overwrites the previous one, so Version beats Alias and Alias beats
            // Typo. A candidate that is both an alias and a version shows "[Version]".
            if (candidate.IsTypo) tag = isENG ? "Typo" : "שגיאת כתיב";
            if (candidate.IsAlt) tag = isENG ? "Alias" : "כינוי";
            if (candidate.VersionKey != candidate.DbKey) tag = isENG ? "Version" : "גרסה";
            // The tag is appended after type and year, and the parts are joined with a middle dot;
            // with every part empty the line is blank.
            if (!string.IsNullOrEmpty(tag)) parts.Add($"[{tag}]");

            var lblInfo = new Label
            {
                AutoSize = false,
                Width = width - 90,
                Height = 20,
                RightToLeft = isENG ? RightToLeft.No : RightToLeft.Yes,
                Font = new System.Drawing.Font("Segoe UI", 9f, FontStyle.Regular),
                ForeColor = System.Drawing.Color.FromArgb(100, 100, 100),
                Location = new System.Drawing.Point(isENG ? 14 : 60, 32),
                Text = string.Join("  ·  ", parts),
                Cursor = Cursors.Hand
            };
            card.Controls.Add(lblInfo);

            var lblChor = new Label
            {
                AutoSize = false,
                Width = width - 90,
                Height = 20,
                RightToLeft = isENG ? RightToLeft.No : RightToLeft.Yes,
                Font = new System.Drawing.Font("Segoe UI", 9f, FontStyle.Regular),
                ForeColor = System.Drawing.Color.FromArgb(100, 100, 100),
                Location = new System.Drawing.Point(isENG ? 14 : 60, 54),
                Text = candidate.Choreographer ?? "",
                Cursor = Cursors.Hand
            };
            card.Controls.Add(lblChor);

            // Card border
            card.Paint += (s, ev) =>
            {
                // Draws to Width - 1 and Height - 1 so the right and bottom edges fall inside the
                // control. The pen is created and disposed on each paint.
                using (var pen = new Pen(CardBorder, 1))
                    ev.Graphics.DrawRectangle(pen, 0, 0, card.Width - 1, card.Height - 1);
            };

            // Hover effect
            EventHandler onEnter = (s, e) => { card.BackColor = CardHover; accent.BackColor = SelectLinkColor; };
            // Moving from the card onto a child label raises the card's MouseLeave, so the labels'
            // own MouseEnter handlers restore the highlight.
            EventHandler onLeave = (s, e) => { card.BackColor = System.Drawing.Color.White; accent.BackColor = CardBorder; };
            card.MouseEnter += onEnter;
            card.MouseLeave += onLeave;
            lblName.MouseEnter += onEnter; lblName.MouseLeave += onLeave;
            lblInfo.MouseEnter += onEnter; lblInfo.MouseLeave += onLeave;
            lblChor.MouseEnter += onEnter; lblChor.MouseLeave += onLeave;

            // Click — select
            card.Click += (s, ev) => SelectCandidate(candidate);
            // Clicks on child labels do not reach the panel, so each label needs its own handler.
            lblName.Click += (s, ev) => SelectCandidate(candidate);
            lblInfo.Click += (s, ev) => SelectCandidate(candidate);
            lblChor.Click += (s, ev) => SelectCandidate(candidate);

            return card;
        }

        /// <summary>
        /// Stores both keys before setting OK, so the caller can read them as soon as the dialog
        /// returns.
        /// </summary>
        private void SelectCandidate(MatchCandidate candidate)
        {
            SelectedVersionKey = candidate.VersionKey;
            SelectedDbKey = candidate.DbKey;
            DialogResult = DialogResult.OK;
            Close();
        }

        /// <summary>
        /// Ignore stands for skipping this conflict.
        /// </summary>
        private void btnSkip_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Ignore;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// No stands for "not a dance", a result distinct from both skip and cancel.
        /// </summary>
        private void btnNotADance_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.No;
            Close();
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Managed components are released only on an explicit dispose; the base dispose
                // runs in every case through finally.
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Designer-style layout; it also wires the button Click, Load and FormClosed handlers.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmResolveMatch));
            lblTitle = new Label();
            pnlContext = new Panel();
            lblContextName = new Label();
            lblContextChor = new Label();
            lblRemaining = new Label();
            lblConsider = new Label();
            pnlCards = new FlowLayoutPanel();
            btnSkip = new Button();
            btnSkip.Click += btnSkip_Click;
            btnCancel = new Button();
            btnCancel.Click += btnCancel_Click;
            btnNotADance = new Button();
            btnNotADance.Click += btnNotADance_Click;
            pnlContext.SuspendLayout();
            SuspendLayout();
            //
            // lblTitle
            //
            lblTitle.AutoSize = true;
            lblTitle.Font = new System.Drawing.Font("Segoe UI", 12f, FontStyle.Bold);
            lblTitle.Location = new System.Drawing.Point(16, 12);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new Size(147, 21);
            lblTitle.TabIndex = 0;
            lblTitle.Text = "Matching Conflict";
            //
            // pnlContext
            //
            pnlContext.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            pnlContext.BackColor = System.Drawing.Color.FromArgb(245, 245, 245);
            pnlContext.Controls.Add(lblContextName);
            pnlContext.Controls.Add(lblContextChor);
            pnlContext.Location = new System.Drawing.Point(16, 40);
            pnlContext.Name = "pnlContext";
            pnlContext.Size = new Size(448, 55);
            pnlContext.TabIndex = 1;
            //
            // lblContextName
            //
            lblContextName.AutoSize = true;
            lblContextName.Font = new System.Drawing.Font("Segoe UI", 11f, FontStyle.Bold);
            lblContextName.Location = new System.Drawing.Point(8, 8);
            lblContextName.Name = "lblContextName";
            lblContextName.Size = new Size(51, 20);
            lblContextName.TabIndex = 0;
            lblContextName.Text = "Name";
            //
            // lblContextChor
            //
            lblContextChor.AutoSize = true;
            lblContextChor.Font = new System.Drawing.Font("Segoe UI", 9f);
            lblContextChor.ForeColor = System.Drawing.Color.FromArgb(100, 100, 100);
            lblContextChor.Location = new System.Drawing.Point(8, 32);
            lblContextChor.Name = "lblContextChor";
            lblContextChor.Size = new Size(87, 15);
            lblContextChor.TabIndex = 1;
            lblContextChor.Text = "Choreographer";
            //
            // lblRemaining
            //
            lblRemaining.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            lblRemaining.Font = new System.Drawing.Font("Segoe UI", 9f);
            lblRemaining.ForeColor = System.Drawing.Color.Gray;
            lblRemaining.Location = new System.Drawing.Point(350, 16);
            lblRemaining.Name = "lblRemaining";
            lblRemaining.Size = new Size(114, 18);
            lblRemaining.TabIndex = 2;
            lblRemaining.TextAlign = ContentAlignment.MiddleRight;
            //
            // lblConsider
            //
            lblConsider.AutoSize = true;
            lblConsider.Font = new System.Drawing.Font("Segoe UI", 9.5f);
            lblConsider.Location = new System.Drawing.Point(16, 104);
            lblConsider.Name = "lblConsider";
            lblConsider.Size = new Size(63, 17);
            lblConsider.TabIndex = 3;
            lblConsider.Text = "Consider:";
            //
            // pnlCards
            //
            pnlCards.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            pnlCards.AutoScroll = true;
            pnlCards.FlowDirection = FlowDirection.TopDown;
            pnlCards.Location = new System.Drawing.Point(16, 126);
            pnlCards.Name = "pnlCards";
            pnlCards.Size = new Size(448, 280);
            pnlCards.TabIndex = 4;
            pnlCards.WrapContents = false;
            //
            // btnSkip
            //
            btnSkip.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnSkip.Location = new System.Drawing.Point(296, 414);
            btnSkip.Name = "btnSkip";
            btnSkip.Size = new Size(80, 30);
            btnSkip.TabIndex = 6;
            btnSkip.Text = "Skip";
            btnSkip.UseVisualStyleBackColor = true;
            //
            // btnCancel
            //
            btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnCancel.Location = new System.Drawing.Point(384, 414);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new Size(80, 30);
            btnCancel.TabIndex = 7;
            btnCancel.Text = "Cancel";
            btnCancel.UseVisualStyleBackColor = true;
            //
            // btnNotADance
            //
            btnNotADance.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnNotADance.Location = new System.Drawing.Point(196, 414);
            btnNotADance.Name = "btnNotADance";
            btnNotADance.Size = new Size(94, 30);
            btnNotADance.TabIndex = 5;
            btnNotADance.Text = "Not a Dance";
            btnNotADance.UseVisualStyleBackColor = true;
            //
            // frmResolveMatch
            //
            AutoScaleDimensions = new SizeF(7f, 15f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(480, 456);
            Controls.Add(lblTitle);
            Controls.Add(pnlContext);
            Controls.Add(lblRemaining);
            Controls.Add(lblConsider);
            Controls.Add(pnlCards);
            Controls.Add(btnNotADance);
            Controls.Add(btnSkip);
            Controls.Add(btnCancel);
            Font = new System.Drawing.Font("Segoe UI", 9f);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            Icon = (Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmResolveMatch";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Resolve Match";
            pnlContext.ResumeLayout(false);
            pnlContext.PerformLayout();
            Load += frmResolveMatch_Load;
            FormClosed += frmResolveMatch_FormClosed;
            ResumeLayout(false);
            PerformLayout();
        }
    }
}

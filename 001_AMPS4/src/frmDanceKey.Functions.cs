/*
 * Builds the right-hand review panel for the selected track row. It has a matched view and a
 * conflict view, and a factory that builds candidate cards for the conflict view. Both views add
 * controls to _pnlRightState top to bottom, moving a running vertical offset past each control.
 * When the display language is HEB, they mirror each control to the right edge and anchor it
 * right. The matched view offers buttons that route to existing save, not-a-dance and tag-clearing
 * actions. In the conflict view, candidates are grouped by version key, and alternates stay hidden
 * until expanded. Clicking a clickable card writes that candidate into _multiMatchCandidates and
 * the row cells, then redraws.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmDanceKey : Form
    {
        #region Right-panel state renderer

        /// <summary>
        /// State 2 — no conflicts, friendly summary and action buttons.
        /// </summary>
        private void RenderMatchedState(iGRow row, string dkStr, bool isExistingMatch)
        {
            // Both titles are read up front, because the HYB layout shows both and the other
            // layouts choose one.
            string title     = row.Cells["Title"].Text;
            string hebTitle  = row.Cells["TitleHEB"].Text;
            // Only HEB counts as Hebrew here. HYB lays out its two titles itself and otherwise
            // uses left-to-right placement and English text.
            bool   isHebrew  = AppState.sDisplayLanguage == "HEB";
            int    curY      = 50;

            // Title block
            if (AppState.sDisplayLanguage == "HYB")
            {
                // HYB puts the English title at the left and the Hebrew title on the same line,
                // right-aligned.
                var lblT = new Label { Text = title, Font = CardFont(12f, FontStyle.Bold), Location = new System.Drawing.Point(20, 20), AutoSize = true };
                _pnlRightState.Controls.Add(lblT);
                var lblH = new Label { Text = hebTitle, Font = CardFont(12f, FontStyle.Bold), AutoSize = true, RightToLeft = RightToLeft.Yes };
                _pnlRightState.Controls.Add(lblH);
                // The left edge is computed from the label's preferred width after it is added.
                // The right anchor keeps it pinned when the panel resizes. Example: panel width
                // 400 and preferred width 120 give Left 260.
                lblH.Left = _pnlRightState.Width      - lblH.PreferredWidth - 20;
                lblH.Top  = 20;
                lblH.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                // Content below starts 10 px under whichever title label is taller.
                curY = Math.Max(lblT.Bottom, lblH.Bottom) + 10;
            }
            else
            {
                // The Hebrew title is used only in HEB and only when non-empty. Otherwise the
                // English title is shown.
                string single = isHebrew && !string.IsNullOrEmpty(hebTitle) ? hebTitle : title;
                // A maximum width of panel width minus 40 with height 0 lets AutoSize wrap a long
                // title inside a 20 px margin on each side.
                var lbl = new Label
                {
                    Text          = single,
                    Font          = CardFont(12f, FontStyle.Bold),
                    Location      = new System.Drawing.Point(20, 20),
                    AutoSize      = true,
                    MaximumSize   = new System.Drawing.Size(_pnlRightState.ClientSize.Width - 40, 0),
                    RightToLeft   = isHebrew ? RightToLeft.Yes : RightToLeft.No,
                    TextAlign     = isHebrew ? System.Drawing.ContentAlignment.TopRight : System.Drawing.ContentAlignment.TopLeft
                };
                _pnlRightState.Controls.Add(lbl);
                // Hebrew mirrors the label to the right edge, using the same preferred-width
                // arithmetic as the HYB title.
                if (isHebrew) { lbl.Left = _pnlRightState.Width - lbl.PreferredWidth - 20; lbl.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                curY = lbl.Bottom + 10;
            }

            // Extract IDs once
            long.TryParse(dkStr, out long dk);
            // A non-empty New_IdVk cell wins over the stored IdVk cell. A value that fails to
            // parse leaves vk at 0, just as dk is 0 when dkStr fails to parse.
            string vkStr = row.Cells["New_IdVk"].Value?.ToString();
            if (string.IsNullOrEmpty(vkStr)) vkStr = row.Cells["IdVk"].Value?.ToString();
            long.TryParse(vkStr, out long vk);

            // Look up matched dance name by version key, falling back to the dance key.
            string danceName = "";
            // The lookup tries four queries in order and takes the first record found. Example
            // with vk 15 and dk 7: a non-alt, non-typo record keyed 15, then one keyed 7, then any
            // record keyed 15, then any keyed 7.
            if (_catalogRecords != null && (vk > 0 || dk > 0))
            {
                var match = _catalogRecords.FirstOrDefault(c => c.DbKey == vk && !c.IsAlt && !c.IsTypo);
                if (match == null) match = _catalogRecords.FirstOrDefault(c => c.DbKey == dk && !c.IsAlt && !c.IsTypo);
                if (match == null) match = _catalogRecords.FirstOrDefault(c => c.DbKey == vk);
                if (match == null) match = _catalogRecords.FirstOrDefault(c => c.DbKey == dk);
                // HEB shows the Hebrew name. Every other language, including HYB, shows the
                // English name.
                if (match != null)
                    danceName = AppState.sDisplayLanguage == "HEB" ? match.HeName : match.EnName;
            }

            // The exact-match wording is chosen when the first cell of the row carries image index
            // 3.
            bool isExactMatch = row.Cells[0].ImageIndex == 3;
            string summary;
            // Precedence is existing link, then exact, then optimistic. Each wording has a variant
            // with the dance name appended and one without it when no catalog record was found.
            if (!string.IsNullOrEmpty(danceName))
            {
                if (isExistingMatch)
                    summary = AppState.sDisplayLanguage == "HEB" ? "רצועה זו מקושרת ל- " + danceName : "Matched to " + danceName;
                else if (isExactMatch)
                    summary = AppState.sDisplayLanguage == "HEB" ? "נמצאה התאמה מדויקת: " + danceName : "Exact Match Found: " + danceName;
                else
                    summary = AppState.sDisplayLanguage == "HEB" ? "נמצא מועמד אופטימי: " + danceName : "Optimistic Match Found: " + danceName;
            }
            else if (isExistingMatch)
                summary = AppState.sDisplayLanguage == "HEB" ? "רצועה זו מקושרת לריקוד" : "This track is linked to a dance";
            else if (isExactMatch)
                summary = AppState.sDisplayLanguage == "HEB" ? "נמצאה התאמה מדויקת" : "Exact Match Found";
            else
                summary = AppState.sDisplayLanguage == "HEB" ? "נמצא מועמד אופטימי" : "Optimistic Match Found";

            // The summary wraps at the same width as the title so long dance names stay inside the
            // panel.
            var lblSummary = new Label
            {
                Text        = summary,
                Font        = CardFont(11f, FontStyle.Regular),
                Location    = new System.Drawing.Point(20, curY),
                AutoSize    = true,
                MaximumSize = new System.Drawing.Size(_pnlRightState.ClientSize.Width - 40, 0),
                RightToLeft = isHebrew ? RightToLeft.Yes  : RightToLeft.No,
                ForeColor   = System.Drawing.Color.DimGray
            };
            // The label is mirrored before it is added, from its preferred width, the same way as
            // the title.
            if (isHebrew) { lblSummary.Left = _pnlRightState.Width - lblSummary.PreferredWidth - 20; lblSummary.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
            else          { lblSummary.Anchor = AnchorStyles.Top | AnchorStyles.Left; }
            _pnlRightState.Controls.Add(lblSummary);
            // A 15 px gap separates the summary from the button row.
            curY = lblSummary.Bottom + 15;

            // Action buttons
            int curX        = 20;
            int btnSpacing  = 10;
            var btnAnchor   = isHebrew ? AnchorStyles.Top | AnchorStyles.Right : AnchorStyles.Top | AnchorStyles.Left;
            // Each call places one button at the running curX and then advances curX by the button
            // width plus spacing. Hebrew mirrors the X from the right edge. Example with client
            // width 400 and 160 px buttons: the first button goes at 220 in Hebrew and 20
            // otherwise, and the second at 50 or 190.
            Action<Button> posBtn = (btn) =>
            {
                btn.Location = new System.Drawing.Point(isHebrew ? _pnlRightState.ClientSize.Width - btn.Width - curX : curX, curY);
                btn.Anchor   = btnAnchor;
                curX         = curX + btn.Width + btnSpacing;
            };

            // Apply — shown for new matches or when there are unsaved changes
            bool hasGridChanges = HasGridUpdates();
            // Apply appears for a match not yet linked, or for an existing link when
            // HasGridUpdates reports pending grid changes.
            if (!isExistingMatch || hasGridChanges)
            {
                var btnApply = CardButton(AppState.sDisplayLanguage == "HEB" ? "החל" : "Apply", FluentButtonVariant.Primary, 160);
                posBtn(btnApply);
                // Apply reuses the save command handler, passing null sender and arguments.
                btnApply.Click += (object s, EventArgs e) => cmdSaveChanges_Click(null, null);
                _pnlRightState.Controls.Add(btnApply);
            }

            // Remove Dance Key is offered only when the track already has a link.
            if (isExistingMatch)
            {
                var btnReject = CardButton(AppState.sDisplayLanguage == "HEB" ? "הסר מזהה ריקוד" : "Remove Dance Key", FluentButtonVariant.Secondary, 160);
                posBtn(btnReject);
                btnReject.Click += (object s, EventArgs e) =>
                {
                    // The handler acts on the grid's current row at click time, not on the row
                    // this panel was rendered for.
                    var r = iGridTracks.CurRow;
                    if (r == null) return;
                    FindLibraryRow(r, out Song song);
                    if (song != null)
                    {
                        // All three keys are zeroed on the library song before
                        // ID3Tag.WriteDanceKey is called with it.
                        song.ID_DK = 0; song.ID_VK = 0; song.ID_Custom = 0;
                        ID3Tag.WriteDanceKey(song);
                        // The grid mirrors the cleared song: stored key cells become "0", pending
                        // cells become empty and the first cell loses its image. When no library
                        // song is found, the cells stay unchanged, but progress, filter and
                        // display still refresh.
                        r.Cells["IdDk"].Value     = "0"; r.Cells["IdVk"].Value     = "0"; r.Cells["IdCustom"].Value = "0";
                        r.Cells["New_IdDk"].Value = "";  r.Cells["New_IdVk"].Value = "";
                        r.Cells[0].ImageIndex     = -1;
                    }
                    UpdateReviewProgress(); ApplyViewFilter(); DoRowDisplay();
                };
                _pnlRightState.Controls.Add(btnReject);
            }

            // The not-a-dance button is added in every matched state, after any Apply or Remove
            // button.
            var btnNotDance = CardButton(AppState.sDisplayLanguage == "HEB" ? "לא ריקוד" : "This is not a dance", FluentButtonVariant.Secondary, 160);
            posBtn(btnNotDance);
            btnNotDance.Click += (object s, EventArgs e) => cmdReviewNotDance_Click(null, null);
            _pnlRightState.Controls.Add(btnNotDance);
        }

        /// <summary>
        /// State 3 — unresolved multi-match conflicts.
        /// </summary>
        private void RenderConflictState(iGRow row, List<MatchCandidate> candidates)
        {
            // With exactly one candidate, the title is shown and the sub-header reads Selected.
            // Otherwise the title is omitted and it reads Consider.
            bool isSingleMatch = candidates.Count == 1;
            int curY = 10;

            // Title header
            if (isSingleMatch)
            {
                // This title block repeats the matched view's HYB and single-title layouts, but
                // starts at curY 10 instead of a fixed 20.
                string title    = row.Cells["Title"].Text;
                string hebTitle = row.Cells["TitleHEB"].Text;
                if (AppState.sDisplayLanguage == "HYB")
                {
                    var lblTitle = new Label { Text = title, Font = CardFont(12f, FontStyle.Bold), Location = new System.Drawing.Point(20, curY), AutoSize = true };
                    _pnlRightState.Controls.Add(lblTitle);
                    var lblHeb = new Label { Text = hebTitle, Font = CardFont(12f, FontStyle.Bold), AutoSize = true, RightToLeft = RightToLeft.Yes };
                    _pnlRightState.Controls.Add(lblHeb);
                    lblHeb.Left = _pnlRightState.Width - lblHeb.PreferredWidth - 20;
                    lblHeb.Top  = curY;
                    lblHeb.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                    curY = Math.Max(lblTitle.Bottom, lblHeb.Bottom) + 10;
                }
                else
                {
                    string single = AppState.sDisplayLanguage == "HEB" && !string.IsNullOrEmpty(hebTitle) ? hebTitle : title;
                    var lblTitle = new Label { Text = single, Font = CardFont(12f, FontStyle.Bold), Location = new System.Drawing.Point(20, curY), AutoSize = true, MaximumSize = new System.Drawing.Size(_pnlRightState.ClientSize.Width - 40, 0), RightToLeft = AppState.sDisplayLanguage == "HEB" ? RightToLeft.Yes : RightToLeft.No, TextAlign = AppState.sDisplayLanguage == "HEB" ? System.Drawing.ContentAlignment.TopRight : System.Drawing.ContentAlignment.TopLeft };
                    _pnlRightState.Controls.Add(lblTitle);
                    if (AppState.sDisplayLanguage == "HEB") { lblTitle.Left = _pnlRightState.Width - lblTitle.PreferredWidth - 20; lblTitle.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                    curY = lblTitle.Bottom + 10;
                }
            }

            // "Selected:" / "Consider:" sub-header
            var lblConsider = new Label
            {
                Text        = AppState.sDisplayLanguage == "HEB" ? (isSingleMatch ? "נבחר:" : "בחר התאמה:") : (isSingleMatch ? "Selected:" : "Consider:"),
                Font        = CardFont(10f, FontStyle.Bold),
                ForeColor   = System.Drawing.Color.FromArgb(100, 100, 100),
                Location    = new System.Drawing.Point(14, curY),
                AutoSize    = true,
                MaximumSize = new System.Drawing.Size(_pnlRightState.ClientSize.Width - 28, 0),
                RightToLeft = AppState.sDisplayLanguage == "HEB" ? RightToLeft.Yes : RightToLeft.No,
                TextAlign   = AppState.sDisplayLanguage == "HEB" ? System.Drawing.ContentAlignment.TopRight : System.Drawing.ContentAlignment.TopLeft
            };
            _pnlRightState.Controls.Add(lblConsider);
            // Hebrew mirrors the sub-header to the right edge using a 14 px margin instead of 20.
            if (AppState.sDisplayLanguage == "HEB") { lblConsider.Left = _pnlRightState.Width - lblConsider.PreferredWidth - 14; lblConsider.Anchor = AnchorStyles.Top | AnchorStyles.Right; }

            // Refresh button
            var btnRefresh = CardButton(AppState.sDisplayLanguage == "HEB" ? "רענן" : "Refresh", FluentButtonVariant.Secondary, 85);
            // Refresh sits on the side opposite the sub-header, 2 px higher so it lines up with
            // the label text.
            btnRefresh.Location = new System.Drawing.Point(
                AppState.sDisplayLanguage == "HEB" ? 20 : _pnlRightState.ClientSize.Width - btnRefresh.Width - 20,
                curY - 2);
            btnRefresh.Anchor = AppState.sDisplayLanguage == "HEB" ? AnchorStyles.Top | AnchorStyles.Left : AnchorStyles.Top | AnchorStyles.Right;
            btnRefresh.Click += (object s, EventArgs e) =>
            {
                // Removing the cached candidates for this row index and clearing the pending key
                // cells makes MatchSingleTrack compute the row's match again. The two counters are
                // passed by reference only to satisfy its signature and are discarded.
                if (_multiMatchCandidates != null && _multiMatchCandidates.ContainsKey(row.Index))
                    _multiMatchCandidates.Remove(row.Index);
                row.Cells["New_IdDk"].Value = null;
                row.Cells["New_IdVk"].Value = null;
                int a = 0, b = 0;
                MatchSingleTrack(row, ref a, ref b);
                DoRowDisplay();
            };
            _pnlRightState.Controls.Add(btnRefresh);

            // Build inline cards
            int cardWidth = _pnlRightState.ClientSize.Width - 40;
            // A client width under 240 would give a card narrower than 200, so 300 is used
            // instead.
            if (cardWidth < 200) cardWidth = 300;

            // Cards begin 15 px below the sub-header. The Refresh button's height is not taken
            // into account.
            curY = lblConsider.Bottom + 15;

            // Both references are cleared so neither points at a control from an earlier render.
            // They are set again below only in the single-group case.
            _selectedCandidateCard = null;
            _insertionEditor       = null;

            // Candidates that share a version key are shown as one card with expandable
            // alternates.
            var groupedCandidates = candidates.GroupBy(c => c.VersionKey).ToList();
            if (groupedCandidates.Count == 1)
            {
                var group = groupedCandidates[0].ToList();
                // The default candidate is the one whose DbKey equals its VersionKey and that is
                // neither alt nor typo. Failing that, it is any non-alt, non-typo candidate, and
                // failing that, the first in the group.
                var defaultCandidate = group.FirstOrDefault(c => c.DbKey == c.VersionKey && !c.IsAlt && !c.IsTypo)
                                    ?? group.FirstOrDefault(c => !c.IsAlt && !c.IsTypo)
                                    ?? group.First();

                // With only one group, the card is built non-clickable, so it has no hover or
                // selection handlers. This keeps the highlight set below from being overwritten by
                // hover.
                var card = CreateInlineCard(row, defaultCandidate, cardWidth, false);
                card.Location = new System.Drawing.Point(14, curY);
                if (AppState.sDisplayLanguage == "HEB") { card.Left = _pnlRightState.Width - card.Width - 14; card.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                card.BackColor = System.Drawing.Color.FromArgb(240, 248, 255);
                // The accent strip is found by the name CreateInlineCard gives it and recoloured
                // to mark the card as selected.
                var accentPnl = card.Controls["accent"] as Panel;
                if (accentPnl != null) accentPnl.BackColor = System.Drawing.Color.FromArgb(0, 120, 215);
                _selectedCandidateCard = card;
                _pnlRightState.Controls.Add(card);
                curY = curY + card.Height;

                // Alternates exist only when the group holds more than one candidate. They are
                // built now but stay hidden until the link is clicked.
                if (group.Count > 1)
                {
                    var lnk = new LinkLabel
                    {
                        Text      = AppState.sDisplayLanguage == "HEB" ? "ראה אפשרויות..." : "See options...",
                        Location  = new System.Drawing.Point(14, curY + 2),
                        AutoSize  = true,
                        Font      = CardFont(9f, FontStyle.Regular),
                        LinkColor = System.Drawing.Color.FromArgb(0, 120, 215),
                        Cursor    = System.Windows.Forms.Cursors.Hand
                    };
                    if (AppState.sDisplayLanguage == "HEB") { lnk.Left = _pnlRightState.Width - lnk.PreferredWidth - 14; lnk.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                    _pnlRightState.Controls.Add(lnk);
                    curY = curY + lnk.Height + 10;

                    // Hidden alternates are indented to X 34, 20 px further in than the main card.
                    var hiddenCards = new List<Control>();
                    foreach (var c in group)
                    {
                        if (c == defaultCandidate) continue;
                        var inlineCard = CreateInlineCard(row, c, cardWidth, true);
                        inlineCard.Location = new System.Drawing.Point(34, curY);
                        if (AppState.sDisplayLanguage == "HEB") { inlineCard.Left = _pnlRightState.Width - inlineCard.Width - 34; inlineCard.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                        inlineCard.Visible = false;
                        hiddenCards.Add(inlineCard);
                        _pnlRightState.Controls.Add(inlineCard);
                    }

                    // Expanding hides the link and stacks the alternates from the link's top with
                    // 10 px gaps. Every other control at or below the link then moves down by the
                    // stacked height. Example: link top 200 and two 84 px cards give dy 294, then
                    // 388, so delta is 188 and a button at 230 moves to 418.
                    lnk.Click += (object s, EventArgs e) =>
                    {
                        lnk.Visible = false;
                        int dy = lnk.Top;
                        foreach (var hc in hiddenCards)
                        {
                            hc.Top     = dy;
                            hc.Visible = true;
                            dy         = dy + hc.Height + 10;
                        }
                        int delta = dy - lnk.Top;
                        foreach (Control other in _pnlRightState.Controls)
                        {
                            if (other != lnk && !hiddenCards.Contains(other) && other.Top >= lnk.Top)
                                other.Top = other.Top + delta;
                        }
                    };
                }
                // A 20 px gap comes before the insertion editor or the Save button.
                curY = curY + 20;

                // The insertion editor appears only when several candidates share the single
                // version group. It is seeded with the default candidate.
                if (!isSingleMatch)
                {
                    _insertionEditor = BuildInsertionEditor(row, defaultCandidate, cardWidth);
                    _insertionEditor.Location = new System.Drawing.Point(14, curY);
                    if (AppState.sDisplayLanguage == "HEB") { _insertionEditor.Left = _pnlRightState.Width - _insertionEditor.Width - 14; _insertionEditor.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                    _pnlRightState.Controls.Add(_insertionEditor);
                    curY = curY + _insertionEditor.Height + 10;
                }
            }
            else
            {
                // With several version groups, each group gets a clickable card, and nothing is
                // preselected.
                foreach (var gc in groupedCandidates)
                {
                    var group   = gc.ToList();
                    var card    = CreateInlineCard(row, group.FirstOrDefault(c => c.DbKey == c.VersionKey && !c.IsAlt && !c.IsTypo) ?? group.FirstOrDefault(c => !c.IsAlt && !c.IsTypo) ?? group.First(), cardWidth, true);
                    // The candidate chosen for the card is read back from its Tag so the
                    // alternates loop can skip it.
                    var defCard = card.Tag as MatchCandidate;
                    card.Location = new System.Drawing.Point(14, curY);
                    if (AppState.sDisplayLanguage == "HEB") { card.Left = _pnlRightState.Width - card.Width - 14; card.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                    _pnlRightState.Controls.Add(card);
                    curY = curY + card.Height;

                    if (group.Count > 1)
                    {
                        var lnk = new LinkLabel
                        {
                            Text      = AppState.sDisplayLanguage == "HEB" ? "ראה אפשרויות..." : "See options...",
                            Location  = new System.Drawing.Point(14, curY + 2),
                            AutoSize  = true,
                            Font      = CardFont(9f, FontStyle.Regular),
                            LinkColor = System.Drawing.Color.FromArgb(0, 120, 215),
                            Cursor    = System.Windows.Forms.Cursors.Hand
                        };
                        if (AppState.sDisplayLanguage == "HEB") { lnk.Left = _pnlRightState.Width - lnk.PreferredWidth - 14; lnk.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                        _pnlRightState.Controls.Add(lnk);
                        curY = curY + lnk.Height + 10;

                        var hiddenCards = new List<Control>();
                        foreach (var c in group)
                        {
                            if (c == defCard) continue;
                            var inlineCard = CreateInlineCard(row, c, cardWidth, true);
                            inlineCard.Location = new System.Drawing.Point(34, curY);
                            if (AppState.sDisplayLanguage == "HEB") { inlineCard.Left = _pnlRightState.Width - inlineCard.Width - 34; inlineCard.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
                            inlineCard.Visible = false;
                            hiddenCards.Add(inlineCard);
                            _pnlRightState.Controls.Add(inlineCard);
                        }

                        lnk.Click += (object s, EventArgs e) =>
                        {
                            lnk.Visible = false;
                            int dy = lnk.Top;
                            foreach (var hc in hiddenCards)
                            {
                                hc.Top     = dy;
                                hc.Visible = true;
                                dy         = dy + hc.Height + 10;
                            }
                            int delta = dy - lnk.Top;
                            foreach (Control other in _pnlRightState.Controls)
                            {
                                if (other != lnk && !hiddenCards.Contains(other) && other.Top >= lnk.Top)
                                    other.Top = other.Top + delta;
                            }
                        };
                    }
                    else
                    {
                        // A group without alternates gets a 10 px gap. Groups with a link already
                        // gained spacing from the link height.
                        curY = curY + 10;
                    }
                }
            }

            // Save & Next
            bool pickerComplete  = groupedCandidates.Count == 1;
            // A doubled ampersand is the WinForms escape for showing a single ampersand on a
            // button.
            var  btnSaveAndNext  = CardButton(AppState.sDisplayLanguage == "HEB" ? "שמור והמשך" : "Save && Next", FluentButtonVariant.Primary, 160);
            btnSaveAndNext.Location = new System.Drawing.Point(14, curY);
            // Save & Next starts enabled only when there is a single version group, where a card
            // is already selected.
            btnSaveAndNext.Enabled  = pickerComplete;
            if (AppState.sDisplayLanguage == "HEB") { btnSaveAndNext.Left = _pnlRightState.Width - btnSaveAndNext.Width - 14; btnSaveAndNext.Anchor = AnchorStyles.Top | AnchorStyles.Right; }
            btnSaveAndNext.Click += (object s, EventArgs e) => cmdReviewSave_Click(null, null);
            _pnlRightState.Controls.Add(btnSaveAndNext);

            // Wire selection events
            foreach (Control ctrl in _pnlRightState.Controls)
            {
                // Wiring happens after every control is added, so hidden alternates are included.
                // Child controls also get the handler because a click on a label or on the accent
                // strip does not reach the card panel.
                if (ctrl is Panel p && p.Tag is MatchCandidate)
                {
                    p.Click += (object senderPnl, EventArgs ev) => btnSaveAndNext.Enabled = true;
                    foreach (Control child in p.Controls)
                    {
                        child.Click += (object senderChild, EventArgs ev) => btnSaveAndNext.Enabled = true;
                    }
                }
            }
        }

        #endregion

        #region Inline card factory

                /// <summary>
                /// Builds one candidate card as a white Panel whose Tag holds the candidate. The
                /// accent strip comes first, then name, meta and choreographer labels stacked by
                /// their wrapped preferred heights, and the card height is set from the stack. A 1
                /// px grey border is painted on each repaint. Clickable cards get hover colouring
                /// and a selection handler on the panel and every child. The handler stores the
                /// candidate as the row's only entry in _multiMatchCandidates, copies it into the
                /// row cells via ApplyCandidateToRowCells and calls DoRowDisplay.
                /// </summary>
                private Panel CreateInlineCard(
            iGRow row, MatchCandidate candidate, int width, bool isClickable)
        {
            // The height of 84 is only a starting value; the real height is set once the labels
            // are measured.
            var card = new Panel
            {
                Width     = width,
                Height    = 84,
                BackColor = System.Drawing.Color.White,
                Cursor    = isClickable ? System.Windows.Forms.Cursors.Hand : System.Windows.Forms.Cursors.Default,
                Margin    = new Padding(4, 3, 4, 3),
                Tag       = candidate
            };

            // rightAlign is true for every language except HEB. In that case the accent docks on
            // the left and the labels read left to right.
            bool rightAlign = AppState.sDisplayLanguage != "HEB";

            // Accent bar — left or right depending on direction
            var cardBorder = System.Drawing.Color.FromArgb(220, 220, 220);
            var cardHover  = System.Drawing.Color.FromArgb(240, 240, 240);
            // The name "accent" is how RenderConflictState finds this strip to recolour it.
            var accentPnl = new Panel
            {
                Name      = "accent",
                Width     = 4,
                Dock      = rightAlign ? DockStyle.Left : DockStyle.Right,
                BackColor = System.Drawing.Color.Transparent
            };
            card.Controls.Add(accentPnl);

            // Labels
            string candName = candidate.DisplayName;
            // Only one suffix is added: Typo takes precedence over Alt Spelling, which takes
            // precedence over Version, where DbKey differs from VersionKey.
            if (candidate.IsTypo) candName += " (Typo)";
            else if (candidate.IsAlt) candName += " (Alt Spelling)";
            else if (candidate.DbKey != candidate.VersionKey) candName += " (Version)";
            var lblName = new Label
            {
                Text        = candName,
                Font        = CardFont(10f, FontStyle.Bold),
                Location    = new System.Drawing.Point(12, 10),
                AutoSize    = true,
                MinimumSize = new System.Drawing.Size(width - 24, 0),
                MaximumSize = new System.Drawing.Size(width - 24, 0),
                RightToLeft = rightAlign ? RightToLeft.No : RightToLeft.Yes,
                TextAlign   = System.Drawing.ContentAlignment.TopLeft,
                ForeColor   = System.Drawing.Color.Black
            };
            card.Controls.Add(lblName);

            // The preferred size, constrained to the label width, gives the wrapped height, so
            // each following label starts 4 px below the previous one's real bottom.
            int curY = 10 + lblName.GetPreferredSize(new System.Drawing.Size(width - 24, 0)).Height + 4;

            // The meta line is built from the type and year, skipping a missing or "0" year.
            // Example: type "Circle" with year "0" first yields "Circle · ", and the separator is
            // trimmed to "Circle". With year "1990" it yields "Circle · 1990 ".
            string meta = "";
            if (!string.IsNullOrEmpty(candidate.Type)) meta += candidate.Type + " · ";
            if (!string.IsNullOrEmpty(candidate.Year) && candidate.Year != "0") meta += candidate.Year + " ";
            if (meta.EndsWith(" · ")) meta = meta.Substring(0, meta.Length - 3);
            var lblMeta = new Label
            {
                Text        = meta,
                Font        = CardFont(9f, FontStyle.Regular),
                Location    = new System.Drawing.Point(12, curY),
                AutoSize    = true,
                MinimumSize = new System.Drawing.Size(width - 24, 0),
                MaximumSize = new System.Drawing.Size(width - 24, 0),
                RightToLeft = rightAlign ? RightToLeft.No : RightToLeft.Yes,
                TextAlign   = System.Drawing.ContentAlignment.TopLeft,
                ForeColor   = System.Drawing.Color.DimGray
            };
            card.Controls.Add(lblMeta);
            // The meta label's wrapped height is added the same way. An empty meta line still
            // takes the height its preferred size reports.
            curY = curY + lblMeta.GetPreferredSize(new System.Drawing.Size(width - 24, 0)).Height + 4;

            var lblChor = new Label
            {
                Text        = candidate.Choreographer,
                Font        = CardFont(9f, FontStyle.Regular),
                Location    = new System.Drawing.Point(12, curY),
                AutoSize    = true,
                MinimumSize = new System.Drawing.Size(width - 24, 0),
                MaximumSize = new System.Drawing.Size(width - 24, 0),
                RightToLeft = rightAlign ? RightToLeft.No : RightToLeft.Yes,
                TextAlign   = System.Drawing.ContentAlignment.TopLeft,
                ForeColor   = System.Drawing.Color.Gray
            };
            card.Controls.Add(lblChor);
            // A 10 px bottom padding follows the choreographer line.
            curY = curY + lblChor.GetPreferredSize(new System.Drawing.Size(width - 24, 0)).Height + 10;

            // The final running offset becomes the card height, so cards grow with wrapped text.
            card.Height = curY;

            // Border drawing
            card.Paint += (object s, System.Windows.Forms.PaintEventArgs e) =>
            {
                // Subtracting 1 keeps the right and bottom border edges inside the card's client
                // area.
                using (var p = new System.Drawing.Pen(cardBorder, 1))
                    e.Graphics.DrawRectangle(p, 0, 0, card.Width - 1, card.Height - 1);
            };

            // Hover and selection
            if (isClickable)
            {
                // Hover only swaps between the hover grey and white. It is attached only to
                // clickable cards, so a non-clickable highlighted card keeps its colour.
                EventHandler hoverIn  = (s, e) => card.BackColor = cardHover;
                EventHandler hoverOut = (s, e) => card.BackColor = System.Drawing.Color.White;

                card.MouseEnter += hoverIn;
                card.MouseLeave += hoverOut;
                // The children are wired too, because when the pointer is over a label the enter
                // and leave events fire on that label, not on the card.
                foreach (Control ctrl in card.Controls)
                {
                    ctrl.MouseEnter += hoverIn;
                    ctrl.MouseLeave += hoverOut;
                }

                // Selecting replaces the row's candidate list with just this candidate, writes it
                // into the row cells, then redraws.
                EventHandler onSelect = (s, e) =>
                {
                    _multiMatchCandidates[row.Index] = new List<MatchCandidate> { candidate };
                    ApplyCandidateToRowCells(row, candidate);
                    DoRowDisplay();
                };

                // The card and each child share one selection handler, so a click anywhere on the
                // card selects it.
                card.Click += onSelect;
                foreach (Control ctrl in card.Controls)
                    ctrl.Click += onSelect;
            }

            return card;
        }

        #endregion
    }
}

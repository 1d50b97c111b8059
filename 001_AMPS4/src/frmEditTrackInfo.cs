using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace AMPS4
{
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmEditTrackInfo : System.Windows.Forms.Form
    {
        // ============================================================
        // Windows 11 (Fluent) palette - calm, flat, readable RTL/LTR
        // ============================================================
        static readonly System.Drawing.Color PageBack = System.Drawing.Color.FromArgb(243, 243, 243);    // Win11 neutral background
        static readonly System.Drawing.Color PaneBack = System.Drawing.Color.FromArgb(249, 249, 249);    // side pane
        static readonly System.Drawing.Color CardBack = System.Drawing.Color.White;
        static readonly System.Drawing.Color CardBorder = System.Drawing.Color.FromArgb(229, 229, 229);
        static readonly System.Drawing.Color TextPrimary = System.Drawing.Color.FromArgb(27, 27, 27);
        static readonly System.Drawing.Color TextSecondary = System.Drawing.Color.FromArgb(96, 96, 96);
        static readonly System.Drawing.Color TextTertiary = System.Drawing.Color.FromArgb(138, 138, 138);
        static readonly System.Drawing.Color LinkText = System.Drawing.Color.FromArgb(0, 95, 184);     // clickable values

        static readonly System.Drawing.Font FontHeading = new System.Drawing.Font("Segoe UI Semibold", 15F);
        static readonly System.Drawing.Font FontSubtitle = new System.Drawing.Font("Segoe UI", 10.5F);
        static readonly System.Drawing.Font FontCardTitle = new System.Drawing.Font("Segoe UI Semibold", 10F);
        static readonly System.Drawing.Font FontSection = new System.Drawing.Font("Segoe UI Semibold", 10.5F);
        static readonly System.Drawing.Font FontFieldName = new System.Drawing.Font("Segoe UI", 9F);
        static readonly System.Drawing.Font FontFieldValue = new System.Drawing.Font("Segoe UI", 10F);
        static readonly System.Drawing.Font FontBadge = new System.Drawing.Font("Segoe UI Semibold", 8.25F);
        static readonly System.Drawing.Font FontButton = new System.Drawing.Font("Segoe UI", 9F);

        // ============================================================
        // Fields and structures
        // ============================================================
        private Song _song;
        private bool _hasChanges;
        private bool _fileKeysWritten = false;
        private bool _fileSongIdWritten = false;
        private System.Windows.Forms.ToolTip _ttLookup;
        private const string GLYPH_SEARCH = "\uE721";
        private InfoCard _currentCard;
        private System.Windows.Forms.ToolTip _ttValues;

        private System.ComponentModel.IContainer components;
        internal FluentButton cmdLookupEnglish;
        internal FluentButton cmdLookupHebrew;
        internal FluentButton cmdSearchDancebook;
        internal FluentButton cmdCancel;
        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ToolStripStatusLabel sbIdDk;
        internal System.Windows.Forms.ToolStripStatusLabel sbIdVk;
        internal System.Windows.Forms.ToolStripStatusLabel sbSongId;
        internal System.Windows.Forms.ToolStripStatusLabel sbCustomSpelling;
        internal System.Windows.Forms.ToolStripStatusLabel sbSpacer;
        internal FluentButton btnLookupMeta;
        internal System.Windows.Forms.Label lblIsraelidance;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.FlowLayoutPanel pnlControls;
        internal System.Windows.Forms.FlowLayoutPanel pnlInfo;
        internal FluentButton btBlankKeys;
        internal FluentButton btNotDance;

        // Title suffix structure for detecting and preserving Full/Short suffixes
        private class TitleSuffix
        {
            public string HeSuffix;
            public string EnSuffix;
        }

        // Hebrew + English suffix pairs for detecting and preserving Full/Short suffixes
        private static TitleSuffix[] _titleSuffixes = new TitleSuffix[]
        {
            new TitleSuffix { HeSuffix = "מלא",  EnSuffix = "Full"  },
            new TitleSuffix { HeSuffix = "קצר",  EnSuffix = "Short" }
        };

        /// <summary>
        /// Returns True once a catalog lookup confirmed the track keys and wrote them to the
        /// file's tags.
        /// </summary>
        internal bool FileKeysWritten { get { return _fileKeysWritten; } }

        /// <summary>
        /// Returns True when the applied catalog lookup left the track with a song id.
        /// </summary>
        internal bool FileSongIdWritten { get { return _fileSongIdWritten; } }

        // Track the last-pressed lookup button
        bool _lookupIsEn = true;

        // ------------------------------------------------------------
        // Card UI primitives
        //
        // The dialog is laid out Windows-11-Fluent style throughout:
        //   * a page of rounded white cards, one per group of facts, on a calm grey page;
        //   * each fact as a light grey field name beside its value, which carries its own
        //     alternate-language name when the library reads both;
        //   * colour reserved for links and status - dance links are blue, and the key
        //     status is shown in coloured badges;
        //   * lookups and actions as full Fluent buttons down the side panel.
        //
        // Right-to-left and left-to-right are decided per item: Hebrew text is RTL and Latin text
        // is LTR inside its own control, so a bilingual row shows both names correctly even
        // where the app's overall layout is left-to-right.
        // ------------------------------------------------------------

        public frmEditTrackInfo(Song s)
        {
            // Set RightToLeft BEFORE InitializeComponent so controls are built in the right layout
            if (AppState.sDisplayLanguage == "HEB")
            {
                this.RightToLeft = RightToLeft.Yes;
                this.RightToLeftLayout = true;
            }

            InitializeComponent();
            _song = s;
        }

        // ------------------------------------------------------------
        // RefreshStatusBarIds
        //   Updates the three identity labels from the current _song:
        //   sbIdDk and sbIdVk show DK and VK numbers,
        //   sbSongId shows the Dancebook song id.
        // ------------------------------------------------------------
        private void RefreshStatusBarIds()
        {
            if (_song != null)
            {
                // An ID_DK of -1 marks a track as not a dance, so it has no keys to show.
                if (_song.ID_DK == -1L)
                {
                    sbIdDk.Visible = false;
                    sbIdVk.Visible = false;
                }
                else
                {
                    sbIdDk.Text = "ID_DK: " + _song.ID_DK.ToString();
                    sbIdVk.Text = "ID_VK: " + _song.ID_VK.ToString();
                    sbIdDk.Visible = true;
                    sbIdVk.Visible = true;
                }

                string songIdVal = _song.DancebookSongID;
                // An empty or whitespace song id shows as "-" rather than a bare label.
                if (string.IsNullOrWhiteSpace(songIdVal)) songIdVal = "-";
                sbSongId.Text = "SongID: " + songIdVal;
            }
            else
            {
                sbIdDk.Visible = false;
                sbIdVk.Visible = false;
                sbSongId.Text = "";
            }
        }

        // ------------------------------------------------------------
        // frmEditTrackInfo_Load
        //
        // Wires the labels, restyles the chrome as card UI, then - once there is a song -
        // fills the cards from it.
        // ------------------------------------------------------------
        private void frmEditTrackInfo_Load(object sender, EventArgs e)
        {
            // Apply translation
            modTranslation.ApplyTranslation(this);

            // The identity / lookup strip at the bottom of the form is superseded by the side
            // panel's Lookup buttons, so hide the whole strip rather than leave an empty rule.
            StatusStrip1.Visible = false;

            // Values too long for their card are elided with an ellipsis; the full text is kept in
            // a shared tooltip so a cropped value can still be read in full. The tooltip is
            // released when the form closes rather than lingering for the life of the process.
            _ttValues = new ToolTip();
            // The tooltips are created at load rather than in InitializeComponent, so they are not
            // in components and Dispose would not free them.
            this.FormClosed += (s, ev) =>
            {
                _ttValues?.Dispose();
                _ttLookup?.Dispose();
            };

            // Re-skin every control as Windows 11 card UI.
            ApplyWinUIStyle();

            // Populate info pane from song
            if (_song != null)
            {
                // Title
                bool isHeb = (AppState.sDisplayLanguage == "HEB");
                if (isHeb)
                {
                    this.Text = "עריכת פרטי הריקוד - " + _song.GetField(AppState.HebrewData ? FieldKeyValue.TransliteratedTitle : FieldKeyValue.Title)?.ToString();
                }
                else
                {
                    this.Text = "Edit Track Info - " + _song.GetField(FieldKeyValue.Title)?.ToString();
                }

                // The lookup button of the display language comes first.
                if (isHeb)
                {
                    // The two lookup buttons are 46 pixels apart and the display language's one is
                    // placed first at the top.
                    if (AppState.bHybridLanguage)
                    {
                        cmdLookupHebrew.Location = new Point(cmdLookupHebrew.Left, 28);
                        cmdLookupHebrew.Visible = true;
                        cmdLookupEnglish.Location = new Point(cmdLookupEnglish.Left, 28 + 46);
                        cmdLookupEnglish.Visible = true;
                    }
                    else
                    {
                        cmdLookupHebrew.Location = new Point(cmdLookupHebrew.Left, 28);
                        cmdLookupHebrew.Visible = true;
                        cmdLookupEnglish.Visible = false;
                    }
                }
                else
                {
                    if (AppState.bHybridLanguage)
                    {
                        cmdLookupEnglish.Location = new Point(cmdLookupEnglish.Left, 28);
                        cmdLookupEnglish.Visible = true;
                        cmdLookupHebrew.Location = new Point(cmdLookupHebrew.Left, 28 + 46);
                        cmdLookupHebrew.Visible = true;
                    }
                    else
                    {
                        cmdLookupEnglish.Location = new Point(cmdLookupEnglish.Left, 28);
                        cmdLookupEnglish.Visible = true;
                        cmdLookupHebrew.Visible = false;
                    }
                }

                // Metadata level gating:
                //   Level 0                 : hide both the catalog lookups and the Dancebook search
                //   Any other level         : show the Dancebook search; the catalog lookups also
                //                             need a dance database
                bool noDancePresent = (AppState.MetadataLevel == 0);
                // The catalogue lookups need a metadata level above zero and a dance database; the
                // Dancebook search needs only the level.
                bool showDanceSpecific = !noDancePresent && modTasks.IsDanceDatabase();
                bool showDancebookButton = !noDancePresent;

                lblIsraelidance.Visible = showDanceSpecific;
                btnLookupMeta.Visible = showDanceSpecific;
                if (!showDanceSpecific)
                {
                    cmdLookupEnglish.Visible = false;
                    cmdLookupHebrew.Visible = false;
                }

                Label1.Visible = showDancebookButton;
                cmdSearchDancebook.Visible = showDancebookButton;


                // Populate the identity strip
                RefreshStatusBarIds();

                // SetupGrid is empty; PopulateGrid builds the whole card view.
                SetupGrid();
                PopulateGrid();
                RefreshCustomSpellingLabel();
            }
            else
            {
                RefreshStatusBarIds();
            }

            _ttLookup = new System.Windows.Forms.ToolTip();
            _ttLookup.SetToolTip(cmdLookupEnglish, "Lookup a dance title using the English to Hebrew catalog");
            _ttLookup.SetToolTip(cmdLookupHebrew, "איתור שם ריקוד באמצעות קטלוג עברית-אנגלית");
	    }
        
        // ------------------------------------------------------------
        // RefreshCustomSpellingLabel
        //   Called after HandleLookup / btBlank_Click to reflect Custom_id state.
        // ------------------------------------------------------------
        private void RefreshCustomSpellingLabel()
        {
            if (_song != null)
            {
                if (_song.ID_DK == -1L)
                {
                    // Not a dance takes priority over custom spelling, because ID_Custom is not
                    // meaningful once the track has no keys.
                    sbCustomSpelling.Text = AppState.sDisplayLanguage == "HEB" ? "לא ריקוד" : "Not a dance";
                    sbCustomSpelling.Visible = true;
                }
                else if (_song.ID_Custom == 1)
                {
                    sbCustomSpelling.Text = AppState.sDisplayLanguage == "HEB" ? "איות מותאם" : "Custom Spelling";
                    sbCustomSpelling.Visible = true;
                }
                else
                {
                    sbCustomSpelling.Visible = false;
                }
            }
            else
            {
                sbCustomSpelling.Visible = false;
            }
        }

        private void SetupGrid()
        {
        }

        /// <summary>
        /// Scales a pixel value authored at 96 DPI to the current display's DPI, so the Windows
        /// 11 card layout reads at the same physical size on a scaled monitor as on a 100%
        /// display. WinForms scales Font and Size properties automatically but treats all other
        /// integer pixel values - padding, margins, explicit sizes and locations - as raw
        /// pixels, which on a high-DPI screen shrinks them.
        /// </summary>
        private int S(int px) { return (int)Math.Round(px * ScreenDpi.Value / 96f); }

        /// <summary>True when the string contains any Hebrew codepoint.</summary>
        static bool HasHebrew(string text)
        {
            if (string.IsNullOrEmpty(text)) return false;
            foreach (char c in text)
            {
                // Only the Hebrew block U+0590 to U+05FF counts, so Latin, digits and punctuation
                // alone never make text right-to-left.
                if (c >= '\u0590' && c <= '\u05FF') return true;
            }
            return false;
        }

        /// <summary>
        /// Direction-aware alignment for a card label, decided per item.
        /// RTL alignment is applied ONLY to an item that is RTL (Hebrew), and LTR alignment only to
        /// LTR items - an RTL item never gets LTR alignment and vice versa, so the two columns of a
        /// bilingual row can never collide even when the surrounding form is left-to-right.
        /// <paramref name="forceLtr"/> keeps raw Latin identifiers (dance keys, file names) left too.
        /// </summary>
        static void SetBidi(Label lbl, string text, bool alignRight, bool forceLtr = false)
        {
            bool rtlItem = !forceLtr && HasHebrew(text);
            lbl.RightToLeft = rtlItem ? RightToLeft.Yes : RightToLeft.No;
            // The alignment is flipped for RTL labels because WinForms mirrors TextAlign when
            // RightToLeft is Yes; for example, an RTL label that should sit at the right edge is
            // given MiddleLeft.
            lbl.TextAlign = (alignRight != rtlItem) ? System.Drawing.ContentAlignment.MiddleRight
                                                    : System.Drawing.ContentAlignment.MiddleLeft;
        }

        /// <summary>
        /// Make an Access/grid field name reader-friendly. Access column names are stored without
        /// spaces and non-Hebrew libraries expose a Hebrew duplicate with a trailing "Hebrew"
        /// (e.g. "Choreographer" vs "ChoreographerHebrew"), which read as two unrelated rows.
        /// </summary>
        static string FriendlyFieldName(string name)
        {
            if (string.IsNullOrWhiteSpace(name)) return "";
            // A trailing colon is dropped so names such as "Year:" read the same as "Year".
            string n = name.Trim().TrimEnd(':').Trim();

            // Hebrew names are returned as they stand, with no underscore or suffix rewriting.
            if (HasHebrew(n)) return n;

            // Example: "id3_artist" becomes "ID3 artist".
            if (n.StartsWith("id3", StringComparison.OrdinalIgnoreCase))
                n = "ID3 " + n.Substring(3).TrimStart('_', ' ');

            n = n.Replace('_', ' ');

            // "ChoreographerHebrew" / "Choreographer_Hebrew" -> tag the Hebrew duplicate.
            if (n.Length > 6 && n.EndsWith("Hebrew", StringComparison.Ordinal) &&
                n[n.Length - 7] != ' ' && n[n.Length - 7] != '(')
            {
                n = n.Substring(0, n.Length - 6) + " (Hebrew)";
            }

            return n;
        }

        /// <summary>Rounded-rectangle path for card backgrounds.</summary>
        static GraphicsPath RoundedRect(RectangleF r, float radius)
        {
            var path = new GraphicsPath();
            // The arc diameter is capped at the smaller side, so a short badge becomes a full pill
            // instead of overlapping arcs; below half a pixel a plain rectangle is drawn.
            float rad = Math.Min(radius * 2, Math.Min(r.Width, r.Height));
            if (rad <= 0.5f)
            {
                path.AddRectangle(r);
                return path;
            }
            path.AddArc(r.Left, r.Top, rad, rad, 180, 90);
            path.AddArc(r.Right - rad, r.Top, rad, rad, 270, 90);
            path.AddArc(r.Right - rad, r.Bottom - rad, rad, rad, 0, 90);
            path.AddArc(r.Left, r.Bottom - rad, rad, rad, 90, 90);
            path.CloseFigure();
            return path;
        }

        /// <summary>The usable width of the info pane, less the scrollbar (when one exists).</summary>
        private int InfoContentWidth()
        {
            // The scrollbar width is always subtracted so cards do not jump when a scrollbar
            // appears; the width never drops below S(200).
            return Math.Max(S(200), pnlInfo.ClientSize.Width - pnlInfo.Padding.Horizontal
                                 - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth);
        }

        /// <summary>
        /// Create a rounded white card for a group of related facts - the Windows 11 Settings
        /// grouping that replaces the old full-width banded property rows.
        /// </summary>
        private InfoCard NewCard(string title, string altTitle = null)
        {
            bool isHeb = (AppState.sDisplayLanguage == "HEB");
            int pad = S(16);

            var card = new InfoCard
            {
                Width = InfoContentWidth(),
                Margin = new Padding(0, 0, 0, S(12)),
                RightToLeft = isHeb ? RightToLeft.Yes : RightToLeft.No
            };

            var lbl = new System.Windows.Forms.Label
            {
                Text = title,
                Font = FontCardTitle,
                ForeColor = TextPrimary,
                BackColor = CardBack,
                AutoSize = true,
                UseMnemonic = false
            };
            int titleY = S(12);
            if (isHeb)
            {
                lbl.RightToLeft = RightToLeft.Yes;
                // Hebrew titles are placed from the right edge using their preferred width and
                // anchored right so they stay there when the card widens.
                lbl.Location = new System.Drawing.Point(card.Width - pad - lbl.PreferredWidth, titleY);
                lbl.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            }
            else
            {
                lbl.Location = new System.Drawing.Point(pad, titleY);
                lbl.Anchor = AnchorStyles.Top | AnchorStyles.Left;
            }
            card.Controls.Add(lbl);

            // Alternate-language card title (e.g. the Hebrew word Dance on an English Dance card).
            if (!string.IsNullOrEmpty(altTitle))
            {
                var alt = new System.Windows.Forms.Label
                {
                    Text = altTitle,
                    Font = FontCardTitle,
                    ForeColor = TextPrimary,
                    BackColor = CardBack,
                    AutoSize = true,
                    UseMnemonic = false,
                    RightToLeft = RightToLeft.Yes          // Hebrew title, same colour, at the Hebrew edge
                };
                // The alternate title always sits at the right edge, so in Hebrew mode it would
                // share the edge with the main title.
                alt.Location = new System.Drawing.Point(card.Width - pad - alt.PreferredWidth, titleY);
                alt.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                card.Controls.Add(alt);
            }
            // Rows start just below the card title, 6 scaled pixels down.
            card.NextY = titleY + lbl.PreferredHeight + S(6);

            pnlInfo.Controls.Add(card);
            return card;
        }

        /// <summary>Finish a card by sizing it to its content.</summary>
        private void FinishCard(InfoCard card)
        {
            // The card is sized after its last row with a 10 scaled pixel bottom margin, so
            // FinishCard must follow all rows.
            card.Height = card.NextY + S(10);
        }

        /// <summary>
        /// Add one fact row to a card: a grey field name beside a value that elides with an
        /// ellipsis when it will not fit (the full value is available on hover).
        /// </summary>
        private System.Windows.Forms.Label AddCardRow(InfoCard card, string name, string value,
            EventHandler onClick = null, bool ltrValue = false, string altName = null)
        {
            bool isHeb = (AppState.sDisplayLanguage == "HEB");
            int pad = S(16);
            int nameW = S(150);
            int rowH = S(24);
            int contentW = card.Width - pad * 2;

            bool empty = string.IsNullOrWhiteSpace(value);
            // Empty values show as an em dash in tertiary grey and get no tooltip or link colour.
            string shown = empty ? "—" : value.Trim();

            var lblName = new System.Windows.Forms.Label
            {
                Text = name,
                Font = FontFieldName,
                ForeColor = TextSecondary,
                BackColor = CardBack,
                AutoSize = false,
                AutoEllipsis = true,
                UseMnemonic = false,
                Size = new System.Drawing.Size(nameW - S(8), rowH)
            };
            SetBidi(lblName, name, isHeb);

            var lblValue = new System.Windows.Forms.Label
            {
                Text = shown,
                Font = FontFieldValue,
                ForeColor = empty ? TextTertiary : TextPrimary,
                BackColor = CardBack,
                AutoSize = false,
                AutoEllipsis = true,
                UseMnemonic = false,
                Size = new System.Drawing.Size(Math.Max(S(40), contentW - nameW), rowH)
            };
            SetBidi(lblValue, shown, isHeb, ltrValue);

            // Name column at the reading-start edge, value column next to it (RTL: the value
            // column takes the left edge).
            if (isHeb)
            {
                lblName.Location = new System.Drawing.Point(card.Width - pad - lblName.Width, card.NextY);
                lblName.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                lblValue.Location = new System.Drawing.Point(pad, card.NextY);
            }
            else
            {
                lblName.Location = new System.Drawing.Point(pad, card.NextY);
                lblName.Anchor = AnchorStyles.Top | AnchorStyles.Left;
                lblValue.Location = new System.Drawing.Point(pad + nameW, card.NextY);
            }
            lblValue.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

            // Alternate-language field name (e.g. Hebrew "ביצוע" on a row whose own name is "Choreographers").
            if (altName != null)
            {
                // With an alternate name the value column gives up a second name column so the
                // right-edge name does not overlap it.
                lblValue.Width = Math.Max(S(40), contentW - nameW - nameW);
                var lblAlt = new System.Windows.Forms.Label
                {
                    Text = altName,
                    Font = FontFieldName,
                    ForeColor = TextSecondary,
                    BackColor = CardBack,
                    AutoSize = false,
                    AutoEllipsis = true,
                    UseMnemonic = false,
                    Size = new System.Drawing.Size(nameW - S(8), rowH),
                    Location = new System.Drawing.Point(card.Width - pad - (nameW - S(8)), card.NextY),
                    Anchor = AnchorStyles.Top | AnchorStyles.Right
                };
                SetBidi(lblAlt, altName, true);          // Hebrew name -> right
                card.Controls.Add(lblAlt);
            }

            if (!empty) _ttValues?.SetToolTip(lblValue, shown);

            if (onClick != null)
            {
                if (!empty) lblValue.ForeColor = LinkText;
                lblValue.Cursor = System.Windows.Forms.Cursors.Hand;
                lblValue.Click += onClick;
            }

            card.Controls.Add(lblName);
            card.Controls.Add(lblValue);
            card.NextY += rowH + S(2);
            return lblValue;
        }

        /// <summary>
        /// A bilingual section row. The English field name and value sit side by side at the
        /// left and the Hebrew name and value at the right, so both are readable at once even in
        /// Hebrew mode and do not repeat on successive rows.
        /// </summary>
        private void AddPairRow(InfoCard card, string enName, string enValue,
            string heName, string heValue)
        {
            int pad = S(16);
            int nameW = S(130);
            int gap = S(24);
            int h = S(24);
            int y = card.NextY;

            // Every part starts as a fixed-height, ellipsised label with mnemonics off, so "&" in
            // a title shows as written.
            Func<string, System.Drawing.Font, System.Drawing.Color, Label> mk = (text, font, fore) =>
                new Label { Text = text ?? "", Font = font, ForeColor = fore, BackColor = CardBack,
                            AutoSize = false, AutoEllipsis = true, UseMnemonic = false, Height = h };

            bool enEmpty = string.IsNullOrWhiteSpace(enValue);
            bool heEmpty = string.IsNullOrWhiteSpace(heValue);
            string enShown = enEmpty ? "—" : enValue.Trim();
            string heShown = heEmpty ? "—" : heValue.Trim();

            var lEnName  = mk(enName, FontFieldName, TextSecondary);
            var lEnValue = mk(enShown, FontFieldValue, enEmpty ? TextTertiary : TextPrimary);
            var lHeValue = mk(heShown, FontFieldValue, heEmpty ? TextTertiary : TextPrimary);
            var lHeName  = mk(heName, FontFieldName, TextSecondary);

            // Direction per item: English parts LTR, Hebrew parts RTL, never mixed.
            // IMPORTANT: English and Hebrew are placed on OPPOSITE halves (English at the
            // left, Hebrew at the right) with NO overlap, so each name and value stays on the
            // same line regardless of whether the rest of the form is RTL.
            SetBidi(lEnName, enName ?? "", false);
            SetBidi(lEnValue, enShown, false);
            SetBidi(lHeValue, heShown, true);
            SetBidi(lHeName, heName ?? "", true);

            if (!enEmpty) _ttValues?.SetToolTip(lEnValue, enShown);
            if (!heEmpty) _ttValues?.SetToolTip(lHeValue, heShown);

            // English occupies the left half, Hebrew the right half, with a gap between so
            // nothing collides. Laid out at construction and again on every resize.
            Action layout = () =>
            {
                int contentW = card.Width - pad * 2;
                // Each half is at least S(120) wide, so on a very narrow card the halves may
                // overlap rather than shrink to nothing.
                int halfW = Math.Max(S(120), (contentW - gap) / 2);
                int vw = Math.Max(S(40), halfW - nameW);
                // English half: name then value, starting at the left padding.
                lEnName.SetBounds(pad, y, (nameW - S(8)), h);
                lEnValue.SetBounds(pad + nameW, y, vw, h);
                // Hebrew half: name then value, ending at the right padding.
                int right = card.Width - pad;
                lHeName.SetBounds(right - (nameW - S(8)), y, (nameW - S(8)), h);
                lHeValue.SetBounds(right - nameW - vw, y, vw, h);
            };
            layout();
            // The layout is stored on the card so InfoCard.OnResize re-runs it at every new width.
            card.Layouts.Add(layout);

            card.Controls.AddRange(new System.Windows.Forms.Control[] { lEnName, lEnValue, lHeValue, lHeName });
            card.NextY += h + S(2);
        }

        /// <summary>A field's name in the requested language, falling back to the other one.</summary>
        static string FieldNameIn(Field f, bool hebrew)
        {
            if (f == null) return "";
            object raw = f.GetColumn("Name");
            object alt = f.GetColumn("AltLangName");
            string primary = (raw == null || raw is DBNull) ? "" : raw.ToString().Trim();
            string other = (alt == null || alt is DBNull) ? "" : alt.ToString().Trim();

            if (hebrew)
            {
                if (HasHebrew(primary)) return primary;
                if (HasHebrew(other)) return other;
                // In Hebrew mode no Latin fallback is given; the caller then supplies its own
                // Hebrew name.
                return "";
            }
            if (primary.Length > 0 && !HasHebrew(primary)) return primary;
            if (other.Length > 0 && !HasHebrew(other)) return other;
            // With no Latin name at all, the primary name is returned even if it is Hebrew.
            return primary;
        }

        private void AddGridRow(string fieldName, string value)
        {
            if (_currentCard != null)
                AddCardRow(_currentCard, FriendlyFieldName(fieldName), value);
        }

        private void AddGridRowByKey(FieldKeyValue key)
        {
            // Fields are found by key value written as "#" plus the enum number.
            Field f = Field.GetByKeyValue("#" + ((int)key).ToString());
            if (f != null)
                AddGridRow(f.Name, _song.GetField(key)?.ToString());
        }

        private void AddGridRowByName(string fieldName, string value)
        {
            Field f = Field.GetByKeyValue(fieldName);
            // Without a field definition, the lookup name is shown without its "@" marker.
            string displayName = f != null ? f.Name : fieldName.Replace("@", "");
            AddGridRow(displayName, value);
        }

        private void AddGridRowById(int id)
        {
            // Retrieve by field ID. Fallback handled by callers.
            Field f = null;
            foreach (Field field in Field.GetAll(false))
            {
                var val = field.GetColumn("ID");
                // The ID column is compared after conversion to an integer; the first field with
                // that ID wins.
                if (val != null && Microsoft.VisualBasic.CompilerServices.Conversions.ToInteger(val) == id)
                {
                    f = field;
                    break;
                }
            }

            if (f != null)
                AddGridRow(f.Name, _song.GetField(f)?.ToString());
        }

        // Pick the version-scoped choreographer field, with a name-based fallback.
        // isHebrew: true = Hebrew field, false = English field.
        private Field GetChoreographerField(bool isHebrew)
        {
            // Prefer exact choreographer fields from frmMain
            foreach (bool preferHeb in new[] { true, false })
            {
                foreach (Field f in Field.GetAll(false))
                {
                    if (frmMain.IsChoreographerField(f, isHebrew, preferHeb))
                        return f;
                }
            }

            // Fallback: name-based scan
            foreach (Field f in Field.GetAll(false))
            {
                string name = f.Name;
                if (name == null) continue;
                string lower = name.ToLower();
                if (isHebrew)
                {
                    // The Hebrew name scan also matches transliterated and bracketed forms, and
                    // returns the first match in field order.
                    if (lower.Contains("yotzer") || name.Contains("יוצר") || lower.Contains("choreographer (heb"))
                        return f;
                }
                else
                {
                    if (lower == "choreographer" || lower.Contains("choreographer (eng"))
                        return f;
                }
            }
            return null;
        }

        private void AddGridRowForChoreographer(bool isHebrew)
        {
            Field f = GetChoreographerField(isHebrew);
            if (f != null)
                AddGridRow(f.Name, _song.GetField(f)?.ToString());
        }

        // Single place that defines the Windows 11 look for the dialog. Every control is styled
        // from here so the chrome stays consistent: a calm grey page, white rounded cards for
        // each group of facts, and Fluent buttons down the side.
        private void ApplyWinUIStyle()
        {
            bool isHebrew = (AppState.sDisplayLanguage == "HEB");

            // ---- Page ------------------------------------------------
            this.BackColor = PageBack;
            pnlInfo.BackColor = PageBack;
            pnlInfo.Padding = new Padding(S(20), S(16), S(12), S(8));
            pnlInfo.WrapContents = false;

            // Clip the dialog to the screen's working area so it never overflows the screen,
            // and centre it over its owner.
            var workArea = Screen.FromControl(this).WorkingArea;
            // The form is shrunk only when it is larger than the working area, and recentred over
            // the owner only then.
            if (this.Width > workArea.Width || this.Height > workArea.Height)
            {
                this.Size = new System.Drawing.Size(
                    Math.Min(this.Width, workArea.Width), Math.Min(this.Height, workArea.Height));
                if (this.Owner != null) CenterToParent();
            }

            // Cards span the scroll pane's width; re-flow them whenever it is resized.
            pnlInfo.Resize += (s, e) =>
            {
                int w = InfoContentWidth();
                // Every direct child of pnlInfo is resized, including the title and subtitle
                // labels, not only cards.
                foreach (System.Windows.Forms.Control c in pnlInfo.Controls)
                    c.Width = w;
            };

            // ---- Action pane (right) ---------------------------------
            pnlControls.BackColor = PaneBack;
            pnlControls.Padding = new Padding(S(16), S(16), S(16), S(16));

            // Hairline separating the pane from the page.
            var divider = new Panel
            {
                Dock = DockStyle.Right,
                Width = 1,
                BackColor = CardBorder
            };
            this.Controls.Add(divider);
            // Giving the divider pnlControls' z-order index docks it between the side pane and the
            // info panel.
            this.Controls.SetChildIndex(divider, this.Controls.GetChildIndex(pnlControls));

            // ---- Section heading + Fluent buttons --------------------
            lblIsraelidance.Font = FontSection;
            lblIsraelidance.ForeColor = TextPrimary;
            lblIsraelidance.Margin = new Padding(3, 0, 3, S(6));

            Label1.Font = FontSection;
            Label1.ForeColor = TextPrimary;
            Label1.Margin = new Padding(3, S(20), 3, S(6));

            // Uniform width for the four lookup/search buttons so the stack reads as one group,
            // each presented as native Fluent controls.
            FluentButton[] lookupButtons = { cmdLookupEnglish, cmdLookupHebrew, btnLookupMeta, cmdSearchDancebook };
            int lookupW = S(240);
            foreach (var b in lookupButtons)
            {
                b.Text = (b.Text ?? "").Trim();
                b.Font = FontButton;
                b.Glyph = GLYPH_SEARCH;                 // leading lookup icon (right aligns it in Hebrew)
                b.Variant = FluentButtonVariant.Default;
                // Buttons share the widest preferred width, but never less than S(240).
                lookupW = Math.Max(lookupW, b.GetPreferredSize(System.Drawing.Size.Empty).Width);
            }
            foreach (var b in lookupButtons)
            {
                b.AutoSize = false;
                b.Size = new System.Drawing.Size(lookupW, S(32));
                b.Margin = new Padding(3, S(4), 3, S(4));
            }

            // Close button pinned to the bottom of the form (vertically centred in a footer).
            var footer = new Panel { Dock = DockStyle.Bottom, Height = S(60), BackColor = PageBack };
            footer.Controls.Add(new Panel { Dock = DockStyle.Top, Height = 1, BackColor = CardBorder });
            // The close button is moved out of the flow panel into the footer so it stays at the
            // bottom whatever the pane holds.
            pnlControls.Controls.Remove(cmdCancel);
            cmdCancel.Text = (cmdCancel.Text ?? "").Trim();
            cmdCancel.Font = FontButton;
            cmdCancel.Variant = FluentButtonVariant.Default;
            cmdCancel.AutoSize = false;
            cmdCancel.Margin = new Padding(0);
            cmdCancel.Size = new System.Drawing.Size(
                Math.Max(S(120), cmdCancel.GetPreferredSize(System.Drawing.Size.Empty).Width), S(32));
            footer.Controls.Add(cmdCancel);
            Action placeClose = () =>
            {
                // The close button sits at the left edge in Hebrew and at the right edge
                // otherwise, 20 scaled pixels in.
                int cx = isHebrew ? S(20) : footer.ClientSize.Width - S(20) - cmdCancel.Width;
                cmdCancel.Location = new System.Drawing.Point(cx, (footer.ClientSize.Height - cmdCancel.Height) / 2);
            };
            footer.Resize += (s, e) => placeClose();
            this.Controls.Add(footer);      // DockStyle.Bottom, registered after pnlControls so it stays full-width
            placeClose();

            // ---- In-card destructive actions (shown only when applicable) ----
            // Remove Dance Keys / Not a dance are contextual, so they are placed in the dance key
            // card when the page is built.
            foreach (var b in new FluentButton[] { btBlankKeys, btNotDance })
            {
                b.Font = FontButton;
                b.Variant = FluentButtonVariant.Default;
                b.AutoSize = false;
            }

            // Applied once at load (not from PopulateGrid) so repopulating a card view never
            // re-styles them.
        }

        /// <summary>
        /// Fill the page with cards describing the track: identity, dance, keys, tags and
        /// file. Each card is read from the corresponding Song value; empty values are shown
        /// as a dash rather than hidden.
        /// </summary>
        private void PopulateGrid()
        {
            // Detach the in-card destructive actions before Clear() disposes card controls -
            // otherwise re-populating (e.g. after marking Not a dance) would dispose the buttons.
            foreach (var b in new FluentButton[] { btBlankKeys, btNotDance })
            {
                // Buttons still in the side pane are left there; only those placed inside a card
                // are detached before cards are disposed.
                if (b.Parent != null && b.Parent != pnlControls)
                    b.Parent.Controls.Remove(b);
            }

            _ttValues?.RemoveAll();
            _currentCard = null;

            pnlInfo.SuspendLayout();
            try
            {
                // Cards are disposed explicitly because Controls.Clear only removes them, which
                // would leak their handles on every refresh.
                for (int i = pnlInfo.Controls.Count - 1; i >= 0; i--)
                    pnlInfo.Controls[i].Dispose();
                pnlInfo.Controls.Clear();

                // With no song the page stays empty; the finally still resumes layout.
                if (_song == null)
                    return;

                BuildInfoPage();
            }
            finally
            {
                pnlInfo.ResumeLayout(true);
            }
        }

        /// <summary>
        /// Build the track-info page: the title, then dance, dance key, file tags and file as
        /// separate white cards, with the destructive actions inside the dance key card.
        /// </summary>
        private void BuildInfoPage()
        {
            bool isHeb = (AppState.sDisplayLanguage == "HEB");
            pnlInfo.RightToLeft = isHeb ? RightToLeft.Yes : RightToLeft.No;
            int cw = InfoContentWidth();

            // ------------------------------------------------------
            // Identity: title (+ alternate language), type, year
            // ------------------------------------------------------
            string engTitle = _song.GetField(FieldKeyValue.Title)?.ToString();
            string hebTitle = _song.GetField(FieldKeyValue.TransliteratedTitle)?.ToString();
            string primaryTitle = AppState.HebrewData ? hebTitle : engTitle;
            // The alternate title appears only in a dance database library; if the primary title
            // is empty, the alternate takes its place.
            string altTitle = AppState.bDanceDatabase ? (AppState.HebrewData ? engTitle : hebTitle) : "";

            if (string.IsNullOrWhiteSpace(primaryTitle))
            {
                primaryTitle = altTitle;
                altTitle = "";
            }

            var lblTitle = new System.Windows.Forms.Label
            {
                Text = primaryTitle,
                Font = FontHeading,
                ForeColor = TextPrimary,
                AutoSize = false,
                AutoEllipsis = true,
                UseMnemonic = false,
                Width = cw,
                Height = S(34),
                Margin = new Padding(0, 0, 0, 0)
            };
            SetBidi(lblTitle, primaryTitle, isHeb, false);

            // Side-by-side English and Hebrew rows are used only in a hybrid library shown in
            // English mode.
            bool hybridInfo = AppState.bHybridLanguage && !isHeb;
            if (hybridInfo && !string.IsNullOrWhiteSpace(hebTitle))
            {
                // Hybrid library in English mode, Hebrew data: put English title on the left and
                // Hebrew title on the right in one shared row.
                var row = new Panel
                {
                    Width = cw,
                    Height = S(34),
                    Margin = new Padding(0)
                };
                lblTitle.Text = string.IsNullOrWhiteSpace(engTitle) ? "" : engTitle.Trim();
                SetBidi(lblTitle, lblTitle.Text, false, false);
                var lblHe = new System.Windows.Forms.Label
                {
                    Text = hebTitle.Trim(),
                    Font = FontHeading,
                    ForeColor = TextPrimary,
                    AutoSize = false,
                    AutoEllipsis = true,
                    UseMnemonic = false,
                    Height = S(34)
                };
                SetBidi(lblHe, lblHe.Text, true, false);
                Action layoutTitle = () =>
                {
                    // The two title halves are separated by a 24 scaled pixel gap.
                    int halfW = (row.Width - S(24)) / 2;
                    lblTitle.SetBounds(0, 0, halfW, row.Height);
                    lblHe.SetBounds(row.Width - halfW, 0, halfW, row.Height);
                };
                row.Resize += (s, e) => layoutTitle();
                row.Controls.Add(lblTitle);
                row.Controls.Add(lblHe);
                layoutTitle();
                pnlInfo.Controls.Add(row);
                altTitle = "";
            }
            else
            {
                pnlInfo.Controls.Add(lblTitle);
            }

            // The alternate-language title under it, when distinct from the title itself.
            bool hasSub = !string.IsNullOrWhiteSpace(altTitle) &&
                          altTitle.Trim() != (primaryTitle ?? "").Trim();
            var lblSub = new System.Windows.Forms.Label
            {
                Text = hasSub ? altTitle.Trim() : "",
                Font = FontSubtitle,
                ForeColor = TextSecondary,
                AutoSize = false,
                AutoEllipsis = true,
                UseMnemonic = false,
                Width = cw,
                Height = hasSub ? S(24) : 1,
                Margin = new Padding(0, 0, 0, S(12))
            };
            SetBidi(lblSub, lblSub.Text, isHeb, false);
            pnlInfo.Controls.Add(lblSub);

            _currentCard = NewCard(isHeb ? "ריקוד" : "Dance", hybridInfo ? "ריקוד" : null);
            if (hybridInfo)
            {
                // Paired rows: choreographer, type and year in English and Hebrew.
                var chorEn = GetChoreographerField(false);
                var chorHe = GetChoreographerField(true);
                AddPairRow(_currentCard, FriendlyFieldName(FieldNameIn(chorEn, false)),
                    chorEn == null ? "" : _song.GetField(chorEn)?.ToString(),
                    FieldNameIn(chorHe, true),
                    chorHe == null ? "" : _song.GetField(chorHe)?.ToString());
                var typeEn = Field.GetByKeyValue("#" + ((int)FieldKeyValue.SongType).ToString());
                string enTypeName = FriendlyFieldName(FieldNameIn(typeEn, false));
                AddPairRow(_currentCard, enTypeName.Length > 0 ? enTypeName : "Type",
                    _song.GetField(FieldKeyValue.SongType)?.ToString(),
                    "סוג",
                    _song.GetField(FieldKeyValue.SongTypeHebrew)?.ToString());

                var yearEn = Field.GetByKeyValue("@Year");
                string enYearName = FriendlyFieldName(FieldNameIn(yearEn, false));
                string yrVal = _song.GetField("@Year")?.ToString();
                // The year has no Hebrew column, so the same value is shown on both sides.
                AddPairRow(_currentCard, enYearName.Length > 0 ? enYearName : "Year", yrVal, "שנה", yrVal);
            }
            else
            {
                // Field names as the library reads them; a hybrid library shows both the English
                // and the Hebrew fields.
                if (!AppState.HebrewData || AppState.HybridData)
                    AddGridRowForChoreographer(false);   // English choreographer field
                if (AppState.HebrewData || AppState.HybridData)
                    AddGridRowForChoreographer(true);    // Hebrew choreographer field
                if (!AppState.HebrewData || AppState.HybridData)
                {
                    var typeEn = Field.GetByKeyValue("#" + ((int)FieldKeyValue.SongType).ToString());
                    string enName = FriendlyFieldName(FieldNameIn(typeEn, false));
                    AddGridRow(enName.Length > 0 ? enName : "Type", _song.GetField(FieldKeyValue.SongType)?.ToString());
                }
                if (AppState.HebrewData || AppState.HybridData)
                {
                    var typeHe = Field.GetByKeyValue("#" + ((int)FieldKeyValue.SongTypeHebrew).ToString());
                    string heName = FieldNameIn(typeHe, true);
                    AddGridRow(heName.Length > 0 ? heName : "סוג", _song.GetField(FieldKeyValue.SongTypeHebrew)?.ToString());
                }
                // Year
                if (isHeb)
                {
                    AddGridRow("שנה", _song.GetField("@Year")?.ToString());
                }
                else
                {
                    AddGridRowByName("@Year", _song.GetField("@Year")?.ToString());
                }
            }
            FinishCard(_currentCard);

            // ------------------------------------------------------
            // Dance key: link status, the key numbers, dancebook song id
            // ------------------------------------------------------
            var cKeys = NewCard(isHeb ? "מזהה ריקוד" : "Dance key", hybridInfo ? "מזהה ריקוד" : null);
            _currentCard = cKeys;

            var badges = new List<StatusBadge>();
            // -1 means not a dance, a positive value is a catalogue link, and zero or any other
            // negative value means no key.
            if (_song.ID_DK == -1L)
            {
                badges.Add(new StatusBadge(isHeb ? "לא ריקוד" : "Not a dance",
                    System.Drawing.Color.FromArgb(235, 235, 235),
                    System.Drawing.Color.FromArgb(64, 64, 64), FontBadge, S(22), S(10)));
            }
            else if (_song.ID_DK > 0)
            {
                badges.Add(new StatusBadge(isHeb ? "מקושר לקטלוג" : "Linked to the catalog",
                    System.Drawing.Color.FromArgb(223, 246, 221),
                    System.Drawing.Color.FromArgb(15, 123, 15), FontBadge, S(22), S(10)));
            }
            else
            {
                badges.Add(new StatusBadge(isHeb ? "אין מזהה ריקוד" : "No dance key",
                    System.Drawing.Color.FromArgb(255, 244, 206),
                    System.Drawing.Color.FromArgb(157, 93, 0), FontBadge, S(22), S(10)));
            }

            // The custom-spelling badge is never shown beside Not a dance.
            if (_song.ID_DK != -1L && _song.ID_Custom == 1)
            {
                badges.Add(new StatusBadge(isHeb ? "איות מותאם" : "Custom spelling",
                    System.Drawing.Color.FromArgb(235, 235, 235),
                    System.Drawing.Color.FromArgb(64, 64, 64), FontBadge, S(22), S(10)));
            }

            int bx = S(16);
            foreach (var b in badges)
            {
                if (isHeb)
                {
                    // In Hebrew, badges fill from the right edge towards the left.
                    b.Location = new System.Drawing.Point(cKeys.Width - bx - b.Width, cKeys.NextY + S(2));
                    b.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                }
                else
                {
                    b.Location = new System.Drawing.Point(bx, cKeys.NextY + S(2));
                }
                cKeys.Controls.Add(b);
                bx += b.Width + S(6);
            }
            cKeys.NextY += S(22) + S(10);

            string keyText = "";
            if (_song.ID_DK > 0)
                keyText = (_song.ID_VK > 0 && _song.ID_VK != _song.ID_DK)
                    ? _song.ID_DK.ToString() + "/" + _song.ID_VK.ToString()
                    : _song.ID_DK.ToString();
            AddCardRow(cKeys, isHeb ? "מזהה" : "Key", keyText, ltrValue: true, altName: hybridInfo ? "מזהה" : null);

            // The Dancebook song id; clicking it opens the editor.
            string songId = _song.DancebookSongID;
            // "-" and "0" are treated as empty, as is whitespace.
            if (string.IsNullOrWhiteSpace(songId) || songId == "-" || songId == "0") songId = "";

            var lSongId = AddCardRow(cKeys, isHeb ? "קוד מזהה לקובץ" : "Song ID", songId,
                new EventHandler(sbSongId_Click), ltrValue: true,
                altName: hybridInfo ? "קוד מזהה לקובץ" : null);
            _ttValues?.SetToolTip(lSongId, isHeb ? "לחץ לעריכת הקוד" : "Click to edit the Song ID");

            // Destructive in-card actions, only when applicable.
            btBlankKeys.Visible = (_song.ID_DK != 0L);
            btBlankKeys.Text = isHeb ? "הסר מזהה ריקוד שמור" : "Remove saved dance key";
            btNotDance.Visible = (_song.ID_DK != -1L);

            int rowY = cKeys.NextY + S(8);
            int bx2 = S(16);
            bool anyAction = false;
            foreach (var act in new FluentButton[] { btBlankKeys, btNotDance })
            {
                // Remove is offered whenever a key or the not-a-dance mark is present; Not a dance
                // is offered unless the track is already marked.
                bool show = (act == btBlankKeys) ? (_song.ID_DK != 0L) : (_song.ID_DK != -1L);
                if (!show) continue;
                // The button is taken from wherever it currently is, usually the side pane.
                if (act.Parent != null) act.Parent.Controls.Remove(act);
                cKeys.Controls.Add(act);
                act.Size = new System.Drawing.Size(Math.Max(S(140), act.GetPreferredSize(System.Drawing.Size.Empty).Width), S(32));
                if (isHeb)
                {
                    act.Location = new System.Drawing.Point(cKeys.Width - bx2 - act.Width, rowY);
                    act.Anchor = AnchorStyles.Top | AnchorStyles.Right;
                }
                else
                {
                    act.Location = new System.Drawing.Point(bx2, rowY);
                    act.Anchor = AnchorStyles.Top | AnchorStyles.Left;
                }
                bx2 += act.Width + S(8);
                anyAction = true;
            }
            // Space is added below the buttons only when at least one is shown.
            if (anyAction) cKeys.NextY += S(8) + S(32) + S(4);

            FinishCard(cKeys);

            // ------------------------------------------------------
            // Tags
            // ------------------------------------------------------
            _currentCard = NewCard(isHeb ? "תגיות הקובץ" : "File tags", hybridInfo ? "תגיות הקובץ" : null);
            if (hybridInfo)
            {
                // Version-scoped field names (English left, Hebrew right) so each name reads at
                // the correct edge in a hybrid library.
                foreach (FieldKeyValue k in new[] { FieldKeyValue.ID3Title, FieldKeyValue.ID3Artist, FieldKeyValue.ID3Year })
                {
                    Field f = Field.GetByKeyValue("#" + ((int)k).ToString());
                    if (f != null)
                    {
                        string he = FieldNameIn(f, true);
                        AddCardRow(_currentCard, FriendlyFieldName(FieldNameIn(f, false)),
                            _song.GetField(k)?.ToString(), altName: he);
                    }
                }
            }
            else
            {
                AddGridRowByKey(FieldKeyValue.ID3Title);
                AddGridRowByKey(FieldKeyValue.ID3Artist);
                AddGridRowByKey(FieldKeyValue.ID3Year);
            }
            FinishCard(_currentCard);

            // ------------------------------------------------------
            // File
            // ------------------------------------------------------
            object pathObj = _song.GetField(FieldKeyValue.FullPath);
            string p = (pathObj == null || pathObj is DBNull) ? "" : pathObj.ToString();
            string folderPart = "";
            string filePart = "";
            if (!string.IsNullOrEmpty(p))
            {
                try
                {
                    folderPart = System.IO.Path.GetDirectoryName(p);
                    filePart = System.IO.Path.GetFileName(p);
                }
                catch (Exception)
                {
                    folderPart = "";
                    filePart = p;
                }
            }

            var cFile = NewCard(isHeb ? "קובץ" : "File", hybridInfo ? "קובץ" : null);
            AddCardRow(cFile, isHeb ? "תיקייה" : "Folder", folderPart, ltrValue: true,
                altName: hybridInfo ? "תיקייה" : null);
            AddCardRow(cFile, isHeb ? "שם הקובץ" : "File name", filePart, ltrValue: true,
                altName: hybridInfo ? "שם הקובץ" : null);
            FinishCard(cFile);
            _currentCard = null;
        }

        // ------------------------------------------------------------
        // Fetch Israelidance.com catalog
        //
        // Used by HandleLookup. Reads a locally cached copy when it is less than eight hours
        // old; otherwise downloads the dictionary from israelidance.com, writes a fresh local
        // copy, and falls back to the (older) local copy if the download fails.
        // ------------------------------------------------------------
        private List<CatalogRecord> FetchCatalog(bool isEn2He, List<string> errors)
        {
            string urlStr = isEn2He ? "https://israelidance.com/api/en2he" : "https://israelidance.com/api/he2en";

            string localDir = @"C:\AMPS\xml\israelidance\remote";
            if (!Directory.Exists(localDir)) Directory.CreateDirectory(localDir);

            // Local cached copy, named after the dictionary file on the server.
            Uri u = new Uri(urlStr);
            string fileName = u.Segments[u.Segments.Length - 1] + ".json";
            string localPath = Path.Combine(localDir, fileName);

            // 8-hour local cache
            string fileJson = "";
            if (File.Exists(localPath))
            {
                var fi = new FileInfo(localPath);
                // A cache file younger than eight hours is used as is; an older one is still kept
                // on disk and read back below if the download fails, so a stale catalogue beats
                // none.
                if (DateTime.Now - fi.LastWriteTime < TimeSpan.FromHours(8))
                    fileJson = File.ReadAllText(localPath);
            }

            if (string.IsNullOrEmpty(fileJson))
            {
                try
                {
                    System.Net.ServicePointManager.SecurityProtocol |= System.Net.SecurityProtocolType.Tls12;
                    using (TimedWebClient client = new TimedWebClient(15000))
                    {
                        client.Headers.Add("User-Agent", "AMPS4");
                        client.Encoding = System.Text.Encoding.UTF8;
                        string wJson = client.DownloadString(urlStr);

                        // Validate before caching, so a truncated download can never be cached as good
                        string dict_error;
                        // The download is parsed before it touches the cache, so text that does
                        // not deserialize is reported and the previous cached copy stays in place
                        // for the fallback below.
                        if (ParseCatalog(wJson, out dict_error) != null)
                        {
                            string tempPath = localPath + ".tmp";
                            File.WriteAllText(tempPath, wJson);
                            // File.Replace swaps the validated temp file over the existing cache
                            // in one step, so a crash mid-write leaves either the old copy or the
                            // new one, never a half-written cache; File.Move is used only when no
                            // cache exists yet, since File.Replace requires the destination to
                            // exist.
                            if (File.Exists(localPath)) File.Replace(tempPath, localPath, null);
                            else File.Move(tempPath, localPath);
                            fileJson = wJson;
                        }
                        else
                        {
                            errors.Add("The downloaded dictionary could not be read: " + dict_error);
                        }
                    }
                }
                catch (Exception ex)
                {
                    errors.Add("Failed to download dictionary: " + ex.Message);
                }

                // Fallback to local file if download fails or produced nothing usable
                if (string.IsNullOrEmpty(fileJson) && File.Exists(localPath))
                    fileJson = File.ReadAllText(localPath);
            }

            if (!string.IsNullOrEmpty(fileJson))
            {
                string parseErr;
                var parsed = ParseCatalog(fileJson, out parseErr);
                if (parsed != null) return parsed;

                errors.Add("Failed to parse dictionary: " + parseErr);
                // A corrupt cached copy would fail again on every lookup, so discard it too
                try { File.Delete(localPath); } catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException) { }
            }

            // An empty list, never null, is returned when nothing usable was found, so the
            // caller's Count check covers both download and parse failures.
            return new List<CatalogRecord>();
        }

        /// <summary>
        /// Parse the dictionary JSON into records, returning null when the text cannot be read.
        /// </summary>
        static List<CatalogRecord> ParseCatalog(string json, out string error)
        {
            error = "";
            try
            {
                var catalog = new System.Web.Script.Serialization.JavaScriptSerializer
                {
                    MaxJsonLength = int.MaxValue
                }.Deserialize<List<CatalogRecord>>(json);

                if (catalog == null) error = "empty";
                return catalog;
            }
            catch (Exception ex)
            {
                error = ex.Message;
                return null;
            }
        }

        private void cmdLookupEnglish_Click(object sender, EventArgs e)
        {
            HandleLookup(true);
        }

        private void cmdLookupHebrew_Click(object sender, EventArgs e)
        {
            HandleLookup(false);
        }

        // ------------------------------------------------------------
        // Suffix stripping: removes known suffixes like "Full/Short" or "מלא/קצר" from titles
        // ------------------------------------------------------------
        private string StripKnownSuffixes(string title, ref TitleSuffix matchedSuffix)
        {
            if (string.IsNullOrEmpty(title)) return title;

            string trimmed = title.Trim();

            foreach (var suffixPair in _titleSuffixes)
            {
                // Try Hebrew suffix
                if (trimmed.EndsWith(suffixPair.HeSuffix))
                {
                    // A suffix counts only when a hyphen, en dash or em dash sits right before it,
                    // so "Title - Full" is stripped to "Title" but a title that merely ends in
                    // "Full" is left whole.
                    string baseTitle = trimmed.Substring(0, trimmed.Length - suffixPair.HeSuffix.Length).TrimEnd();
                    if (baseTitle.Length > 0 && (baseTitle[baseTitle.Length - 1] == '-' || baseTitle[baseTitle.Length - 1] == '–' || baseTitle[baseTitle.Length - 1] == '—'))
                    {
                        matchedSuffix = suffixPair;
                        return baseTitle.Substring(0, baseTitle.Length - 1).TrimEnd();
                    }
                }

                // Try English suffix
                if (trimmed.Length > suffixPair.EnSuffix.Length && trimmed.EndsWith(suffixPair.EnSuffix, StringComparison.OrdinalIgnoreCase))
                {
                    string baseTitle = trimmed.Substring(0, trimmed.Length - suffixPair.EnSuffix.Length).TrimEnd();
                    if (baseTitle.Length > 0 && (baseTitle[baseTitle.Length - 1] == '-' || baseTitle[baseTitle.Length - 1] == '–' || baseTitle[baseTitle.Length - 1] == '—'))
                    {
                        matchedSuffix = suffixPair;
                        return baseTitle.Substring(0, baseTitle.Length - 1).TrimEnd();
                    }
                }
            }

            // When nothing was stripped the original untrimmed title is returned and matchedSuffix
            // is left unchanged.
            return title;
        }

        // ------------------------------------------------------------
        // Unified Lookup Handler
        // ------------------------------------------------------------
        private async void HandleLookup(bool isEn)
        {
            _lookupIsEn = isEn;
            List<CatalogRecord> cat = null;
            List<string> errors = new List<string>();

            try
            {
                this.Cursor = Cursors.WaitCursor;
                this.Enabled = false;

                // The fetch runs off the UI thread while the form is disabled; errors is filled by
                // the worker and read only after the await, so it is never touched by both threads
                // at once.
                cat = await Task.Run(() => FetchCatalog(isEn, errors));
            }
            catch (Exception ex)
            {
                errors.Add("Failed to load dictionary: " + ex.Message);
            }
            finally
            {
                // The form may have been closed while the download ran; touching Enabled or Cursor
                // on a disposed form would throw, so both are restored only while it is alive.
                if (!this.IsDisposed)
                {
                    this.Enabled = true;
                    this.Cursor = Cursors.Default;
                }
            }

            // Nothing below may run on a closed form, since it opens modal dialogs owned by this
            // one.
            if (this.IsDisposed) return;

            try
            {
                // Surface any load issues gathered (download / local file / parse).
                foreach (string err in errors)
                    frmFancyMsgBox.ShowMsg(err, MsgBoxStyle.Exclamation, "Dictionary");

                if (cat == null || cat.Count == 0)
                {
                    frmFancyMsgBox.ShowMsg("The dictionary is not available.", MsgBoxStyle.Information, "Dictionary Unavailable");
                    return;
                }

                if (_song != null)
                {
                    // Auto-search key, in the lookup's own language and with any Full/Short suffix stripped.
                    string searchTitle = isEn ? _song.GetField(FieldKeyValue.Title)?.ToString() : _song.GetField(FieldKeyValue.TransliteratedTitle)?.ToString();
                    TitleSuffix matchedSuffix = null;
                    searchTitle = StripKnownSuffixes(searchTitle, ref matchedSuffix);

                    // Already-keyed track: search by the title of its main catalog entry.
                    if (_song.ID_VK > 0L)
                    {
                        // A track that already has a version key is searched by that key's main
                        // catalogue title in the lookup's language, so a locally re-spelled title
                        // still finds its own entry; the VK is passed as both DbKey and
                        // VersionKey, so only a main entry whose two keys are equal is found here.
                        CatalogRecord byKey = MainRecordByKey(cat, (int)_song.ID_VK, (int)_song.ID_VK);
                        if (byKey != null)
                        {
                            string ownTitle = isEn ? byKey.EnName : byKey.HeName;
                            if (!string.IsNullOrEmpty(ownTitle)) searchTitle = ownTitle;
                        }
                    }

                    var searchChorField = GetChoreographerField(!isEn);
                    string chor = (searchChorField != null) ? _song.GetField(searchChorField)?.ToString() : "";

                    var matches = FindMatches(searchTitle, chor, cat);

                    // With no exact match the free catalogue search is offered instead, pre-filled
                    // with the stripped title and choreographer.
                    if (matches.Count == 0)
                    {
                        using (var dlg = new frmCatalogLookup(cat, isEn))
                        {
                            dlg.TrackTitle = isEn ? _song.GetField(FieldKeyValue.Title)?.ToString() : _song.GetField(FieldKeyValue.TransliteratedTitle)?.ToString();
                            dlg.SetSearchTerms(searchTitle, chor);
                            if (dlg.ShowDialog(this) == DialogResult.OK && dlg.SelectedRecord != null)
                            {
                                ApplyDictionaryRecord(dlg.SelectedRecord, matchedSuffix);
                            }
                        }
                        return;
                    }

                    string searchChorFinal = !string.IsNullOrEmpty(chor) ? chor : "";

                    // Match-resolution loop: the grid and the catalog search can send the user
                    // back to the match list, so repeat until a record is applied or the user
                    // cancels the match list.
                    bool handled = false;
                    // The loop ends when a record is applied, when the match list is closed with
                    // anything but OK or Retry, or when the grid or catalogue search picks a
                    // record; cancelling the grid or the catalogue search returns to the match
                    // list.
                    while (!handled)
                    {
                        using (var dlg = new frmResolveMatch(searchTitle, "", searchChorFinal, matches, 0, 0))
                        {
                            var res = dlg.ShowDialog(this);
                            if (res == DialogResult.OK)
                            {
                                int selVKey = dlg.SelectedVersionKey;
                                int selDbKey = dlg.SelectedDbKey;
                                var finalRecord = MainRecordByKey(cat, selDbKey, selVKey);
                                // A pick with no matching catalogue record is treated as handled
                                // without applying anything.
                                if (finalRecord != null) ApplyDictionaryRecord(finalRecord, matchedSuffix);
                                handled = true;
                            }
                            else if (res == DialogResult.Retry)
                            {
                                using (var gridDlg = new frmResolveGrid(searchTitle, "", searchChorFinal, matches, cat))
                                {
                                    var gridRes = gridDlg.ShowDialog(this);
                                    if (gridRes == DialogResult.OK)
                                    {
                                        int selVKey = gridDlg.SelectedVersionKey;
                                        int selDbKey = gridDlg.SelectedDbKey;
                                        var finalRecord = MainRecordByKey(cat, selDbKey, selVKey);
                                        if (finalRecord != null) ApplyDictionaryRecord(finalRecord, matchedSuffix);
                                        handled = true;
                                    }
                                    else if (gridRes == DialogResult.Abort)
                                    {
                                        using (var dlg2 = new frmCatalogLookup(cat, isEn))
                                        {
                                            dlg2.TrackTitle = isEn ? _song.GetField(FieldKeyValue.Title)?.ToString() : _song.GetField(FieldKeyValue.TransliteratedTitle)?.ToString();
                                            dlg2.SetSearchTerms(searchTitle, chor);
                                            if (dlg2.ShowDialog(this) == DialogResult.OK && dlg2.SelectedRecord != null)
                                            {
                                                ApplyDictionaryRecord(dlg2.SelectedRecord, matchedSuffix);
                                                handled = true;
                                            }
                                        }
                                    }
                                }
                            }
                            else
                            {
                                handled = true;
                            }
                        }
                    }
                    return;
                }
                else
                {
                    // With no song there is no title to search, so the plain catalogue search is
                    // shown and no suffix is restored.
                    TitleSuffix matchedSuffix = null;
                    using (var dlg = new frmCatalogLookup(cat, isEn))
                    {
                        if (dlg.ShowDialog(this) == DialogResult.OK && dlg.SelectedRecord != null)
                        {
                            ApplyDictionaryRecord(dlg.SelectedRecord, matchedSuffix);
                        }
                    }
                    return;
                }
            }
            catch (Exception err)
            {
                AppState.Log(err, AppState.LogLevels.ProgramError);
                frmFancyMsgBox.ShowMsg("The dictionary lookup failed: " + err.Message, MsgBoxStyle.Exclamation, "Dictionary");
            }
        }

        // ------------------------------------------------------------
        // MainRecordByKey
        //   Return the catalog record for a specific (DbKey, VersionKey) pair, preferring the
        //   main entry over alternate-title and typo entries.
        // ------------------------------------------------------------
        static CatalogRecord MainRecordByKey(List<CatalogRecord> cat, int dbKey, int versionKey)
        {
            CatalogRecord fallback = null;
            foreach (var c in cat)
            {
                // Both keys must match; several rows can share one pair, one per alternate title
                // or typo spelling.
                if (c.DbKey != dbKey || c.VersionKey != versionKey) continue;
                if (!c.IsAlt && !c.IsTypo) return c;      // preferred: main entry
                // The first alternate or typo row is kept only in case no main row for the pair
                // follows.
                if (fallback == null) fallback = c;        // only alt entries seen
            }
            return fallback;
        }

        // ------------------------------------------------------------
        // FindMatches
        // ------------------------------------------------------------
        private List<MatchCandidate> FindMatches(string searchTitle, string searchChor, List<CatalogRecord> cat)
        {
            List<MatchCandidate> matches = new List<MatchCandidate>();
            if (string.IsNullOrEmpty(searchTitle)) return matches;

            string normTitle = NormalizeText(searchTitle);
            string normChor = NormalizeText(searchChor ?? "");
            string strippedTitle = StripName(normTitle);

            List<CatalogRecord> filteredCat = new List<CatalogRecord>();

            foreach (var rec in cat)
            {
                string rEn = NormalizeText(rec.EnName);
                string rHe = NormalizeText(rec.HeName);

                // A title matches on either language's name, first after normalising, then with
                // spaces and punctuation also removed; the stripped comparison is skipped when it
                // leaves nothing, so a title of only punctuation cannot match every empty
                // catalogue name.
                bool titleMatch = (rEn == normTitle || rHe == normTitle) ||
                                  (StripName(rEn) == strippedTitle && strippedTitle.Length > 0) ||
                                  (StripName(rHe) == strippedTitle && strippedTitle.Length > 0);

                if (titleMatch)
                {
                    // The choreographer filters only when the track has one; then either
                    // language's catalogue choreographer must equal it after normalising.
                    if (!string.IsNullOrEmpty(normChor))
                    {
                        string rEnChor = NormalizeText(rec.EnChoreographer);
                        string rHeChor = NormalizeText(rec.HeChoreographer);

                        if ((rEnChor != normChor) && (rHeChor != normChor))
                        {
                            continue;
                        }
                    }
                    filteredCat.Add(rec);
                }
            }

            // Build initial matches from filtered exact-title records
            foreach (var rec in filteredCat)
            {
                matches.Add(new MatchCandidate
                {
                    DbKey = rec.DbKey,
                    VersionKey = rec.VersionKey,
                    DisplayName = AppState.sDisplayLanguage == "HEB" ? rec.HeName : rec.EnName,
                    Choreographer = AppState.sDisplayLanguage == "HEB" ? rec.HeChoreographer : rec.EnChoreographer,
                    Type = AppState.sDisplayLanguage == "HEB" ? rec.HeType : rec.EnType,
                    Year = rec.Year,
                    IsAlt = rec.IsAlt,
                    IsTypo = false
                });
            }

            // If multiple entries share the same VersionKey, prefer the main entry (non-IsAlt)
            // over alternate entries, so the same dance does not appear twice.
            var versionGroups = matches.GroupBy(mc => mc.VersionKey).ToList();
            var deduped = new List<MatchCandidate>();
            foreach (var grp in versionGroups)
            {
                var grpList = grp.ToList();
                var mainCand = grpList.FirstOrDefault(mc => mc.DbKey == mc.VersionKey && !mc.IsAlt);
                if (mainCand != null)
                    deduped.Add(mainCand);
                else
                    deduped.Add(grpList.First());  // only alt/typo entries, keep first
            }

            return deduped;
        }

        private string NormalizeText(string text)
        {
            if (string.IsNullOrEmpty(text)) return string.Empty;
            // Quotes, brackets, gershayim and geresh are dropped and all dash kinds become spaces
            // before lowercasing; for example "Ma'ayan - Full" becomes "maayan full".
            string s = text.Replace("\"", "").Replace("'", "").Replace("!", "").Replace("*", "")
                           .Replace("(", "").Replace(")", "").Replace("״", "").Replace("׳", "")
                           .Replace("‘", "").Replace("“", "").Replace("”", "")
                           .Replace("–", " ").Replace("—", " ").Replace("-", " ")
                           .Trim().ToLowerInvariant();
            // Collapse multiple spaces
            while (s.Contains("  ")) s = s.Replace("  ", " ");
            return s;
        }

        private string StripName(string normalizedText)
        {
            if (string.IsNullOrEmpty(normalizedText)) return string.Empty;
            // Applied to already normalised text, this removes the remaining spaces, backticks,
            // commas and dots, so "hora medura" and "horamedura" compare equal.
            return normalizedText.Replace(" ", "").Replace("'", "").Replace("`", "")
                                 .Replace("‘", "").Replace("’", "").Replace(",", "").Replace(".", "");
        }

        // ------------------------------------------------------------
        // ApplyDictionaryRecord
        //
        // After the user picks a dictionary record, this method lets the user choose which
        // field values from the record to apply, and writes them to the track.
        //
        // matchedSuffix: optional, non-null when a Full/Short suffix was stripped from
        // the search title and needs to be preserved on the selected record's title fields.
        // ------------------------------------------------------------
        private void ApplyDictionaryRecord(CatalogRecord selected, TitleSuffix matchedSuffix)
        {
            if (selected == null || selected.VersionKey <= 0 || _song == null) return;

            // Restore Full/Short suffix if one was stripped from the search title
            if (matchedSuffix != null)
            {
                // The stripped suffix is put back on the chosen record as " - Full" or " - Short"
                // in each language, but only on a name that is not empty; this changes the shared
                // catalogue record in memory for the rest of this lookup.
                selected.EnName = !string.IsNullOrEmpty(selected.EnName)
                    ? selected.EnName + " - " + matchedSuffix.EnSuffix : selected.EnName;
                selected.HeName = !string.IsNullOrEmpty(selected.HeName)
                    ? selected.HeName + " - " + matchedSuffix.HeSuffix : selected.HeName;
            }

            // The track's current values, shown beside the record's values.
            var before = new frmDictionaryFieldSelect.BeforeValues
            {
                Keys = string.Format("{0} / {1}", _song.ID_DK, _song.ID_VK),
                TitleEn = _song.GetField(FieldKeyValue.Title)?.ToString(),
                TitleHe = _song.GetField(FieldKeyValue.TransliteratedTitle)?.ToString(),
                ChorEn = _song.GetField(GetChoreographerField(false))?.ToString(),
                ChorHe = _song.GetField(GetChoreographerField(true))?.ToString(),
                TypeEn = _song.GetField(FieldKeyValue.SongType)?.ToString(),
                TypeHe = _song.GetField(FieldKeyValue.SongTypeHebrew)?.ToString(),
                Year = _song.GetField("@Year")?.ToString()
            };

            // Detect title changes in either language; a changed title marks the track as
            // custom-spelled.
            string beforeEn = (before.TitleEn == null ? "" : before.TitleEn.Trim());
            string beforeHe = (before.TitleHe == null ? "" : before.TitleHe.Trim());
            string newEn = (selected.EnName == null ? "" : selected.EnName.Trim());
            string newHe = (selected.HeName == null ? "" : selected.HeName.Trim());
            // Titles are compared trimmed and case-insensitively against the values from before
            // the apply; an empty catalogue name never counts as a change, and the result sets
            // ID_Custom whether or not the title fields are applied.
            bool titleChanged = (!string.IsNullOrEmpty(newEn) && !string.Equals(beforeEn, newEn, StringComparison.OrdinalIgnoreCase))
                             || (!string.IsNullOrEmpty(newHe) && !string.Equals(beforeHe, newHe, StringComparison.OrdinalIgnoreCase));

            using (var dlg = new frmDictionaryFieldSelect(selected, before))
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    // Locally overwrite keys in-memory (DK and VK set by user choice).
                    _song.ID_DK = selected.DbKey;
                    _song.ID_VK = selected.VersionKey;
                    _song.ID_Custom = titleChanged ? 1 : 0;

                    // Write only the fields the user accepted - each has its own picker.
                    if (dlg.ApplyTitleEn)
                        _song.SetField(FieldKeyValue.Title, selected.EnName);
                    if (dlg.ApplyTitleHe)
                        _song.SetField(FieldKeyValue.TransliteratedTitle, selected.HeName);
                    if (dlg.ApplyChorEn)
                    {
                        Field chorEn = GetChoreographerField(false);
                        if (chorEn != null) _song.SetField(chorEn, selected.EnChoreographer);
                    }
                    if (dlg.ApplyChorHe)
                    {
                        Field chorHe = GetChoreographerField(true);
                        if (chorHe != null) _song.SetField(chorHe, selected.HeChoreographer);
                    }
                    if (dlg.ApplyTypeEn)
                    {
                        // A type that does not resolve in the catalog is written as "?".
                        if (SongType.GetSongTypeByName(selected.EnType) != null)
                            _song.SetField(FieldKeyValue.SongType, selected.EnType);
                        else
                            _song.SetField(FieldKeyValue.SongType, "?");
                    }
                    if (dlg.ApplyTypeHe)
                    {
                        // A Hebrew type that does not resolve in the catalog is written as "?".
                        if (SongType.GetSongTypeByName(selected.HeType) != null)
                            _song.SetField(FieldKeyValue.SongTypeHebrew, selected.HeType);
                        else
                            _song.SetField(FieldKeyValue.SongTypeHebrew, "?");
                    }
                    if (dlg.ApplyYear)
                        _song.SetField("Year", selected.Year, "ENG");

                    // Persist the confirmed dance keys to the file's tags.
                    ID3Tag.ApplyConfirmedDanceKey(_song, !_lookupIsEn);

                    // The file's tags now hold the confirmed keys
                    _fileKeysWritten = true;
                    // The flag is set only on success and never cleared, so it reports whether any
                    // apply in this dialog left a song id.
                    if (!string.IsNullOrEmpty(ID3Tag.SongIdOf(_song))) _fileSongIdWritten = true;
                    _hasChanges = true;

                    RefreshCustomSpellingLabel();

                    // Refresh the form now; the dialog stays open.
                    RefreshAfterApply();
                }
            }
        }

        /// <summary>
        /// Refresh the identity labels and the cards after a change, so it shows now rather
        /// than on next dialog open.
        /// </summary>
        private void RefreshAfterApply()
        {
            RefreshStatusBarIds();
            PopulateGrid();
        }

        // ------------------------------------------------------------
        // cmdSearchDancebook_Click
        // ------------------------------------------------------------
        private void cmdSearchDancebook_Click(object sender, EventArgs e)
        {
            if (!modTasks.DancebookAllowed(this)) return;

            using (var dlg = new frmSearchDancebook())
            {
                // Pre-populate with track tags
                if (_song != null)
                {
                    dlg.SetSearchTerms(Conversions.ToString(_song.GetField(FieldKeyValue.Title)), Conversions.ToString(_song.GetField("@Choreographer")));
                }

                if (dlg.ShowDialog(this) == DialogResult.OK && dlg.SelectedRecord != null)
                {
                    ApplyDancebookRecord(dlg.SelectedRecord);
                }
            }
        }

        // ------------------------------------------------------------
        // ApplyDancebookRecord
        //
        // After the user picks a Dancebook record, this method lets the user choose which
        // field values to apply and writes them to the track. Also updates DancebookSongID.
        // ------------------------------------------------------------
        private void ApplyDancebookRecord(DancebookRecord selected)
        {
            if (selected == null || _song == null) return;

            // The track's current values, shown beside the record's values.
            var before = new frmDancebookFieldSelect.BeforeValues
            {
                SongID = _song.DancebookSongID,
                Title = _song.GetField(FieldKeyValue.Title)?.ToString(),
                TitleHe = _song.GetField(FieldKeyValue.TransliteratedTitle)?.ToString(),
                Year = _song.GetField("@Year")?.ToString(),
                Id3Title = _song.GetField(FieldKeyValue.ID3Title)?.ToString(),
                Id3Artist = _song.GetField(FieldKeyValue.ID3Artist)?.ToString(),
                Id3Year = _song.GetField(FieldKeyValue.ID3Year)?.ToString()
            };

            using (var dlg = new frmDancebookFieldSelect(selected, before))
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    // Write only the fields the user accepted - each has its own picker.
                    if (dlg.ApplySongID)
                        _song.DancebookSongID = selected.id?.ToString();
                    if (dlg.ApplyTitle)
                        _song.SetField(FieldKeyValue.Title, selected.name);
                    if (dlg.ApplyTitleHebrew)
                        _song.SetField(FieldKeyValue.TransliteratedTitle, selected.name);
                    if (dlg.ApplyYear)
                        _song.SetField("Year", selected.year, "ENG");
                    if (dlg.ApplyId3Title)
                        _song.SetField(FieldKeyValue.ID3Title, selected.id3_title);
                    if (dlg.ApplyId3Artist)
                        _song.SetField(FieldKeyValue.ID3Artist, selected.id3_artist);
                    if (dlg.ApplyId3Year)
                        _song.SetField(FieldKeyValue.ID3Year, selected.id3_year);

                    _hasChanges = true;

                    RefreshCustomSpellingLabel();

                    // Live refresh of the form.
                    RefreshAfterApply();
                }
            }
        }

        // ------------------------------------------------------------
        // Close / Form Closing
        // ------------------------------------------------------------
        private void cmdCancel_Click(object sender, EventArgs e)
        {
            // Closing after any change returns OK so the caller saves the track, even though the
            // button reads Close.
            DialogResult = (_hasChanges ? System.Windows.Forms.DialogResult.OK : System.Windows.Forms.DialogResult.Cancel);
            Close();
        }

        private void frmEditTrackInfo_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing with the title bar or Esc also reports OK once something changed, so the
            // caller does not lose applied edits.
            if (this._hasChanges && this.DialogResult == System.Windows.Forms.DialogResult.Cancel)
            {
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
            }
        }

        // ------------------------------------------------------------
        // sbSongId_Click - open the edit dialog for the Song ID
        // ------------------------------------------------------------
        private void sbSongId_Click(object sender, EventArgs e)
        {
            if (_song == null) return;
            using (var dlg = new frmEditSongId(_song.DancebookSongID))
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    _song.DancebookSongID = dlg.SongId;
                    // The hidden status label is kept in step as well, since RefreshStatusBarIds
                    // is not called here.
                    sbSongId.Text = "SongID: " + (string.IsNullOrEmpty(dlg.SongId) ? "-" : dlg.SongId);
                    _hasChanges = true;
                    PopulateGrid();
                }
            }
        }

        // Clears the assigned dance keys and refreshes the form.
        private void btBlankKeys_Click(object sender, EventArgs e)
        {
            if (_song == null) return;
            // Zero is the "no dance key" state, distinct from -1 for "not a dance"; custom
            // spelling is cleared with the keys.
            _song.ID_Custom = 0;
            _song.ID_DK = 0;
            _song.ID_VK = 0;
            _hasChanges = true;
            // The status label is refreshed before the cards are rebuilt, matching the order used
            // after a lookup.
            RefreshCustomSpellingLabel();
            RefreshAfterApply();
        }

        // Marks the track as not a dance and refreshes the form.
        private void btNotDance_Click(object sender, EventArgs e)
        {
            if (_song == null) return;
            _song.MarkNotADance();
            _hasChanges = true;
            RefreshCustomSpellingLabel();
            RefreshAfterApply();
        }

        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmEditTrackInfo));
            this.cmdLookupEnglish = new FluentButton();
            this.cmdLookupEnglish.Click += new System.EventHandler(this.cmdLookupEnglish_Click);
            this.cmdLookupHebrew = new FluentButton();
            this.cmdLookupHebrew.Click += new System.EventHandler(this.cmdLookupHebrew_Click);
            this.cmdSearchDancebook = new FluentButton();
            this.cmdSearchDancebook.Click += new System.EventHandler(this.cmdSearchDancebook_Click);
            this.cmdCancel = new FluentButton();
            this.cmdCancel.Click += new System.EventHandler(this.cmdCancel_Click);
            this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
            this.sbIdDk = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbIdVk = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbCustomSpelling = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbSpacer = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbSongId = new System.Windows.Forms.ToolStripStatusLabel();
            this.sbSongId.Click += new System.EventHandler(this.sbSongId_Click);
            this.btnLookupMeta = new FluentButton();
            this.lblIsraelidance = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.pnlControls = new System.Windows.Forms.FlowLayoutPanel();
            this.btBlankKeys = new FluentButton();
            this.btBlankKeys.Click += new System.EventHandler(this.btBlankKeys_Click);
            this.pnlInfo = new System.Windows.Forms.FlowLayoutPanel();
            this.btNotDance = new FluentButton();
            this.btNotDance.Click += new System.EventHandler(this.btNotDance_Click);
            this.StatusStrip1.SuspendLayout();
            this.pnlControls.SuspendLayout();
            this.SuspendLayout();
            //
            // cmdLookupEnglish
            //
            this.cmdLookupEnglish.Location = new System.Drawing.Point(13, 28);
            this.cmdLookupEnglish.Name = "cmdLookupEnglish";
            this.cmdLookupEnglish.AutoSize = true;
            this.cmdLookupEnglish.Size = new System.Drawing.Size(251, 40);
            this.cmdLookupEnglish.TabIndex = 0;
            this.cmdLookupEnglish.Text = "Lookup    ";
            this.cmdLookupEnglish.UseVisualStyleBackColor = true;
            //
            // cmdLookupHebrew
            //
            this.cmdLookupHebrew.Location = new System.Drawing.Point(13, 74);
            this.cmdLookupHebrew.Name = "cmdLookupHebrew";
            this.cmdLookupHebrew.AutoSize = true;
            this.cmdLookupHebrew.Size = new System.Drawing.Size(251, 40);
            this.cmdLookupHebrew.TabIndex = 1;
            this.cmdLookupHebrew.Text = "איתור    ";
            this.cmdLookupHebrew.UseVisualStyleBackColor = true;
            //
            // cmdSearchDancebook
            //
            this.cmdSearchDancebook.Location = new System.Drawing.Point(13, 296);
            this.cmdSearchDancebook.Name = "cmdSearchDancebook";
            this.cmdSearchDancebook.AutoSize = true;
            this.cmdSearchDancebook.Size = new System.Drawing.Size(251, 40);
            this.cmdSearchDancebook.TabIndex = 3;
            this.cmdSearchDancebook.Text = "Search Dancebook    ";
            this.cmdSearchDancebook.UseVisualStyleBackColor = true;
            //
            // cmdCancel
            //
            this.cmdCancel.Location = new System.Drawing.Point(13, 379);
            this.cmdCancel.Margin = new System.Windows.Forms.Padding(3, 40, 3, 3);
            this.cmdCancel.Name = "cmdCancel";
            this.cmdCancel.AutoSize = true;
            this.cmdCancel.Size = new System.Drawing.Size(251, 40);
            this.cmdCancel.TabIndex = 4;
            this.cmdCancel.Text = "Close";
            this.cmdCancel.UseVisualStyleBackColor = true;
            //
            // StatusStrip1
            //
            this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.sbIdDk, this.sbIdVk, this.sbCustomSpelling, this.sbSpacer, this.sbSongId });
            this.StatusStrip1.Location = new System.Drawing.Point(0, 580);
            this.StatusStrip1.Name = "StatusStrip1";
            this.StatusStrip1.Padding = new System.Windows.Forms.Padding(1, 0, 16, 0);
            this.StatusStrip1.Size = new System.Drawing.Size(848, 22);
            this.StatusStrip1.TabIndex = 4;
            this.StatusStrip1.Text = "StatusStrip1";
            //
            // sbIdDk
            //
            this.sbIdDk.Name = "sbIdDk";
            this.sbIdDk.Size = new System.Drawing.Size(22, 17);
            this.sbIdDk.Text = "DK";
            //
            // sbIdVk
            //
            this.sbIdVk.Name = "sbIdVk";
            this.sbIdVk.Size = new System.Drawing.Size(21, 17);
            this.sbIdVk.Text = "VK";
            //
            // sbCustomSpelling
            //
            this.sbCustomSpelling.Name = "sbCustomSpelling";
            this.sbCustomSpelling.Size = new System.Drawing.Size(94, 17);
            this.sbCustomSpelling.Text = "Custom Spelling";
            this.sbCustomSpelling.Visible = false;
            //
            // sbSpacer
            //
            this.sbSpacer.Name = "sbSpacer";
            this.sbSpacer.Size = new System.Drawing.Size(743, 17);
            this.sbSpacer.Spring = true;
            //
            // sbSongId
            //
            this.sbSongId.Name = "sbSongId";
            this.sbSongId.Size = new System.Drawing.Size(45, 17);
            this.sbSongId.Text = "SongID";
            //
            // btnLookupMeta
            //
            this.btnLookupMeta.Enabled = false;
            this.btnLookupMeta.Location = new System.Drawing.Point(13, 120);
            this.btnLookupMeta.Name = "btnLookupMeta";
            this.btnLookupMeta.AutoSize = true;
            this.btnLookupMeta.Size = new System.Drawing.Size(251, 40);
            this.btnLookupMeta.TabIndex = 2;
            this.btnLookupMeta.Text = "Lookup Metadata    ";
            this.btnLookupMeta.UseVisualStyleBackColor = true;
            //
            // lblIsraelidance
            //
            this.lblIsraelidance.AutoSize = true;
            this.lblIsraelidance.Location = new System.Drawing.Point(13, 10);
            this.lblIsraelidance.Name = "lblIsraelidance";
            this.lblIsraelidance.Size = new System.Drawing.Size(97, 15);
            this.lblIsraelidance.TabIndex = 5;
            this.lblIsraelidance.Text = "IsraeliDance.com";
            //
            // Label1
            //
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(13, 275);
            this.Label1.Margin = new System.Windows.Forms.Padding(3, 20, 3, 3);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(136, 15);
            this.Label1.TabIndex = 6;
            this.Label1.Text = "catalog.DanceBook.com";
            //
            // pnlControls
            //
            this.pnlControls.Controls.Add(this.lblIsraelidance);
            this.pnlControls.Controls.Add(this.cmdLookupEnglish);
            this.pnlControls.Controls.Add(this.cmdLookupHebrew);
            this.pnlControls.Controls.Add(this.btnLookupMeta);
            this.pnlControls.Controls.Add(this.btBlankKeys);
            this.pnlControls.Controls.Add(this.btNotDance);
            this.pnlControls.Controls.Add(this.Label1);
            this.pnlControls.Controls.Add(this.cmdSearchDancebook);
            this.pnlControls.Controls.Add(this.cmdCancel);
            this.pnlControls.Dock = System.Windows.Forms.DockStyle.Right;
            this.pnlControls.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.pnlControls.AutoSize = true;
            this.pnlControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.pnlControls.Location = new System.Drawing.Point(565, 0);
            this.pnlControls.Name = "pnlControls";
            this.pnlControls.Padding = new System.Windows.Forms.Padding(10);
            this.pnlControls.Size = new System.Drawing.Size(283, 580);
            this.pnlControls.TabIndex = 7;
            this.pnlControls.WrapContents = false;
            //
            // btBlankKeys
            //
            this.btBlankKeys.Location = new System.Drawing.Point(13, 166);
            this.btBlankKeys.Name = "btBlankKeys";
            this.btBlankKeys.AutoSize = true;
            this.btBlankKeys.Size = new System.Drawing.Size(251, 40);
            this.btBlankKeys.TabIndex = 7;
            this.btBlankKeys.Text = "Remove Dance Keys";
            this.btBlankKeys.UseVisualStyleBackColor = true;
            //
            // pnlInfo
            //
            this.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlInfo.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.pnlInfo.Location = new System.Drawing.Point(0, 0);
            this.pnlInfo.Name = "pnlInfo";
            this.pnlInfo.AutoScroll = true;
            this.pnlInfo.Padding = new System.Windows.Forms.Padding(10);
            this.pnlInfo.BackColor = System.Drawing.Color.White;
            this.pnlInfo.Size = new System.Drawing.Size(565, 580);
            this.pnlInfo.TabIndex = 8;
            //
            // btNotDance
            //
            this.btNotDance.Location = new System.Drawing.Point(13, 212);
            this.btNotDance.Name = "btNotDance";
            this.btNotDance.AutoSize = true;
            this.btNotDance.Size = new System.Drawing.Size(251, 40);
            this.btNotDance.TabIndex = 8;
            this.btNotDance.Text = "Not a dance";
            this.btNotDance.UseVisualStyleBackColor = true;
            //
            // frmEditTrackInfo
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1040, 760);
            this.Controls.Add(this.pnlInfo);
            this.Controls.Add(this.pnlControls);
            this.Controls.Add(this.StatusStrip1);
            this.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = true;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(760, 560);
            this.Name = "frmEditTrackInfo";
            this.RightToLeftLayout = true;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edit Track Info";
            this.StatusStrip1.ResumeLayout(false);
            this.StatusStrip1.PerformLayout();
            this.pnlControls.ResumeLayout(false);
            this.pnlControls.PerformLayout();
            this.Load += new System.EventHandler(this.frmEditTrackInfo_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmEditTrackInfo_FormClosing);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// A rounded white card holding one group of facts. Rows are stacked from NextY down;
        /// row layouts that depend on the card's width are re-run on every resize.
        /// </summary>
        private sealed class InfoCard : System.Windows.Forms.Panel
        {
            public int NextY;
            public readonly List<Action> Layouts = new List<Action>();

            public InfoCard()
            {
                this.SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw |
                              ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
                this.BackColor = CardBack;
            }

            protected override void OnResize(EventArgs eventargs)
            {
                base.OnResize(eventargs);
                foreach (Action layout in Layouts)
                    layout();
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                Graphics g = e.Graphics;
                // The corners outside the rounded path are cleared to the parent's colour so the
                // card looks rounded on the grey page.
                g.Clear(this.Parent == null ? PageBack : this.Parent.BackColor);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                // The half-pixel inset keeps the 1-pixel border inside the control so it is not
                // clipped; the 6 pixel radius is scaled to the current DPI.
                using (GraphicsPath path = RoundedRect(new RectangleF(0.5f, 0.5f, this.Width - 1f, this.Height - 1f), 6f * ScreenDpi.Value / 96f))
                {
                    using (var fill = new SolidBrush(CardBack))
                        g.FillPath(fill, path);
                    using (var border = new Pen(CardBorder, 1f))
                        g.DrawPath(border, path);
                }
                base.OnPaint(e);
            }
        }

        /// <summary>A pill-shaped coloured status label, sized to its text.</summary>
        private sealed class StatusBadge : System.Windows.Forms.Control
        {
            private readonly System.Drawing.Color _fill;

            public StatusBadge(string text, System.Drawing.Color fill, System.Drawing.Color fore,
                System.Drawing.Font font, int height, int padX)
            {
                SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw |
                         ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
                _fill = fill;
                Text = text;
                ForeColor = fore;
                Font = font;
                BackColor = CardBack;
                RightToLeft = HasHebrew(text) ? System.Windows.Forms.RightToLeft.Yes : System.Windows.Forms.RightToLeft.No;
                // The width is fixed at construction from the text plus padX on each side;
                // changing Text later does not resize the badge.
                Size = new System.Drawing.Size(TextRenderer.MeasureText(text, font).Width + 2 * padX, height);
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                Graphics g = e.Graphics;
                g.Clear(BackColor);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                // A radius of half the height makes the ends fully round.
                using (GraphicsPath path = RoundedRect(new RectangleF(0f, 0f, Width - 1f, Height - 1f), (Height - 1f) / 2f))
                using (var fill = new SolidBrush(_fill))
                {
                    g.FillPath(fill, path);
                }

                TextFormatFlags flags = TextFormatFlags.HorizontalCenter | TextFormatFlags.NoPrefix |
                                        TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter;
                if (RightToLeft == System.Windows.Forms.RightToLeft.Yes)
                    flags |= TextFormatFlags.RightToLeft;
                TextRenderer.DrawText(g, Text, Font, ClientRectangle, ForeColor, flags);
            }
        }
    }
}

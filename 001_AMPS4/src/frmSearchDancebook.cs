/*
 * Shows a modal dialog that searches an online song catalog by title and/or artist, lists each hit
 * as a clickable card, and hands the chosen record back through SelectedRecord with
 * DialogResult.OK. Search clears the list and calls PerformSearch at offset 0, while the "more..."
 * link raises the offset by 25 and appends the next page to the same list. PerformSearch downloads
 * and parses JSON on a worker thread, then builds cards back on the UI thread. Reset and every
 * search share a sequence counter so that responses from superseded searches are dropped. Each
 * card keeps its record in Tag, which SelectCard reads to fill the preview and set the selection.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using System.Web.Script.Serialization;

namespace AMPS4
{
    public partial class frmSearchDancebook : Form
    {
        /// <summary>
        /// Offset sent with the next request; set back to 0 by Search and Reset and increased by 25
        /// for each "more..." click.
        /// </summary>
        private int _currentOffset = 0;
        /// <summary>
        /// Total match count from the latest response, compared with the number of cards shown to
        /// decide whether "more..." stays visible.
        /// </summary>
        private int _totalCount = 0;
        /// <summary>
        /// Bumped by every search and by Reset; a search whose captured value no longer matches
        /// when it finishes discards its response and leaves the UI alone.
        /// </summary>
        private int _searchSeq = 0;

        /// <summary>
        /// Set by SelectCard from a card's Tag and cleared by ClearResults; it is the value a
        /// caller reads after the dialog closes with OK.
        /// </summary>
        public DancebookRecord SelectedRecord { get; set; }

        /// <summary>
        /// Only fills the boxes; no search starts until Search is clicked or Enter is pressed in a
        /// box.
        /// </summary>
        public void SetSearchTerms(string title, string artist)
        {
            txtTitle.Text = title;
            txtArtist.Text = artist;
        }

        public frmSearchDancebook()
        {
            // The direction is set before InitializeComponent runs.
            if (AppState.sDisplayLanguage == "HEB")
            {
                this.RightToLeft = RightToLeft.Yes;
                this.RightToLeftLayout = true;
            }
            else
            {
                this.RightToLeft = RightToLeft.No;
                this.RightToLeftLayout = false;
            }

            InitializeComponent();
        }

        private void frmSearchDancebook_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            // Runs after ApplyTranslation so the preview starts empty whatever the translation
            // pass leaves in it.
            lblPreviewData.Text = "";
            ApplyDarkTheme();
        }

        #region Logic

        /// <summary>
        /// Only direct children of the form are visited, so the preview label inside pnlPreview and
        /// the status strip are coloured explicitly at the end.
        /// </summary>
        private void ApplyDarkTheme()
        {
            this.BackColor = Color.FromArgb(18, 18, 18);
            this.ForeColor = Color.White;

            foreach (Control c in this.Controls)
            {
                if (c is Button btn)
                {
                    btn.BackColor = Color.FromArgb(30, 30, 30);
                    btn.ForeColor = Color.White;
                }
                else if (c is TextBox txt)
                {
                    txt.BackColor = Color.FromArgb(30, 30, 30);
                    txt.ForeColor = Color.White;
                    txt.BorderStyle = BorderStyle.FixedSingle;
                }
                else if (c is Label lbl && lbl.Name != "lblSeparator")
                {
                    lbl.ForeColor = Color.White;
                }
            }
            flpResults.BackColor = Color.FromArgb(18, 18, 18);
            pnlPreview.BackColor = Color.FromArgb(18, 18, 18);
            lblPreviewData.ForeColor = Color.White;
            statusStrip1.BackColor = Color.FromArgb(30, 30, 30);
            statusStrip1.ForeColor = Color.White;
        }

        #endregion

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// The children are copied to an array before clearing because disposing a control removes
        /// it from its parent's collection, which would change the live collection during the loop.
        /// </summary>
        private void ClearResults()
        {
            var controls = new Control[flpResults.Controls.Count];
            flpResults.Controls.CopyTo(controls, 0);

            flpResults.Controls.Clear();

            foreach (var c in controls)
                c.Dispose();

            SelectedRecord = null;
            lblPreviewData.Text = "";
            cmdConfirmTrack.Enabled = false;
        }

        private void cmdReset_Click(object sender, EventArgs e)
        {
            // Invalidates any search still in flight; that search's finally block will then skip
            // restoring the button and cursor, so they are restored here.
            _searchSeq++;
            cmdLookup.Enabled = true;
            this.Cursor = Cursors.Default;

            txtTitle.Clear();
            txtArtist.Clear();
            ClearResults();
            lnkMoreResults.Visible = false;
            sbStatus.Text = "Ready.";
            _currentOffset = 0;
            _totalCount = 0;
            txtTitle.Focus();
        }

        private void cmdLookup_Click(object sender, EventArgs e)
        {
            // At least one box must contain non-whitespace text.
            if (string.IsNullOrWhiteSpace(txtTitle.Text) && string.IsNullOrWhiteSpace(txtArtist.Text))
            {
                MessageBox.Show("Please enter some search criteria.", "No Criteria", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            _currentOffset = 0;
            ClearResults();
            PerformSearch(_currentOffset);
        }

        /// <summary>
        /// Captures its own sequence number, and every exception is caught inside because an async
        /// void method has no caller to report to.
        /// </summary>
        private async void PerformSearch(int offset)
        {
            int seq = ++_searchSeq;
            try
            {
                this.Cursor = Cursors.WaitCursor;
                cmdLookup.Enabled = false;
                lnkMoreResults.Visible = false;
                sbStatus.Text = offset == 0 ? "Searching Dancebook..." : "Fetching more results...";

                string baseUrl = "https://catalog.dancebook.com/api/v2/song";
                string encodedTitle = Uri.EscapeDataString(txtTitle.Text.Trim());
                string encodedArtist = Uri.EscapeDataString(txtArtist.Text.Trim());

                // Blank fields are left out, e.g. title "Hey Jude" with no artist gives
                // "name=Hey%20Jude&offset=0".
                string query = "";
                if (!string.IsNullOrWhiteSpace(txtTitle.Text)) query += $"name={encodedTitle}&";
                if (!string.IsNullOrWhiteSpace(txtArtist.Text)) query += $"artist={encodedArtist}&";
                query += $"offset={offset}";

                string url = $"{baseUrl}?{query}";

                // The download and deserialization run off the UI thread, and the await resumes on
                // the form's thread so controls can be touched afterwards; an empty body yields a
                // null response.
                DancebookApiResponse response = await Task.Run(() =>
                {
                    string json;
                    using (var wc = new TimedWebClient(15000))
                    {
                        wc.Headers.Add("User-Agent", "AMPS4");
                        wc.Encoding = Encoding.UTF8;
                        json = wc.DownloadString(url);
                    }

                    if (string.IsNullOrEmpty(json)) return null;

                    var serializer = new JavaScriptSerializer();
                    return serializer.Deserialize<DancebookApiResponse>(json);
                });

                // Drops the result if the form has closed or a newer search or Reset has started
                // since this one began.
                if (this.IsDisposed || seq != _searchSeq) return;

                if (response != null)
                {
                    _totalCount = response.count;

                    if (response.songs != null)
                    {
                        foreach (var song in response.songs)
                        {
                            // Map to ID3 fields from the catalog metadata
                            song.id3_title = song.name;
                            song.id3_artist = song.artist;
                            song.id3_year = song.year;

                            // Each card's width is fixed from the list's width at the moment it is
                            // built.
                            int panelWidth = flpResults.Width - 25;
                            Panel card = CreateCard(song, panelWidth);
                            flpResults.Controls.Add(card);
                        }
                    }
                }

                // For example, 25 cards out of a reported count of 60 shows "Showing 25 of 60
                // results." and keeps the "more..." link visible.
                sbStatus.Text = $"Showing {flpResults.Controls.Count} of {_totalCount} results.";
                lnkMoreResults.Visible = flpResults.Controls.Count < _totalCount;
                cmdConfirmTrack.Enabled = flpResults.Controls.Count > 0;
            }
            catch (WebException)
            {
                sbStatus.Text = "Search failed.";
                MessageBox.Show("Unable to connect to Dancebook. Please check your internet connection.", "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            catch (Exception ex)
            {
                sbStatus.Text = "Search failed.";
                string msg = ex.Message;
                if (ex.InnerException != null)
                {
                    msg += "\r\nInner Exception: " + ex.InnerException.Message;
                }
                MessageBox.Show("Error during Dancebook search: " + msg, "Search Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                // UI state is restored only by the current search; the first card is auto-selected
                // only when nothing is selected yet, so loading more keeps the user's choice.
                if (!this.IsDisposed && seq == _searchSeq)
                {
                    cmdLookup.Enabled = true;
                    this.Cursor = Cursors.Default;

                    if (flpResults.Controls.Count > 0)
                    {
                        flpResults.Focus();
                        if (this.SelectedRecord == null && flpResults.Controls[0] is Panel firstPanel)
                        {
                            SelectCard(firstPanel);
                        }
                    }
                    else
                    {
                        cmdLookup.Focus();
                    }
                }
            }
        }

        private void lnkMoreResults_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The offset rises by 25 whatever number of songs the previous page held, and new
            // cards are appended without clearing.
            _currentOffset += 25;
            PerformSearch(_currentOffset);
        }

        #region Card Logic

        /// <summary>
        /// Every card is reset to the unselected colours before the clicked one is highlighted;
        /// accent bars are found by their Name, "accent".
        /// </summary>
        private void SelectCard(Panel card)
        {
            // Reset all panels
            foreach (Control ctrl in flpResults.Controls)
            {
                if (ctrl is Panel p)
                {
                    p.BackColor = Color.FromArgb(30, 30, 30);
                    foreach (Control child in p.Controls)
                    {
                        if (child.Name == "accent") child.BackColor = Color.DimGray;
                    }
                }
            }

            // Highlight selected
            card.BackColor = Color.FromArgb(60, 60, 60);
            foreach (Control child in card.Controls)
            {
                if (child.Name == "accent") child.BackColor = Color.DodgerBlue;
            }

            cmdConfirmTrack.BackColor = Color.FromArgb(0, 122, 204);
            cmdConfirmTrack.ForeColor = Color.White;

            // Get record from tag
            var r = (DancebookRecord)card.Tag;
            SelectedRecord = r;

            // Unlike the card's subtitle, the preview shows a year of "0" as well, because only
            // empty values are skipped here.
            lblPreviewData.Text = "Track: " + r.name + "\r\nArtist: " + r.artist;
            if (!string.IsNullOrEmpty(r.year)) lblPreviewData.Text += "\r\nYear: " + r.year;
            
            if (!string.IsNullOrEmpty(r.id3_title)) lblPreviewData.Text += "\r\nID3 Title: " + r.id3_title;
            if (!string.IsNullOrEmpty(r.id3_artist)) lblPreviewData.Text += "\r\nID3 Artist: " + r.id3_artist;
            if (!string.IsNullOrEmpty(r.id3_year)) lblPreviewData.Text += "\r\nID3 Year: " + r.id3_year;
            
            lblPreviewData.Text += "\r\nSongID: " + r.id;
        }

        private Panel CreateCard(DancebookRecord candidate, int width)
        {
            var card = new Panel()
            {
                Width = width,
                BackColor = Color.FromArgb(30, 30, 30),
                Cursor = Cursors.Hand,
                Margin = new Padding(0, 0, 0, 4),
                Tag = candidate
            };

            // The accent bar sits on the left for left-to-right languages and on the right when
            // the display language is "HEB".
            bool isLTR = AppState.sDisplayLanguage != "HEB";

            // Accent bar
            var accent = new Panel()
            {
                Name = "accent",
                Width = 4,
                Dock = isLTR ? DockStyle.Left : DockStyle.Right,
                BackColor = Color.DimGray
            };
            card.Controls.Add(accent);

            // Info Label (Title)
            string titleRow = candidate.name;
            var lblTitle = new Label()
            {
                Text = titleRow,
                Font = new Font("Segoe UI", 10.0f, FontStyle.Bold),
                Location = new Point(12, 8),
                AutoSize = true,
                MinimumSize = new Size(width - 24, 0),
                MaximumSize = new Size(width - 24, 0),
                RightToLeft = isLTR ? RightToLeft.No : RightToLeft.Yes,
                TextAlign = ContentAlignment.TopLeft,
                ForeColor = Color.White
            };
            card.Controls.Add(lblTitle);

            // Dynamic Y: start after title
            int nextY = 8 + lblTitle.GetPreferredSize(new Size(width - 24, 0)).Height + 2;

            // Info Label (Artist | Year)
            string subRow = "";
            if (!string.IsNullOrEmpty(candidate.artist)) subRow += candidate.artist;
            // Empty years and "0" are left out; an artist with year 1999 reads "Artist - 1999".
            if (!string.IsNullOrEmpty(candidate.year) && candidate.year != "0")
            {
                if (!string.IsNullOrEmpty(subRow)) subRow += " - ";
                subRow += candidate.year;
            }

            var lblSub = new Label()
            {
                Text = subRow,
                Font = new Font("Segoe UI", 9.0f),
                Location = new Point(12, nextY),
                AutoSize = true,
                MinimumSize = new Size(width - 24, 0),
                MaximumSize = new Size(width - 24, 0),
                RightToLeft = isLTR ? RightToLeft.No : RightToLeft.Yes,
                TextAlign = ContentAlignment.TopLeft,
                ForeColor = Color.LightGray
            };
            card.Controls.Add(lblSub);

            // Update Y and Height
            nextY += lblSub.GetPreferredSize(new Size(width - 24, 0)).Height + 8;

            // Continuing the example, a 15-pixel subtitle gives 29 + 15 + 8 = 52 as the card
            // height.
            card.Height = nextY;

            // Clicks on child controls don't reach the parent panel, so the labels, the accent bar
            // and the card itself each select the card.
            lblTitle.Click += (s, e) => SelectCard(card);
            lblSub.Click += (s, e) => SelectCard(card);
            accent.Click += (s, e) => SelectCard(card);
            card.Click += (s, e) => SelectCard(card);

            return card;
        }

        #endregion

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData == Keys.Enter)
            {
                // Enter in a search box passes through to the normal key handling, so
                // txtSearch_KeyDown runs the search; elsewhere it confirms when Confirm is
                // enabled.
                if (txtTitle.Focused || txtArtist.Focused)
                {
                    return base.ProcessCmdKey(ref msg, keyData);
                }
                else if (cmdConfirmTrack.Enabled)
                {
                    cmdConfirmTrack.PerformClick();
                    return true;
                }
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        private void txtSearch_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                // Suppressing the key press keeps the TextBox from handling Enter itself after the
                // search is triggered.
                e.SuppressKeyPress = true;
                e.Handled = true;
                cmdLookup.PerformClick();
            }
        }

        private void cmdConfirmTrack_Click(object sender, EventArgs e)
        {
            // Confirm can be enabled before any card is selected, so the selection is checked
            // again here.
            if (SelectedRecord != null)
            {
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            else
            {
                MessageBox.Show("Please select a track from the list first.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}

/*
 * Lets the user pick a catalog language code ("he" or "en") from clickable card panels, then shows
 * the cached catalog's details and refreshes that catalog in the background. Load builds one or
 * two cards and selects the first. Each card click goes through SelectCard, which sets
 * SelectedLang, repaints every card, reports the cache, and starts a Task running
 * JsonlCatalogService.Load. That task posts progress back through SafeInvoke. btnSelect stays
 * disabled while the task runs and is re-enabled when it ends or throws; SelectedLang holds the
 * chosen code when the dialog closes with OK.
 */
using System;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace AMPS4
{
    public partial class frmCatalogSelector : Form
    {
        /// <summary>
        /// Set only in SelectCard and null until a card is chosen; card paint handlers compare it
        /// with their own code to pick colors.
        /// </summary>
        public string SelectedLang { get; set; }
        private static readonly System.Drawing.Color CardBgUnselected = System.Drawing.Color.FromArgb(45, 45, 45);
        /// <summary>
        /// Despite the name, this is the fill of the selected card; hovering only triggers a
        /// repaint.
        /// </summary>
        private static readonly System.Drawing.Color CardBgHover      = System.Drawing.Color.FromArgb(60, 60, 60);
        private static readonly System.Drawing.Color CardBorderNormal = System.Drawing.Color.FromArgb(70, 70, 70);
        private static readonly System.Drawing.Color CardBorderSelected = System.Drawing.Color.FromArgb(120, 120, 120);

        public frmCatalogSelector()
        {
            // חשוב להגדיר לפני InitializeComponent
            if (AppState.sDisplayLanguage == "HEB")
                this.RightToLeft = RightToLeft.Yes;
            else
                this.RightToLeft = RightToLeft.No;

            InitializeComponent();
        }

        private void frmCatalogSelector_Load(object sender, EventArgs e)
        {
            // The two button captions are assigned after this call, so the values below are the
            // ones shown.
            modTranslation.ApplyTranslation(this);

            try
            {
                btnSelect.Text = AppState.sDisplayLanguage == "HEB" ? "אישור" : "SELECT";
                btnCancel.Text = AppState.sDisplayLanguage == "HEB" ? "ביטול" : "Cancel";

                pnlCards.Controls.Clear();
                bool isHebDisplay = AppState.sDisplayLanguage == "HEB";

                // Hybrid mode shows both languages with the display language first; for example, a
                // non-HEB display yields English then עברית, and English is auto-selected.
                if (AppState.bHybridLanguage)
                {
                    if (isHebDisplay)
                    {
                        AddCard("עברית", "he");
                        AddCard("English", "en");
                    }
                    else
                    {
                        AddCard("English", "en");
                        AddCard("עברית", "he");
                    }
                }
                else
                {
                    if (isHebDisplay) AddCard("עברית", "he");
                    else              AddCard("English", "en");
                }

                // Selecting the first card at load immediately fills the status box and starts its
                // background refresh.
                if (pnlCards.Controls.Count > 0)
                    SelectCard((Panel)pnlCards.Controls[0]);
            }
            catch (Exception ex)
            {
                // A failure here leaves the form open with whatever cards were already added.
                MessageBox.Show("Error loading catalog selector: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// The card's Tag carries langCode, which SelectCard reads back to know which catalog to
        /// load.
        /// </summary>
        private void AddCard(string text, string langCode)
        {
            bool isRtl = AppState.sDisplayLanguage == "HEB";

            var card = new Panel
            {
                Width = 300,
                Height = 50,
                BackColor = System.Drawing.Color.Black,
                Cursor = Cursors.Hand,
                Margin = new Padding(10, 5, 10, 5),
                Tag = langCode
            };

            // Width 270 at x 15 leaves a 15px gap on each side of the 300px card.
            var lbl = new Label
            {
                AutoSize = false,
                Width = card.Width - 30,
                Height = 30,
                RightToLeft = isRtl ? RightToLeft.Yes : RightToLeft.No,
                Font = new System.Drawing.Font("Segoe UI", 11F, System.Drawing.FontStyle.Regular),
                ForeColor = System.Drawing.Color.White,
                Location = new System.Drawing.Point(15, 12),
                Text = text,
                Cursor = Cursors.Hand,
                TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                BackColor = System.Drawing.Color.Transparent
            };

            card.Controls.Add(lbl);

            // The card is 300x50, so rect is (1,1,297,47), inset so a 2px border stays inside the
            // panel; each arc's bounding box is 8x8, giving 4px rounded corners.
            card.Paint += (s, ev) =>
            {
                ev.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                var rect = new System.Drawing.Rectangle(1, 1, card.Width - 3, card.Height - 3);
                var path = new System.Drawing.Drawing2D.GraphicsPath();
                int r = 8;
                path.AddArc(rect.X, rect.Y, r, r, 180, 90);
                path.AddArc(rect.Right - r, rect.Y, r, r, 270, 90);
                path.AddArc(rect.Right - r, rect.Bottom - r, r, r, 0, 90);
                path.AddArc(rect.X, rect.Bottom - r, r, r, 90, 90);
                path.CloseFigure();

                // Clearing to the form's color makes the corners outside the rounded path blend
                // with the form.
                ev.Graphics.Clear(this.BackColor);

                bool isSel = SelectedLang == langCode;
                var bgBrush = new System.Drawing.SolidBrush(isSel ? CardBgHover : CardBgUnselected);
                ev.Graphics.FillPath(bgBrush, path);
                bgBrush.Dispose();

                var borderPen = new System.Drawing.Pen(isSel ? CardBorderSelected : CardBorderNormal, isSel ? 2 : 1);
                ev.Graphics.DrawPath(borderPen, path);
                borderPen.Dispose();
                path.Dispose();
            };

            // The label covers most of the card, so it gets the same handlers. Only unselected
            // cards repaint, and paint colors depend solely on SelectedLang.
            EventHandler onEnter = (s, e) => { if (SelectedLang != langCode) card.Invalidate(); };
            EventHandler onLeave = (s, e) => { if (SelectedLang != langCode) card.Invalidate(); };
            card.MouseEnter += onEnter;
            card.MouseLeave += onLeave;
            lbl.MouseEnter += onEnter;
            lbl.MouseLeave += onLeave;

            // The label swallows clicks over its area, so both controls route to SelectCard.
            card.Click += (s, ev) => SelectCard(card);
            lbl.Click += (s, ev) => SelectCard(card);

            pnlCards.Controls.Add(card);
        }

        private void SelectCard(Panel card)
        {
            try
            {
                string lang = card.Tag.ToString();
                SelectedLang = lang;

                // Centres btnSelect on the card; card.Top is relative to pnlCards. For the first
                // card: 20 + 5 + (50-33)/2 = 33, using integer division.
                btnSelect.Top = pnlCards.Top + card.Top + (card.Height - btnSelect.Height) / 2;

                // Repainting all cards removes the highlight from the previously selected one.
                foreach (Control c in pnlCards.Controls)
                {
                    if (c is Panel p) p.Invalidate();
                }

                var svc = new JsonlCatalogService(lang);
                var statusMessages = new System.Collections.Generic.List<string>();

                // קריאת מידע מקובץ ה-Cache הקיים
                var cachedResult = JsonlCatalogService.ReadFromFile(svc.CacheFilePath);
                
                // A null result and a missing header both count as no usable cache.
                if (cachedResult != null && cachedResult.Header != null)
                {
                    statusMessages.Add($"Cached File: {System.IO.Path.GetFileName(svc.CacheFilePath)}");
                    statusMessages.Add($"Rows: {cachedResult.Header.RowCount}");
                    statusMessages.Add($"Last Modified: {cachedResult.Header.LastModified}");
                    
                    // Age comes from the file's write time, not from the header's LastModified
                    // value.
                    var age = DateTime.Now - System.IO.File.GetLastWriteTime(svc.CacheFilePath);
                    statusMessages.Add($"Cache Age: {age.TotalHours:F1} hours");
                }
                else
                {
                    statusMessages.Add("No valid cache found. A full download will occur upon selection.");
                }

                // Replacing the text resets the log each time a different card is chosen.
                txtStatus.Text = string.Join("\r\n", statusMessages);

                // הפעלת הורדת נתונים בתהליכון נפרד (Background Task)
                btnSelect.Enabled = false;
                txtStatus.AppendText("\r\n\r\nDownloading latest...");
                
                // Each selection starts a new task; all UI work inside it must go through
                // SafeInvoke because it runs off the UI thread.
                Task.Run(() =>
                {
                    try
                    {
                        // The progress callback runs on the worker thread; moving the caret to the
                        // end and scrolling keeps the newest line visible.
                        svc.Load(forceIncrementalSync: true, onProgress: (msg) =>
                        {
                            SafeInvoke(() =>
                            {
                                txtStatus.AppendText("\r\n" + msg);
                                txtStatus.SelectionStart = txtStatus.Text.Length;
                                txtStatus.ScrollToCaret();
                            });
                        });
                        
                        SafeInvoke(() =>
                        {
                            btnSelect.Enabled = true;
                        });
                    }
                    catch
                    {
                        // Errors are swallowed; the only effect is re-enabling Select, so nothing
                        // is written to the log.
                        SafeInvoke(() => btnSelect.Enabled = true);
                    }
                });
            }
            catch (Exception ex)
            {
                // Only synchronous failures reach here; errors in the background task are handled
                // inside it.
                txtStatus.Text = "Error calculating cache status: " + ex.Message;
                btnSelect.Enabled = true; // ensure it's unlocked on error
            }
        }

        private void btnSelect_Click(object sender, EventArgs e)
        {
            // The form's AcceptButton (Enter) also ends up here, so nothing happens until a card
            // is chosen.
            if (string.IsNullOrEmpty(SelectedLang)) return;
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        // מתודת עזר לעדכון ה-UI מבלי לקרוס אם הטופס נסגר באמצע הורדה
        private void SafeInvoke(System.Action work)
        {
            // Invoke blocks the worker until the UI thread runs the work; the catches below cover
            // the form closing between this check and the Invoke.
            if (this.IsDisposed || !this.IsHandleCreated) return;
            try
            {
                this.Invoke(work);
            }
            catch (ObjectDisposedException) { /* ignore - form closed mid-download */ }
            catch (InvalidOperationException) { /* ignore - handle gone */ }
        }
    }
}

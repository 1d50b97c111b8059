using System;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class frmCatalogLookup : global::System.Windows.Forms.Form
    {
        private global::System.Collections.Generic.List<CatalogRecord> _catalogRecords;
        private bool _isEn2HeLoaded;
        private global::System.Collections.Generic.List<CatalogRecord> _filteredRecords;
        global::System.ComponentModel.IContainer components;

        internal global::System.Windows.Forms.FlowLayoutPanel pnlTrack;

        internal global::System.Windows.Forms.Label lblTrackCaption;

        internal global::System.Windows.Forms.Label lblTrackTitle;

        internal FluentButton btnCopyTitle;

        internal global::System.Windows.Forms.FlowLayoutPanel pnlTop;

        internal global::System.Windows.Forms.Label lblSearchTitle;

        internal global::System.Windows.Forms.TextBox txtSearchTitle;

        internal FluentButton btnClearTitle;

        internal global::System.Windows.Forms.Label lblSearchChor;

        internal global::System.Windows.Forms.TextBox txtSearchChor;

        internal FluentButton btnClearChor;

        internal global::System.Windows.Forms.Label lblCount;

        internal global::System.Windows.Forms.FlowLayoutPanel pnlBottom;

        internal FluentButton btnCancel;

        internal FluentButton btnOK;

        internal TenTec.Windows.iGridLib.iGrid iGridDict;

        internal global::System.Windows.Forms.ToolTip ToolTip1;

        [global::System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is not null)
                    components.Dispose();
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new global::System.ComponentModel.Container();
            var resources = new global::System.ComponentModel.ComponentResourceManager(typeof(frmCatalogLookup));
            pnlTrack = new global::System.Windows.Forms.FlowLayoutPanel();
            pnlTrack.Resize += new global::System.EventHandler(pnlTrack_Resize);
            lblTrackCaption = new global::System.Windows.Forms.Label();
            lblTrackTitle = new global::System.Windows.Forms.Label();
            btnCopyTitle = new FluentButton();
            btnCopyTitle.Click += new global::System.EventHandler(btnCopyTitle_Click);
            pnlTop = new global::System.Windows.Forms.FlowLayoutPanel();
            lblSearchTitle = new global::System.Windows.Forms.Label();
            txtSearchTitle = new global::System.Windows.Forms.TextBox();
            txtSearchTitle.TextChanged += new global::System.EventHandler(txtSearchTitle_TextChanged);
            btnClearTitle = new FluentButton();
            btnClearTitle.Click += new global::System.EventHandler(btnClearTitle_Click);
            lblSearchChor = new global::System.Windows.Forms.Label();
            txtSearchChor = new global::System.Windows.Forms.TextBox();
            txtSearchChor.TextChanged += new global::System.EventHandler(txtSearchChor_TextChanged);
            btnClearChor = new FluentButton();
            btnClearChor.Click += new global::System.EventHandler(btnClearChor_Click);
            lblCount = new global::System.Windows.Forms.Label();
            pnlBottom = new global::System.Windows.Forms.FlowLayoutPanel();
            btnCancel = new FluentButton();
            btnOK = new FluentButton();
            iGridDict = new TenTec.Windows.iGridLib.iGrid();
            iGridDict.CurRowChanged += new TenTec.Windows.iGridLib.iGCurRowChangedEventHandler(iGridDict_CurRowChanged);
            iGridDict.CellDoubleClick += new TenTec.Windows.iGridLib.iGCellDoubleClickEventHandler(iGridDict_CellDoubleClick);
            iGridDict.KeyPress += new global::System.Windows.Forms.KeyPressEventHandler(iGridDict_KeyPress);
            iGridDict.KeyDown += new global::System.Windows.Forms.KeyEventHandler(iGridDict_KeyDown);
            ToolTip1 = new global::System.Windows.Forms.ToolTip(components);
            pnlTrack.SuspendLayout();
            pnlTop.SuspendLayout();
            pnlBottom.SuspendLayout();
            ((global::System.ComponentModel.ISupportInitialize)iGridDict).BeginInit();
            SuspendLayout();
            //
            // pnlTrack
            //
            pnlTrack.AutoSize = true;
            pnlTrack.AutoSizeMode = global::System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            pnlTrack.Controls.Add(lblTrackCaption);
            pnlTrack.Controls.Add(lblTrackTitle);
            pnlTrack.Controls.Add(btnCopyTitle);
            pnlTrack.Dock = global::System.Windows.Forms.DockStyle.Top;
            pnlTrack.Location = new global::System.Drawing.Point(0, 0);
            pnlTrack.Name = "pnlTrack";
            pnlTrack.Padding = new global::System.Windows.Forms.Padding(10, 10, 10, 0);
            pnlTrack.Size = new global::System.Drawing.Size(684, 35);
            pnlTrack.TabIndex = 0;
            pnlTrack.Visible = false;
            pnlTrack.WrapContents = false;
            //
            // lblTrackCaption
            //
            lblTrackCaption.AutoSize = true;
            lblTrackCaption.Location = new global::System.Drawing.Point(10, 14);
            lblTrackCaption.Margin = new global::System.Windows.Forms.Padding(0, 4, 5, 0);
            lblTrackCaption.Name = "lblTrackCaption";
            lblTrackCaption.Size = new global::System.Drawing.Size(66, 15);
            lblTrackCaption.TabIndex = 0;
            lblTrackCaption.Text = "Track title:";
            //
            // lblTrackTitle
            //
            lblTrackTitle.AutoSize = true;
            lblTrackTitle.Font = new global::System.Drawing.Font("Segoe UI", 9.0f, global::System.Drawing.FontStyle.Bold, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            lblTrackTitle.Location = new global::System.Drawing.Point(81, 14);
            lblTrackTitle.Margin = new global::System.Windows.Forms.Padding(0, 4, 4, 0);
            lblTrackTitle.Name = "lblTrackTitle";
            lblTrackTitle.Size = new global::System.Drawing.Size(0, 15);
            lblTrackTitle.TabIndex = 1;
            lblTrackTitle.UseMnemonic = false;
            //
            // btnCopyTitle
            //
            btnCopyTitle.FlatAppearance.BorderSize = 0;
            btnCopyTitle.FlatStyle = global::System.Windows.Forms.FlatStyle.Flat;
            btnCopyTitle.Location = new global::System.Drawing.Point(85, 10);
            btnCopyTitle.Margin = new global::System.Windows.Forms.Padding(0);
            btnCopyTitle.Name = "btnCopyTitle";
            btnCopyTitle.Size = new global::System.Drawing.Size(26, 25);
            btnCopyTitle.TabIndex = 2;
            btnCopyTitle.TabStop = false;
            btnCopyTitle.UseVisualStyleBackColor = true;
            //
            // pnlTop
            //
            pnlTop.AutoSize = true;
            pnlTop.AutoSizeMode = global::System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            pnlTop.Controls.Add(lblSearchTitle);
            pnlTop.Controls.Add(txtSearchTitle);
            pnlTop.Controls.Add(btnClearTitle);
            pnlTop.Controls.Add(lblSearchChor);
            pnlTop.Controls.Add(txtSearchChor);
            pnlTop.Controls.Add(btnClearChor);
            pnlTop.Controls.Add(lblCount);
            pnlTop.Dock = global::System.Windows.Forms.DockStyle.Top;
            pnlTop.Location = new global::System.Drawing.Point(0, 35);
            pnlTop.Name = "pnlTop";
            pnlTop.Padding = new global::System.Windows.Forms.Padding(10);
            pnlTop.Size = new global::System.Drawing.Size(684, 43);
            pnlTop.TabIndex = 1;
            //
            // lblSearchTitle
            //
            lblSearchTitle.AutoSize = true;
            lblSearchTitle.Location = new global::System.Drawing.Point(10, 14);
            lblSearchTitle.Margin = new global::System.Windows.Forms.Padding(0, 4, 5, 0);
            lblSearchTitle.Name = "lblSearchTitle";
            lblSearchTitle.Size = new global::System.Drawing.Size(33, 15);
            lblSearchTitle.TabIndex = 0;
            lblSearchTitle.Text = "Title:";
            //
            // txtSearchTitle
            //
            txtSearchTitle.Location = new global::System.Drawing.Point(48, 10);
            txtSearchTitle.Margin = new global::System.Windows.Forms.Padding(0, 0, 2, 0);
            txtSearchTitle.Name = "txtSearchTitle";
            txtSearchTitle.Size = new global::System.Drawing.Size(180, 23);
            txtSearchTitle.TabIndex = 1;
            //
            // btnClearTitle
            //
            btnClearTitle.Location = new global::System.Drawing.Point(230, 10);
            btnClearTitle.Margin = new global::System.Windows.Forms.Padding(0, 0, 14, 0);
            btnClearTitle.Name = "btnClearTitle";
            btnClearTitle.Size = new global::System.Drawing.Size(23, 23);
            btnClearTitle.TabIndex = 2;
            btnClearTitle.TabStop = false;
            btnClearTitle.UseVisualStyleBackColor = true;
            //
            // lblSearchChor
            //
            lblSearchChor.AutoSize = true;
            lblSearchChor.Location = new global::System.Drawing.Point(267, 14);
            lblSearchChor.Margin = new global::System.Windows.Forms.Padding(0, 4, 5, 0);
            lblSearchChor.Name = "lblSearchChor";
            lblSearchChor.Size = new global::System.Drawing.Size(90, 15);
            lblSearchChor.TabIndex = 3;
            lblSearchChor.Text = "Choreographer:";
            //
            // txtSearchChor
            //
            txtSearchChor.Location = new global::System.Drawing.Point(362, 10);
            txtSearchChor.Margin = new global::System.Windows.Forms.Padding(0, 0, 2, 0);
            txtSearchChor.Name = "txtSearchChor";
            txtSearchChor.Size = new global::System.Drawing.Size(150, 23);
            txtSearchChor.TabIndex = 4;
            //
            // btnClearChor
            //
            btnClearChor.Location = new global::System.Drawing.Point(514, 10);
            btnClearChor.Margin = new global::System.Windows.Forms.Padding(0, 0, 14, 0);
            btnClearChor.Name = "btnClearChor";
            btnClearChor.Size = new global::System.Drawing.Size(23, 23);
            btnClearChor.TabIndex = 5;
            btnClearChor.TabStop = false;
            btnClearChor.UseVisualStyleBackColor = true;
            //
            // lblCount
            //
            lblCount.AutoSize = true;
            lblCount.Location = new global::System.Drawing.Point(551, 14);
            lblCount.Margin = new global::System.Windows.Forms.Padding(0, 4, 0, 0);
            lblCount.Name = "lblCount";
            lblCount.Size = new global::System.Drawing.Size(0, 15);
            lblCount.TabIndex = 6;
            //
            // pnlBottom
            //
            pnlBottom.AutoSize = true;
            pnlBottom.AutoSizeMode = global::System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            pnlBottom.Controls.Add(btnCancel);
            pnlBottom.Controls.Add(btnOK);
            pnlBottom.Dock = global::System.Windows.Forms.DockStyle.Bottom;
            pnlBottom.FlowDirection = global::System.Windows.Forms.FlowDirection.RightToLeft;
            pnlBottom.Location = new global::System.Drawing.Point(0, 411);
            pnlBottom.Name = "pnlBottom";
            pnlBottom.Padding = new global::System.Windows.Forms.Padding(0, 10, 10, 10);
            pnlBottom.Size = new global::System.Drawing.Size(684, 48);
            pnlBottom.TabIndex = 3;
            //
            // btnCancel
            //
            btnCancel.DialogResult = global::System.Windows.Forms.DialogResult.Cancel;
            btnCancel.Location = new global::System.Drawing.Point(594, 10);
            btnCancel.Margin = new global::System.Windows.Forms.Padding(0, 0, 10, 0);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new global::System.Drawing.Size(80, 28);
            btnCancel.TabIndex = 1;
            btnCancel.Text = "Cancel";
            btnCancel.UseVisualStyleBackColor = true;
            //
            // btnOK
            //
            btnOK.DialogResult = global::System.Windows.Forms.DialogResult.OK;
            btnOK.Location = new global::System.Drawing.Point(504, 10);
            btnOK.Margin = new global::System.Windows.Forms.Padding(0, 0, 10, 0);
            btnOK.Name = "btnOK";
            btnOK.Size = new global::System.Drawing.Size(80, 28);
            btnOK.TabIndex = 0;
            btnOK.Text = "Select";
            btnOK.UseVisualStyleBackColor = true;
            //
            // iGridDict
            //
            iGridDict.BorderStyle = (TenTec.Windows.iGridLib.iGBorderStyle)1;
            iGridDict.Dock = global::System.Windows.Forms.DockStyle.Fill;
            iGridDict.FocusRect = false;
            iGridDict.Location = new global::System.Drawing.Point(0, 78);
            iGridDict.Name = "iGridDict";
            iGridDict.ReadOnly = true;
            iGridDict.RowHeader.Width = 18;
            iGridDict.RowMode = true;
            iGridDict.Size = new global::System.Drawing.Size(684, 333);
            iGridDict.TabIndex = 2;
            //
            // frmCatalogLookup
            //
            Font = new global::System.Drawing.Font("Segoe UI", 9.0f, global::System.Drawing.FontStyle.Regular, global::System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            AcceptButton = btnOK;
            BackColor = global::System.Drawing.Color.FromArgb(240, 240, 240);
            CancelButton = btnCancel;
            ClientSize = new global::System.Drawing.Size(684, 461);
            Controls.Add(iGridDict);
            Controls.Add(pnlTop);
            Controls.Add(pnlTrack);
            Controls.Add(pnlBottom);
            Icon = (global::System.Drawing.Icon)resources.GetObject("$this.Icon");
            KeyPreview = true;
            MaximizeBox = false;
            MinimizeBox = false;
            MinimumSize = new global::System.Drawing.Size(700, 500);
            Name = "frmCatalogLookup";
            RightToLeftLayout = true;
            StartPosition = global::System.Windows.Forms.FormStartPosition.CenterParent;
            Text = "Catalog Lookup";
            AutoScaleDimensions = new global::System.Drawing.SizeF(96.0f, 96.0f);
            AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Dpi;
            pnlTrack.ResumeLayout(false);
            pnlTrack.PerformLayout();
            pnlTop.ResumeLayout(false);
            pnlTop.PerformLayout();
            pnlBottom.ResumeLayout(false);
            ((global::System.ComponentModel.ISupportInitialize)iGridDict).EndInit();
            Load += new global::System.EventHandler(frmCatalogLookup_Load);
            ResumeLayout(false);
            PerformLayout();
        }

        // Layout metrics in screen pixels (scaled to the current monitor DPI)
        private int S(int px)
        {
            return checked((int)Math.Round(px * DeviceDpi / 96.0f));
        }

        private static readonly global::System.Drawing.Color PageBack = global::System.Drawing.Color.FromArgb(0xFF, 0xF3, 0xF3, 0xF3);
        private static readonly global::System.Drawing.Color Divider = global::System.Drawing.Color.FromArgb(0xFF, 0xE5, 0xE5, 0xE5);
        private static readonly global::System.Drawing.Color TextPrimary = global::System.Drawing.Color.FromArgb(0xFF, 0x1B, 0x1B, 0x1B);
        private static readonly global::System.Drawing.Color TextSecondary = global::System.Drawing.Color.FromArgb(0xFF, 0x60, 0x60, 0x60);
        private static readonly global::System.Drawing.Font FontTrackTitle = new global::System.Drawing.Font("Segoe UI Semibold", 10.0f);

        private static global::System.Drawing.Drawing2D.GraphicsPath RoundedRect(global::System.Drawing.RectangleF rect, float radius)
        {
            var path = new global::System.Drawing.Drawing2D.GraphicsPath();
            float d = (float)Math.Min(radius * 2.0f, Math.Min(rect.Width, rect.Height));
            if (d <= 0.5f)
            {
                path.AddRectangle(rect);
                return path;
            }

            path.AddArc(rect.Left, rect.Top, d, d, 180f, 90f);
            path.AddArc(rect.Right - d, rect.Top, d, d, 270f, 90f);
            path.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0f, 90f);
            path.AddArc(rect.Left, rect.Bottom - d, d, d, 90f, 90f);
            path.CloseFigure();
            return path;
        }

        /// <summary>
        /// A borderless TextBox hosted in a drawn 1 px frame (Fluent style).
        /// </summary>
        private sealed partial class FluentTextHost : global::System.Windows.Forms.Panel
        {
            private static readonly global::System.Drawing.Color Border = global::System.Drawing.Color.FromArgb(0xFF, 0xE5, 0xE5, 0xE5);
            private static readonly global::System.Drawing.Color BorderBottom = global::System.Drawing.Color.FromArgb(0xFF, 0x8A, 0x8A, 0x8A);
            private static readonly global::System.Drawing.Color Accent = global::System.Drawing.Color.FromArgb(0xFF, 0x00, 0x5F, 0xB8);
            private readonly global::System.Windows.Forms.TextBox _tb;

            public FluentTextHost(global::System.Windows.Forms.TextBox tb)
            {
                SetStyle(global::System.Windows.Forms.ControlStyles.UserPaint | global::System.Windows.Forms.ControlStyles.AllPaintingInWmPaint |
                         global::System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer | global::System.Windows.Forms.ControlStyles.ResizeRedraw, true);
                _tb = tb;
                BackColor = global::System.Drawing.Color.White;
                Cursor = global::System.Windows.Forms.Cursors.IBeam;
                tb.BorderStyle = global::System.Windows.Forms.BorderStyle.None;
                tb.BackColor = global::System.Drawing.Color.White;
                tb.GotFocus += (s, e) => Invalidate();
                tb.LostFocus += (s, e) => Invalidate();
                MouseDown += (s, e) => _tb.Focus();
                Controls.Add(tb);
            }

            protected override void OnLayout(global::System.Windows.Forms.LayoutEventArgs levent)
            {
                base.OnLayout(levent);
                int pad = checked((int)Math.Round(10 * DeviceDpi / 96.0f));
                checked
                {
                    _tb.SetBounds(pad, Math.Max(0, (Height - _tb.Height) / 2), Math.Max(10, Width - 2 * pad), _tb.Height);
                }
            }

            protected override void OnPaint(global::System.Windows.Forms.PaintEventArgs e)
            {
                var g = e.Graphics;
                float s = DeviceDpi / 96.0f;
                g.Clear(Parent != null ? Parent.BackColor : PageBack);
                g.SmoothingMode = global::System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                float radius = 4 * s;
                using (var path = RoundedRect(new global::System.Drawing.RectangleF(0.5f, 0.5f, Width - 1.0f, Height - 1.0f), radius))
                using (var fill = new global::System.Drawing.SolidBrush(global::System.Drawing.Color.White))
                using (var pen = new global::System.Drawing.Pen(Border, 1f))
                {
                    g.FillPath(fill, path);
                    g.DrawPath(pen, path);
                }
                // Fluent bottom line: heavier / accent when focused.
                g.SmoothingMode = global::System.Drawing.Drawing2D.SmoothingMode.None;
                bool focused = _tb.Focused;
                checked
                {
                    int th = focused ? Math.Max(2, (int)Math.Round(2f * s)) : 1;
                    using (var brush = new global::System.Drawing.SolidBrush(focused ? Accent : BorderBottom))
                        g.FillRectangle(brush, (int)radius, Height - th, Math.Max(0, Width - 2 * (int)radius), th);
                }
            }
        }

        private string _trackTitle = "";

        /// <summary>The displayed track title.</summary>
        public string TrackTitle
        {
            get
            {
                return _trackTitle;
            }

            set
            {
                _trackTitle = (value ?? "").Trim();
                string shown = _trackTitle;
                // When this app runs Hebrew but the dance title is English,
                // keep the LTR run isolated from the RTL host.
                if (RightToLeft == global::System.Windows.Forms.RightToLeft.Yes &&
                    !string.IsNullOrEmpty(shown) && !HasHebrew(shown))
                {
                    shown = "\u200E" + shown + "\u200E";
                }

                lblTrackTitle.Text = shown;
                ToolTip1.SetToolTip(lblTrackTitle, string.IsNullOrEmpty(_trackTitle) ? null : _trackTitle);
                pnlTrack.Visible = !string.IsNullOrEmpty(_trackTitle);
                FitTrackTitle();
            }
        }

        private static bool HasHebrew(string text)
        {
            foreach (char c in text)
            {
                if (c >= (char)0x05D0 && c <= (char)0x05EA)
                    return true;
            }

            return false;
        }

        // Long titles ellipsize against the free width (never wrap) and the
        // full title rests in the tooltip (and the clipboard copy).
        private void FitTrackTitle()
        {
            if (pnlTrack == null || lblTrackTitle == null)
                return;

            int fixedW = checked(pnlTrack.ClientSize.Width - pnlTrack.Padding.Horizontal
                                 - lblTrackCaption.Width - lblTrackCaption.Margin.Horizontal
                                 - btnCopyTitle.Width - lblTrackTitle.Margin.Horizontal - 8);
            lblTrackTitle.AutoEllipsis = true;
            lblTrackTitle.MaximumSize = new global::System.Drawing.Size(Math.Max(40, fixedW), TextRenderer.MeasureText("Ag", lblTrackTitle.Font).Height);
        }

        private void pnlTrack_Resize(object sender, global::System.EventArgs e)
        {
            FitTrackTitle();
        }

        public frmCatalogLookup(global::System.Collections.Generic.List<CatalogRecord> catalog, bool isEn2He)
        {
            _catalogRecords = catalog ?? new global::System.Collections.Generic.List<CatalogRecord>();
            _isEn2HeLoaded = isEn2He;
            _filteredRecords = new global::System.Collections.Generic.List<CatalogRecord>(_catalogRecords);
            if (AppState.sDisplayLanguage == "HEB")
            {
                RightToLeft = global::System.Windows.Forms.RightToLeft.Yes;
                RightToLeftLayout = true;
            }
            else
            {
                RightToLeft = global::System.Windows.Forms.RightToLeft.No;
                RightToLeftLayout = false;
            }
            InitializeComponent();
            if (AppState.sDisplayLanguage == "HEB")
            {
                lblSearchTitle.Text = "שם:";
                lblSearchChor.Text = "יוצר:";
                lblTrackCaption.Text = "שם הרצועה:";
            }

            // Fluent command-bar icons.
            btnCopyTitle.Text = "";
            btnCopyTitle.Glyph = "\uE8C8";
            btnClearTitle.Glyph = "\uE711";
            btnClearChor.Glyph = "\uE711";
            ToolTip1.SetToolTip(btnCopyTitle, AppState.sDisplayLanguage == "HEB" ? "העתק" : "Copy");
            ToolTip1.SetToolTip(btnClearTitle, AppState.sDisplayLanguage == "HEB" ? "נקה" : "Clear");
            ToolTip1.SetToolTip(btnClearChor, AppState.sDisplayLanguage == "HEB" ? "נקה" : "Clear");

            SetupGridColumns();
            PopulateGrid();
        }

        /// <summary>Seed the track title and the initial search terms when the lookup opens.</summary>
        public void SetSearchTerms(string title, string chor)
        {
            if (string.IsNullOrEmpty(TrackTitle))
                TrackTitle = title;
            if (txtSearchTitle != null)
                txtSearchTitle.Text = title;
            if (txtSearchChor != null)
                txtSearchChor.Text = chor;
        }

        private void SetupGridColumns()
        {
            var dc = AppState.sDisplayLanguage == "HEB"
                ? FieldKeyValue.keyCatalogHAlternativeTitle
                : FieldKeyValue.keyCatalogEAlternativeTitle;
            var f = Field.GetByKeyValue("#" + ((int)dc).ToString());
            string title = f is not null ? f.Name : (AppState.sDisplayLanguage == "HEB" ? "Title" : "Title (Hebrew)");
            if (AppState.sDisplayLanguage == "HEB")
            {
                iGridDict.Cols.Add("Title", "שם הריקוד").Width = 180;
                iGridDict.Cols.Add("TitleHeb", title).Width = 150;
                iGridDict.Cols.Add("Choreographer", "יוצר").Width = 150;
                iGridDict.Cols.Add("Type", "סוג").Width = 100;
                iGridDict.Cols.Add("Year", "שנה").Width = 60;
            }
            else
            {
                iGridDict.Cols.Add("Title", "Title").Width = 180;
                iGridDict.Cols.Add("TitleHeb", title).Width = 150;
                iGridDict.Cols.Add("Choreographer", "Choreographer").Width = 150;
                iGridDict.Cols.Add("Type", "Type").Width = 100;
                iGridDict.Cols.Add("Year", "Year").Width = 60;
            }
            // Hebrew columns: right-aligned within LTR columns. Set both the
            // cell and the header style for sure.
            var heCol = iGridDict.Cols["TitleHeb"];
            heCol.CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleRight;
            heCol.ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleRight;
            ApplyGridStyle();
        }

        /// <summary>Keep the catalog grid on the host app's grid font and row colours,
        /// plus the Options→Highlight row tinting.
        /// </summary>
        private void ApplyGridStyle()
        {
            if (Publics.fMain.IGridFields is not null)
                iGridDict.Font = Publics.fMain.IGridFields.Font;
            if (Publics.fMain.iGridLibrary is not null)
            {
                iGridDict.BackColorOddRows = Publics.fMain.iGridLibrary.BackColorOddRows;
                iGridDict.BackColorEvenRows = Publics.fMain.iGridLibrary.BackColorEvenRows;
            }

            bool highlight = Conversions.ToBoolean(modReg.ReadSetting("Options", "Highlight", "1"));
            var selAccent = global::System.Drawing.SystemColors.Highlight;
            var noFocusAccent = global::System.Drawing.Color.Empty;
            if (highlight)
            {
                selAccent = global::System.Drawing.Color.FromArgb(100, selAccent.R, selAccent.G, selAccent.B);
                noFocusAccent = global::System.Drawing.Color.FromArgb(40, selAccent.R, selAccent.G, selAccent.B);
            }

            iGridDict.SelRowsBackColor = selAccent;
            iGridDict.SelCellsForeColor = global::System.Drawing.Color.Empty;
            iGridDict.SelRowsBackColorNoFocus = noFocusAccent;
            iGridDict.SelCellsForeColorNoFocus = global::System.Drawing.Color.Empty;
        }

        private void PopulateGrid()
        {
            iGridDict.BeginUpdate();
            iGridDict.Rows.Clear();

            // Parent rows in display-language order; a parent's Alternatives
            // follow it as indented sub-rows.
            var parents = _filteredRecords
                .GroupBy(c => c.DbKey)
                .OrderBy(g =>
                {
                    var p = g.FirstOrDefault(c => !c.IsAlt) ?? g.First();
                    return AppState.sDisplayLanguage == "HEB" ? p.HeName : p.EnName;
                });
            var sorted = parents
                .SelectMany(g => g.OrderBy(c => c.IsAlt).ThenBy(c => AppState.sDisplayLanguage == "HEB" ? c.HeName : c.EnName))
                .ToList();

            foreach (var rec in sorted)
            {
                // Indent an alternative row's title so the grouping reads at a
                // glance (parents sort first within each group).
                string indent = rec.IsAlt ? "  " : "";
                const string LRI = "\u200E"; // keep the English run LTR inside the RTL column
                var row = iGridDict.Rows.Add();
                if (AppState.sDisplayLanguage == "HEB")
                {
                    row.Cells["Title"].Value = indent + rec.HeName;
                    row.Cells["TitleHeb"].Value = indent + LRI + rec.EnName;
                    row.Cells["Choreographer"].Value = rec.HeChoreographer;
                    row.Cells["Type"].Value = rec.HeType;
                }
                else
                {
                    row.Cells["Title"].Value = indent + LRI + rec.EnName;
                    row.Cells["TitleHeb"].Value = indent + rec.HeName;
                    row.Cells["Choreographer"].Value = rec.EnChoreographer;
                    row.Cells["Type"].Value = rec.EnType;
                }
                row.Cells["Year"].Value = rec.Year;
                row.Tag = rec;
            }

            lblCount.Text = string.Format("{0} matches", _filteredRecords.Count);

            iGridDict.EndUpdate();

            if (iGridDict.Rows.Count > 0)
            {
                iGridDict.CurRow = iGridDict.Rows[0];
                iGridDict.Rows[0].Selected = true;
                SelectedRecord = (CatalogRecord)iGridDict.Rows[0].Tag;
            }
            else
            {
                SelectedRecord = null;
            }
        }

        private void PerformSearch()
        {
            string qTitle = txtSearchTitle.Text.Trim().ToLower();
            string qChor = txtSearchChor.Text.Trim().ToLower();

            if (string.IsNullOrEmpty(qTitle) && string.IsNullOrEmpty(qChor))
            {
                _filteredRecords = new global::System.Collections.Generic.List<CatalogRecord>(_catalogRecords);
            }
            else
            {
                _filteredRecords = _catalogRecords
                    .Where(c =>
                    {
                        bool titleMatch = true;
                        bool chorMatch = true;

                        if (!string.IsNullOrEmpty(qTitle))
                        {
                            titleMatch =
                                (c.EnName != null && c.EnName.ToLower().Contains(qTitle)) ||
                                (c.HeName != null && c.HeName.ToLower().Contains(qTitle));
                        }

                        if (!string.IsNullOrEmpty(qChor))
                        {
                            chorMatch =
                                (c.EnChoreographer != null && c.EnChoreographer.ToLower().Contains(qChor)) ||
                                (c.HeChoreographer != null && c.HeChoreographer.ToLower().Contains(qChor));
                        }

                        return titleMatch && chorMatch;
                    })
                    .ToList();
            }

            PopulateGrid();
        }

        private void txtSearchTitle_TextChanged(object sender, global::System.EventArgs e)
        {
            PerformSearch();
        }

        private void txtSearchChor_TextChanged(object sender, global::System.EventArgs e)
        {
            PerformSearch();
        }

        private void iGridDict_CurRowChanged(object sender, global::System.EventArgs e)
        {
            if (iGridDict.CurRow is not null)
            {
                SelectedRecord = (CatalogRecord)iGridDict.CurRow.Tag;
            }
            else
            {
                SelectedRecord = null;
            }
        }

        private void iGridDict_CellDoubleClick(object sender, TenTec.Windows.iGridLib.iGCellDoubleClickEventArgs e)
        {
            if (iGridDict.CurRow is not null)
            {
                btnOK.PerformClick();
            }
        }

        protected override bool ProcessCmdKey(ref global::System.Windows.Forms.Message msg, global::System.Windows.Forms.Keys keyData)
        {
            // Escape: first clear the search fields; a second press (nothing left
            // to clear) falls through to the Cancel button.
            if (keyData == global::System.Windows.Forms.Keys.Escape &&
                (!string.IsNullOrEmpty(txtSearchTitle.Text) || !string.IsNullOrEmpty(txtSearchChor.Text)))
            {
                txtSearchTitle.Text = "";
                txtSearchChor.Text = "";
                return true;
            }

            return base.ProcessCmdKey(ref msg, keyData);
        }

        private void iGridDict_KeyPress(object sender, global::System.Windows.Forms.KeyPressEventArgs e)
        {
            if (!char.IsControl(e.KeyChar))
            {
                txtSearchTitle.AppendText(e.KeyChar.ToString());
                e.Handled = true;
            }
        }

        private void iGridDict_KeyDown(object sender, global::System.Windows.Forms.KeyEventArgs e)
        {
            if (e.KeyCode == global::System.Windows.Forms.Keys.Return)
            {
                if (iGridDict.CurRow is not null)
                {
                    btnOK.PerformClick();
                    e.Handled = true;
                }
            }
            else if (e.KeyCode == global::System.Windows.Forms.Keys.Back)
            {
                if (txtSearchTitle.Text.Length > 0)
                {
                    txtSearchTitle.Text = txtSearchTitle.Text.Substring(0, txtSearchTitle.Text.Length - 1);
                    e.Handled = true;
                }
            }
        }

        private void frmCatalogLookup_Load(object sender, global::System.EventArgs e)
        {
            ApplyFluentStyle();
            iGridDict.Focus();
        }

        /// <summary>Flatten the hosted TextBoxes, add metric breathing room, calm pure-white chrome.</summary>
        private void ApplyFluentStyle()
        {
            SuspendLayout();
            try
            {
                BackColor = PageBack;

                // --- Track-title strip ---------------------------------------
                pnlTrack.Padding = new global::System.Windows.Forms.Padding(S(16), S(12), S(16), 0);
                lblTrackCaption.ForeColor = TextSecondary;
                lblTrackCaption.Margin = new global::System.Windows.Forms.Padding(0, S(7), S(6), 0);
                lblTrackTitle.Font = FontTrackTitle;
                lblTrackTitle.ForeColor = TextPrimary;
                lblTrackTitle.Margin = new global::System.Windows.Forms.Padding(0, S(5), S(6), 0);
                btnCopyTitle.Size = new global::System.Drawing.Size(S(32), S(28));
                btnCopyTitle.Margin = new global::System.Windows.Forms.Padding(0);

                // --- Search row: borderless TextBoxes in drawn frames --------
                pnlTop.Padding = new global::System.Windows.Forms.Padding(S(16), S(10), S(16), S(12));
                foreach (var lbl in new[] { lblSearchTitle, lblSearchChor })
                {
                    lbl.ForeColor = TextSecondary;
                    lbl.Margin = new global::System.Windows.Forms.Padding(0, S(8), S(6), 0);
                }

                WrapTextBox(txtSearchTitle, S(200));
                WrapTextBox(txtSearchChor, S(170));

                foreach (var b in new[] { btnClearTitle, btnClearChor })
                {
                    b.Size = new global::System.Drawing.Size(S(32), S(32));
                    b.Margin = new global::System.Windows.Forms.Padding(S(4), 0, S(16), 0);
                }

                lblCount.ForeColor = TextSecondary;
                lblCount.Margin = new global::System.Windows.Forms.Padding(0, S(8), 0, 0);

                // --- Grid: flat card --------------------------------------------
                iGridDict.BorderStyle = (TenTec.Windows.iGridLib.iGBorderStyle)4;
                iGridDict.RenderStyle = (TenTec.Windows.iGridLib.iGRenderStyle)2;
                iGridDict.RowHeader.Visible = false;
                iGridDict.Header.BackColor = global::System.Drawing.Color.FromArgb(0xFF, 0xF9, 0xF9, 0xF9);
                iGridDict.Header.ForeColor = TextPrimary;
                iGridDict.Header.HGridLinesStyle = new TenTec.Windows.iGridLib.iGPenStyle(Divider, 1, global::System.Drawing.Drawing2D.DashStyle.Solid);
                iGridDict.Header.VGridLinesStyle = new TenTec.Windows.iGridLib.iGPenStyle(Divider, 1, global::System.Drawing.Drawing2D.DashStyle.Solid);
                iGridDict.Header.Height = Math.Max(iGridDict.Header.Height, S(30));
                // light horizontal separators between the rows.
                iGridDict.GridLines.Mode = (TenTec.Windows.iGridLib.iGGridLinesMode)1;
                iGridDict.GridLines.Horizontal = new TenTec.Windows.iGridLib.iGPenStyle(global::System.Drawing.Color.FromArgb(0xFF, 0xF0, 0xF0, 0xF0), 1, global::System.Drawing.Drawing2D.DashStyle.Solid);
                int rowH = checked(iGridDict.GetPreferredRowHeight(true, true) + S(8));
                iGridDict.DefaultRow.Height = rowH;
                foreach (TenTec.Windows.iGridLib.iGRow gr in iGridDict.Rows)
                    gr.Height = rowH;

                var pnlGridFrame = new global::System.Windows.Forms.Panel
                {
                    Dock = global::System.Windows.Forms.DockStyle.Fill,
                    Padding = new global::System.Windows.Forms.Padding(1),
                    BackColor = Divider
                };
                var pnlGridPad = new global::System.Windows.Forms.Panel
                {
                    Dock = global::System.Windows.Forms.DockStyle.Fill,
                    Padding = new global::System.Windows.Forms.Padding(S(16), 0, S(16), S(12)),
                    BackColor = PageBack
                };
                int gridIdx = Controls.GetChildIndex(iGridDict);
                Controls.Remove(iGridDict);
                pnlGridFrame.Controls.Add(iGridDict);
                pnlGridPad.Controls.Add(pnlGridFrame);
                Controls.Add(pnlGridPad);
                Controls.SetChildIndex(pnlGridPad, gridIdx);

                // --- Action bar ------------------------------------------------
                pnlBottom.BackColor = PageBack;
                pnlBottom.Padding = new global::System.Windows.Forms.Padding(0, S(14), S(16), S(14));
                pnlBottom.Paint += (s, e) =>
                {
                    using (var pen = new global::System.Drawing.Pen(Divider, 1))
                        e.Graphics.DrawLine(pen, 0, 0, pnlBottom.Width, 0);
                };
                btnOK.Variant = FluentButtonVariant.Accent;
                btnCancel.Variant = FluentButtonVariant.Standard;
                foreach (var b in new[] { btnOK, btnCancel })
                {
                    // Grow for the (possibly Hebrew) label length.
                    b.Size = new global::System.Drawing.Size(Math.Max(S(100), b.GetPreferredSize(global::System.Drawing.Size.Empty).Width), S(32));
                }
                btnCancel.Margin = new global::System.Windows.Forms.Padding(S(8), 0, 0, 0);
                btnOK.Margin = new global::System.Windows.Forms.Padding(0);
            }
            finally
            {
                ResumeLayout(true);
            }
        }

        /// <summary>Hosts a TextBox (preserving its tab order) in the drawn field frame.</summary>
        private void WrapTextBox(global::System.Windows.Forms.TextBox tb, int width)
        {
            var parent = tb.Parent;
            int idx = parent.Controls.GetChildIndex(tb);
            var host = new FluentTextHost(tb)
            {
                Size = new global::System.Drawing.Size(width, S(32)),
                Margin = new global::System.Windows.Forms.Padding(0),
                TabIndex = tb.TabIndex,
                RightToLeft = tb.RightToLeft
            };
            parent.Controls.Remove(tb);
            tb.TabIndex = 0;
            parent.Controls.Add(host);
            parent.Controls.SetChildIndex(host, idx);
            host.Controls.Add(tb);
        }

        private void btnClearTitle_Click(object sender, global::System.EventArgs e)
        {
            txtSearchTitle.Clear();
            txtSearchTitle.Focus();
        }

        private void btnClearChor_Click(object sender, global::System.EventArgs e)
        {
            txtSearchChor.Clear();
            txtSearchChor.Focus();
        }

        private void btnCopyTitle_Click(object sender, global::System.EventArgs e)
        {
            if (string.IsNullOrEmpty(TrackTitle))
                return;
            bool heb = AppState.sDisplayLanguage == "HEB";
            try
            {
                global::System.Windows.Forms.Clipboard.SetDataObject(TrackTitle, true, 5, 100);
                ToolTip1.Show(heb ? "הועתק" : "Copied", btnCopyTitle, btnCopyTitle.Width, 0, 1200);
            }
            catch (global::System.Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.Warning);
                ToolTip1.Show(heb ? "ההעתקה נכשלה" : "Couldn't copy", btnCopyTitle, btnCopyTitle.Width, 0, 2000);
            }
        }
    }
}

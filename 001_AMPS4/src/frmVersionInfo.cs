/*
 * Shows every song in the main Library grid that shares a version key or dance key with a chosen
 * song, in a read-only grid with a status strip. The Load handler builds the columns once, taking
 * header texts from field definitions when they exist, and then calls RefreshColumns to set RTL
 * direction, which title and type columns are visible, and text alignment. LoadVersions fills the
 * rows and builds the columns first if that has not happened yet. It then copies the Library
 * grid's font and colours, applies highlighting, registers the grid for drag-drop on the first
 * call only, sizes the title columns and sets the status texts and caption. ColorizeVersionRow
 * gives each row the Library's colour rules, and RefreshColor re-runs it for rows that hold a
 * given song.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using TenTec.Windows.iGridLib;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmVersionInfo : System.Windows.Forms.Form
    {
        public frmVersionInfo()
        {
            InitializeComponent();
        }

        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // components stays null unless the designer added components to the container, so
                // the check avoids a null dereference when disposing.
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmVersionInfo));
            StatusStrip1 = new System.Windows.Forms.StatusStrip();
            sbDK = new System.Windows.Forms.ToolStripStatusLabel();
            sbVK = new System.Windows.Forms.ToolStripStatusLabel();
            iGridVersions = new iGrid();
            iGridVersions.CustomDrawCellBackground += new TenTec.Windows.iGridLib.iGCustomDrawCellEventHandler(iGridVersions_CustomDrawCellBackground);
            StatusStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)iGridVersions).BeginInit();
            SuspendLayout();
            // 
            // StatusStrip1
            // 
            StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { sbDK, sbVK });
            StatusStrip1.Location = new System.Drawing.Point(0, 417);
            StatusStrip1.Name = "StatusStrip1";
            StatusStrip1.Padding = new System.Windows.Forms.Padding(1, 0, 16, 0);
            StatusStrip1.Size = new System.Drawing.Size(895, 22);
            StatusStrip1.TabIndex = 0;
            StatusStrip1.Text = "StatusStrip1";
            // 
            // sbDK
            // 
            sbDK.Name = "sbDK";
            sbDK.Size = new System.Drawing.Size(26, 17);
            sbDK.Text = "Key";
            // 
            // sbVK
            // 
            sbVK.Name = "sbVK";
            sbVK.Size = new System.Drawing.Size(45, 17);
            sbVK.Text = "Version";
            // 
            // iGridVersions
            // 
            iGridVersions.Dock = System.Windows.Forms.DockStyle.Fill;
            iGridVersions.Header.Height = 21;
            iGridVersions.Location = new System.Drawing.Point(0, 0);
            iGridVersions.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            iGridVersions.Name = "iGridVersions";
            iGridVersions.RowHeader.Width = 18;
            iGridVersions.Size = new System.Drawing.Size(895, 417);
            iGridVersions.TabIndex = 1;
            // 
            // frmVersionInfo
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(7f, 17f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(895, 439);
            Controls.Add(iGridVersions);
            Controls.Add(StatusStrip1);
            Font = new System.Drawing.Font("Segoe UI", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmVersionInfo";
            StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            RightToLeftLayout = true;
            Text = "Version Info";
            StatusStrip1.ResumeLayout(false);
            StatusStrip1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)iGridVersions).EndInit();
            Load += new EventHandler(frmVersionInfo_Load);
            ResumeLayout(false);
            PerformLayout();
        }

        internal System.Windows.Forms.StatusStrip StatusStrip1;
        internal System.Windows.Forms.ToolStripStatusLabel sbDK;
        internal System.Windows.Forms.ToolStripStatusLabel sbVK;
        /// <summary>
        /// LoadVersions passes this grid by ref to the main form's highlight and drag-drop calls
        /// and writes the result back into this field afterward.
        /// </summary>
        internal iGrid iGridVersions;

        /// <summary>
        /// Set after the first LoadVersions call registers the grid with the drag-drop manager, so
        /// later calls on the same form instance skip registration.
        /// </summary>
        private bool _gridManaged;

        /// <summary>
        /// LoadVersions also calls this directly with null arguments when no columns exist yet, so
        /// the handler must not rely on sender or e.
        /// </summary>
        private void frmVersionInfo_Load(object sender, EventArgs e)
        {
            // Translation runs before the column guard, so each call re-applies it, even when the
            // column setup below is skipped.
            modTranslation.ApplyTranslation(this);

            // The grid is fill-docked beside a bottom-docked status strip, and keeping it at the
            // front of the z-order makes it take only the space the strip leaves.
            iGridVersions.BringToFront();

            // Guard: if the grid already has its columns, the setup below has already run.
            if (iGridVersions.Cols.Count > 0)
            {
                return;
            }

            // ---- Add Column
            // default column headers; overwritten below from the field definitions when available
            string colTitle = "Title";
            string colHebTitle = "Title (Hebrew)";
            string colLastPlayed = "Last Played";
            string colSongLastPlayed = "Song Last Played";

            // Fields are looked up by "#" followed by the numeric enum value; when no field object
            // comes back, the default header text above is kept.
            Field fieldTitle = Field.GetByKeyValue("#" + ((int)FieldKeyValue.Title).ToString());
            if (fieldTitle is object)
                colTitle = fieldTitle.Name;

            // The Hebrew header name is trimmed of trailing spaces.
            colHebTitle = "שם הריקוד";
            // The Hebrew header comes from the raw Name column, not the Name property, so it must
            // be checked for both null and DBNull before use.
            Field fieldsHebrew = Field.GetByKeyValue("#" + ((int)FieldKeyValue.Hebrew_Data).ToString());
            if (fieldsHebrew is object)
            {
                object hebName = fieldsHebrew.GetColumn("Name");
                if (!(hebName is null) & !(hebName is DBNull))
                {
                    // An empty stored name keeps the Hebrew default, so the header is never blank.
                    if (hebName.ToString().Length > 0)
                        colHebTitle = hebName.ToString().TrimEnd();
                }
            }

            Field fieldLastPlayed = Field.GetByKeyValue("#" + ((int)FieldKeyValue.DateLastPlayed).ToString());
            if (fieldLastPlayed is object)
                colLastPlayed = fieldLastPlayed.Name;

            Field fieldSongLastPlayed = Field.GetByKeyValue("#" + ((int)FieldKeyValue.SongDateLastPlayed).ToString());
            if (fieldSongLastPlayed is object)
                colSongLastPlayed = fieldSongLastPlayed.Name;

            string colSongType = "Type";
            Field fieldSongType = Field.GetByKeyValue("#" + ((int)FieldKeyValue.Song_Type).ToString());
            if (fieldSongType is object)
                colSongType = fieldSongType.Name;

            // Unlike the Hebrew title header, this header text is used without trimming.
            string colTypeHEB = "סוג";
            Field fieldsTypeHEB = Field.GetByKeyValue("#" + ((int)FieldKeyValue.Song_Type_Hebrew).ToString());
            if (fieldsTypeHEB is object)
            {
                object typeHebName = fieldsTypeHEB.GetColumn("Name");
                if (!(typeHebName is null) & !(typeHebName is DBNull))
                {
                    if (typeHebName.ToString().Length > 0)
                        colTypeHEB = typeHebName.ToString();
                }
            }

            string colPlayLength = "PlayLength";
            Field fieldPlayLength = Field.GetByKeyValue("#" + ((int)FieldKeyValue.SongLength).ToString());
            if (fieldPlayLength is object)
                colPlayLength = fieldPlayLength.Name;

            // Color column — a 5px strip showing the song type's colour.
            iGridVersions.Cols.Add("Color", "").Width = 5;
            // The key columns are hidden but still hold the dance and version keys as text for
            // each row.
            iGridVersions.Cols.Add("IdDk", "Dance Key").Visible = false;
            iGridVersions.Cols.Add("IdVk", "Version Key").Visible = false;
            // Add both columns; visibility is then set separately based on the linked data setting.
            iGridVersions.Cols.Add("TitleHEB", colHebTitle);
            iGridVersions.Cols.Add("Title", colTitle);
            iGridVersions.Cols.Add("TypeHEB", colTypeHEB);
            iGridVersions.Cols.Add("SongType", colSongType);
            iGridVersions.Cols.Add("PlayLength", colPlayLength);
            iGridVersions.Cols.Add("LastPlayed", colLastPlayed);
            iGridVersions.Cols.Add("SongLastPlayed", colSongLastPlayed);
            // Hidden column holding the Song object itself; RefreshColor uses it to find rows, and
            // LoadVersions reads the same column name in the Library grid.
            iGridVersions.Cols.Add("SongObj", "SongObj").Visible = false;

            // Set explicit widths.
            iGridVersions.Cols["Title"].Width = 200;
            iGridVersions.Cols["TitleHEB"].Width = 200;
            iGridVersions.Cols["SongType"].Width = 80;
            iGridVersions.Cols["TypeHEB"].Width = 80;
            iGridVersions.Cols["PlayLength"].Width = 80;
            iGridVersions.Cols["LastPlayed"].Width = 120;
            iGridVersions.Cols["SongLastPlayed"].Width = 120;

            // Read-only, whole-row, single selection: the grid is for viewing and dragging, not
            // editing.
            iGridVersions.ReadOnly = true;
            iGridVersions.RowMode = true;
            iGridVersions.FocusRect = false;
            iGridVersions.SelectionMode = iGSelectionMode.One;
            // Route cell foreground painting through the Library grid's handler.
            iGridVersions.CustomDrawCellForeground += new TenTec.Windows.iGridLib.iGCustomDrawCellEventHandler(Publics.fMain.iGridLibrary_CustomDrawCellForeground);

            // RefreshColumns indexes columns by key, so it can only run after all columns above
            // have been added.
            RefreshColumns();
        }

        // Also updates this.RightToLeft so the form frame matches the grid's RTL/LTR direction.
        public void RefreshColumns()
        {
            // Update form-level RTL so the title bar and window chrome match the grid direction
            if (AppState.sDisplayLanguage == "HEB")
            {
                // The form and the grid are switched together, and the alignment step below reads
                // the form's value to pick alignments.
                this.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
                iGridVersions.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            }
            else
            {
                this.RightToLeft = System.Windows.Forms.RightToLeft.No;
                iGridVersions.RightToLeft = System.Windows.Forms.RightToLeft.No;
            }

            // Show only the title column that matches the active linked data mode.
            // Eng = English name + English type; Heb = Hebrew name + Hebrew type; Hybrid = both.
            if (!AppState.HebrewData && !AppState.HybridData)
            {
                // English-only mode: both conditions false shows the English title and type and
                // hides the Hebrew ones.
                iGridVersions.Cols["TitleHEB"].Visible = false;
                iGridVersions.Cols["TypeHEB"].Visible = false;
                iGridVersions.Cols["Title"].Visible = true;
                iGridVersions.Cols["SongType"].Visible = true;
            }
            else if (AppState.HebrewData && !AppState.HybridData)
            {
                // Hebrew-only mode hides the English pair and shows the Hebrew pair.
                iGridVersions.Cols["Title"].Visible = false;
                iGridVersions.Cols["SongType"].Visible = false;
                iGridVersions.Cols["TitleHEB"].Visible = true;
                iGridVersions.Cols["TypeHEB"].Visible = true;
            }
            else
            {
                // Hybrid mode shows both titles but only one type column, for example HybridData
                // true with HebrewData false shows Title, TitleHEB and SongType.
                iGridVersions.Cols["Title"].Visible = true;
                iGridVersions.Cols["TitleHEB"].Visible = true;
                // Hybrid: show the type column that matches the Hebrew data setting
                if (!AppState.HebrewData)
                { iGridVersions.Cols["SongType"].Visible = true; iGridVersions.Cols["TypeHEB"].Visible = false; }
                else
                { iGridVersions.Cols["SongType"].Visible = false; iGridVersions.Cols["TypeHEB"].Visible = true; }
            }

            // Re-apply text alignment to match the new direction.
            iGContentAlignment hebrewAlign;
            iGContentAlignment englishAlign;
            iGStringFormatFlags englishFmt;
            // Alignment follows the direction chosen above, so this must run after the RightToLeft
            // assignment.
            if (this.RightToLeft == System.Windows.Forms.RightToLeft.Yes)
            {
                // Under RTL both Hebrew and English columns use MiddleLeft, and the English
                // columns also get right-to-left text direction.
                hebrewAlign = iGContentAlignment.MiddleLeft;
                englishAlign = iGContentAlignment.MiddleLeft;
                englishFmt = iGStringFormatFlags.DirectionRightToLeft;
            }
            else
            {
                // Under LTR the Hebrew columns are right-aligned, while the English columns fall
                // back to the grid default alignment with NoClip.
                hebrewAlign = iGContentAlignment.MiddleRight;
                englishAlign = iGContentAlignment.NotSet;
                englishFmt = iGStringFormatFlags.NoClip;
            }
            iGridVersions.Cols["TitleHEB"].CellStyle.TextAlign = hebrewAlign;
            iGridVersions.Cols["TitleHEB"].ColHdrStyle.TextAlign = hebrewAlign;
            iGridVersions.Cols["Title"].CellStyle.TextAlign = englishAlign;
            iGridVersions.Cols["Title"].ColHdrStyle.TextAlign = englishAlign;
            iGridVersions.Cols["Title"].CellStyle.TextFormatFlags = englishFmt;
            iGridVersions.Cols["Title"].ColHdrStyle.TextFormatFlags = englishFmt;
            iGridVersions.Cols["SongType"].CellStyle.TextAlign = englishAlign;
            iGridVersions.Cols["SongType"].ColHdrStyle.TextAlign = englishAlign;
            iGridVersions.Cols["SongType"].CellStyle.TextFormatFlags = englishFmt;
            iGridVersions.Cols["SongType"].ColHdrStyle.TextFormatFlags = englishFmt;
            // TypeHEB gets alignment only, so its text format flags keep whatever they were.
            iGridVersions.Cols["TypeHEB"].CellStyle.TextAlign = hebrewAlign;
            iGridVersions.Cols["TypeHEB"].ColHdrStyle.TextAlign = hebrewAlign;
        }

        /// <summary>
        /// Format a DateTime column value for display, returning empty string for DBNull.
        /// </summary>
        private string FormatDate(object val)
        {
            // Null and DBNull both become an empty cell rather than text.
            if (val is null | val is DBNull) return "";
            // The "g" pattern is the current culture's short date plus short time; any value that
            // is not a DateTime is shown via ToString unchanged.
            if (val is DateTime) return ((DateTime)val).ToString("g"); // General date/time pattern
            return val.ToString();
        }

        /// <summary>
        /// Populate the grid with Song objects. For versions (multiple with same
        /// Version Key), scan the Library for all matches. For non-version songs,
        /// add the single row directly.
        /// </summary>
        public void LoadVersions(Song targetSong)
        {
            // Lets a caller fill the grid before the form has been shown, when Load has not yet
            // built the columns.
            if (iGridVersions.Cols.Count == 0)
                frmVersionInfo_Load(null, null);
            // Each call rebuilds the list from scratch, so repeated calls do not pile up rows.
            iGridVersions.Rows.Clear();

            long dkKeyValue = targetSong.ID_DK;
            long vkKeyValue = targetSong.ID_VK;
            int count = 0;

            // Match by Version Key — find all songs that share the same version group.
            if (vkKeyValue <= 0 && dkKeyValue <= 0)
            {
                // Non-version song — just add one row
                var row = iGridVersions.Rows.Add();
                row.Cells["IdDk"].Value = targetSong.ID_DK.ToString();
                row.Cells["IdVk"].Value = targetSong.ID_VK.ToString();
                row.Cells["Title"].Value = Convert.ToString(targetSong.GetField(FieldKeyValue.Title));
                // The Hebrew title is trimmed of trailing spaces, matching how the Hebrew header
                // is trimmed.
                row.Cells["TitleHEB"].Value = Convert.ToString(targetSong.GetField(FieldKeyValue.Hebrew_Data)).TrimEnd();
                row.Cells["SongType"].Value = Convert.ToString(targetSong.GetField(FieldKeyValue.Song_Type));
                row.Cells["TypeHEB"].Value = Convert.ToString(targetSong.GetField(FieldKeyValue.Song_Type_Hebrew));
                row.Cells["PlayLength"].Value = DisplayFormat.PlayTimeFormat(Conversions.ToLong(targetSong.GetField(FieldKeyValue.SongLength)));
                row.Cells["LastPlayed"].Value = FormatDate(targetSong.GetField(FieldKeyValue.DateLastPlayed));
                row.Cells["SongLastPlayed"].Value = FormatDate(targetSong.GetField(FieldKeyValue.SongDateLastPlayed));
                row.Cells["SongObj"].Value = targetSong;
                ColorizeVersionRow(row, targetSong);
                // The single-row case always reports one version, even though the Library is not
                // scanned.
                count = 1;
            }
            else
            {
                // Scan the main Library grid for all matching versions (Version Key match)
                foreach (iGRow libRow in Publics.fMain.iGridLibrary.Rows)
                {
                    // Library rows without a Song in their SongObj cell are skipped.
                    if (libRow.Cells["SongObj"].Value is Song song)
                    {
                        bool match;
                        // The version key wins when positive; otherwise the dance key is used, for
                        // example version key 0 and dance key 17 lists every Library song with
                        // dance key 17.
                        if (vkKeyValue > 0)
                            match = song.ID_VK == vkKeyValue;
                        else
                            match = song.ID_DK == dkKeyValue;

                        if (match)
                        {
                            // The target song appears in the list only if it is itself among the
                            // Library grid's rows.
                            var newRow = iGridVersions.Rows.Add();
                            newRow.Cells["IdDk"].Value = song.ID_DK.ToString();
                            newRow.Cells["IdVk"].Value = song.ID_VK.ToString();
                            newRow.Cells["Title"].Value = Convert.ToString(song.GetField(FieldKeyValue.Title));
                            newRow.Cells["TitleHEB"].Value = Convert.ToString(song.GetField(FieldKeyValue.Hebrew_Data)).TrimEnd();
                            newRow.Cells["SongType"].Value = Convert.ToString(song.GetField(FieldKeyValue.Song_Type));
                            newRow.Cells["TypeHEB"].Value = Convert.ToString(song.GetField(FieldKeyValue.Song_Type_Hebrew));
                            newRow.Cells["PlayLength"].Value = DisplayFormat.PlayTimeFormat(Conversions.ToLong(song.GetField(FieldKeyValue.SongLength)));
                            newRow.Cells["LastPlayed"].Value = FormatDate(song.GetField(FieldKeyValue.DateLastPlayed));
                            newRow.Cells["SongLastPlayed"].Value = FormatDate(song.GetField(FieldKeyValue.SongDateLastPlayed));
                            newRow.Cells["SongObj"].Value = song;
                            ColorizeVersionRow(newRow, song);
                            count++;
                        }
                    }
                }
            }

            // Mirror the main Library grid: same Font, ForeColor and BackColor,
            // then apply the grid font config.
            iGridVersions.Font = Publics.fMain.iGridLibrary.Font;
            iGridVersions.ForeColor = Publics.fMain.iGridLibrary.ForeColor;
            iGridVersions.BackColor = Publics.fMain.iGridLibrary.BackColor;
            modTasks.FixGridFont(iGridVersions);

            // Apply the highlight rules before the grid is handed to the drag-drop manager.
            iGrid highlightGrid = iGridVersions;
            // DoApplyHighlight takes the grid by ref, so a local copy is passed and the returned
            // reference is stored back.
            Publics.fMain.DoApplyHighlight(ref highlightGrid, modCommon.bUseAMPSHighlight);
            iGridVersions = highlightGrid;

            // Register the grid with the drag-drop manager only once.
            if (!_gridManaged)
            {
                // Both grids are passed by ref through locals and written back afterward, so the
                // main form's playlist grid field also receives whatever the call returns.
                iGrid g1 = iGridVersions;
                iGrid g2 = Publics.fMain.iGridPlayList1;
                Publics.fMain.GridDragDrop.Manage(new IK_GridInfo(IK_GridType.Library, Publics.fMain.FillLibraryRow, ref g1, ref g2), true, true);
                iGridVersions = g1;
                Publics.fMain.iGridPlayList1 = g2;
                _gridManaged = true;
            }

            // Measure actual text width to size the Title and TitleHEB columns dynamically.
            // Falls back to 200px minimum so short titles don't look cramped.
            {
                // Both title widths start at 200 and only grow: a title measuring 250px plus 20
                // padding sets 270, and one measuring 900px is capped at 800 below.
                int titleW = 200, titleHebW = 200;
                int cellPad = 20; // cell left+right padding (10px each side)
                Font cellFont = iGridVersions.Font;
                // All rows are measured, including those in a column hidden by the current data
                // mode, so switching modes later still shows fitting widths.
                foreach (iGRow r in iGridVersions.Rows)
                {
                    string txt = r.Cells["Title"].Value?.ToString();
                    if (!string.IsNullOrEmpty(txt))
                    {
                        int w = TextRenderer.MeasureText(txt, cellFont).Width + cellPad;
                        if (w > titleW) titleW = w;
                    }
                    string txtHeb = r.Cells["TitleHEB"].Value?.ToString();
                    if (!string.IsNullOrEmpty(txtHeb))
                    {
                        int wH = TextRenderer.MeasureText(txtHeb, cellFont).Width + cellPad;
                        if (wH > titleHebW) titleHebW = wH;
                    }
                }
                const int maxColWidth = 800; // cap so very long song titles don't make the columns huge
                if (titleW > maxColWidth) titleW = maxColWidth;
                if (titleHebW > maxColWidth) titleHebW = maxColWidth;
                iGridVersions.Cols["Title"].Width = titleW;
                iGridVersions.Cols["TitleHEB"].Width = titleHebW;
            }

            // The status strip shows the target song's own keys and how many rows were added to
            // the grid.
            sbDK.Text = string.Format("Dance Key: {0}", targetSong.ID_DK);
            sbVK.Text = string.Format("Version Key: {0} ({1} versions found)", targetSong.ID_VK, count);

            string headerSuffix = "Versions for ";
            string songTitleText = Convert.ToString(targetSong.GetField(FieldKeyValue.Title));
            // In Hebrew display use the Hebrew title when there is one; otherwise keep the Title
            if (AppState.sDisplayLanguage == "HEB")
            {
                // In Hebrew display the caption prefix is Hebrew, and a non-empty trimmed Hebrew
                // title replaces the English one.
                headerSuffix = "גרסאות עבור ";
                string titleHeb = Convert.ToString(targetSong.GetField(FieldKeyValue.Hebrew_Data)).TrimEnd();
                if (titleHeb.Length > 0) songTitleText = titleHeb;
            }
            Text = headerSuffix + songTitleText;
        }

        // Apply the Library grid's colour rules to a single version row, so versions of a
        // played/noted song show the same colour the parent row has in the main Library.
        private void ColorizeVersionRow(iGRow r, Song s)
        {
            // A null row or song leaves the row unchanged.
            if (r is null || s is null)
                return;

            // Only the five listed colours change the title cells; any other value leaves their
            // colours and draw flags as they were.
            switch (s.Color)
            {
                case CellColor.Red:
                    // Red colours the background and sets no custom-draw flag, so the Library
                    // foreground handler does not draw these cells.
                    r.Cells["Title"].ForeColor = System.Drawing.Color.White;
                    r.Cells["Title"].BackColor = System.Drawing.Color.Red;
                    r.Cells["TitleHEB"].ForeColor = System.Drawing.Color.White;
                    r.Cells["TitleHEB"].BackColor = System.Drawing.Color.Red;
                    break;
                case CellColor.Blue:
                    // Blue and Purple reset the background to Color.Empty so the grid's own
                    // background shows behind the coloured text.
                    r.Cells["Title"].ForeColor = System.Drawing.Color.Blue;
                    r.Cells["Title"].BackColor = System.Drawing.Color.Empty;
                    r.Cells["Title"].CustomDrawFlags = iGCustomDrawFlags.Foreground;
                    r.Cells["TitleHEB"].ForeColor = System.Drawing.Color.Blue;
                    r.Cells["TitleHEB"].BackColor = System.Drawing.Color.Empty;
                    r.Cells["TitleHEB"].CustomDrawFlags = iGCustomDrawFlags.Foreground;
                    break;
                case CellColor.Purple:
                    r.Cells["Title"].ForeColor = System.Drawing.Color.Purple;
                    r.Cells["Title"].BackColor = System.Drawing.Color.Empty;
                    r.Cells["Title"].CustomDrawFlags = iGCustomDrawFlags.Foreground;
                    r.Cells["TitleHEB"].ForeColor = System.Drawing.Color.Purple;
                    r.Cells["TitleHEB"].BackColor = System.Drawing.Color.Empty;
                    r.Cells["TitleHEB"].CustomDrawFlags = iGCustomDrawFlags.Foreground;
                    break;
                case CellColor.Line:
                    // Line: show red text; only override bg in single-color mode
                    r.Cells["Title"].ForeColor = System.Drawing.Color.Red;
                    r.Cells["Title"].CustomDrawFlags = iGCustomDrawFlags.Foreground;
                    r.Cells["TitleHEB"].ForeColor = System.Drawing.Color.Red;
                    r.Cells["TitleHEB"].CustomDrawFlags = iGCustomDrawFlags.Foreground;
                    // With two-colour rows off, the background comes from the main form's library
                    // label, so the row matches the Library's single-colour look.
                    if (!Publics.fMain.b2ColorRows)
                    {
                        r.Cells["Title"].BackColor = Publics.fMain.lblLibraryText.BackColor;
                        r.Cells["TitleHEB"].BackColor = Publics.fMain.lblLibraryText.BackColor;
                    }
                    break;
                case CellColor.Black:
                    // Black — Library grid defaults
                    r.Cells["Title"].ForeColor = Publics.fMain.iGridLibrary.ForeColor;
                    r.Cells["Title"].CustomDrawFlags = iGCustomDrawFlags.Foreground;
                    r.Cells["TitleHEB"].ForeColor = Publics.fMain.iGridLibrary.ForeColor;
                    r.Cells["TitleHEB"].CustomDrawFlags = iGCustomDrawFlags.Foreground;
                    // Black restores the Library grid's own colours, so a refreshed row loses a
                    // previous colour state.
                    if (!Publics.fMain.b2ColorRows)
                    {
                        r.Cells["Title"].BackColor = Publics.fMain.iGridLibrary.BackColor;
                        r.Cells["TitleHEB"].BackColor = Publics.fMain.iGridLibrary.BackColor;
                    }
                    break;
            }

            // Color column strip — look up the song type's linked color name and fill the strip
            object typeVal = s.GetField(FieldKeyValue.Song_Type);
            if (typeVal is object)
            {
                string typeName = typeVal.ToString();
                // The type text is tried as a type name first, then as a numeric id; for example
                // "12" with no type named that looks up type id 12.
                SongType sType = SongType.GetSongTypeByName(typeName);
                if (sType is null && int.TryParse(typeName, out int typeId))
                    sType = SongType.GetSongTypeByID(typeId);
                // The strip takes the type's colour name through Color.FromName, and black is used
                // when no type is found or its Color column is empty.
                if (sType is object && sType.GetColumn("Color") is object && ((object)sType.GetColumn("Color")).ToString().Length > 0)
                    r.Cells["Color"].BackColor = System.Drawing.Color.FromName(((object)sType.GetColumn("Color")).ToString());
                else
                    r.Cells["Color"].BackColor = System.Drawing.Color.Black;
            }
            else
            {
                r.Cells["Color"].BackColor = System.Drawing.Color.Black;
            }
        }

        // Paint non-selected rows with SystemColors.Info, the light "tooltip" tone.
        private void iGridVersions_CustomDrawCellBackground(object sender, iGCustomDrawCellEventArgs e)
        {
            // Unselected cells get the system Info colour as background; selected cells are left
            // for the grid to paint.
            if (!e.RowSelected)
            {
                using (System.Drawing.SolidBrush infoBrush = new System.Drawing.SolidBrush(System.Drawing.SystemColors.Info))
                {
                    e.Graphics.FillRectangle(infoBrush, e.Bounds);
                }
            }
        }

        /// <summary>
        /// Recolor the version rows of the given song based on its current color state.
        /// </summary>
        public void RefreshColor(Song s)
        {
            // A null song leaves the grid unchanged.
            if (s is null)
                return;
            foreach (iGRow r in iGridVersions.Rows)
            {
                // Rows are matched by song ID, not by version key, so only rows holding that same
                // song are recoloured, using the passed instance's colour.
                if (r.Cells["SongObj"].Value is Song rowSong && rowSong.ID == s.ID)
                    ColorizeVersionRow(r, s);
            }
        }
    }
}

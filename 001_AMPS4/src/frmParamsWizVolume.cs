/*
 * Shows a modal dialog that scans every row of the main window's library grid. It lists each song
 * whose track volume field is nonzero, with the performer (or the Hebrew parsed name when the
 * display language is HEB) and the volume as a percentage. Load builds the grid columns and
 * disables the reset button. Shown then runs the scan, so the window is painted before the work
 * starts. Choosing reset does no resetting here: it records "RESETVOLUME" in action and closes
 * with OK, for the caller to act on.
 */
using System;
using System.Drawing;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Windows.Forms;
using System.ComponentModel;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class frmParamsWizVolume : Form
    {
        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // The `is object` test is a null check, so a form whose designer container was
                // never created still reaches base.Dispose.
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
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmParamsWizVolume));
            cmdClose = new System.Windows.Forms.Button();
            cmdClose.Click += new EventHandler(cmdClose_Click);
            cmdResetVolumes = new System.Windows.Forms.Button();
            cmdResetVolumes.Click += new EventHandler(cmdResetVolumes_Click);
            lblVolume = new System.Windows.Forms.Label();
            progress = new System.Windows.Forms.ProgressBar();
            iGridStatus = new TenTec.Windows.iGridLib.iGrid();
            IGrid1DefaultCellStyle = new TenTec.Windows.iGridLib.iGCellStyle();
            IGrid1DefaultColHdrStyle = new TenTec.Windows.iGridLib.iGColHdrStyle();
            ((System.ComponentModel.ISupportInitialize)iGridStatus).BeginInit();
            SuspendLayout();
            // 
            // cmdClose
            // 
            cmdClose.DialogResult = DialogResult.Cancel;
            cmdClose.Location = new System.Drawing.Point(357, 345);
            cmdClose.Name = "cmdClose";
            cmdClose.Size = new System.Drawing.Size(159, 43);
            cmdClose.TabIndex = 0;
            cmdClose.Text = "Close";
            cmdClose.UseVisualStyleBackColor = true;
            // 
            // cmdResetVolumes
            // 
            cmdResetVolumes.Location = new System.Drawing.Point(12, 345);
            cmdResetVolumes.Name = "cmdResetVolumes";
            cmdResetVolumes.Size = new System.Drawing.Size(159, 41);
            cmdResetVolumes.TabIndex = 1;
            cmdResetVolumes.Text = "Reset all to 100%";
            cmdResetVolumes.UseVisualStyleBackColor = true;
            // 
            // progress
            // 
            progress.Location = new System.Drawing.Point(12, 12);
            progress.Name = "progress";
            progress.Size = new System.Drawing.Size(504, 17);
            progress.TabIndex = 2;
            // 
            // iGridStatus
            // 
            iGridStatus.DefaultCol.CellStyle = IGrid1DefaultCellStyle;
            iGridStatus.DefaultCol.ColHdrStyle = IGrid1DefaultColHdrStyle;
            iGridStatus.Header.Height = 18;
            iGridStatus.Location = new System.Drawing.Point(12, 35);
            iGridStatus.Name = "iGridStatus";
            iGridStatus.RowHeader.Width = 18;
            iGridStatus.Size = new System.Drawing.Size(504, 300);
            iGridStatus.TabIndex = 3;
            iGridStatus.ReadOnly = true;
            // 
            // lblVolume
            // 
            lblVolume.AutoSize = true;
            lblVolume.Visible = false;
            lblVolume.Name = "lblVolume";
            lblVolume.Size = new System.Drawing.Size(244, 15);
            lblVolume.TabIndex = 3;
            lblVolume.Text = "Reset all track volume settings to zero (100%)";
            // 
            // frmParamsWizVolume
            // 
            Font = new Font("Segoe UI", 9.0f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            ClientSize = new System.Drawing.Size(528, 395);
            Controls.Add(lblVolume);
            Controls.Add(progress);
            Controls.Add(iGridStatus);
            Controls.Add(cmdResetVolumes);
            Controls.Add(cmdClose);
            AutoScaleDimensions = new System.Drawing.SizeF(96, 96);
            AutoScaleMode = AutoScaleMode.Dpi;
            FormBorderStyle = FormBorderStyle.FixedSingle;
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "frmParamsWizVolume";
            RightToLeftLayout = true;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Play Parameters Wizard";
            ((System.ComponentModel.ISupportInitialize)iGridStatus).EndInit();
            Load += new EventHandler(frmParamsWizVolume_Load);
            Shown += new EventHandler(frmParamsWizVolume_Shown);
            ResumeLayout(false);
            PerformLayout();
        }

        internal System.Windows.Forms.Button cmdClose;
        internal System.Windows.Forms.Button cmdResetVolumes;
        internal System.Windows.Forms.Label lblVolume;
        internal System.Windows.Forms.ProgressBar progress;
        internal TenTec.Windows.iGridLib.iGrid iGridStatus;
        internal iGCellStyle IGrid1DefaultCellStyle;
        internal iGColHdrStyle IGrid1DefaultColHdrStyle;
        public int GroupCount;
        /// <summary>
        /// Stays empty unless the reset button is accepted; it is set just before the dialog closes
        /// with OK.
        /// </summary>
        public string action = "";
        /// <summary>
        /// True only while ScanLibrary runs. DoEvents inside the scan can deliver button clicks
        /// mid-loop, so the reset handler checks this flag.
        /// </summary>
        private bool bScanning = false;

        public frmParamsWizVolume()
        {
            InitializeComponent();
        }

        private void cmdResetVolumes_Click(object sender, EventArgs e)
        {
            // Ignores the click while a scan is pumping messages, so the dialog cannot close with
            // a half-built list.
            if (bScanning) return;
            action = "RESETVOLUME";
            // Assigning DialogResult on a modal form closes it and hands this value back to the
            // ShowDialog caller.
            DialogResult = DialogResult.OK;
        }

        private void cmdClose_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void frmParamsWizVolume_Load(object sender, EventArgs e)
        {
            ApplyGrayTheme();
            iGridStatus.Cols.Add("TrackName", "Track Name");
            iGridStatus.Cols.Add("Volume", "Volume Adjustment");
            iGridStatus.Cols[0].Width = 350;
            iGridStatus.Cols[1].Width = 120;
            // Stays disabled until the scan finds at least one adjusted track.
            cmdResetVolumes.Enabled = false;
        }

        private void frmParamsWizVolume_Shown(object sender, EventArgs e)
        {
            ScanLibrary();
        }

        /// <summary>
        /// Refills the status grid from scratch and advances the progress bar by row count. It
        /// turns the reset button on only when something was listed; otherwise it tells the user
        /// nothing was found.
        /// </summary>
        private void ScanLibrary()
        {
            bScanning = true;
            progress.Value = 0;
            // With an empty library the loop never runs, so the division below is never reached
            // with a zero maximum.
            progress.Maximum = Publics.fMain.iGridLibrary.Rows.Count;
            iGridStatus.Rows.Clear();
            int iCount = 0;
            int lastPct = -1;
            int pct;
            foreach (iGRow dr in Publics.fMain.iGridLibrary.Rows)
            {
                iCount += 1;
                // For example, with 250 rows and iCount 3, 3/250*100 = 1.2 rounds to 1. The UI is
                // pumped only when this whole percentage changes, about 101 times at most whatever
                // the library size.
                pct = (int)Math.Round((double)iCount / progress.Maximum * 100);
                if (pct != lastPct)
                {
                    lastPct = pct;
                    progress.Value = iCount;
                    // Lets the progress bar repaint and processes pending input, which is why
                    // bScanning exists.
                    System.Windows.Forms.Application.DoEvents();
                }
                // Any failure on a row, such as a missing column or a field that won't convert, is
                // swallowed and that row is skipped.
                try
                {
                    // Check track volume (stored in field 13, 0 = no adjustment)
                    var song = dr.Cells["SongObj"].Value as Song;
                    if (song != null)
                    {
                        int trackVol = Conversions.ToInteger(song.GetField(FieldKeyValue.TrackVolume));
                        if (trackVol != 0)
                        {
                            string perfName = "";
                            // Library cells are keyed by "#" followed by the numeric field key.
                            if (AppState.sDisplayLanguage == "HEB")
                                perfName = Conversions.ToString(dr.Cells["#" + Conversions.ToString((int)FieldKeyValue.ParsedHeb)].Value);
                            else
                                perfName = Conversions.ToString(dr.Cells["#" + Conversions.ToString((int)FieldKeyValue.Performer)].Value);

                            // Calculate percentage: 0=100%, 1=101%, -1=99%
                            int volPercent = 100 + trackVol;

                            // Example: a stored track volume of -5 produces a row showing "95%".
                            iGRow newrow = iGridStatus.Rows.Add();
                            newrow.Cells[0].Value = perfName;
                            newrow.Cells[1].Value = volPercent + "%";
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            // Fills the bar even if the last rounded step did not set it.
            progress.Value = progress.Maximum;
            if (iGridStatus.Rows.Count > 0)
            {
                cmdResetVolumes.Enabled = true;
            }
            else
            {
                // Reset stays disabled in this case, so only Close remains useful.
                frmFancyMsgBox.ShowMsg("No tracks found with volume adjustments.", MsgBoxStyle.OkOnly, "Volume Reset");
            }
            bScanning = false;
        }

        private void ApplyGrayTheme()
        {
            this.BackColor = Color.FromArgb(169, 169, 169);
            this.ForeColor = Color.Black;
            
            // Replaces the designer's 9 pt font with 9.75 pt before the controls are restyled.
            var baseFont = new Font("Segoe UI", 9.75f);
            this.Font = baseFont;
            ApplyThemeToControls(this.Controls, baseFont);
        }

        /// <summary>
        /// Gives every control the shared font and colours it by type, then recurses into child
        /// controls. Only buttons named btnOK or cmdOK get the blue style. This form's two buttons
        /// have other names, so both get the light gray style.
        /// </summary>
        private void ApplyThemeToControls(Control.ControlCollection parentControls, Font baseFont)
        {
            foreach (Control c in parentControls)
            {
                // A control that throws on font assignment keeps its own font and is still
                // coloured.
                try { c.Font = baseFont; } catch { }
                if (c is Panel)
                {
                    c.BackColor = Color.FromArgb(239, 239, 239); // Very Light Gray
                    c.ForeColor = Color.Black;
                }
                else if (c is GroupBox)
                {
                    c.ForeColor = Color.Black;
                    c.BackColor = Color.Transparent;
                }
                else if (c is Button)
                {
                    var btn = (Button)c;
                    btn.FlatStyle = FlatStyle.Flat;
                    btn.UseVisualStyleBackColor = false;
                    btn.FlatAppearance.BorderSize = 0;
                    
                    if (btn.Name == "btnOK" || btn.Name == "cmdOK")
                    {
                        btn.BackColor = Color.FromArgb(0, 120, 215); // Windows accent blue
                        btn.ForeColor = Color.White;
                    }
                    else
                    {
                        btn.BackColor = Color.FromArgb(223, 223, 223);
                        btn.ForeColor = Color.Black;
                    }
                }
                else if (c is Label || c is CheckBox || c is RadioButton)
                {
                    c.ForeColor = Color.Black;
                    c.BackColor = Color.Transparent;
                }
                else if (c is TextBox || c is RichTextBox || c is ComboBox)
                {
                    c.BackColor = Color.White;
                    c.ForeColor = Color.Black;
                }

                // Recursion reaches controls nested inside panels and group boxes.
                if (c.HasChildren)
                {
                    ApplyThemeToControls(c.Controls, baseFont);
                }
            }
        }
    }
}

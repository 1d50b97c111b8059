/*
 * Scans the main library grid for tracks whose speed or pitch is not zero, lists them, and lets
 * the user pick an action for the caller to carry out. Load builds the result columns, disables
 * the action controls and fills the group combo with active groups other than the current one.
 * Shown then runs the scan, which enables the controls only if modified tracks turn up. Each
 * action button asks for confirmation, then sets the public action and TargetGroupID fields and
 * closes with DialogResult.OK. The form changes no settings itself; the caller reads those fields
 * after it closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    [DesignerGenerated]
    public class frmParamsWizSpeed : Form
    {
        /// <summary>
        /// Stays empty unless a confirmed action sets it to "INHERIT_ALL", "INHERIT_GROUP" or
        /// "RESET_SPEEDPITCH_CURRENT".
        /// </summary>
        public string action = "";
        /// <summary>
        /// -1 stands for all groups with INHERIT_ALL; INHERIT_GROUP stores the chosen group's ID;
        /// the reset action leaves it unchanged.
        /// </summary>
        public int TargetGroupID = -1;
        public int GroupCount = 0;
        /// <summary>
        /// True while ScanLibrary runs. Application.DoEvents lets clicks through during the scan,
        /// so the action handlers return early while this is set.
        /// </summary>
        private bool bScanning = false;

        private System.ComponentModel.IContainer components;
        internal Button cmdClose;
        internal Button cmdCopyAll;
        internal Button cmdResetCurrent;
        internal Button cmdCopySelected;
        internal ComboBox cmbGroups;
        internal ProgressBar progress;
        internal Label lblStatus;
        internal iGrid iGridStatus;
        internal iGCellStyle IGrid1DefaultCellStyle;
        internal iGColHdrStyle IGrid1DefaultColHdrStyle;

        public frmParamsWizSpeed()
        {
            InitializeComponent();
        }

        private void cmdCopyAll_Click(object sender, EventArgs e)
        {
            if (bScanning) return;
            if (frmFancyMsgBox.ShowMsg("Are you sure you want to copy speed and pitch settings to ALL groups?\r\n\r\nWarning: This will erase any settings in the target group(s)", Microsoft.VisualBasic.MsgBoxStyle.YesNo, "Confirm Inheritance", null) == Microsoft.VisualBasic.MsgBoxResult.Yes)
            {
                action = "INHERIT_ALL";
                TargetGroupID = -1; // -1 for ALL
                // Setting DialogResult on a modal form closes it and returns OK to the caller.
                this.DialogResult = DialogResult.OK;
            }
        }

        private void cmdCopySelected_Click(object sender, EventArgs e)
        {
            if (bScanning) return;
            // SelectedItem is null when no other active group exists, because Load then adds
            // nothing and selects nothing.
            if (cmbGroups.SelectedItem == null)
            {
                frmFancyMsgBox.ShowMsg("Please select a group.", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Warning", null);
                return;
            }

            // The cast holds because Load fills the combo only with GroupItem instances.
            GroupItem item = (GroupItem)cmbGroups.SelectedItem;
            if (frmFancyMsgBox.ShowMsg("Are you sure you want to copy speed and pitch settings to the selected group (" + item.Name + ")?\r\n\r\nWarning: This will erase any settings in the target group(s)", Microsoft.VisualBasic.MsgBoxStyle.YesNo, "Confirm Inheritance", null) == Microsoft.VisualBasic.MsgBoxResult.Yes)
            {
                action = "INHERIT_GROUP";
                TargetGroupID = item.ID;
                this.DialogResult = DialogResult.OK;
            }
        }

        private void cmdResetCurrent_Click(object sender, EventArgs e)
        {
            if (bScanning) return;
            if (frmFancyMsgBox.ShowMsg("Are you sure you want to reset speed and pitch settings to zero (100%) for the current group?", Microsoft.VisualBasic.MsgBoxStyle.YesNo, "Confirm Reset", null) == Microsoft.VisualBasic.MsgBoxResult.Yes)
            {
                // TargetGroupID is not touched here, so the caller must not rely on it for this
                // action.
                action = "RESET_SPEEDPITCH_CURRENT";
                this.DialogResult = DialogResult.OK;
            }
        }

        private void cmdClose_Click(object sender, EventArgs e)
        {
            // The designer also sets DialogResult.Cancel on this button, so the form closes with
            // Cancel either way.
            this.DialogResult = DialogResult.Cancel;
        }

        private void frmParamsWizSpeed_Load(object sender, EventArgs e)
        {
            ApplyGrayTheme();
            iGridStatus.Cols.Add("TrackName", "Track Name");
            iGridStatus.Cols.Add("Speed", "Speed");
            iGridStatus.Cols.Add("Pitch", "Pitch");
            iGridStatus.Cols[0].Width = 300;
            iGridStatus.Cols[1].Width = 85;
            iGridStatus.Cols[2].Width = 85;

            // These stay disabled until ScanLibrary finds at least one modified track.
            cmdCopyAll.Enabled = false;
            cmdCopySelected.Enabled = false;
            cmdResetCurrent.Enabled = false;
            cmbGroups.Enabled = false;

            // A null setting compares as "" at the name check, so when none is stored only groups
            // with an empty name are left out.
            string currentGroup = Setting.Get("CurrentGroup", (string)null);
            var groups = Group.GetAll();
            foreach (Group g in groups)
            {
                // Inactive groups are never offered as targets.
                if (Conversions.ToBoolean(g.GetColumn("Active")))
                {
                    string gName = g.GetColumn("Name").ToString();
                    if ((gName ?? "") != (currentGroup ?? ""))
                    {
                        GroupItem gi = new GroupItem() { Name = gName, ID = Conversions.ToInteger(g.GetColumn("ID")) };
                        cmbGroups.Items.Add(gi);
                    }
                }
            }
            // Preselecting the first entry gives Copy to Selected Group a target without further
            // input.
            if (cmbGroups.Items.Count > 0) cmbGroups.SelectedIndex = 0;
        }

        private void frmParamsWizSpeed_Shown(object sender, EventArgs e)
        {
            // The scan runs on Shown rather than Load so the window is visible while the progress
            // bar moves.
            ScanLibrary();
        }

        private void ScanLibrary()
        {
            bScanning = true;
            progress.Value = 0;
            // With zero library rows the loop body never runs, so the percent division below is
            // never reached.
            progress.Maximum = Publics.fMain.iGridLibrary.Rows.Count;
            iGridStatus.Rows.Clear();

            int iCount = 0;
            int lastProgressPercent = -1;

            foreach (iGRow iRow in Publics.fMain.iGridLibrary.Rows)
            {
                iCount++;
                // The display updates only when the rounded percent changes. For example, with 250
                // rows iCount 3 gives 1.2, which rounds to 1, so the UI is pumped about 101 times
                // at most instead of once per row.
                int currentPercent = (int)System.Math.Round((double)iCount / progress.Maximum * 100);
                if (currentPercent != lastProgressPercent)
                {
                    lastProgressPercent = currentPercent;
                    progress.Value = iCount;
                    Application.DoEvents();
                }

                // Any failure on a row, such as a missing column or a failed conversion, skips
                // that row silently and the scan continues.
                try
                {
                    // Rows without a Song object in the SongObj cell are skipped.
                    Song s = iRow.Cells["SongObj"].Value as Song;
                    if (s != null)
                    {
                        int iSpeed = Conversions.ToInteger(s.GetField(FieldKeyValue.Speed));
                        int iPitch = Conversions.ToInteger(s.GetField(FieldKeyValue.Pitch));

                        // Only tracks with a non-zero speed or pitch are listed.
                        if (iSpeed != 0 || iPitch != 0)
                        {
                            string sName = "";
                            // The name column depends on the display language; its key is "#"
                            // followed by the numeric field value.
                            if (AppState.sDisplayLanguage == "HEB")
                                sName = Conversions.ToString(iRow.Cells["#" + ((int)FieldKeyValue.HebrewName).ToString()].Value);
                            else
                                sName = Conversions.ToString(iRow.Cells["#" + ((int)FieldKeyValue.Title).ToString()].Value);

                            // Calculate readable values
                            // Speed is stored as a percentage offset. 0 means 100%, -5 means 95%, 5 means 105%
                            string sSpeedStr = (100 + iSpeed).ToString() + "%";

                            // Pitch is shown in tenths: 25 becomes "2.5" and then "+2.5" after the
                            // sign line, -15 becomes "-1.5", and only positive values get a "+".
                            string sPitchStr = (iPitch / 10.0).ToString();
                            if (iPitch > 0) sPitchStr = "+" + sPitchStr;

                            iGRow newRow = iGridStatus.Rows.Add();
                            newRow.Cells[0].Value = sName;
                            newRow.Cells[1].Value = sSpeedStr;
                            newRow.Cells[2].Value = sPitchStr;
                        }
                    }
                }
                catch (Exception)
                {
                    // ignore
                }
            }

            // Fills the bar even if the last update was skipped by the percent check.
            progress.Value = progress.Maximum;
            // Copy and reset need at least one modified track; Copy to Selected Group also needs
            // another active group.
            if (iGridStatus.Rows.Count > 0)
            {
                lblStatus.Text = iGridStatus.Rows.Count.ToString() + " tracks with speed or pitch modifications.";
                cmdCopyAll.Enabled = true;
                cmdResetCurrent.Enabled = true;
                if (cmbGroups.Items.Count > 0)
                {
                    cmdCopySelected.Enabled = true;
                    cmbGroups.Enabled = true;
                }
            }
            else
            {
                lblStatus.Text = "0 tracks with modifications.";
                // With nothing found every action stays disabled and only Close works.
                frmFancyMsgBox.ShowMsg("No tracks found with speed or pitch adjustments.", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, "Inherit Parameters", null);
            }

            bScanning = false;
        }

        /// <summary>
        /// Runs in Load, before the grid columns are added, and restyles the form and then every
        /// child control recursively.
        /// </summary>
        private void ApplyGrayTheme()
        {
            this.BackColor = Color.FromArgb(169, 169, 169);
            this.ForeColor = Color.Black;
            Font customFont = new Font("Segoe UI", 9.75f);
            this.Font = customFont;
            ApplyThemeToControls(this.Controls, customFont);
        }

        private void ApplyThemeToControls(Control.ControlCollection parentControls, Font baseFont)
        {
            foreach (Control control in parentControls)
            {
                try
                {
                    // Font errors are swallowed so that one control cannot stop the rest from
                    // being themed.
                    control.Font = baseFont;
                }
                catch (Exception) { }

                if (control is Panel)
                {
                    control.BackColor = Color.FromArgb(239, 239, 239);
                    control.ForeColor = Color.Black;
                }
                else if (control is GroupBox)
                {
                    control.ForeColor = Color.Black;
                    control.BackColor = Color.Transparent;
                }
                else if (control is Button)
                {
                    Button btn = (Button)control;
                    btn.FlatStyle = FlatStyle.Flat;
                    btn.UseVisualStyleBackColor = false;
                    btn.FlatAppearance.BorderSize = 0;

                    // None of this form's buttons carry these names, so all of them get the gray
                    // style.
                    if (btn.Name == "btnOK" || btn.Name == "cmdOK")
                    {
                        btn.BackColor = Color.FromArgb(0, 120, 215);
                        btn.ForeColor = Color.White;
                    }
                    else
                    {
                        btn.BackColor = Color.FromArgb(223, 223, 223);
                        btn.ForeColor = Color.Black;
                    }
                }
                else if (control is ComboBox)
                {
                    control.BackColor = Color.White;
                    control.ForeColor = Color.Black;
                }

                // Recursing into containers reaches controls nested in panels and group boxes.
                if (control.HasChildren)
                    ApplyThemeToControls(control.Controls, baseFont);
            }
        }

        /// <summary>
        /// The finally block makes sure base.Dispose runs even if disposing the components throws.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode]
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

        /// <summary>
        /// Designer layout, which also wires the Load and Shown handlers that start the setup and
        /// the scan.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmParamsWizSpeed));
            this.cmdClose = new Button();
            this.cmdCopyAll = new Button();
            this.cmdResetCurrent = new Button();
            this.cmdCopySelected = new Button();
            this.cmbGroups = new ComboBox();
            this.progress = new ProgressBar();
            this.lblStatus = new Label();
            this.iGridStatus = new iGrid();
            this.IGrid1DefaultCellStyle = new iGCellStyle();
            this.IGrid1DefaultColHdrStyle = new iGColHdrStyle();
            ((System.ComponentModel.ISupportInitialize)this.iGridStatus).BeginInit();
            this.SuspendLayout();
            // 
            // cmdClose
            // 
            this.cmdClose.DialogResult = DialogResult.Cancel;
            this.cmdClose.Location = new Point(396, 495);
            this.cmdClose.Name = "cmdClose";
            this.cmdClose.Size = new Size(120, 40);
            this.cmdClose.TabIndex = 0;
            this.cmdClose.Text = "Close";
            this.cmdClose.UseVisualStyleBackColor = true;
            this.cmdClose.Click += new EventHandler(this.cmdClose_Click);
            // 
            // cmdCopyAll
            // 
            this.cmdCopyAll.Location = new Point(12, 345);
            this.cmdCopyAll.Name = "cmdCopyAll";
            this.cmdCopyAll.Size = new Size(504, 40);
            this.cmdCopyAll.TabIndex = 1;
            this.cmdCopyAll.Text = "Copy to All Groups";
            this.cmdCopyAll.UseVisualStyleBackColor = true;
            this.cmdCopyAll.Click += new EventHandler(this.cmdCopyAll_Click);
            // 
            // cmdResetCurrent
            // 
            this.cmdResetCurrent.Location = new Point(12, 445);
            this.cmdResetCurrent.Name = "cmdResetCurrent";
            this.cmdResetCurrent.Size = new Size(504, 40);
            this.cmdResetCurrent.TabIndex = 6;
            this.cmdResetCurrent.Text = "Reset current group";
            this.cmdResetCurrent.UseVisualStyleBackColor = true;
            this.cmdResetCurrent.Click += new EventHandler(this.cmdResetCurrent_Click);
            // 
            // cmbGroups
            // 
            this.cmbGroups.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbGroups.Location = new Point(12, 404);
            this.cmbGroups.Name = "cmbGroups";
            this.cmbGroups.Size = new Size(240, 23);
            this.cmbGroups.TabIndex = 4;
            // 
            // cmdCopySelected
            // 
            this.cmdCopySelected.Location = new Point(264, 395);
            this.cmdCopySelected.Name = "cmdCopySelected";
            this.cmdCopySelected.Size = new Size(252, 40);
            this.cmdCopySelected.TabIndex = 5;
            this.cmdCopySelected.Text = "Copy to Selected Group";
            this.cmdCopySelected.UseVisualStyleBackColor = true;
            this.cmdCopySelected.Click += new EventHandler(this.cmdCopySelected_Click);
            // 
            // progress
            // 
            this.progress.Location = new Point(12, 12);
            this.progress.Name = "progress";
            this.progress.Size = new Size(504, 17);
            this.progress.TabIndex = 2;
            // 
            // lblStatus
            // 
            this.lblStatus.Location = new Point(12, 545);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new Size(504, 20);
            this.lblStatus.TabIndex = 7;
            this.lblStatus.Text = "";
            this.lblStatus.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // iGridStatus
            // 
            this.iGridStatus.DefaultCol.CellStyle = this.IGrid1DefaultCellStyle;
            this.iGridStatus.DefaultCol.ColHdrStyle = this.IGrid1DefaultColHdrStyle;
            this.iGridStatus.Header.Height = 18;
            this.iGridStatus.Location = new Point(12, 35);
            this.iGridStatus.Name = "iGridStatus";
            this.iGridStatus.RowHeader.Width = 18;
            this.iGridStatus.Size = new Size(504, 300);
            this.iGridStatus.TabIndex = 3;
            this.iGridStatus.ReadOnly = true;
            // 
            // frmParamsWizSpeed
            // 
            this.Font = new Font("Segoe UI", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)0);
            this.ClientSize = new Size(528, 575);
            this.Controls.Add(this.lblStatus);
            this.Controls.Add(this.progress);
            this.Controls.Add(this.iGridStatus);
            this.Controls.Add(this.cmdResetCurrent);
            this.Controls.Add(this.cmdCopySelected);
            this.Controls.Add(this.cmbGroups);
            this.Controls.Add(this.cmdCopyAll);
            this.Controls.Add(this.cmdClose);
            this.AutoScaleDimensions = new SizeF(96f, 96f);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmParamsWizSpeed";
            this.RightToLeftLayout = true;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Play Parameters Wizard";
            ((System.ComponentModel.ISupportInitialize)this.iGridStatus).EndInit();
            this.Load += new EventHandler(this.frmParamsWizSpeed_Load);
            this.Shown += new EventHandler(this.frmParamsWizSpeed_Shown);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Entry for the group combo: ToString supplies the display text, and ID becomes
        /// TargetGroupID when the user copies to the selected group.
        /// </summary>
        private class GroupItem
        {
            public string Name { get; set; }
            public int ID { get; set; }
            public override string ToString() { return Name; }
        }
    }
}

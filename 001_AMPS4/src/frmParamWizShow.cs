/*
 * Scans the main window's library grid for tracks whose Show field is true and lists them, then
 * lets the user choose to copy those show settings to all groups, to one other active group, or to
 * reset the current group. Load fills the group list and disables every action control, and Shown
 * then runs the scan, which enables the actions only if at least one track was found. The form
 * changes no track or group itself: a button records the choice in action and TargetGroupID and
 * closes the dialog with OK for the caller to read.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    public partial class frmParamWizShow : Form
    {
        public int GroupCount = 0;
        /// <summary>
        /// True while ScanLibrary runs; because the scan calls Application.DoEvents, button clicks
        /// can be dispatched mid-scan, so the action handlers return early while it is set.
        /// </summary>
        private bool bScanning = false;

        public frmParamWizShow()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Set to "SHOW_ALL", "SHOW_GROUP" or "RESET_SHOW_CURRENT" just before the dialog closes
        /// with OK; stays empty when the user closes with Cancel.
        /// </summary>
        public string action = "";
        /// <summary>
        /// -1 means all groups for SHOW_ALL; holds the chosen group's ID for SHOW_GROUP; the reset
        /// action leaves it at whatever it was.
        /// </summary>
        public int TargetGroupID = -1;

        private void cmdCopyAll_Click(object sender, EventArgs e)
        {
            if (bScanning) return;
            // Answering No leaves action untouched and the dialog open.
            var msgRes = frmFancyMsgBox.ShowMsg("Are you sure you want to copy show settings to ALL groups?" + "\r\n" + "\r\n" + "Warning: This will erase any SHOW values currently in the target group(s)", MsgBoxStyle.YesNo, "Confirm Inheritance");
            if (msgRes == MsgBoxResult.Yes)
            {
                action = "SHOW_ALL";
                TargetGroupID = -1;
                // Assigning DialogResult on a modal form closes it.
                DialogResult = DialogResult.OK;
            }
        }

        private void cmdCopySelected_Click(object sender, EventArgs e)
        {
            if (bScanning) return;
            if (cmbGroups.SelectedItem == null)
            {
                frmFancyMsgBox.ShowMsg("Please select a group.", MsgBoxStyle.OkOnly, "Warning");
                return;
            }
            // The combo only ever holds GroupItem objects, added in the Load handler.
            var item = (GroupItem)cmbGroups.SelectedItem;
            var msgRes = frmFancyMsgBox.ShowMsg("Are you sure you want to copy show settings to the selected group" + " (" + item.Name + ")?" + "\r\n" + "\r\n" + "Warning: This will erase any SHOW values currently in the target group(s)", MsgBoxStyle.YesNo, "Confirm Inheritance");
            if (msgRes == MsgBoxResult.Yes)
            {
                action = "SHOW_GROUP";
                TargetGroupID = item.ID;
                DialogResult = DialogResult.OK;
            }
        }

        private void cmdResetCurrent_Click(object sender, EventArgs e)
        {
            if (bScanning) return;
            var msgRes = frmFancyMsgBox.ShowMsg("Are you sure you want to reset show settings to False for the current group?", MsgBoxStyle.YesNo, "Confirm Reset");
            if (msgRes == MsgBoxResult.Yes)
            {
                action = "RESET_SHOW_CURRENT";
                DialogResult = DialogResult.OK;
            }
        }

        private void cmdClose_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// ToString returns Name so the combo box displays the group name while the ID stays
        /// available for TargetGroupID.
        /// </summary>
        private class GroupItem
        {
            public string Name { get; set; }
            public int ID { get; set; }
            public override string ToString()
            {
                return Name;
            }
        }

        private void frmParamWizShow_Load(object sender, EventArgs e)
        {
            ApplyGrayTheme();

            iGridStatus.Cols.Add("TrackName", "Track Name");
            iGridStatus.Cols.Add("Show", "Show");
            iGridStatus.Cols[0].Width = 385;
            iGridStatus.Cols[1].Width = 85;

            // These stay disabled until ScanLibrary finds at least one track.
            cmdCopyAll.Enabled = false;
            cmdCopySelected.Enabled = false;
            cmdResetCurrent.Enabled = false;
            cmbGroups.Enabled = false;

            // Name of the current group from saved settings; may be null.
            string currentGroup = Setting.Get("CurrentGroup", (string)null);

            var allGroups = Group.GetAll();
            foreach (Group grp in allGroups)
            {
                bool isActive = Conversions.ToBoolean(grp.GetColumn("Active"));
                if (isActive)
                {
                    string gName = grp.GetColumn("Name").ToString();
                    // Both sides fall back to "" so a null setting compares cleanly; the current
                    // group is left out so settings are never copied onto it. Example: active A
                    // and B, inactive C, current A, so only B is listed.
                    if ((gName ?? "") != (currentGroup ?? ""))
                    {
                        var gItem = new GroupItem { Name = gName, ID = Conversions.ToInteger(grp.GetColumn("ID")) };
                        cmbGroups.Items.Add(gItem);
                    }
                }
            }
            // With no other active group nothing is selected, and ScanLibrary keeps
            // cmdCopySelected disabled.
            if (cmbGroups.Items.Count > 0)
            {
                cmbGroups.SelectedIndex = 0;
            }
        }

        private void frmParamWizShow_Shown(object sender, EventArgs e)
        {
            // Scanning in Shown rather than Load lets the form be visible so progress updates can
            // paint.
            ScanLibrary();
        }

        private void ScanLibrary()
        {
            bScanning = true;
            progress.Value = 0;
            // With an empty library the maximum is 0, the loop never runs and the no-tracks branch
            // follows.
            progress.Maximum = Publics.fMain.iGridLibrary.Rows.Count;
            iGridStatus.Rows.Clear();

            int i = 0;
            int lastPct = -1;

            foreach (TenTec.Windows.iGridLib.iGRow row in Publics.fMain.iGridLibrary.Rows)
            {
                i = checked(i + 1);

                // Redraws only when the rounded percentage changes: with 2000 rows the bar moves
                // about every 20 rows, giving roughly 100 DoEvents calls instead of 2000.
                int pct = checked((int)Math.Round((double)i / (double)progress.Maximum * 100));
                if (pct != lastPct)
                {
                    lastPct = pct;
                    progress.Value = i;
                    // Pumps pending messages so the window repaints, which is also why bScanning
                    // guards the buttons.
                    Application.DoEvents();
                }

                // Any failure while reading a row skips that row and the scan continues.
                try
                {
                    var track = row.Cells["SongObj"].Value as Song;
                    if (track != null)
                    {
                        bool show = false;
                        // A failed read or a value that cannot convert to boolean counts as false.
                        try { show = Conversions.ToBoolean(track.GetField(FieldKeyValue.Show)); } catch { }

                        if (show)
                        {
                            string title = "";
                            // Library cells are keyed by "#" followed by the numeric field value,
                            // so the Hebrew or default title column is chosen by display language.
                            if (AppState.sDisplayLanguage == "HEB")
                            {
                                title = Conversions.ToString(row.Cells["#" + Convert.ToString((int)FieldKeyValue.TitleHEB)].Value);
                            }
                            else
                            {
                                title = Conversions.ToString(row.Cells["#" + Convert.ToString((int)FieldKeyValue.Title)].Value);
                            }

                            var r = iGridStatus.Rows.Add();
                            r.Cells[0].Value = title;
                            r.Cells[1].Value = "True";
                        }
                    }
                }
                catch { }
            }

            progress.Value = progress.Maximum;

            if (iGridStatus.Rows.Count > 0)
            {
                lblStatus.Text = iGridStatus.Rows.Count + " tracks have SHOW=True.";
                cmdCopyAll.Enabled = true;
                cmdResetCurrent.Enabled = true;
                // Copying to a selected group needs at least one other active group in the list.
                if (cmbGroups.Items.Count > 0)
                {
                    cmdCopySelected.Enabled = true;
                    cmbGroups.Enabled = true;
                }
            }
            else
            {
                lblStatus.Text = "0 tracks with modifications.";
                frmFancyMsgBox.ShowMsg("No tracks found with show adjustments.", MsgBoxStyle.OkOnly, "Inherit Parameters");
            }

            bScanning = false;
        }

        private void ApplyGrayTheme()
        {
            BackColor = Color.FromArgb(169, 169, 169);
            ForeColor = Color.Black;
            // Replaces the 9 point font set in the designer with 9.75 point for the form and every
            // control.
            var baseFont = new Font("Segoe UI", 9.75F);
            Font = baseFont;

            ApplyThemeToControls(Controls, baseFont);
        }

        private void ApplyThemeToControls(Control.ControlCollection parentControls, Font baseFont)
        {
            foreach (Control c in parentControls)
            {
                // Setting a font on a control that rejects it is ignored so theming continues.
                try { c.Font = baseFont; } catch { }

                if (c is Panel)
                {
                    c.BackColor = Color.FromArgb(239, 239, 239);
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

                    // No button on this form uses either name, so every button here gets the gray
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
                else if (c is ComboBox)
                {
                    c.BackColor = Color.White;
                    c.ForeColor = Color.Black;
                }

                // Recurses so controls nested inside containers get the same theme.
                if (c.HasChildren)
                {
                    ApplyThemeToControls(c.Controls, baseFont);
                }
            }
        }
    }
}

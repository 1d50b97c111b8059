/*
 * Lets a user edit a live session's name, security mode and extra credential. The caller sets the
 * public properties before showing the dialog and reads them back after OK. Load copies the
 * properties into the controls, and every edit handler raises SessionChanged. The security-mode
 * handler shows or hides the credential panel and resets its text and length limit. Only OK writes
 * the control values back into the properties; Cancel leaves them as they were.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
namespace AMPS4
{
    public partial class frmLiveSession
    {
        /// <summary>
        /// Set by the text and selection handlers; Load clears it last, because filling the
        /// controls there fires those same handlers.
        /// </summary>
        public bool SessionChanged { get; set; }
        public string SecurityMode { get; set; } = "Open Door";
        public string ExtraCredential { get; set; } = "";
        public string SessionLabel { get; set; } = "";

        public frmLiveSession()
        {
            InitializeComponent();
        }

        private void lblLink_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            modCommon.MediaPlay(lblLink.Text);
        }

        private void ApplyFontTheme()
        {
            string familyName = "Segoe UI";
            Font = new Font(familyName, 9.75f);
        }

        private void frmLiveSession_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            ApplyFontTheme();
            MinimizeBox = false;
            float dpiScale;
            using (Graphics g = CreateGraphics())
                dpiScale = g.DpiX / 96f;
            // Minimum and maximum are equal, so the window can't be resized. At 120 DPI the scale
            // is 1.25, so 611 becomes 763.75 and rounds to 764, and 354 becomes 442.5, which
            // Math.Round takes to 442.
            MinimumSize = new Size(System.Convert.ToInt32(Math.Round(611f * dpiScale)), System.Convert.ToInt32(Math.Round(354f * dpiScale)));
            MaximumSize = new Size(System.Convert.ToInt32(Math.Round(611f * dpiScale)), System.Convert.ToInt32(Math.Round(354f * dpiScale)));
            // Initialize Security Mode
            if (cmbSecurityMode.Items.Contains(SecurityMode))
            {
                // Selecting an item fires cmbSecurityMode_SelectedIndexChanged, which empties the
                // credential box, so the stored credential must be written after this.
                cmbSecurityMode.SelectedItem = SecurityMode;
            }
            else if (cmbSecurityMode.Items.Count > 0)
            {
                cmbSecurityMode.SelectedIndex = 0;
            }
            // Initialize Extra Credential
            txtExtraCredential.Text = ExtraCredential;
            // Initialize Session Label
            txtLabel.Text = SessionLabel;
            // Reset changed flag after loading values
            SessionChanged = false;
        }

        private void cmbSecurityMode_SelectedIndexChanged(object sender, EventArgs e)
        {
            txtExtraCredential.Text = "";
            // A mode text that matches no case leaves the panel, label and length limit as they
            // were.
            switch (cmbSecurityMode.Text ?? "")
            {
                case "Open Door": Panel2.Visible = false; break;
                case "PIN": Panel2.Visible = true; lblExtraCredential.Text = "PIN:"; txtExtraCredential.MaxLength = 4; break;
                case "Password": Panel2.Visible = true; lblExtraCredential.Text = "Password:"; txtExtraCredential.MaxLength = 8; break;
                case "Access List": Panel2.Visible = true; lblExtraCredential.Text = "Guest Name:"; txtExtraCredential.MaxLength = 50; break;
            }
            SessionChanged = true;
        }

        private void NumberOnly_KeyPress(object sender, KeyPressEventArgs e)
        {
            // The credential box accepts any character except in PIN mode. Backspace and other
            // control characters always pass the digit filter.
            if (sender == txtExtraCredential && cmbSecurityMode.Text != "PIN")
                return;
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
                e.Handled = true;
        }

        private void txtChanged(object sender, EventArgs e)
        {
            SessionChanged = true;
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            SecurityMode = cmbSecurityMode.Text;
            ExtraCredential = txtExtraCredential.Text;
            // Only the label is trimmed; the credential is kept exactly as typed. Setting
            // DialogResult closes the modal dialog.
            SessionLabel = txtLabel.Text.Trim();
            DialogResult = DialogResult.OK;
        }

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }
    }
}

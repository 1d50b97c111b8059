using System;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// A notes field of a track (modTasks.ViewEditExtendedValue): its text, RTF or plain, under the
    /// field's and the track's name. Save reports the text as saved (bSaved) and closes; the caller
    /// writes it. Read-only, the text is shown and cannot be saved.
    /// </summary>
    public partial class frmNotes : Form
    {
        public string sTargetString, sTargetTitle;
        public bool bReadOnly, bSaved;

        public frmNotes()
        {
            InitializeComponent();
        }

        private void frmNotes_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            Text = sTargetTitle;
            ShowText(RichText, sTargetString);
            RichText.ReadOnly = bReadOnly;
            btnSave.Enabled = !bReadOnly;
        }

        /// <summary>Shows text in the box: as a document when it is RTF, else as it stands.</summary>
        internal static void ShowText(RichTextBox box, string text)
        {
            text = text ?? "";
            if (text.StartsWith(@"{\rtf"))
                box.Rtf = text;
            else
                box.Text = text;
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            bSaved = true;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}

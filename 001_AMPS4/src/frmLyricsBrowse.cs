using System;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// A track's lyrics file in Track Manager (modTasks.ViewEditExtendedValue): the file the lyrics
    /// field names and its text. Browse picks another file and shows its text; Save reports the
    /// path (bSavePath, sTargetPath), which the caller writes into the field.
    /// </summary>
    public partial class frmLyricsBrowse : Form
    {
        public string sTargetString, sTargetTitle, sTargetPath;
        public bool bSavePath;

        public frmLyricsBrowse()
        {
            InitializeComponent();
        }

        private void frmLyricsBrowse_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            Text = sTargetTitle;
            txtPath.Text = sTargetPath;
            frmNotes.ShowText(RichText, sTargetString);
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            dlgOpen.InitialDirectory = modCommon.sLyricsPath;
            if (dlgOpen.ShowDialog(this) != DialogResult.OK)
                return;
            txtPath.Text = dlgOpen.FileName;
            frmNotes.ShowText(RichText, LrcLyrics.ReadTextFile(dlgOpen.FileName));
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            sTargetPath = txtPath.Text.Trim();
            bSavePath = true;
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}

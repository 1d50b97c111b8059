using System;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Picks the picture of the DJ logo panel. OK writes Display/myLogoPath (read at start) and sets
    /// bDirty; the caller shows the picture, or clears the panel when the path is empty.
    /// </summary>
    public partial class frmCustLogo
    {
        public bool bDirty;

        public frmCustLogo()
        {
            InitializeComponent();
        }

        private void frmCustLogo_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            txtLogoPath.Text = modReg.ReadSetting("Display", "myLogoPath", "");
        }

        private void txtLogoPath_TextChanged(object sender, EventArgs e)
        {
            // The preview shows the file the path names, as the logo panel will.
            modCommon.DoLoadDJLogo(picLogo, txtLogoPath.Text);
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            using (var ofd = new OpenFileDialog())
            {
                ofd.Filter = "Pictures|*.png;*.jpg;*.jpeg;*.bmp;*.gif|All files|*.*";
                ofd.FileName = txtLogoPath.Text;
                if (ofd.ShowDialog(this) == DialogResult.OK)
                {
                    txtLogoPath.Text = ofd.FileName;
                }
            }
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            txtLogoPath.Text = "";
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            modReg.WriteSetting("Display", "myLogoPath", txtLogoPath.Text);
            bDirty = true;
        }
    }
}

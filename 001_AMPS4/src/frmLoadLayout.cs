using System;
using System.IO;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Picks one of the saved panel layouts (the *.bin files of the pro panel folder); myLayout is
    /// its name without the extension, which the caller loads.
    /// </summary>
    public partial class frmLoadLayout
    {
        public string myLayout;

        public frmLoadLayout()
        {
            InitializeComponent();
        }

        private void frmLoadLayout_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            foreach (string file in Directory.GetFiles(modCommon.sPanelPath, "*.bin"))
            {
                lstLayouts.Items.Add(Path.GetFileNameWithoutExtension(file));
            }
            // The layout in use is selected first.
            lstLayouts.SelectedItem = modReg.ReadSetting("Options", "PanelLayout", "");
        }

        private void lstLayouts_SelectedIndexChanged(object sender, EventArgs e)
        {
            btnOK.Enabled = lstLayouts.SelectedIndex >= 0;
            myLayout = btnOK.Enabled ? lstLayouts.SelectedItem.ToString() : null;
        }

        private void lstLayouts_DoubleClick(object sender, EventArgs e)
        {
            if (btnOK.Enabled)
            {
                DialogResult = DialogResult.OK;
            }
        }
    }
}

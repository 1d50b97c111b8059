using System;
using System.IO;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// Picks the player skin: the stock look or one of the skin folders (modSkins). Apply writes
    /// Options/Skin and sets bRestart, and the caller applies it. Export writes the current look as
    /// a new skin folder.
    /// </summary>
    public partial class frmCustSkin
    {
        public bool bRestart;

        public frmCustSkin()
        {
            InitializeComponent();
        }

        private void frmCustSkin_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            FillSkins(modReg.ReadSetting("Options", "Skin", ""));
        }

        /// <summary>Item 0 is the stock look; the others are the skin folders by name.</summary>
        private void FillSkins(string selected)
        {
            lstSkins.Items.Clear();
            lstSkins.Items.Add("(Default)");
            if (Directory.Exists(modSkins.strPath))
            {
                foreach (string dir in Directory.GetDirectories(modSkins.strPath))
                {
                    lstSkins.Items.Add(Path.GetFileName(dir));
                }
            }
            int index = lstSkins.Items.IndexOf(selected);
            lstSkins.SelectedIndex = index > 0 ? index : 0;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            modReg.WriteSetting("Options", "Skin", lstSkins.SelectedIndex > 0 ? lstSkins.SelectedItem.ToString() : "");
            bRestart = true;
        }

        private void lstSkins_DoubleClick(object sender, EventArgs e)
        {
            btnOK.PerformClick();
        }

        private void btnExport_Click(object sender, EventArgs e)
        {
            string name = txtExport.Text.Trim();
            if (name.Length == 0)
            {
                return;
            }
            modSkins.ExportSkin(name);
            txtExport.Text = "";
            FillSkins(name);
        }
    }
}

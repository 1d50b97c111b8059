/*
 * Dialog logic for a grid of panel names: it blocks editing in the first grid column and hands the
 * form to the translation module when it loads.
 */
using System;
using TenTec.Windows.iGridLib;

namespace AMPS4
{
    using global::Microsoft.VisualBasic.CompilerServices;

    public partial class frmCustomPanels
    {
        public frmCustomPanels()
        {
            InitializeComponent();
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
        }

        private void iGridPanels_RequestEdit(object sender, iGRequestEditEventArgs e)
        {
            if (e.ColIndex == 0)
            {
                // Turning off the default edit keeps column 0 read-only while other columns stay
                // editable.
                e.DoDefault = false;
            }
        }

        private void AutoApplyTranslation_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
        }
    }
}

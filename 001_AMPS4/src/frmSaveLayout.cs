using System;

namespace AMPS4
{
    /// <summary>Asks for the name that the panel layout is saved under (the caller writes &lt;name&gt;.bin).</summary>
    public partial class frmSaveLayout
    {
        public frmSaveLayout()
        {
            InitializeComponent();
        }

        private void AutoApplyTranslation_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
        }
    }
}

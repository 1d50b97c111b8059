using System;

namespace AMPS4
{
    /// <summary>
    /// The warning before the panel design editor opens. "Do not show again" clears
    /// Options/PanelDesignerPrompt, which Preferences shows as "Warning message for Panel Design Editor".
    /// </summary>
    public partial class frmPanelDesignerWarning
    {
        public frmPanelDesignerWarning()
        {
            InitializeComponent();
        }

        private void AutoApplyTranslation_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (chkDontShow.Checked)
            {
                modTasks.SaveOption("PanelDesignerPrompt", false);
            }
        }
    }
}

/*
 * Shows a yes/no dialog asking whether to push track meta-data to the VMM editor. Each button
 * stores its answer in DialogResult and closes the form, so a caller using ShowDialog gets Yes or
 * No back. On load the form is translated first and then restyled: the gray theme sets one shared
 * font and walks every control recursively, picking colors by control type.
 */
using System;
using System.Windows.Forms;

namespace AMPS4
{
    public partial class frmExportVMMPrompt : Form
    {
        public frmExportVMMPrompt()
        {
            InitializeComponent();
        }

        private void frmExportVMMPrompt_Load(object sender, EventArgs e)
        {
            // Automatically translate this form on load
            modTranslation.ApplyTranslation(this);
            // The theme changes only fonts and colors, so it does not undo the translated text.
            ApplyGrayTheme();
        }

        private void btnYes_Click(object sender, EventArgs e)
        {
            // On a modal form, setting DialogResult already ends ShowDialog; Close() also closes
            // the form when it is shown modelessly.
            DialogResult = DialogResult.Yes;
            Close();
        }

        private void btnNo_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.No;
            Close();
        }

        private void ApplyGrayTheme()
        {
            this.BackColor = System.Drawing.Color.FromArgb(169, 169, 169);
            this.ForeColor = System.Drawing.Color.Black;

            // This one font object replaces the designer's 9-point font on the form and on every
            // control the walk reaches.
            System.Drawing.Font baseFont = new System.Drawing.Font("Segoe UI", 9.75f);
            this.Font = baseFont;

            ApplyThemeToControls(this.Controls, baseFont);
        }
        private void ApplyThemeToControls(Control.ControlCollection parentControls, System.Drawing.Font baseFont)
        {
            foreach (Control ctl in parentControls)
            {
                // Errors while setting the font are ignored, so one failing control does not stop
                // the styling of the rest.
                try { ctl.Font = baseFont; } catch { }

                if (ctl is Panel)
                {
                    ctl.BackColor = System.Drawing.Color.FromArgb(239, 239, 239);
                    ctl.ForeColor = System.Drawing.Color.Black;
                }
                else if (ctl is GroupBox)
                {
                    ctl.ForeColor = System.Drawing.Color.Black;
                    ctl.BackColor = System.Drawing.Color.Transparent;
                }
                else if (ctl is Button btn)
                {
                    btn.FlatStyle = FlatStyle.Flat;
                    btn.UseVisualStyleBackColor = false;
                    btn.FlatAppearance.BorderSize = 0;

                    // The match is on the designer Name string, so renaming the control makes it
                    // lose the blue accent color.
                    if (btn.Name == "btnYes")
                    {
                        btn.BackColor = System.Drawing.Color.FromArgb(0, 120, 215);
                        btn.ForeColor = System.Drawing.Color.White;
                    }
                    else
                    {
                        btn.BackColor = System.Drawing.Color.FromArgb(223, 223, 223);
                        btn.ForeColor = System.Drawing.Color.Black;
                    }
                }
                else if (ctl is Label || ctl is CheckBox || ctl is RadioButton)
                {
                    ctl.ForeColor = System.Drawing.Color.Black;
                    ctl.BackColor = System.Drawing.Color.Transparent;
                }
                else if (ctl is TextBox || ctl is RichTextBox || ctl is ComboBox)
                {
                    ctl.BackColor = System.Drawing.Color.White;
                    ctl.ForeColor = System.Drawing.Color.Black;
                }

                // The recursion styles controls nested in panels or group boxes the same way as
                // top-level ones.
                if (ctl.HasChildren)
                    ApplyThemeToControls(ctl.Controls, baseFont);
            }
        }
    }
}

using System;
using System.Windows.Forms;
using System.Xml;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    /// <summary>
    /// Expert settings, offered after Preferences: every setting of SettingsAMPS4.xml by section and
    /// name, its value editable. Save writes the changed values and the file. It runs beside the main
    /// window, one at a time (modCommon.bExpertBusy, cleared when it closes).
    /// </summary>
    public partial class frmExpertSettings
    {
        public frmExpertSettings()
        {
            InitializeComponent();
        }

        private void frmExpertSettings_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            // The file is written first, so that it holds the settings of this session.
            AppState.iniAMPS4.Commit();
            var doc = new XmlDocument();
            doc.Load(@"C:\AMPS\xml\SettingsAMPS4.xml");
            foreach (XmlElement item in doc.SelectNodes("/sections/section/item"))
            {
                int i = gridSettings.Rows.Add(((XmlElement)item.ParentNode).GetAttribute("name"), item.GetAttribute("key"), item.GetAttribute("value"));
                gridSettings.Rows[i].Tag = item.GetAttribute("value");
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            gridSettings.EndEdit();
            foreach (DataGridViewRow row in gridSettings.Rows)
            {
                string value = Conversions.ToString(row.Cells[colValue.Index].Value) ?? "";
                if (value != (string)row.Tag)
                {
                    modReg.WriteSetting((string)row.Cells[colSection.Index].Value, (string)row.Cells[colKey.Index].Value, value);
                    row.Tag = value;
                }
            }
            AppState.iniAMPS4.Commit();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmExpertSettings_FormClosed(object sender, FormClosedEventArgs e)
        {
            modCommon.bExpertBusy = false;
        }
    }
}

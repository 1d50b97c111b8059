/*
 * Builds the tip list from an XML file under the RootPath setting and lets the user page through
 * it in a loop, wrapping at both ends. The shown position persists in Options/TipNext: Load reads
 * it modulo the tip count and FormClosed stores the next index. CheckForNewTips is a separate
 * static helper that installs a newer shipped tips file and reports the outcome in a message box.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    /// <summary>
    /// The tip of the day from &lt;RootPath&gt;tips\TOTD4.xml (TOTD4heb.xml in Hebrew): each
    /// &lt;tip key name&gt; element holds its text. Each showing starts at the tip after the last one
    /// seen (Options/TipNext); Options/ShowTips decides whether tips show at start.
    /// </summary>
    public partial class frmTips
    {
        /// <summary>
        /// Filled once in Load; every index into it is taken modulo its Count, and an empty list
        /// disables paging.
        /// </summary>
        private readonly List<modCommon.TOTD> tips = new List<modCommon.TOTD>();
        private int current;

        public frmTips()
        {
            InitializeComponent();
        }

        internal static string TipsPath(string file)
        {
            // RootPath is joined directly with "tips\", so it must end in a backslash, as the
            // default does.
            return modReg.ReadSetting("General", "RootPath", @"C:\AMPS\") + @"tips\" + file;
        }

        /// <summary>
        /// Check For New Tips: installs the tips file that ships in the program's tips folder when
        /// the installed one is missing or older.
        /// </summary>
        public static void CheckForNewTips(string file)
        {
            string shipped = Path.Combine(AppInfo.DirectoryPath, "tips", file);
            string installed = TipsPath(file);
            // Copies, overwriting, only when the shipped file exists and either nothing is
            // installed or the shipped file is newer by UTC write time; if the shipped file is
            // missing, the "no new tips" message shows.
            if (File.Exists(shipped) && (!File.Exists(installed) || File.GetLastWriteTimeUtc(shipped) > File.GetLastWriteTimeUtc(installed)))
            {
                File.Copy(shipped, installed, true);
                frmFancyMsgBox.ShowMsg("New tips have been installed.", MsgBoxStyle.OkOnly, "Tip of the Day");
            }
            else
            {
                frmFancyMsgBox.ShowMsg("There are no new tips.", MsgBoxStyle.OkOnly, "Tip of the Day");
            }
        }

        private void frmTips_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            // The default "1" reads as checked.
            chkShowTips.Checked = Conversions.ToBoolean(modReg.ReadSetting("Options", "ShowTips", "1"));
            string path = TipsPath(AppState.sDisplayLanguage == "HEB" ? "TOTD4heb.xml" : "TOTD4.xml");
            if (File.Exists(path))
            {
                var doc = new XmlDocument();
                doc.Load(path);
                // Each /tips/tip element yields one tip from its key and name attributes, with its
                // inner text as the body; the name becomes the title.
                foreach (XmlElement tip in doc.SelectNodes("/tips/tip"))
                {
                    tips.Add(new modCommon.TOTD { Key = tip.GetAttribute("key"), Name = tip.GetAttribute("name"), richobj = tip.InnerText });
                }
            }
            if (tips.Count == 0)
            {
                rtbTip.Text = "No tips are installed. Help > Check For New Tips installs them.";
                // With no tips both paging buttons are disabled, and FormClosed then skips
                // TipNext.
                btnPrev.Enabled = btnNext.Enabled = false;
                return;
            }
            // The saved index wraps by the count, e.g. TipNext 12 with 10 tips shows tip 2, so a
            // shorter file never indexes past its end.
            current = Conversions.ToInteger(modReg.ReadSetting("Options", "TipNext", "0")) % tips.Count;
            ShowTip();
        }

        private void ShowTip()
        {
            lblTitle.Text = tips[current].Name;
            rtbTip.Text = Conversions.ToString(tips[current].richobj);
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            current = (current + 1) % tips.Count;
            ShowTip();
        }

        private void btnPrev_Click(object sender, EventArgs e)
        {
            // Adding Count before subtracting keeps the value non-negative: from tip 0 of 10 it
            // goes to 9.
            current = (current + tips.Count - 1) % tips.Count;
            ShowTip();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void frmTips_FormClosed(object sender, FormClosedEventArgs e)
        {
            modTasks.SaveOption("ShowTips", chkShowTips.Checked);
            if (tips.Count > 0)
            {
                // Stores the index after the tip on screen, so the next showing starts one further
                // on; closing on the last of 10 tips stores 0.
                modReg.WriteSetting("Options", "TipNext", ((current + 1) % tips.Count).ToString());
            }
        }
    }
}

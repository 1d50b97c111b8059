using System;
using System.Windows.Forms;

namespace AMPS4
{
    /// <summary>
    /// A track's lyrics file, shown beside the player (modTasks.ViewEditExtendedValue): the file
    /// goes to the lyrics pane as the live lyrics do (modRtf.PokeRTFContent), so a page or
    /// document is shown in the browser, text and timed lyrics as text, and without the browser
    /// an RTF file in the text box.
    /// </summary>
    public partial class frmLyrics : Form
    {
        public string sTargetTitle, sTargetPath;
        private LyricsWebPane pane;

        public frmLyrics()
        {
            InitializeComponent();
        }

        private void frmLyrics_Load(object sender, EventArgs e)
        {
            modTranslation.ApplyTranslation(this);
            Text = sTargetTitle;
            pane = new LyricsWebPane(Browser, "lyrics");
            pane.Initialize(null, RichText.BackColor);
            modRtf.PokeRTFContent(sTargetPath, RichText, pane);
        }

        private void frmLyrics_FormClosed(object sender, FormClosedEventArgs e)
        {
            modRtf.CancelRtfLoad(pane);
            pane.DeletePages();
        }
    }
}

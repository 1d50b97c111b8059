/*
 * Builds three preferences tab pages (audio player, audio editor and advanced) from controls that
 * already exist on the form. Each builder groups those controls into ToggleCard, ContentCard and
 * SectionHeader items, then adds them in one AddRange call to the container NewPageFlow returns
 * for a given tab page. The colors and the AudioMode enum are declared alongside.
 */
using WeltaRel.Properties;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Drawing;
using System.Windows.Forms;

namespace WeltaRel
{
    public partial class frmPreferences : Form
    {
        /// <summary>
        /// Private page colors, built with the three-argument FromArgb, so each one is fully opaque
        /// (alpha 255).
        /// </summary>
        private static readonly System.Drawing.Color PageBack = System.Drawing.Color.FromArgb(243, 243, 243);
        private static readonly System.Drawing.Color SubtitleGrey = System.Drawing.Color.FromArgb(107, 107, 107);
        private static readonly System.Drawing.Color ToggleOn = System.Drawing.Color.FromArgb(0, 103, 192);
        private static readonly System.Drawing.Color ToggleOff = System.Drawing.Color.FromArgb(200, 200, 200);

        /// <summary>
        /// These two row colors are internal rather than private, so other code in the assembly can
        /// read them.
        /// </summary>
        internal static readonly System.Drawing.Color DefaultRowColor1 = System.Drawing.Color.White;
        internal static readonly System.Drawing.Color DefaultRowColor2 = System.Drawing.Color.FromArgb(232, 245, 233);

        private void BuildAudioPlayerPage()
        {
            // Each array entry becomes one item on the page, added in array order. The fourth
            // ToggleCard argument is an extra button, passed as null where the toggle has none.
            Control[] cols = new Control[] {
                ToggleCard("AMPS preview player", "Use the AMPS preview player (requires AMPS installation)", chkAmpsPreview, cmdAmpsAudio),
                ToggleCard("Second try", "Try another player if the file doesn't open", chkSecondTry, null),
                ContentCard("Player", "How Play Track opens a file when the preview player isn't used", new Control[] { rbDefaultPlayer, rbExternalPlayer, Label5, txtPlayerPath, Label4, txtPlayParams, Label3, txtPlayTarget, Label2, cmdSetMediaPlayer, cmdSetWinAmp, cmdSetZinf })
            };
            // NewPageFlow takes the existing tab page and returns the container that receives the
            // cards.
            NewPageFlow(UltraTabPageControl21).Controls.AddRange(cols);
        }

        private void BuildAudioEditorPage()
        {
            Control[] cols = new Control[] {
                ContentCard("Sound editor", "The program Edit Track opens a file in", new Control[] { rbNone, rbEditor, lblPath, txtPath, lblParams, txtParams, lblTargetCommand, txtTargetCommand, Label1, cmdAudacity, cmdAudition, cmdCE2000, cmdGoldWave })
            };
            NewPageFlow(UltraTabPageControl16).Controls.AddRange(cols);
        }

        private void BuildAdvancedPage()
        {
            // SectionHeader sits in the same array as the cards, so the six prompt toggles after
            // it are added below it.
            Control[] cols = new Control[] {
                ToggleCard("AMPS highlight", "Use the AMPS semi-transparent highlight color", chkAMPSHighLight, null),
                ToggleCard("Minimize for track tools", "Minimize the application while track tools run", chkMinTools, null),
                SectionHeader("Prompts"),
                ToggleCard("Exit", "Ask before closing the program", chkPromptExit, null),
                ToggleCard("Remove id3v1 tags", "Ask before removing id3v1 tags", chkPromptid3v1, null),
                ToggleCard("Remove id3v2 tags", "Ask before removing id3v2 tags", chkPromptid3v2, null),
                ToggleCard("Remove APE tags", "Ask before removing APE tags", chkPromptAPEtags, null),
                ToggleCard("Remove tracks", "Ask before removing tracks from the library", chkPromptRemove, null),
                ToggleCard("Delete tracks", "Ask before deleting tracks from the hard drive", chkPromptDelete, null)
            };
            NewPageFlow(UltraTabPageControl22).Controls.AddRange(cols);

            // This runs after the advanced cards are added and leaves UltraTabPageControl15 with
            // no child controls.
            UltraTabPageControl15.Controls.Clear();
        }

        /// <summary>
        /// Backed by short. The explicit values 0–3 keep each member's stored number fixed even if
        /// the members are reordered.
        /// </summary>
        public enum AudioMode : short
        {
            Mono = 0,
            Stereo = 1,
            MonoSplitLeft = 2,
            MonoSplitRight = 3
        }
    }
}

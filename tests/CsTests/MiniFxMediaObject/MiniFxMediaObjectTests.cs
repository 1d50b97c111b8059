/*
 * Checks the media tile control: a click on its play button raises ClickPlay with the tile itself
 * as sender, and a right-to-left layout puts the buttons against the right edge.
 */
using System.Windows.Forms;
using Xunit;

namespace CsTests.MiniFxMediaObject
{
    public class MiniFxMediaObjectTests
    {
        [Fact]
        public void PlayClickIsReportedWithTheTileAsSender()
        {
            using (var form = new Form())
            {
                var tile = new global::MiniFxMediaObject.MiniFxMediaObject { DisplayName = "Applause" };
                form.Controls.Add(tile);
                form.Show();
                object sender = null;
                tile.ClickPlay += (s, e) => sender = s;
                ((Infragistics.Win.Misc.UltraButton)tile.Controls.Find("btnPlay", false)[0]).PerformClick();
                Assert.Same(tile, sender);
            }
        }

        [Fact]
        public void RightToLeftPutsTheButtonsAtTheRightEdge()
        {
            var tile = new global::MiniFxMediaObject.MiniFxMediaObject { Width = 280, RightToLeft = RightToLeft.Yes };
            tile.LayoutControls();
            // At width 280 the stop button starts 280 - 222 = 58 pixels from the right edge and
            // play 58 pixels further left; the label's width of 158 leaves 164 - 158 = 6 pixels
            // before play.
            Assert.Equal(222, tile.Controls.Find("btnStop", false)[0].Left);
            Assert.Equal(164, tile.Controls.Find("btnPlay", false)[0].Left);
            Assert.Equal(158, tile.Controls.Find("lblName", false)[0].Width);
        }
    }
}

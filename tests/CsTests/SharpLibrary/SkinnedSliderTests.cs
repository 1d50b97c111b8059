/*
 * Drives the skinned sliders and ImageListEx as a user would. Two small subclasses reach the
 * protected mouse and key handlers. The tests check that values are clamped to the range, that
 * ValueChange fires once for each real change, how keys step the value, and how an image strip is
 * cut into cells.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SharpLibrary.WinControls;
using Xunit;

namespace CsTests.SharpLibrary
{
    public class SkinnedSliderTests
    {
        /// <summary>Lets the test press, drag and release the mouse as a user would.</summary>
        class Mouse : VSkinnedSlider
        {
            /// <summary>
            /// Press and release each report one click, a move reports none, and all three carry
            /// the left button.
            /// </summary>
            public void Down(int x, int y) => OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
            public void Move(int x, int y) => OnMouseMove(new MouseEventArgs(MouseButtons.Left, 0, x, y, 0));
            public void Up(int x, int y) => OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
        }

        /// <summary>
        /// Exposes the horizontal slider's protected key handler so a test can send single keys.
        /// </summary>
        class HKeys : HSkinnedSlider
        {
            public void Key(Keys k) => OnKeyDown(new KeyEventArgs(k));
        }

        [Fact]
        public void DraggingTheVolumeTrackerReportsEachNewValue()
        {
            // Set up as AmpsPlayerPanel sets up its volume slider: Maximum 200, Value 100, 25 x 100.
            using (var form = new Form())
            {
                var slider = new Mouse { Maximum = 200, Value = 100, Size = new Size(25, 100) };
                form.Controls.Add(slider);
                form.Show();
                var reported = new List<int>();
                // Each event records the value the slider holds at the moment it is raised.
                slider.ValueChange += (s, e) => reported.Add(((SkinnedSlider)s).Value);

                slider.Down(12, 50);      // on the tracker, in the middle
                // Dragging 40 pixels above a control 100 pixels high takes the value to the
                // maximum, 200, and no further.
                slider.Move(12, -40);     // past the top
                slider.Up(12, -40);
                Assert.Equal(200, slider.Value);

                slider.Down(12, 99);      // beside the tracker, at the bottom: it jumps there
                slider.Up(12, 99);
                Assert.Equal(0, slider.Value);
                // Exactly two changes are seen: 100 to 200 during the drag and 200 to 0 on the
                // jump.
                Assert.Equal(new[] { 200, 0 }, reported);
            }
        }

        [Fact]
        public void ATrackerStripIsCutIntoCellsAndAnEmptySizeMakesItOneImageAgain()
        {
            var list = new ImageListEx { Image = new Bitmap(48, 12) };
            list.ImageSize = new Size(12, 12);
            // A 48 by 12 strip cut into 12 by 12 cells gives 48 / 12 = 4 images.
            Assert.Equal(4, list.Count);
            list.ImageSize = Size.Empty;
            // An empty size falls back to the whole image's size, so the strip counts as a single
            // image.
            Assert.Equal(new Size(48, 12), list.ImageSize);
            Assert.Equal(1, list.Count);
        }

        [Fact]
        public void ValueStaysInRangeAndChangeIsRaisedOncePerChange()
        {
            var slider = new VSkinnedSlider { Maximum = 20, Value = 10 };
            int changes = 0;
            slider.ValueChange += (s, e) => changes++;

            // Setting the value the slider already holds raises no event.
            slider.Value = 10;
            Assert.Equal(0, changes);
            slider.Value = 25;
            // 25 is clamped to the maximum of 20 (change 1), and -5 below is clamped to 0 (change
            // 2).
            Assert.Equal(20, slider.Value);
            slider.Value = -5;
            Assert.Equal(0, slider.Value);
            Assert.Equal(2, changes);

            slider.Value = 15;
            // Setting 15 is change 3. Lowering the maximum to 12 pulls the value down to 12
            // (change 4). Raising the minimum to 14 lifts the value to 14 and drags the maximum up
            // to 14 with it (change 5).
            slider.Maximum = 12;
            Assert.Equal(12, slider.Value);
            slider.Minimum = 14;
            Assert.Equal(14, slider.Value);
            Assert.Equal(14, slider.Maximum);
            Assert.Equal(5, changes);
        }

        [Fact]
        public void KeysMoveThePitchBendByStepsPagesAndToTheEnds()
        {
            var slider = new HKeys { Maximum = 150, Value = 75 };
            slider.Key(Keys.Right);
            Assert.Equal(76, slider.Value);
            slider.Key(Keys.PageDown);
            // PageDown moves the value 15 down from 76, to 61.
            Assert.Equal(61, slider.Value);
            slider.Key(Keys.End);
            Assert.Equal(150, slider.Value);
            // Up at the maximum leaves the value at 150.
            slider.Key(Keys.Up);
            Assert.Equal(150, slider.Value);
            slider.Key(Keys.Home);
            Assert.Equal(0, slider.Value);
        }
    }
}

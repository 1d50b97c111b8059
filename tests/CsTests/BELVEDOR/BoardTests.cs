// The jobs of AMPSfx (019), the sound-effects board, through its own forms, behind its licence check
// (see Board). tests/run preloads the Windows-paths stand-in, so C:\AMPS\ is $WINDRIVES/c/AMPS/; the
// engine is the AbxAudio stand-in.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BELVEDOR;
using Xunit;

namespace CsTests
{
    /// <summary>
    /// xUnit makes a new instance for each test. The constructor clears the fx folder and the
    /// settings file and starts a board, and Dispose stops it.
    /// </summary>
    public class BoardTests : IDisposable
    {
        private const string Settings = @"C:\AMPS\xml\SettingsAmpsFx.xml";
        private const string Library = @"C:\AMPS\fx\xml\effects.xml";
        private frmMain board;

        public BoardTests()
        {
            // Removes the sounds and any library left by earlier tests, so drops and loads start
            // on an empty board.
            if (Directory.Exists(@"C:\AMPS\fx")) Directory.Delete(@"C:\AMPS\fx", true);
            File.Delete(Settings);
            // HeadStart (002) makes the settings folder; Commit fails without it.
            Directory.CreateDirectory(@"C:\AMPS\xml");
            // With the settings file deleted, Start reads every option at its default, such as
            // dragging allowed and the window on top.
            board = Board.Start();
        }

        public void Dispose()
        {
            Board.Stop(board);
        }

        private void Restart()
        {
            // Stop and then Start on the same files: only what was written to settings or to disk
            // carries over to the new board.
            Board.Stop(board);
            board = Board.Start();
        }

        private void Click(Control c)
        {
            // Runs the control's Click handlers through OnClick, without a real mouse.
            Board.Raise(c, "OnClick");
        }

        private void WriteLibrary(string banks)
        {
            Directory.CreateDirectory(@"C:\AMPS\fx\xml");
            // banks is raw XML placed inside the AMPS_FX_Library root, so tests can write
            // out-of-range or incomplete entries directly.
            File.WriteAllText(Library, "<AMPS_FX_Library>" + banks + "</AMPS_FX_Library>");
        }

        [Fact]
        public void FileDroppedOnASlotShowsWhenItsBankAndSectionArePicked()
        {
            string door = Board.Wav("door.wav", 2);
            Click(board.Bank1);
            Click(board.Section2);
            // With bank 1 and section 2 picked, slot 3 of the board is grid row 123.
            Board.Drop(board.lblTrack3, door);
            Assert.Equal("door", Board.Cell(board, 123, "Name"));
            Assert.Equal(door, Board.Cell(board, 123, "FullPath"));
            Assert.Equal("door", board.lblTrack3.Text);
            Assert.Equal("0:02", board.lblEnds3.Text);
            Click(board.Bank0);
            // An empty slot shows its three-digit row. With section 2 still picked, bank 0's slot
            // 3 is row 023.
            Assert.Equal("023", board.lblTrack3.Text);
            Click(board.Bank1);
            Assert.Equal("door", board.lblTrack3.Text);
        }

        [Fact]
        public void DropSkipsUnplayableFilesAndStopsAtTheEndOfTheSection()
        {
            File.WriteAllText(Board.Sounds + "notes.txt", "");
            // The drop starts at slot 8 of bank 0, section 0. The text file is skipped, and a and
            // b fill rows 8 and 9. c would need row 10, which is the next section, so it is left
            // out and row 10 stays empty.
            Board.Drop(board.pnlTrack8, Board.Sounds + "notes.txt", Board.Wav("a.wav", 1), Board.Wav("b.wav", 1), Board.Wav("c.wav", 1));
            Assert.Equal("a", Board.Cell(board, 8, "Name"));
            Assert.Equal("b", Board.Cell(board, 9, "Name"));
            Assert.Equal("010", Board.Cell(board, 10, "Name"));
            Assert.Equal("1 files not added: end of section", Board.LastEvent(board));
        }

        [Fact]
        public void LibraryOfTwoBanksIsSavedLoadedAtStartAndPlayedSlotBySlot()
        {
            Board.Drop(board.lblTrack0, Board.Wav("bell.wav", 1), Board.Wav("horn.wav", 1));
            Click(board.Bank1);
            Board.Drop(board.lblTrack0, Board.Wav("gong.wav", 1));
            // On success DoSaveFile returns true, and the title takes the library's file name
            // without its extension.
            Assert.True((bool)Board.Call(board, "DoSaveFile", Library, false));
            Assert.Equal("AMPSfx - effects", board.Text);
            // Two Bank elements are saved, one for each of banks 0 and 1, which now hold files.
            Assert.Equal(2, System.Xml.Linq.XDocument.Load(Library).Root.Elements("Bank").Count());
            // Advanced options: the library loads at the next start.
            Board.Answer<frmCustAdvanced>(board.mnuCustAdvanced.PerformClick, f =>
            {
                // Writes Options/Library, which Start reads and loads at the Restart below.
                f.txtLoadLibrary.Text = Library;
                f.cmdOK.PerformClick();
            });
            Restart();
            Assert.Equal("Load effects", Board.LastEvent(board));
            // Each tuple gives the bank button, the grid row and the title. The slot's play button
            // is Button plus row mod 10, so row 100 in bank 1 uses Button0.
            foreach (var slot in new[] { Tuple.Create(board.Bank0, 0, "bell"), Tuple.Create(board.Bank0, 1, "horn"), Tuple.Create(board.Bank1, 100, "gong") })
            {
                Click(slot.Item1);
                int row = slot.Item2;
                ((Infragistics.Win.Misc.UltraButton)board.panelButtons.Controls["Button" + row % 10]).PerformClick();
                Assert.Equal("Play " + slot.Item3, Board.LastEvent(board));
                // While a slot plays, SoundNumb holds the engine's sound number (at least 10 here)
                // and the row is visible. When the sound ends, it returns to 0 and the row is
                // hidden.
                Assert.True(Convert.ToInt32(board.iGridFX.Cells[row, "SoundNumb"].Value) >= 10);
                Assert.True(board.iGridFX.Rows[row].Visible);
                // Until pumps messages, so the engine's end event can reach the form.
                Board.Until(() => Convert.ToInt32(board.iGridFX.Cells[row, "SoundNumb"].Value) == 0);
                Assert.False(board.iGridFX.Rows[row].Visible);
            }
        }

        [Fact]
        public void PlayingSlotShowsItsTimeLeftUntilPlayDone()
        {
            Board.Drop(board.lblTrack4, Board.Wav("rain.wav", 3));
            board.Button4.PerformClick();
            // The 3-second sound counts down. Depending on when the pump catches it, the label is
            // seen at 0:02 or 0:01, and it is cleared once play is done.
            Board.Until(() => board.lblTime4.Text == "0:02" || board.lblTime4.Text == "0:01");
            Board.Until(() => board.lblTime4.Text == "");
            Assert.Equal(0, Convert.ToInt32(board.iGridFX.Cells[4, "SoundNumb"].Value));
        }

        [Fact]
        public void DigitKeyPlaysASlotAndCtrlDigitStopsIt()
        {
            Board.Drop(board.lblTrack2, Board.Wav("wind.wav", 5));
            Func<int> sound = () => Convert.ToInt32(board.iGridFX.Cells[2, "SoundNumb"].Value);
            int chars = 0;
            // Counts the characters the form receives, so the test knows auto-repeat has sent at
            // least three while the key is held.
            board.KeyPress += (s, e) => chars++;
            // Real key presses (xdotool); with no window manager they go to the window under the pointer.
            Action<string> xdo = args => Assert.True(System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("xdotool", args) { UseShellExecute = false }).WaitForExit(20000));
            xdo("mousemove 1279 1023");
            // Key presses go to the window under the pointer, so the pointer is moved into the
            // board's window before any key is sent.
            xdo("mousemove --window " + board.Handle + " 300 300");
            // A held digit plays its slot once: the auto-repeats (each with its character) do not retrigger it.
            xdo("keydown 2");
            Board.Until(() => sound() > 0);
            // This sound number must still be the same after the repeats, which shows that no new
            // sound was started.
            int first = sound();
            Board.Until(() => chars >= 3);
            xdo("keyup 2");
            Assert.Equal(first, sound());
            xdo("key ctrl+2");
            Board.Until(() => sound() == 0);
            Assert.Equal("Stop wind", Board.LastEvent(board));
            // A play by button followed by a stop by button logs the same Stop wind event as
            // Ctrl+2 did.
            board.Button2.PerformClick();
            board.Stop2.PerformClick();
            Assert.Equal("Stop wind", Board.LastEvent(board));
        }

        [Fact]
        public void LoopingSlotStartsAgainWhenItEndsAndStopsIfItEndsAtOnce()
        {
            Board.Wav("hum.wav", 1);
            // Zero seconds gives an empty data chunk, so this sound ends as soon as it starts.
            Board.Wav("click.wav", 0);
            // Loop is given as True for hum and as 1 for click, and both slots are treated as
            // looping.
            WriteLibrary("<Bank Index=\"0\" Name=\"0\"><Section Index=\"0\" Name=\"0\">"
                + "<Track Number=\"0\" Name=\"hum\" Fullpath=\"" + Board.Sounds + "hum.wav\" Loop=\"True\" Length=\"1\" />"
                + "<Track Number=\"1\" Name=\"click\" Fullpath=\"" + Board.Sounds + "click.wav\" Loop=\"1\" Length=\"0\" /></Section></Bank>");
            Board.Call(board, "DoLoadLibrary", Library);
            Assert.Equal("LOOP", board.lblEnds0.Text);
            board.Button0.PerformClick();
            int first = Convert.ToInt32(board.iGridFX.Cells[0, "SoundNumb"].Value);
            // The 1-second hum ends and plays again under a new, non-zero sound number.
            Board.Until(() => Convert.ToInt32(board.iGridFX.Cells[0, "SoundNumb"].Value) != first);
            Assert.True(Convert.ToInt32(board.iGridFX.Cells[0, "SoundNumb"].Value) > 0);
            board.Button1.PerformClick();
            // A looping sound that ends at once is not restarted: the board logs why and its
            // SoundNumb returns to 0.
            Board.Until(() => Board.LastEvent(board) == "Loop stopped: click ended immediately");
            Board.Until(() => Convert.ToInt32(board.iGridFX.Cells[1, "SoundNumb"].Value) == 0);
        }

        [Fact]
        public void SlotWithAMissingFileIsLoadedButCannotPlay()
        {
            // Bank and Section have no Index, and the track lands in bank 0's slot 6. The Track's
            // text becomes the slot's comment, and its file does not exist.
            WriteLibrary("<Bank><Section><Track Number=\"6\" Name=\"gone\" Fullpath=\"C:\\AMPS\\fx\\sounds\\gone.wav\" Length=\"4\">left behind</Track></Section></Bank>");
            Board.Call(board, "DoLoadLibrary", Library);
            Assert.Equal("1 track files not found", Board.LastEvent(board));
            Assert.Equal("gone", board.lblTrack6.Text);
            Assert.Equal("left behind", board.lblComments6.Text);
            board.Button6.PerformClick();
            // The slot is filled from the XML but cannot play, so SoundNumb stays 0.
            Assert.Equal("Can't play gone", Board.LastEvent(board));
            Assert.Equal(0, Convert.ToInt32(board.iGridFX.Cells[6, "SoundNumb"].Value));
        }

        [Fact]
        public void LibraryValuesOutOfRangeAreClampedAndBadEntriesSkipped()
        {
            // Bank 12 and Track 10 (past slots 0 to 9) are skipped, which is 2 entries. roar lands
            // in bank 3, section 4, slot 5, which is row 345.
            WriteLibrary("<Bank Index=\"12\" /><Bank Index=\"3\" Name=\"Crowd\"><Section Index=\"4\" Name=\"Cheers\">"
                + "<Track Number=\"10\" Name=\"x\" /><Track Number=\"5\" Name=\"roar\" Volume=\"250\" Speed=\"50\" Pitch=\"high\" /></Section></Bank>");
            Board.Call(board, "DoLoadLibrary", Library);
            // The skip count is the second newest event, just below row 0.
            Assert.Equal("2 library entries skipped", board.iGridHistory.Cells[1, "Event"].Text);
            Assert.Equal("roar", Board.Cell(board, 345, "Name"));
            // Volume 250 is clamped to 200 and Speed 50 to 90, and the non-numeric Pitch shows as
            // 1000.
            Assert.Equal("200", Board.Cell(board, 345, "Volume"));
            Assert.Equal("90", Board.Cell(board, 345, "Speed"));
            Assert.Equal("1000", Board.Cell(board, 345, "Pitch"));
            Assert.Equal("Crowd", Board.Cell(board, 345, "Bank"));
            // The section name is set on the section's first slot too, which is row 340.
            Assert.Equal("Cheers", Board.Cell(board, 340, "Section"));
        }

        [Fact]
        public void SaveLeftAsATempFileIsRestoredAtStart()
        {
            WriteLibrary("<Bank><Section><Track Number=\"0\" Name=\"saved\" /></Section></Bank>");
            // Only effects.xml.tmp is left, so the library named in settings is missing at the
            // next start.
            File.Move(Library, Library + ".tmp");
            // Naming the missing .xml makes Start call RecoverTempFile, which puts the file back
            // so that it loads.
            modCommon.iniAmpsFx.SaveSetting("Options", "Library", Library);
            modCommon.iniAmpsFx.Commit();
            Restart();
            Assert.True(File.Exists(Library));
            Assert.False(File.Exists(Library + ".tmp"));
            Assert.Equal("saved", board.lblTrack0.Text);
        }

        [Fact]
        public void EditTrackWritesNameLoopAndVolumeToTheSlot()
        {
            Board.Drop(board.lblTrack7, Board.Wav("steps.wav", 2));
            // The edit dialog opens on a double click on the slot's comment label.
            Board.Answer<frmEditTrack>(() => Board.Raise(board.lblComments7, "OnDoubleClick"), f =>
            {
                Assert.Equal("steps", f.txtName.Text);
                Assert.True(f.btnPlay.Enabled);
                // The volume slider can be seen: its track (top) and tracker (at 100 of 200, mid-way) in colours of their own.
                var shown = new System.Drawing.Bitmap(f.slVolSlider.Width, f.slVolSlider.Height);
                f.slVolSlider.DrawToBitmap(shown, new System.Drawing.Rectangle(System.Drawing.Point.Empty, shown.Size));
                // Three distinct colours are expected: the control's background, the track near
                // the top and the tracker at mid-height.
                Assert.Equal(3, new[] { f.slVolSlider.BackColor, shown.GetPixel(shown.Width / 2, 2), shown.GetPixel(shown.Width / 2, shown.Height / 2) }.Select(c => c.ToArgb()).Distinct().Count());
                f.txtName.Text = "Footsteps";
                f.chkLoop.Checked = true;
                f.slVolSlider.Value = 150;
                f.cmdOK.PerformClick();
            });
            Assert.Equal("Footsteps", board.lblTrack7.Text);
            Assert.Equal("LOOP", board.lblEnds7.Text);
            Assert.Equal("150", Board.Cell(board, 7, "Volume"));
            Assert.Equal("1", Board.Cell(board, 7, "Loop"));
            // An edit marks the library as unsaved, shown by the * in the title.
            Assert.Equal("AMPSfx - Untitled*", board.Text);
        }

        [Fact]
        public void EditBankRenamesABankAndASectionAndARenamedEmptyBankIsSaved()
        {
            Board.Answer<frmEditBank>(board.mnuEditBank.PerformClick, f =>
            {
                // Events are raised in the order a user causes them: focus, then typing, then
                // leaving the box, where OnValidated takes the new name.
                Board.Raise(f.txtBank1, "OnGotFocus");
                f.txtBank1.Text = "Crowd";
                Board.Raise(f.txtBank1, "OnValidated");
                f.txtSection2.Text = "Cheers";
                Board.Raise(f.txtSection2, "OnValidated");
                f.cmdOK.PerformClick();
            });
            Assert.Equal("Crowd", board.Bank1.Text);
            // Section 2 of bank 1 starts at row 120.
            Assert.Equal("Cheers", Board.Cell(board, 120, "Section"));
            Assert.Equal("AMPSfx - Untitled*", board.Text);
            Board.Call(board, "DoSaveFile", Library, false);
            // Bank 0 is empty and keeps its name, so the first Bank element is the renamed bank 1.
            var bank = System.Xml.Linq.XDocument.Load(Library).Root.Element("Bank");
            Assert.Equal("Crowd", (string)bank.Attribute("Name"));
            Assert.Equal("Cheers", (string)bank.Element("Section").Attribute("Name"));
        }

        [Fact]
        public void DisplayFontsChosenAreSavedAndShownOnTheBoard()
        {
            Board.Answer<frmCustDisplay>(board.mnuCustDisplay.PerformClick, f =>
            {
                // Font 5 is the slot title font. It is saved as TitleBold and shown on lblTrack,
                // but not on lblComments.
                f.numFont5.Value = 12;
                f.chkBold5.Checked = true;
                f.btnClose.PerformClick();
            });
            Assert.Contains("<item key=\"TitleBold\" value=\"True\" />", File.ReadAllText(Settings));
            Assert.True(board.lblTrack0.Font.Bold);
            Assert.Equal(12, board.lblTrack0.Font.Size);
            Assert.False(board.lblComments0.Font.Bold);
        }

        [Fact]
        public void AudioOutputDialogListsTheEngineDevicesAndRestartsItInTheModeChosen()
        {
            Board.Answer<WeltaRel.frmCustAudio>(board.mnuCustAudio.PerformClick, f =>
            {
                // The device list comes from the engine, one line for each device, written as
                // number - name.
                Assert.Equal(new[] { "0 - Silent output (stand-in)" }, f.cmbAudioDevice.Items.Cast<string>());
                Assert.True(f.rbMono.Checked);
                // The left mono split, saved so that it is still in force after the Restart.
                f.rbMonoL.Checked = true;
                f.cmdOK.PerformClick();
            });
            Assert.Equal(modCommon.AudioMode.MonoSplitLeft, modCommon.myAudioMode);
            Assert.Equal("Output to Left (Silent output (stand-in))", Board.LastEvent(board));
            Restart();
            Assert.Equal(modCommon.AudioMode.MonoSplitLeft, modCommon.myAudioMode);
        }

        [Fact]
        public void LockedDraggingRefusesDropsAndStaysLockedAtTheNextStart()
        {
            // Unchecks dragging, which is saved and read back at the Restart.
            board.mnuEditTrackDrag.PerformClick();
            Restart();
            Assert.False(board.mnuEditTrackDrag.Checked);
            Board.Drop(board.lblTrack0, Board.Wav("a.wav", 1));
            Assert.Equal("File drag locked", Board.LastEvent(board));
            // The refused slot stays empty and shows its row number.
            Assert.Equal("000", board.lblTrack0.Text);
        }

        [Fact]
        public void AboutShowsTheProgramName()
        {
            Board.Answer<frmAbout>(board.mnuHelpAbout.PerformClick, f =>
            {
                Assert.Equal("AMPSfx", f.lblTitle.Text);
                Assert.StartsWith("Version ", f.lblVersion.Text);
                // OK closes the dialog, so Answer's open returns.
                f.btnOK.PerformClick();
            });
        }
    }
}

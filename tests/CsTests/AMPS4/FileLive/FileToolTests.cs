// AMPS4's file tools behind the licence check (MainWindow): transcode, MP3 gain, tag scanner, bulk
// file names. The sound files are made by Debian's ffmpeg; the MP3 gain goes through the MP3Gain
// stand-in to Debian's mp3gain.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using AMPS4;
using TenTec.Windows.iGridLib;
using Xunit;

namespace CsTests.AMPS4Tests
{
    /// <summary>
    /// Each test resets the tracks and makes its sound files with ffmpeg. The window-based tests
    /// run inside OnWindowThread, while the tag and file-name tests call the forms' static methods
    /// without a window.
    /// </summary>
    public class FileToolTests
    {
        /// <summary>
        /// Starts the tool without the shell and returns its whole standard output followed by its
        /// standard error.
        /// </summary>
        private static string Run(string tool, string args)
        {
            var psi = new ProcessStartInfo(tool, args) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            using (Process p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
                p.WaitForExit();
                return output;
            }
        }

        /// <summary>A song whose file is a 4 s MP3 tone at the given volume, with an ID3 title and artist.</summary>
        internal static Song Mp3(string name, double volume = 0.5)
        {
            Directory.CreateDirectory(@"C:\Music");
            string file = @"C:\Music\" + name + ".mp3";
            // A 440 Hz, 4 s tone scaled by volume; the invariant culture keeps the decimal point,
            // so 0.1 is passed as "0.1". The file is tagged with title "<name> song" and artist
            // "Band", while the database title set below is just the name.
            Run("ffmpeg", "-v error -y -f lavfi -i \"sine=frequency=440:duration=4\" -af volume=" + volume.ToString(System.Globalization.CultureInfo.InvariantCulture)
                + " -metadata title=\"" + name + " song\" -metadata artist=\"Band\" -b:a 128k \"" + file + "\"");
            Song s = Song.MakeNew(@"C:\Music", name, "mp3");
            s.SetField(FieldKeyValue.Title, name);
            return s;
        }

        /// <summary>The async tools' continuations run on the window's thread, as under Application.Run.</summary>
        internal static void OnWindowThread(Action test)
        {
            // The previous context is restored in finally, so the test thread does not keep the
            // Windows Forms context after a failure.
            SynchronizationContext before = SynchronizationContext.Current;
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            try { test(); }
            finally { SynchronizationContext.SetSynchronizationContext(before); }
        }

        [Fact]
        public void TranscodeWritesTheTargetFormatAndTheTrackUsesItWithoutTheOriginal()
        {
            Tracks.Reset();
            Song hora = Mp3("hora");
            File.Delete(@"C:\Music\hora.flac");
            // The target format is saved before the batch form is made and set back to MP3 in
            // finally.
            AppState.iniAMPS4.SaveSetting("TranscodeAudio", "Format", "FLAC");
            frmMain f = MainWindow.Start();
            OnWindowThread(() =>
            {
                var batch = new frmTranscodeBatch();
                try
                {
                    batch.Show(f);
                    // "Move the original files to the Recycle Bin": Linux has none, so the original is deleted.
                    ((RadioButton)MainWindow.Get(batch, "_rbRecycle")).Checked = true;
                    // The window's own Song is passed, so the FullPath check below reads the
                    // object that the conversion updated.
                    Song shown = f.library.FindSongByID(hora.ID);
                    // frmTranscodeBatch's step for one file, with the suite's ffmpeg (the program looks beside itself).
                    var done = (Task<string>)MainWindow.Call(batch, "ConvertOne", Path.Combine(StartTests.Bin, "ffmpeg", "ffmpeg.exe"), shown,
                        @"C:\Music\hora.mp3", new Progress<double>(), CancellationToken.None);
                    MainWindow.Until(() => done.IsCompleted, 30000);
                    // An empty string result is taken as success.
                    Assert.Equal("", done.Result);
                    Assert.False(File.Exists(@"C:\Music\hora.mp3"));
                    Assert.True(File.Exists(@"C:\Music\hora.flac"));
                    Assert.Contains("codec_name=flac", Run("ffprobe", "-v error -show_entries stream=codec_name -of default=nw=1 \"C:\\Music\\hora.flac\""));
                    Assert.Equal(@"C:\Music\hora.flac", Convert.ToString(shown.GetField(FieldKeyValue.FullPath)));
                    // Already in the format: skipped.
                    var again = (Task<string>)MainWindow.Call(batch, "ConvertOne", Path.Combine(StartTests.Bin, "ffmpeg", "ffmpeg.exe"), shown,
                        @"C:\Music\hora.flac", new Progress<double>(), CancellationToken.None);
                    // Converting a file already in FLAC should complete with null.
                    Assert.Null(again.Result);
                }
                finally
                {
                    batch.Dispose();
                    AppState.iniAMPS4.SaveSetting("TranscodeAudio", "Format", "MP3");
                    MainWindow.Stop(f);
                }
            });
        }

        [Fact]
        public void VolumeScanMeasuresAndGainBringsTheFileToTheTarget()
        {
            Tracks.Reset();
            // After Reset this is the only track, so row 0 of the scan grid is its row.
            Mp3("quiet", 0.1);
            frmMain f = MainWindow.Start();
            OnWindowThread(() =>
            {
                var scan = new frmVolumeScan();
                try
                {
                    scan.Show(f);
                    var grid = (iGrid)MainWindow.Get(scan, "_grid");
                    iGRow row = grid.Rows[0];
                    // Run(false) only measures; Run(true) below applies gain and then measures
                    // again.
                    var run = (Task)MainWindow.Call(scan, "Run", false);
                    MainWindow.Until(() => run.IsCompleted, 30000);
                    double before = double.Parse((string)row.Cells["Volume"].Value, System.Globalization.CultureInfo.InvariantCulture);
                    Assert.True(before < 80, "quiet file measured at " + before);

                    run = (Task)MainWindow.Call(scan, "Run", true);
                    MainWindow.Until(() => run.IsCompleted, 30000);
                    double after = double.Parse((string)row.Cells["Volume"].Value, System.Globalization.CultureInfo.InvariantCulture);
                    // The first reading must be under 80; after gain it must lie between 88.24 and
                    // 89.76.
                    Assert.InRange(after, 89 - 0.76, 89 + 0.76);
                    // The change can be undone: mp3gain keeps the steps in the file's tag.
                    Assert.Contains("MP3GAIN_UNDO", File.ReadAllText(@"C:\Music\quiet.mp3", System.Text.Encoding.ASCII));
                }
                finally
                {
                    scan.Dispose();
                    MainWindow.Stop(f);
                }
            });
        }

        [Fact]
        public void TagScannerTellsTheTagsApartAndCopiesThemEitherWay()
        {
            Tracks.Reset();
            Song s = Mp3("tagged");
            // Worked sequence: at first only the file has tags (OneSide). Copying the file to the
            // database gives ID3Title "tagged song" and InSync. Changing the database artist makes
            // them Different, and copying back writes "Other Band" to the file. Erasing both gives
            // NoData, and null file tags give Error.
            Assert.Equal(frmTagScan.TagStatus.OneSide, frmTagScan.Compare(frmTagScan.DatabaseTags(s), frmTagScan.FileTags(s)));

            frmTagScan.CopyFileToDatabase(s);
            Assert.Equal("tagged song", Convert.ToString(s.GetField(FieldKeyValue.ID3Title)));
            Assert.Equal(frmTagScan.TagStatus.InSync, frmTagScan.Compare(frmTagScan.DatabaseTags(s), frmTagScan.FileTags(s)));

            s.SetField(FieldKeyValue.ID3Artist, "Other Band");
            Assert.Equal(frmTagScan.TagStatus.Different, frmTagScan.Compare(frmTagScan.DatabaseTags(s), frmTagScan.FileTags(s)));
            frmTagScan.CopyDatabaseToFile(s);
            Assert.Equal("Other Band", frmTagScan.FileTags(s)["Artist"]);

            frmTagScan.EraseFileTags(s);
            frmTagScan.EraseDatabaseTags(s);
            Assert.Equal(frmTagScan.TagStatus.NoData, frmTagScan.Compare(frmTagScan.DatabaseTags(s), frmTagScan.FileTags(s)));
            Assert.Equal(frmTagScan.TagStatus.Error, frmTagScan.Compare(frmTagScan.DatabaseTags(s), null));
        }

        [Fact]
        public void BulkFileNamesComeFromTheTagsAndMissingOnesAreNamed()
        {
            Tracks.Reset();
            Song s = Song.MakeNew(@"C:\Music", "hora", "mp3");
            s.SetField(FieldKeyValue.ID3Title, "Hora: Medura");
            s.SetField(FieldKeyValue.ID3Track, "7/12");
            // Worked path: empty artist and album become "unknown artist" and "unknown album",
            // track "7/12" with :00 becomes "07", and the title goes through SafeFileName.
            Assert.Equal(@"D:\Out\unknown artist\unknown album\07 " + modTasks.SafeFileName("Hora: Medura") + ".mp3",
                frmBulkFile.TargetPath(@"D:\Out\", @"%id3artist%\%id3album%", "%id3track:00% %id3title%", s));
            // An artist of "?" also becomes "unknown artist", and year "1999-05" gives the folder
            // "1999". The unknown token %x% stays as typed, and a root without a trailing
            // backslash still gets one.
            s.SetField(FieldKeyValue.ID3Artist, "?");
            s.SetField(FieldKeyValue.ID3Year, "1999-05");
            Assert.Equal(@"D:\Out\1999\unknown artist %x%.mp3", frmBulkFile.TargetPath(@"D:\Out", "%id3year%", "%id3artist% %x%", s));
        }
    }
}

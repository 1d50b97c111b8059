// AMPSfx (019) built as its start builds it. The start ends at the licence check (LoadRegistration
// in frmMain_Load), which stays in force; these tests begin behind it: they take frmMain_Load off the
// form and run its steps before the check, leave the check out, and run its steps after it.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Windows.Forms;
using BELVEDOR;
using Microsoft.VisualBasic;
using Xunit;

namespace CsTests
{
    /// <summary>
    /// Static helpers that BoardTests shares. Start and Stop bracket each test's form. Call, Get
    /// and Set reach the form's non-public members by reflection. Raise, Drop, Until and Answer
    /// play the part of user input and wait for its effects on the message loop.
    /// </summary>
    internal static class Board
    {
        /// <summary>
        /// Ends with a backslash because Wav and the tests append file names to it directly, and
        /// the tests compare the resulting full paths with the grid's FullPath cell.
        /// </summary>
        public const string Sounds = @"C:\AMPS\fx\sounds\";

        public static frmMain Start()
        {
            frmMain f = AppForms.frmMain;
            // A delegate built on the same instance and method name equals the one already
            // attached, so removing it works without a reference to the original. It must happen
            // before Show, because Load is raised when the form is first shown.
            f.Load -= (EventHandler)Delegate.CreateDelegate(typeof(EventHandler), f, "frmMain_Load");
            // frmMain_FormClosing ends the process (DoShutDown), which would end the test run.
            f.FormClosing -= (FormClosingEventHandler)Delegate.CreateDelegate(typeof(FormClosingEventHandler), f, "frmMain_FormClosing");
            f.Show();
            // frmMain_Load before the licence check
            f.ABX = (TalsaLio.AbxAudio)Interaction.CreateObject("TalsaLio.AbxAudio");
            // Every later Options/ read in Start goes through this static instance, and each Start
            // replaces it with a fresh read of the file. Tests that SaveSetting and Commit through
            // it therefore see their values at the next Restart.
            modCommon.iniAmpsFx = new HeadStart.XMLINI(@"C:\AMPS\xml\SettingsAmpsFx.xml");
            PictureCache.PrepareCacheFolder();
            Call(f, "HookEngineEvents");
            Call(f, "PrepareHistoryGrid");
            // and after it
            f.StartOCX();
            Set(f, "LiveSounds", new Collection());
            bool fellBack = false;
            modCommon.sBasePath = modCommon.CheckPaths(ref fellBack) + "fx\\";
            Call(f, "ResetGrid");
            modCommon.bRTL = modCommon.iniAmpsFx.GetBoolean("Options/RTL", false);
            Call(f, "DrawRTL");
            Set(f, "bTopWindow", modCommon.iniAmpsFx.GetBoolean("Options/OnTop", true));
            // TopMost follows the saved OnTop option, which defaults to true; the menu check is
            // then copied from the form so that both agree.
            f.TopMost = (bool)Get(f, "bTopWindow");
            f.mnuWindowTop.Checked = f.TopMost;
            Call(f, "DoPrepareFonts");
            Call(f, "LoadTracks", 0, 0);
            string library = modCommon.iniAmpsFx.GetSetting("Options/Library", "");
            // The && and || short-circuit, so RecoverTempFile is tried only when a library is
            // named and its file is missing; SaveLeftAsATempFileIsRestoredAtStart depends on that
            // path.
            if (library != "" && (File.Exists(library) || modCommon.RecoverTempFile(library)))
                Call(f, "DoLoadLibrary", library);
            Set(f, "bAllowTrackEdit", modCommon.iniAmpsFx.GetBoolean("Options/TrackEdit", true));
            f.mnuEditTrackEdit.Checked = (bool)Get(f, "bAllowTrackEdit");
            Set(f, "bAllowTrackDrag", modCommon.iniAmpsFx.GetBoolean("Options/TrackDrag", true));
            f.mnuEditTrackDrag.Checked = (bool)Get(f, "bAllowTrackDrag");
            // Set last, after the grid, options and library are in place, so this flag reports a
            // finished start.
            Set(f, "bStartupComplete", true);
            return f;
        }

        public static void Stop(frmMain f)
        {
            // Stops the engine's sounds before the form is disposed, so a slot still playing does
            // not outlive its test's board.
            f.ABX.SoundKill();
            f.Dispose();
        }

        /// <summary>A WAV file of silence in the sounds folder: 8 kHz, 8-bit mono.</summary>
        public static string Wav(string name, double seconds)
        {
            // The sample count is the rate times the seconds, truncated. For example, 1.5 s gives
            // 12000 bytes, and 0 s gives an empty data chunk, which the looping test uses as a
            // sound that ends at once.
            int n = (int)(8000 * seconds);
            using (var w = new BinaryWriter(File.Create(Sounds + name)))
            {
                // The RIFF size counts the bytes after its own field: 4 for WAVE, 24 for the fmt
                // chunk and 8 for the data header, 36 in all, plus the data. BinaryWriter's
                // default UTF-8 writes each of these ASCII chars as one byte.
                w.Write("RIFF".ToCharArray()); w.Write(36 + n); w.Write("WAVEfmt ".ToCharArray()); w.Write(16);
                // The fmt fields are PCM format 1, one channel, 8000 samples a second, a byte rate
                // of 8000, a block align of 1 and 8 bits a sample.
                w.Write((short)1); w.Write((short)1); w.Write(8000); w.Write(8000); w.Write((short)1); w.Write((short)8);
                // 128 is the midpoint of unsigned 8-bit PCM, so every sample is silence.
                w.Write("data".ToCharArray()); w.Write(n); w.Write(Enumerable.Repeat((byte)128, n).ToArray());
            }
            return Sounds + name;
        }

        public static object Call(object o, string method, params object[] args)
        {
            try
            {
                // The method is looked up by name alone across both visibilities. A name with
                // overloads makes GetMethod throw AmbiguousMatchException, and args must fit the
                // single method found.
                return o.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic).Invoke(o, args);
            }
            catch (TargetInvocationException e)
            {
                // Rethrows the invoked method's own exception with its stack trace kept, so a
                // failing form step shows its real error instead of the reflection wrapper. The
                // bare throw below is never reached.
                ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                throw;
            }
        }

        public static object Get(object o, string field)
        {
            // Only non-public instance fields declared on the form's runtime type are found. A
            // wrong name makes GetField return null, and the call then fails with
            // NullReferenceException.
            return o.GetType().GetField(field, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(o);
        }

        public static void Set(object o, string field, object value)
        {
            o.GetType().GetField(field, BindingFlags.Instance | BindingFlags.NonPublic).SetValue(o, value);
        }

        /// <summary>Raises a control's event as input would, through its On... method.</summary>
        public static void Raise(Control c, string on, EventArgs e = null)
        {
            // The method is found on Control, so only On... methods declared there can be named.
            // Invoke still dispatches virtually to any override on the control's own type.
            typeof(Control).GetMethod(on, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(c, new object[] { e ?? EventArgs.Empty });
        }

        public static void Drop(Control c, params string[] files)
        {
            var data = new DataObject(DataFormats.FileDrop, files);
            // Builds a file-drop payload of the paths in the given order and raises only
            // OnDragDrop, without a DragEnter first, so the control's drop handler alone decides
            // what it accepts.
            Raise(c, "OnDragDrop", new DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy));
        }

        public static string Cell(frmMain f, int row, string key)
        {
            // Rows follow bank*100 + section*10 + slot, as the tests use them: bank 1, section 2,
            // slot 3 is row 123.
            return f.iGridFX.Cells[row, key].Text;
        }

        public static string LastEvent(frmMain f)
        {
            // The tests treat row 0 as the newest event, and row 1 as the one before it.
            return f.iGridHistory.Cells[0, "Event"].Text;
        }

        /// <summary>Pumps the form's messages (the engine's events come through them) until done.</summary>
        public static void Until(Func<bool> done, int ms = 6000)
        {
            var clock = Stopwatch.StartNew();
            // done is checked before each pump, and the loop gives up after ms (6000 by default).
            // done is asked once more after the loop, so a condition that came true on the last
            // pump still passes.
            while (!done() && clock.ElapsedMilliseconds < ms)
            {
                // DoEvents lets the engine's events reach the form on this thread, and the 20 ms
                // sleep keeps the loop from spinning.
                Application.DoEvents();
                Thread.Sleep(20);
            }
            Assert.True(done());
        }

        /// <summary>Opens a modal dialog with open() and, once it shows, works it with act.</summary>
        public static void Answer<T>(Action open, Action<T> act) where T : Form
        {
            Exception failed = null;
            // A WinForms timer ticks through this thread's message loop, which the modal dialog's
            // own loop keeps running while open() blocks.
            var timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // Only a visible form of type T counts, so a dialog that has been created but not
                // yet shown is looked for again on the next tick.
                T dialog = Application.OpenForms.OfType<T>().FirstOrDefault(d => d.Visible);
                if (dialog == null)
                    return;
                // The timer is stopped before act, so act runs once even when it pumps messages
                // itself.
                timer.Stop();
                // A failure closes the dialog so that the modal open() can return, and the
                // exception is kept to be rethrown afterwards. Without the close, open() would
                // never return.
                try { act(dialog); }
                catch (Exception ex) { failed = ex; dialog.Close(); }
            };
            timer.Start();
            // Blocks until the dialog closes, so act must end it, for example with OK or Close, or
            // the test waits for ever.
            open();
            timer.Dispose();
            if (failed != null)
                ExceptionDispatchInfo.Capture(failed).Throw();
        }
    }
}

/*
 * Starts the program as a single-instance Windows Forms application. Main builds AppMain and calls
 * Run, which calls OnStartup and then OnCreateMainForm to build frmMain. OnStartup hooks the
 * global exception handlers and makes sure the folders under the registry RootPath exist. It ends
 * the process after launching a helper program when the registration file or the library database
 * is missing, and otherwise loads the XML settings and language options into AppState. A second
 * launch goes to OnStartupNextInstance, and a UI-thread exception shows a dialog whose Quit choice
 * shuts the program down.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using AMPS4;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;

namespace AMPS4
{
    internal class AppMain : WindowsFormsApplicationBase
    {
        [STAThread]
        internal static void Main(string[] args)
        {
            var app = new AppMain();
            app.Run(args);
        }

        public AppMain()
            : base(AuthenticationMode.Windows)
        {
            // With this set, a later launch passes its arguments to this process through
            // OnStartupNextInstance instead of running on its own.
            this.IsSingleInstance = true;
            this.EnableVisualStyles = true;
            this.SaveMySettingsOnExit = false;
            // The process ends when frmMain closes, even if other forms are still open.
            this.ShutdownStyle = ShutdownMode.AfterMainFormCloses;
        }

        protected override void OnCreateMainForm()
        {
            // Create the main form.
            this.MainForm = new frmMain();
        }

        protected override void OnStartupNextInstance(StartupNextInstanceEventArgs e)
        {
            // Focus the existing window, or the splash if the main window is not shown yet.
            try
            {
                // The cast gives null if fMain is not yet set or is not a frmMain.
                var main = Publics.fMain as frmMain;
                if (main != null && main.Visible)
                {
                    e.BringToForeground = true;
                }
                else
                {
                    var splash = modCommon.fSplash;
                    if (splash != null && !splash.IsDisposed && splash.Visible)
                    {
                        splash.Activate();
                        splash.BringToFront();
                    }
                    // The method returns here without calling the base method, so the hidden main
                    // form is not brought forward while only the splash screen may be up.
                    e.BringToForeground = false;
                    return;
                }
            }
            catch (Exception ex)
            {
                // After an exception is logged, control falls through to the base method with
                // whatever BringToForeground value was already set.
                AppState.Log(ex, AppState.LogLevels.vbLogError);
            }

            base.OnStartupNextInstance(e);
        }

        protected override bool OnStartup(StartupEventArgs e)
        {
            // ThreadException covers exceptions raised in the UI message loop, and
            // UnhandledException covers any thread.
            Application.ThreadException += OnUiThreadException;
            AppDomain.CurrentDomain.UnhandledException += OnFatalException;

            string sPath = "";
            string sRoot = "";
            // First we read the root path.
            sPath = modReg.ReadSetting("General", "RootPath", @"C:\AMPS\");
            // Let's check to see is the path exists.
            sRoot = sPath;
            // Folder names are joined by plain concatenation, so RootPath must end in a backslash;
            // "C:\AMPS\" + "database\" gives "C:\AMPS\database\".
            if (!Directory.Exists(sRoot))
            {
                Directory.CreateDirectory(sRoot);
            }
            // Check the "database" folder.
            sRoot = sPath + @"database\";
            if (!Directory.Exists(sRoot))
            {
                Directory.CreateDirectory(sRoot);
            }
            // Check the "database\4" folder.
            sRoot = sPath + @"database\4\";
            if (!Directory.Exists(sRoot))
            {
                Directory.CreateDirectory(sRoot);
            }
            // Check the "xml" folder.
            sRoot = sPath + @"xml\";
            if (!Directory.Exists(sRoot))
            {
                Directory.CreateDirectory(sRoot);
            }
            // The registration file is at a fixed path that does not depend on RootPath.
            var sRegistrationPath = System.IO.Path.Combine(@"C:\AMPS_47", "Registration.txt");
            var sWelrivelPath = AppInfo.DirectoryPath + "\\welrivel.exe";
            // If the file is missing, welrivel.exe is started from the program folder, any launch
            // error is ignored, and the finally block ends the process with code 0 in every case.
            if (!File.Exists(sRegistrationPath))
            {
                try
                {
                    Process.Start(sWelrivelPath);
                }
                catch (Exception)
                {
                }
                finally
                {
                    Environment.Exit(0);
                }
            }

            // These settings paths are fixed and are not built from RootPath.
            AppState.iniAMPS4 = new XMLINI(@"C:\AMPS\xml\SettingsAMPS4.xml");
            AppState.iniLibrary = new XMLINI(@"C:\AMPS\xml\SettingsLibrary.xml");
            AppState.iniMiniFx = new XMLINI(@"C:\AMPS\xml\SettingsMiniFx.xml");
            AppState.iniABCS = new XMLINI(@"C:\AMPS_47\ABCS.xml");

            sPath = modReg.ReadSetting("General", "RootPath", @"C:\AMPS\");
            try
            {
                // The same four folders are checked again here, and this time an I/O error is
                // logged instead of being thrown.
                foreach (var s in new[] { "", @"database\", @"database\4\", @"xml\" })
                {
                    string sFolder = sPath + s;
                    if (!Directory.Exists(sFolder)) Directory.CreateDirectory(sFolder);
                }
            }
            catch (Exception ex)
            {
                AppState.Log(ex, AppState.LogLevels.vbLogError);
            }
            modCommon.PrepareLiveDataFolder();
            // Here's the deal - We set the database path based on the chosen library.
            sRoot = AppState.iniLibrary.GetSetting("General/Database", "MyLibrary");
            // If RootPath is "C:\AMPS\" and the library setting is "Main", the result is
            // "C:\AMPS\database\4\Main.mdb".
            sRoot = sPath + "database\\4\\" + sRoot + ".mdb";
            // If the database is missing, dbmngr.exe is started or a message is shown when it
            // cannot start, and the process exits either way.
            if (!File.Exists(sRoot))
            {
                try
                {
                    sRoot = AppInfo.DirectoryPath + @"\dbmngr.exe";
                    Process.Start(sRoot);
                }
                catch (Exception)
                {
                    frmFancyMsgBox.ShowMsg("Unable to open database manager", MsgBoxStyle.OkOnly, "Fatal Database Error", null);
                }
                Environment.Exit(0);
            }
            modReg.WriteSetting("General", "Start", Conversions.ToString(DateTime.Now));
            // Check for Splash screen enabled
            AppState.bUseSplashScreen = Conversions.ToBoolean(modReg.ReadSetting("Options", "Splash", "1"));
            AppState.bComplexLanguage = Conversions.ToBoolean(modReg.ReadSetting("Options", "MultiLanguage", "0"));
            // With multi-language off, bHybridChoice is left unchanged.
            if (!AppState.bComplexLanguage)
            {
                // Set the complex language "master switch" to false
                AppState.sDisplayLanguage = "ENG";
                AppState.bHybridLanguage = false;
            }
            else
            {
                AppState.sDisplayLanguage = modReg.ReadSetting("Options", "Language", "ENG");
                AppState.bHybridLanguage = Conversions.ToBoolean(modReg.ReadSetting("Options", "Hybrid", "0"));
                // Master Switch user toggle default to what the settings say.
                AppState.bHybridChoice = AppState.bHybridLanguage;
            }
            // Load the Hebrew translations CSV for localized UI
            modTranslation.LoadTranslations(System.IO.Path.Combine(AppInfo.DirectoryPath, "heb-txt.csv"));
            // /english: force the UI to English
            foreach (var ea in System.Environment.GetCommandLineArgs())
            {
                // ToLower makes the match case-insensitive, and the first argument (the program
                // path) never matches.
                if (ea.ToLower() == "/english") { AppState.bForceEnglishUI = true; break; }
            }
            // The base method continues startup, which leads to OnCreateMainForm.
            return base.OnStartup(e);
        }

        /// <summary>
        /// This static flag stops a second dialog from opening while one is showing, but every
        /// exception is still logged first.
        /// </summary>
        private static bool _inExceptionDialog;

        private void OnUiThreadException(object sender, System.Threading.ThreadExceptionEventArgs e)
        {
            AppState.Log("Unhandled exception: " + e.Exception, AppState.LogLevels.vbLogError);

            if (_inExceptionDialog) return;
            _inExceptionDialog = true;
            DialogResult result;
            try
            {
                // The dialog returns Abort when the user picks Quit, and any other result lets the
                // message loop continue.
                using (var dlg = new System.Windows.Forms.ThreadExceptionDialog(e.Exception))
                {
                    result = dlg.ShowDialog();
                }
            }
            finally
            {
                // The flag is reset in finally so that a dialog that fails does not block later
                // dialogs.
                _inExceptionDialog = false;
            }

            if (result == DialogResult.Abort)
            {
                AppState.Log("Unhandled exception: user chose Quit", AppState.LogLevels.vbLogError);
                try
                {
                    if (Publics.fMain != null && !Publics.fMain.IsDisposed)
                    {
                        // DoShutDown runs before exit, and if it fails the error is logged and the
                        // exit still goes ahead.
                        Publics.fMain.DoShutDown();
                    }
                }
                catch (Exception ex)
                {
                    AppState.Log("Unhandled exception: shutdown after Quit failed: " + ex, AppState.LogLevels.vbLogError);
                }
                Application.Exit();
                // Application.Exit closes the message loops, and Environment.Exit then ends the
                // process even if other threads are still running.
                Environment.Exit(0);
            }
        }

        private void OnFatalException(object sender, System.UnhandledExceptionEventArgs e)
        {
            // This handler only logs, and the runtime still ends the process when IsTerminating is
            // true.
            AppState.Log("Fatal unhandled exception (terminating=" + e.IsTerminating + "): " + e.ExceptionObject, AppState.LogLevels.vbLogError);
        }
    }
}

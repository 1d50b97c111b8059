using Microsoft.VisualBasic.ApplicationServices;
using System;
using System.Windows.Forms;

namespace BELVEDOR {
    /// <summary>
    /// Uses the Visual Basic application framework for single-instance handling and shutdown driven
    /// by the main form.
    /// </summary>
    internal class AppMain : Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase {
        [STAThread]
        static internal void Main(string[] args) {
            new AppMain().Run(args);
        }

        public AppMain() : base(AuthenticationMode.Windows) {
            // A second launch hands its arguments to the running instance and exits instead of
            // opening another window.
            this.IsSingleInstance = true;
            this.EnableVisualStyles = true;
            this.SaveMySettingsOnExit = false;
            // The process ends when the form set as MainForm closes, not when the last open form
            // closes.
            this.ShutdownStyle = ShutdownMode.AfterMainFormCloses;
        }

        protected override void OnCreateMainForm() {
            this.MainForm = AppForms.frmMain;
        }

        protected override bool OnStartup(StartupEventArgs e) {
            // Hook handlers BEFORE the main form is constructed and shown so any
            // exception during construction or the first message-loop iteration is
            // caught.
            Application.ThreadException += new System.Threading.ThreadExceptionEventHandler(OnUiThreadException);
            AppDomain.CurrentDomain.UnhandledException += new System.UnhandledExceptionEventHandler(OnFatalException);
            // Returning false here would cancel startup before the main form is created.
            return base.OnStartup(e);
        }

        /// <summary>
        /// Handles exceptions thrown on the UI thread (inside event handlers, paint,
        /// or message-loop dispatching). Logs first, then shows the standard
        /// thread exception dialog.
        /// If the user chooses Abort, the app exits. Otherwise, the thread continues.
        /// </summary>
        private void OnUiThreadException(object sender, System.Threading.ThreadExceptionEventArgs e) {
            // 1. Log to file FIRST
            Logger.Log("Unhandled exception: " + e.Exception.ToString(), Logger.LogLevels.Severe);

            // 2. Show the exception dialog - always, for every caught unhandled exception.
            DialogResult choice;
            using (ThreadExceptionDialog dlg = new ThreadExceptionDialog(e.Exception)) {
                dlg.TopMost = true;
                choice = dlg.ShowDialog();
            }

            // 3. If user asked us to quit, exit cleanly
            if (choice == DialogResult.Abort) {
                Logger.Log("Unhandled exception: user chose Quit", Logger.LogLevels.Severe);
                try {
                    Application.Exit();
                } catch (Exception exit_ex) {
                    Logger.Log("Shutdown after unhandled exception failed: " + exit_ex.ToString(), Logger.LogLevels.Severe);
                }
                // Application.Exit only asks forms to close, and a FormClosing handler can cancel
                // it. This forces the process to end with exit code 0 either way.
                Environment.Exit(0);
            }
            // 4. Otherwise: continue - the dialog was closed, message loop keeps running
        }

        /// <summary>
        /// Handles exceptions that escape the message loop or arrive on a non-UI
        /// thread. Logs for forensics.
        /// </summary>
        private void OnFatalException(object sender, System.UnhandledExceptionEventArgs e) {
            // When IsTerminating is true the process ends after this returns, so logging is all
            // that can happen. ExceptionObject need not be an Exception, so only ToString is used.
            Logger.Log("Fatal unhandled exception (terminating=" + e.IsTerminating + "): " + e.ExceptionObject.ToString(), Logger.LogLevels.Severe);
        }
    }
}

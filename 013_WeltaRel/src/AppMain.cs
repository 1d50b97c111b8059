/*
 * Runs the program through the Visual Basic application framework as a single instance, with
 * AppForms supplying the main form, and stops once that form closes. Startup reads the
 * splash-screen option from the registry, and shutdown saves user settings. Unhandled exceptions
 * from the UI thread and from other threads go to a fixed log file. For UI-thread errors, the user
 * also chooses whether to keep running, and the INI settings are committed before the program
 * quits.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;

namespace WeltaRel
{
	internal class AppMain : WindowsFormsApplicationBase
	{
		[STAThread]
		internal static void Main(string[] args)
		{
			new AppMain().Run(args);
		}

		public AppMain() : base(AuthenticationMode.Windows)
		{
			base.IsSingleInstance = true;
			base.EnableVisualStyles = true;
			base.SaveMySettingsOnExit = true;
			base.ShutdownStyle = ShutdownMode.AfterMainFormCloses;
		}

		protected override void OnCreateMainForm()
		{
			base.MainForm = AppForms.frmMain;
		}

		protected override bool OnStartup(StartupEventArgs e)
		{
			AppDomain.CurrentDomain.UnhandledException += new System.UnhandledExceptionEventHandler(this.Domain_UnhandledException);
			// Conversions.ToBoolean accepts numeric strings, so a value such as "1" gives true and
			// "0" gives false.
			modCommon.bUseSplashScreen = Conversions.ToBoolean(modReg.fnGetRegKey(modReg.enRegRoot.HKEY_LOCAL_MACHINE, "SOFTWARE\\SYMEDOR\\AMPS4\\Options", "Splash", "1"));
			return base.OnStartup(e);
		}

		protected override void OnShutdown()
		{
			if (base.SaveMySettingsOnExit)
			{
				try
				{
					WeltaRel.Properties.Settings.Default.Save();
				}
				catch (Exception ex)
				{
					AppMain.LogException("saving user.config", ex);
				}
			}
			base.OnShutdown();
		}

		protected override bool OnUnhandledException(Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs e)
		{
			AppMain.LogException("UI thread", e.Exception);
			DialogResult dialogResult = MessageBox.Show("WeltaRel hit an unexpected error:\r\n\r\n" + e.Exception.Message + "\r\n\r\nDetails were saved to " + AppMain.ErrorLogPath + "\r\n\r\nKeep running? Choose No to close WeltaRel.", "WeltaRel Error", MessageBoxButtons.YesNo, MessageBoxIcon.Hand);
			// Answering No sets ExitApplication, which makes the framework end the program;
			// answering Yes keeps it running.
			e.ExitApplication = (dialogResult == DialogResult.No);
			if (e.ExitApplication)
			{
				try
				{
					// Settings are committed only when quitting, and a failure here is logged
					// rather than thrown, so the error handler cannot fail a second time.
					modCommon.iniLibrary.Commit();
				}
				catch (Exception ex)
				{
					AppMain.LogException("saving settings after the error", ex);
				}
			}
			return base.OnUnhandledException(e);
		}

		private void Domain_UnhandledException(object sender, System.UnhandledExceptionEventArgs e)
		{
			AppMain.LogException("background thread", e.ExceptionObject as Exception);
		}

		internal static void LogException(string source, Exception ex)
		{
			try
			{
				// Creates the log folder if it is absent. Any failure to write is swallowed by the
				// empty catch, so logging never raises a second exception.
				Directory.CreateDirectory(Path.GetDirectoryName(AppMain.ErrorLogPath));
				// Each entry is a timestamped header line, then the exception text, then a blank
				// line; {3} inserts CRLF each time.
				File.AppendAllText(AppMain.ErrorLogPath, string.Format("{0:yyyy-MM-dd HH:mm:ss}  WeltaRel {1}  unhandled exception on {2}{3}{4}{3}{3}", new object[]
				{
					DateTime.Now,
					Application.ProductVersion,
					source,
					"\r\n",
					(ex == null) ? "(no exception object)" : ex.ToString()
				}));
			}
			catch
			{
			}
		}

		private static readonly string ErrorLogPath = "C:\\AMPS\\LOG\\WeltaRel_errors.log";
	}
}

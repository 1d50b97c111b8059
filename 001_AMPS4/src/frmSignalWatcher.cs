using System;
using System.IO;
using System.Windows.Forms;

namespace AMPS4
{
	/// <summary>
	/// Player commands from other programs (Preferences, "Listen for player commands from external
	/// programs"): a program renames a marker file into C:\AMPS\signal\ as
	/// Player1.&lt;Command&gt;.PlaySignal and player 1 does the command. The form is never shown; its
	/// window handle brings the watcher's events onto the main thread.
	/// </summary>
	public class frmSignalWatcher : Form
	{
		private const string SignalFolder = @"C:\AMPS\signal";
		private FileSystemWatcher watcher;

		public void StartWatcher()
		{
			if (watcher != null)
				return;
			Directory.CreateDirectory(SignalFolder);
			// Markers left over from an earlier run are removed before watching begins.
			foreach (string old in Directory.GetFiles(SignalFolder, "*.PlaySignal"))
				File.Delete(old);
			watcher = new FileSystemWatcher(SignalFolder, "*.PlaySignal");
			watcher.NotifyFilter = NotifyFilters.FileName;
			watcher.Renamed += OnPlaySignal;
			watcher.EnableRaisingEvents = true;
		}

		public void StopWatcher()
		{
			if (watcher == null)
				return;
			watcher.EnableRaisingEvents = false;
			watcher.Dispose();
			watcher = null;
		}

		private void OnPlaySignal(object sender, RenamedEventArgs e)
		{
			BeginInvoke((Action)(() => DoSignal(e.Name)));
			try { File.Delete(e.FullPath); } catch (Exception) { }
		}

		private static void DoSignal(string name)
		{
			frmMain f = Publics.fMain;
			if (f == null)
				return;
			switch (name)
			{
				case "Player1.Play.PlaySignal": f.DoPlaySong(1); break;
				case "Player1.Stop.PlaySignal": f.DoStopBtn(1); break;
				case "Player1.Pause.PlaySignal": f.DoPauseBtn(1); break;
				case "Player1.Back.PlaySignal": f.DoBackBtn(1); break;
				case "Player1.Next.PlaySignal": f.DoNextBtn(1); break;
				// The mode is locked before the song starts so playback begins under it.
				case "Player1.AutoPlay.PlaySignal": f.LockPlayer1Mode(PlayModeEnum.AutoPlay); f.DoPlaySong(1); break;
				case "Player1.PlayStop.PlaySignal": f.LockPlayer1Mode(PlayModeEnum.PlayStop); f.DoPlaySong(1); break;
			}
		}
	}
}

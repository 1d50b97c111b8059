using System;
using System.IO;

namespace BELVEDOR
{
	/// <summary>
	/// The program's log: one file a day in C:\AMPS\LOG\, the folder CommitSettings points the user
	/// to.
	/// </summary>
	internal static class Logger
	{
		public enum LogLevels
		{
			Severe,
			Warning
		}

		private const string LogFolder = "C:\\AMPS\\LOG\\";

		private static readonly object logLock = new object();

		public static void Log(string message, LogLevels level)
		{
			DateTime now = DateTime.Now;
			try
			{
				lock (logLock)
				{
					Directory.CreateDirectory(LogFolder);
					File.AppendAllText(LogFolder + "AMPSfx-" + now.ToString("yyyyMMdd") + ".log", now.ToString("yyyy-MM-dd HH:mm:ss.fff") + " " + level.ToString() + " " + message + "\r\n");
				}
			}
			catch (Exception)
			{
				// The error handlers log; a log that cannot be written must not raise a new error
				// there.
			}
		}
	}
}

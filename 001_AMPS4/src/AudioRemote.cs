using System;

namespace AMPS4
{
	/// <summary>
	/// The players that have an audio file open, told when a job has put that file's sound into
	/// another file (the track now points at the new one).
	/// </summary>
	public static class AudioRemote
	{
		/// <summary>A deck that has the old file open is stopped: its track plays the new file next time.</summary>
		public static void StreamRetargeted(string oldPath, string newPath)
		{
			foreach (SongPlayObject deck in Publics.SongPlaying)
			{
				if (deck != null && string.Equals(deck.OpenedPath, oldPath, StringComparison.OrdinalIgnoreCase))
				{
					deck.StopPlay();
					AppState.Log("Player stopped: its file " + oldPath + " is now " + newPath, AppState.LogLevels.Info);
				}
			}
		}
	}
}

using System;
using Microsoft.VisualBasic;

namespace AMPS4
{
	public partial class SongPlayObject
	{
		/// <summary>The player whose handlers receive the engine's events for all players.</summary>
		private static SongPlayObject eventSink;

		/// <summary>
		/// The first player opens the engine's sound device (Options/AudioDevice, one setting per
		/// engine) and takes the engine's events: each handler finds the player by its sound
		/// number, so they are attached once.
		/// </summary>
		private void CreateABAX()
		{
			if (Objects == null)
				Objects = new Collection();
			if (!Initialized)
			{
				int device = (int)Math.Round(Conversion.Val(modReg.ReadSetting("Options", AudioEngine.DeviceSettingName(), "0")));
				Initialized = StartOCX(device);
				if (!Initialized)
					AppState.Log("Audio device " + device + " could not be opened", AppState.LogLevels.Error);
			}
			if (eventSink == null)
			{
				eventSink = this;
				AudioEngine.ABAX2.PlayDone += ABAX2_PlayDone;
				AudioEngine.ABAX2.PlayTimeRemaining += ABAX2_PlayTimeRemaining;
				AudioEngine.ABAX2.PlayFadeCompleted += ABAX2_PlayFadeCompleted;
			}
		}
	}
}

// Stand-in for the ABAX ActiveX player (CLSID 206F40E6-..., interop in 017_ABAXLib, wrapped by
// 014's AxABAX), which cannot run here. Created by its ProgId, as CreateObject("ABAXLib.ABAX")
// does; AxABAX does so and hooks these events. See SoundEngine for what it does.
using System;
using System.Runtime.InteropServices;
using ABAXLib;

namespace AudioEngines
{
    [ProgId("ABAXLib.ABAX")]
    public class AbaxPlayer : SoundEngine, ABAX
    {
        public event _DABAXEvents_PlayDoneEventHandler PlayDone;
        public event _DABAXEvents_PlayFadeCompletedEventHandler PlayFadeCompleted;
        public event _DABAXEvents_PlayTimeRemainingEventHandler PlayTimeRemaining;

        protected override void Raise(int dispId, short soundNum, int lParam)
        {
            if (dispId == 1)
                PlayDone?.Invoke(Message, soundNum, lParam);
            else if (dispId == 2)
                PlayFadeCompleted?.Invoke(Message, soundNum, lParam);
            else
                PlayTimeRemaining?.Invoke(Message, soundNum, lParam);
        }

        public bool SetLogLevel(int LogLevel) { throw new NotSupportedException(); }
        public void AboutBox() { throw new NotSupportedException(); }
    }
}

// Stand-in for the AbxAudio COM engine (CLSID AB5DC274-..., interop in 016_TalsaLio), which cannot
// run here. Created by its ProgId, as CreateObject("TalsaLio.AbxAudio") does. It raises its events
// both as .NET events and to sinks advised through its connection point, so the interop's
// _IAbxAudioEvents_EventProvider delivers them too. See SoundEngine for what it does.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using TalsaLio;

namespace AudioEngines
{
    [ProgId("TalsaLio.AbxAudio")]
    public class AbxAudioEngine : SoundEngine, AbxAudio, IConnectionPointContainer, IConnectionPoint
    {
        private readonly Dictionary<int, _IAbxAudioEvents> sinks = new Dictionary<int, _IAbxAudioEvents>();
        private int lastCookie;

        public event _IAbxAudioEvents_PlayDoneEventHandler PlayDone;
        public event _IAbxAudioEvents_PlayFadeCompletedEventHandler PlayFadeCompleted;
        public event _IAbxAudioEvents_PlayTimeRemainingEventHandler PlayTimeRemaining;

        protected override void Raise(int dispId, short soundNum, int lParam)
        {
            if (dispId == 1)
                PlayDone?.Invoke(Message, soundNum, lParam);
            else if (dispId == 2)
                PlayFadeCompleted?.Invoke(Message, soundNum, lParam);
            else
                PlayTimeRemaining?.Invoke(Message, soundNum, lParam);
            List<_IAbxAudioEvents> advised;
            lock (sinks)
                advised = new List<_IAbxAudioEvents>(sinks.Values);
            foreach (_IAbxAudioEvents sink in advised)
            {
                if (dispId == 1)
                    sink.PlayDone(Message, soundNum, lParam);
                else if (dispId == 2)
                    sink.PlayFadeCompleted(Message, soundNum, lParam);
                else
                    sink.PlayTimeRemaining(Message, soundNum, lParam);
            }
        }

        public bool SetLogLevel(short logLevel) { throw new NotSupportedException(); }
        public string GetDeviceList() { throw new NotSupportedException(); }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(_IAbxAudioEvents).GUID)
                throw new COMException("No such connection point.", unchecked((int)0x80040200)); // CONNECT_E_NOCONNECTION
            ppCP = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            lock (sinks)
            {
                pdwCookie = ++lastCookie;
                // A sink that lacks _IAbxAudioEvents makes this cast throw InvalidCastException,
                // which COM callers see as E_NOINTERFACE; a standard connection point's Advise
                // answers CONNECT_E_CANNOTCONNECT instead.
                sinks.Add(pdwCookie, (_IAbxAudioEvents)pUnkSink);
            }
        }

        public void Unadvise(int dwCookie)
        {
            // An unknown or already removed cookie is silently ignored here, whereas a standard
            // connection point's Unadvise fails with CONNECT_E_NOCONNECTION.
            lock (sinks)
                sinks.Remove(dwCookie);
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = typeof(_IAbxAudioEvents).GUID;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = this;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
        public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }
    }
}

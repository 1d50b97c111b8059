/*
 * Wraps a creatable, licensed COM control for .NET code: ABAXClass declares the control's dispatch
 * methods and three events, and the runtime carries each call across COM. Event subscriptions go
 * through the event provider, which finds the control's event connection point on first use and
 * advises one sink helper per subscribed delegate. When the control fires an event, the connection
 * point calls the advised sinks, and each sink forwards only to the delegate it was given.
 * Removing a handler unadvises its sink, and removing the last sink of any kind releases the
 * connection point, so the next subscription looks it up again.
 */
namespace ABAXLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Receives the control's outgoing event calls as a COM sink. Each instance is advised for one
    /// subscription and the provider sets only one of its three delegate fields, so the other two
    /// event methods on that instance return without doing anything.
    /// </summary>
    [StructLayout(LayoutKind.Auto, CharSet=CharSet.Auto), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DABAXEvents_SinkHelper : _DABAXEvents
    {
        /// <summary>
        /// Set by the provider's PlayDone add accessor; the next two fields follow the same pattern
        /// for their own events.
        /// </summary>
        public _DABAXEvents_PlayDoneEventHandler m_PlayDoneDelegate;
        public _DABAXEvents_PlayFadeCompletedEventHandler m_PlayFadeCompletedDelegate;
        public _DABAXEvents_PlayTimeRemainingEventHandler m_PlayTimeRemainingDelegate;
        /// <summary>
        /// Cookie returned by Advise when this sink was connected; the provider passes it back to
        /// Unadvise to disconnect exactly this sink and no other.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Called by the connection point when the control raises the event. The null check lets
        /// sinks advised for the other two events ignore it, and the three arguments are passed
        /// through unchanged.
        /// </summary>
        public void PlayDone(int SoundNum, short ID, int pSound)
        {
            // The provider stores the delegate only after Advise returns, so an event arriving in
            // that gap finds null here and is dropped rather than throwing.
            if (this.m_PlayDoneDelegate != null)
            {
                this.m_PlayDoneDelegate(SoundNum, ID, pSound);
            }
        }

        public void PlayFadeCompleted(int SoundNum, short ID, int pSound)
        {
            if (this.m_PlayFadeCompletedDelegate != null)
            {
                this.m_PlayFadeCompletedDelegate(SoundNum, ID, pSound);
            }
        }

        public void PlayTimeRemaining(int SoundNum, short ID, int pSound)
        {
            if (this.m_PlayTimeRemainingDelegate != null)
            {
                this.m_PlayTimeRemainingDelegate(SoundNum, ID, pSound);
            }
        }

        /// <summary>
        /// Internal, so only this assembly creates sinks; all fields start cleared, and the
        /// provider fills in the cookie and one delegate after Advise.
        /// </summary>
        internal _DABAXEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_PlayDoneDelegate = null;
            this.m_PlayFadeCompletedDelegate = null;
            this.m_PlayTimeRemainingDelegate = null;
        }
    }

    internal sealed partial class _DABAXEvents_EventProvider : _DABAXEvents_Event, IDisposable
    {
        /// <summary>
        /// Event source of the wrapped control, supplied at construction and kept for the
        /// provider's lifetime.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Sinks currently advised, shared by all three events; null before the first subscription
        /// and again after the last one is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Connection point for the event interface; null means not yet looked up or already
        /// released, and each add accessor tests it to decide whether to call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point for the event interface and starts an empty sink list; add
        /// accessors call it under the lock whenever the connection point is null.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint ppCP = null;
            // Interface ID of the event interface, built from its raw bytes.
            Guid riid = new Guid(new byte[] { 0xe5, 0x40, 0x6f, 0x20, 0xdd, 0x48, 0xd2, 0x11, 0x83, 0x18, 0, 0x60, 0x97, 0x20, 0x20, 0xdb });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
            this.m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)ppCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Each subscription gets its own sink and its own Advise call, so the control delivers the
        /// event once per subscribed delegate.
        /// </summary>
        public event _DABAXEvents_PlayDoneEventHandler PlayDone
        {
            add
            {
                // Locking on the provider keeps Init, Advise and list changes from concurrent
                // subscribers from interleaving.
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _DABAXEvents_SinkHelper helper = new _DABAXEvents_SinkHelper();
                    int pdwCookie = 0;
                    // If Advise throws, the exception leaves the accessor before the sink is added
                    // to the list, so the list holds only connected sinks.
                    this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                    helper.m_dwCookie = pdwCookie;
                    helper.m_PlayDoneDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    // A null list means nothing is subscribed, so removal is a no-op; a delegate
                    // that was never added also falls through the loop without any change.
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        if (0 < count)
                        {
                            do
                            {
                                _DABAXEvents_SinkHelper helper = (_DABAXEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                                // Only the first sink whose PlayDone delegate equals the value is
                                // removed, so a delegate subscribed twice needs two removals.
                                if ((helper.m_PlayDoneDelegate != null) && helper.m_PlayDoneDelegate.Equals(value))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    // count is the list size before RemoveAt and covers sinks of
                                    // all three events. Example: one PlayDone sink and one
                                    // PlayTimeRemaining sink give count 2, so removing the
                                    // PlayDone one keeps the connection point; removing the
                                    // remaining one then sees count 1 and releases it.
                                    if (count <= 1)
                                    {
                                        // Releasing the point and nulling both fields returns the
                                        // provider to its starting state, so the next add calls
                                        // Init again.
                                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                                index++;
                            }
                            while (index < count);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same subscribe and unsubscribe scheme as PlayDone, using the sink's fade-completed
        /// field; the sink list, the lock and the connection point are shared with the other two
        /// events.
        /// </summary>
        public event _DABAXEvents_PlayFadeCompletedEventHandler PlayFadeCompleted
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _DABAXEvents_SinkHelper helper = new _DABAXEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                    helper.m_dwCookie = pdwCookie;
                    helper.m_PlayFadeCompletedDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        if (0 < count)
                        {
                            do
                            {
                                _DABAXEvents_SinkHelper helper = (_DABAXEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                                if ((helper.m_PlayFadeCompletedDelegate != null) && helper.m_PlayFadeCompletedDelegate.Equals(value))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if (count <= 1)
                                    {
                                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                                index++;
                            }
                            while (index < count);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same scheme again for the time-remaining event; its removal also counts sinks of every
        /// event before releasing the connection point.
        /// </summary>
        public event _DABAXEvents_PlayTimeRemainingEventHandler PlayTimeRemaining
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _DABAXEvents_SinkHelper helper = new _DABAXEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                    helper.m_dwCookie = pdwCookie;
                    helper.m_PlayTimeRemainingDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        if (0 < count)
                        {
                            do
                            {
                                _DABAXEvents_SinkHelper helper = (_DABAXEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                                if ((helper.m_PlayTimeRemainingDelegate != null) && helper.m_PlayTimeRemainingDelegate.Equals(value))
                                {
                                    this.m_aEventSinkHelpers.RemoveAt(index);
                                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                    if (count <= 1)
                                    {
                                        Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                        this.m_ConnectionPoint = null;
                                        this.m_aEventSinkHelpers = null;
                                    }
                                    break;
                                }
                                index++;
                            }
                            while (index < count);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Stores the control as its connection point container; the cast throws
        /// InvalidCastException if the object lacks that interface. No COM call is made until the
        /// first subscription.
        /// </summary>
        public _DABAXEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// Suppresses finalization and does nothing else; sinks are disconnected only through the
        /// remove accessors.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Managed face of the COM class with this CLSID: constructing it creates the COM object, and
    /// each method call reaches the dispatch member with the matching DispId. ComSourceInterfaces
    /// names the event interface, so the runtime services the three events through the event
    /// provider for that interface.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl), Guid("206F40E6-48DD-11D2-8318-0060972020DB"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ABAXLib._DABAXEvents\0\0")]
    public class ABAXClass : _DABAX, ABAX, _DABAXEvents_Event
    {
        /// <summary>
        /// Extern events have no managed body; the runtime supplies the add and remove behaviour.
        /// </summary>
        public virtual extern event _DABAXEvents_PlayDoneEventHandler PlayDone;
        public virtual extern event _DABAXEvents_PlayFadeCompletedEventHandler PlayFadeCompleted;
        public virtual extern event _DABAXEvents_PlayTimeRemainingEventHandler PlayTimeRemaining;

        /// <summary>
        /// PreserveSig keeps the declared return value as the native result instead of turning a
        /// failure HRESULT into an exception; InternalCall hands the call to the runtime's COM
        /// layer.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern bool CheckSecurity();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern bool Discard(short soundNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern int GetFileLength([MarshalAs(UnmanagedType.BStr)] string filename);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern int GetFileType([MarshalAs(UnmanagedType.BStr)] string filename);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern short GetMVolume(short device);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern int GetPlayTimeRemain(short soundNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern int GetPosition(short soundNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern bool Pause();
        /// <summary>
        /// Both string arguments go over as BSTRs, and the four numeric arguments are 16-bit
        /// values.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern short Play([MarshalAs(UnmanagedType.BStr)] string filename, short lvol, short rvol, short pitch, short speed, [MarshalAs(UnmanagedType.BStr)] string EQ);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern short PlayFade([MarshalAs(UnmanagedType.BStr)] string filename, short lvol, short rvol, short pitch, short speed, [MarshalAs(UnmanagedType.BStr)] string EQ, short startLVolFrac, short startRVolFrac, short delayInLeft, short delayInRight, short delayOutLeft, short delayOutRight, short endLVolFrac, short endRVolFrac);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern bool PlayFadeIn(short soundNum, int time, int grain);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern bool PlayFadeOut(short soundNum, int time, int grain);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern bool Resume();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern bool SetBufferDuration(short duration);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern bool SetEQ(short soundNum, [MarshalAs(UnmanagedType.BStr)] string EQ);
        /// <summary>
        /// DispIds continue in sequence but switch to hex here: 0x10 is 16, directly after SetEQ's
        /// 15.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x10)]
        public virtual extern bool SetFadeOut(short soundNum, short delayOutLeft, short delayOutRight, short endLVolFrac, short endRVolFrac);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x11)]
        public virtual extern short SetMVolume(short device, short level);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x12)]
        public virtual extern bool SetPitch(short soundNum, short pitch);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x13)]
        public virtual extern bool SetSpeed(short soundNum, short speed);
        /// <summary>
        /// DispId 20 equals 0x14, so the sequence has no gap between SetSpeed at 0x13 and SoundInit
        /// at 0x15.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern bool SetVolume(short soundNum, short lvol, short rvol);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x15)]
        public virtual extern bool SoundInit(short device, int output, short voices);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x16)]
        public virtual extern bool SoundKill();
        /// <summary>
        /// The result comes back as a BSTR, which the marshaler turns into a string and frees.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x17)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string VisualTime(int seconds);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x18)]
        public virtual extern bool PauseSound(short soundNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x19)]
        public virtual extern bool ResumeSound(short soundNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x1a)]
        public virtual extern bool SetCDVol(short cdVol);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x1b)]
        public virtual extern bool SetWavVol(short level);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x1c)]
        public virtual extern int GetPlayPosition(short soundNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x1d)]
        public virtual extern bool SetPlayPosition(short soundNum, int lPosition, short sFlag);
        /// <summary>
        /// All fifteen arguments are single-precision floats, passed in the order declared.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x1e)]
        public virtual extern bool Set3DWorld(float xpos, float ypos, float zpos, float xvel, float yvel, float zvel, float xorientfront, float yorientfront, float zorientfront, float xorienttop, float yorienttop, float zorienttop, float metersperdist, float rolloffmult, float dopplermult);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x1f)]
        public virtual extern bool PlayFadeOutDelay(short soundNum, int time, int grain, int delay);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x20)]
        public virtual extern bool SetLogLevel(int LogLevel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x21)][return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string RegProperties();
        /// <summary>
        /// Unlike the other string results, this one is read as a null-terminated UTF-16 pointer,
        /// which the marshaler copies and then frees with CoTaskMemFree.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(0x22)][return: MarshalAs(UnmanagedType.LPWStr)]
        public virtual extern string GetDeviceDescription(short device);
        /// <summary>
        /// -552 is the standard OLE dispatch ID for a control's About box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }
}

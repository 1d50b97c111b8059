/*
 * Declares the managed COM interop surface for an audio component: a dual interface of playback,
 * volume, fade, position and device calls, a dispatch-only source interface for three playback
 * notifications, matching delegates, and an event interface that exposes those notifications as
 * .NET events. Callers declare or cast to AbxAudio, which joins the call interface and the events.
 * The runtime marshals every call from the attributes alone: DispId, parameter types and BStr
 * conversions. Adding a handler to an event goes through the event provider to the component's
 * connection point.
 */
namespace TalsaLio
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because the interface is dual, early-bound calls go through the vtable in declaration order.
    /// Members must therefore stay in the component's order: reordering, inserting or removing one
    /// would make calls land on the wrong native method. InternalCall with no bodies leaves each
    /// call to the runtime's COM marshaller.
    /// </summary>
    [Guid("8F3BA052-D94C-4E67-B2F8-4A9C7D035E16"), ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IAbxAudio
    {
        /// <summary>
        /// Each DispId must equal the component's dispatch ID for that member, because late-bound
        /// callers invoke by ID, not by name. The IDs run without gaps from 1 to 35 across both
        /// decimal and hex notation.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        bool CheckSecurity();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        bool Discard([In] short soundNum);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        int GetFileLength([In, MarshalAs(UnmanagedType.BStr)] string filename);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        int GetFileType([In, MarshalAs(UnmanagedType.BStr)] string filename);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        short GetMVolume([In] short device);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        int GetPlayTimeRemain([In] short soundNum);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        int GetPosition([In] short soundNum);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        bool Pause();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        short Play([In, MarshalAs(UnmanagedType.BStr)] string filename, [In] short lvol, [In] short rvol, [In] short pitch, [In] short speed, [In, MarshalAs(UnmanagedType.BStr)] string eq);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        short PlayFade([In, MarshalAs(UnmanagedType.BStr)] string filename, [In] short lvol, [In] short rvol, [In] short pitch, [In] short speed, [In, MarshalAs(UnmanagedType.BStr)] string eq, [In] short startLVolFrac, [In] short startRVolFrac, [In] short delayInLeft, [In] short delayInRight, [In] short delayOutLeft, [In] short delayOutRight, [In] short endLVolFrac, [In] short endRVolFrac);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        bool PlayFadeIn([In] short soundNum, [In] int time, [In] int grain);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(12)]
        bool PlayFadeOut([In] short soundNum, [In] int time, [In] int grain);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
        bool Resume();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        bool SetBufferDuration([In] short duration);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(15)]
        bool SetEQ([In] short soundNum, [In, MarshalAs(UnmanagedType.BStr)] string eq);
        /// <summary>
        /// 0x10 is 16, directly after SetEQ's 15. Likewise DispId(20) below follows 0x13, which is
        /// 19, and DispId(30) follows 0x1d, which is 29, so the mixed notation keeps the sequence
        /// intact.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x10)]
        bool SetFadeOut([In] short soundNum, [In] short delayOutLeft, [In] short delayOutRight, [In] short endLVolFrac, [In] short endRVolFrac);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x11)]
        short SetMVolume([In] short device, [In] short level);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12)]
        bool SetPitch([In] short soundNum, [In] short pitch);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13)]
        bool SetSpeed([In] short soundNum, [In] short speed);
        [DispId(20), MethodImpl(MethodImplOptions.InternalCall)]
        bool SetVolume([In] short soundNum, [In] short lvol, [In] short rvol);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15)]
        bool SoundInit([In] short device, [In] int output, [In] short voices);
        [DispId(0x16), MethodImpl(MethodImplOptions.InternalCall)]
        bool SoundKill();
        /// <summary>
        /// A returned BSTR is copied into a managed string and then released by the marshaller, so
        /// the caller never frees it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x17)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string VisualTime([In] int seconds);
        [DispId(0x18), MethodImpl(MethodImplOptions.InternalCall)]
        bool PauseSound([In] short soundNum);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x19)]
        bool ResumeSound([In] short soundNum);
        [DispId(0x1a), MethodImpl(MethodImplOptions.InternalCall)]
        bool SetCDVol([In] short cdVol);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1b)]
        bool SetWavVol([In] short level);
        [DispId(0x1c), MethodImpl(MethodImplOptions.InternalCall)]
        int GetPlayPosition([In] short soundNum);
        [DispId(0x1d), MethodImpl(MethodImplOptions.InternalCall)]
        bool SetPlayPosition([In] short soundNum, [In] int lPosition, [In] short sFlag);
        /// <summary>
        /// All fifteen arguments are floats passed by value in declared order, so swapping two of
        /// them still compiles but silently changes which position, velocity, orientation or
        /// scaling value the component receives.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(30)]
        bool Set3DWorld([In] float xpos, [In] float ypos, [In] float zpos, [In] float xvel, [In] float yvel, [In] float zvel, [In] float xorientfront, [In] float yorientfront, [In] float zorientfront, [In] float xorienttop, [In] float yorienttop, [In] float zorienttop, [In] float metersperdist, [In] float rolloffmult, [In] float dopplermult);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1f)]
        bool PlayFadeOutDelay([In] short soundNum, [In] int time, [In] int grain, [In] int delay);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x20)]
        bool SetLogLevel([In] short logLevel);
        [DispId(0x21), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string RegProperties();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x22)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDeviceDescription([In] short device);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x23)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDeviceList();
    }

    [ComVisible(false)]
    public delegate void _IAbxAudioEvents_PlayDoneEventHandler([In] int message, [In] short wParam, [In] int lParam);

    [ComVisible(false)]
    public delegate void _IAbxAudioEvents_PlayFadeCompletedEventHandler([In] int message, [In] short wParam, [In] int lParam);

    [ComVisible(false)]
    public delegate void _IAbxAudioEvents_PlayTimeRemainingEventHandler([In] int message, [In] short wParam, [In] int lParam);

    /// <summary>
    /// This source interface is dispatch-only, so the component raises each notification through
    /// IDispatch by DispId. Here member order does not matter, but the IDs 1 to 3 must match the
    /// component's.
    /// </summary>
    [Guid("9A4CB163-EA5D-4F78-C3A9-5BAD8E146F27"), ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IAbxAudioEvents
    {
        /// <summary>
        /// PreserveSig keeps each signature exactly as declared, a void method with three by-value
        /// arguments, instead of the HRESULT-returning form.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PlayDone([In] int message, [In] short wParam, [In] int lParam);
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void PlayFadeCompleted([In] int message, [In] short wParam, [In] int lParam);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        void PlayTimeRemaining([In] int message, [In] short wParam, [In] int lParam);
    }

    /// <summary>
    /// The coclass interface the callers declare and cast to: the default interface and the
    /// events. CoClass names the class that new would activate.
    /// </summary>
    [ComImport, Guid("8F3BA052-D94C-4E67-B2F8-4A9C7D035E16"), CoClass(typeof(AbxAudioClass))]
    public interface AbxAudio : IAbxAudio, _IAbxAudioEvents_Event
    {
    }

    /// <summary>
    /// The events as .NET events. On a COM object the runtime routes them through the event
    /// provider to the component's connection point.
    /// </summary>
    [ComEventInterface(typeof(_IAbxAudioEvents), typeof(_IAbxAudioEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IAbxAudioEvents_Event
    {
        /// <summary>
        /// Each event's delegate takes the same int, short, int parameters in the same order as the
        /// source method of the same name, so a handler written for one notification fits the other
        /// two.
        /// </summary>
        event _IAbxAudioEvents_PlayDoneEventHandler PlayDone;
        event _IAbxAudioEvents_PlayFadeCompletedEventHandler PlayFadeCompleted;
        event _IAbxAudioEvents_PlayTimeRemainingEventHandler PlayTimeRemaining;
    }
}

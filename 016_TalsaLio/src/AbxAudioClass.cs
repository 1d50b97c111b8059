/*
 * Exposes a COM audio component to managed code through a class whose members have no managed
 * bodies. Creating an AbxAudioClass creates the COM object registered under the class Guid, and
 * the runtime forwards every method call to that object. The three events are declared extern as
 * well, and their handlers are reached through the _IAbxAudioEvents source interface named on the
 * class. Strings cross the boundary as BSTRs in both directions.
 */
namespace TalsaLio
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with the Guid makes new AbxAudioClass() create the registered COM object rather
    /// than a managed instance. ClassInterfaceType.None means no class interface is generated, so
    /// late-bound clients see only the implemented interfaces. The ComSourceInterfaces string is a
    /// list of source interface names ended by two null characters, and here it names just one.
    /// </summary>
    [ComImport, ComSourceInterfaces("TalsaLio._IAbxAudioEvents\0\0"), Guid("AB5DC274-FB6E-4A89-D4BA-6CBE9F257A38"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class AbxAudioClass : IAbxAudio, AbxAudio, _IAbxAudioEvents_Event
    {
        /// <summary>
        /// Each member is an InternalCall extern, so the runtime supplies the call into the COM
        /// object. The DispId numbers run 1 through 35 in order, identify the members to IDispatch
        /// callers, and must stay matched to the component's type library.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(1)]
        public virtual extern bool CheckSecurity();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        public virtual extern bool Discard([In] short soundNum);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        public virtual extern int GetFileLength([In, MarshalAs(UnmanagedType.BStr)] string filename);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        public virtual extern int GetFileType([In, MarshalAs(UnmanagedType.BStr)] string filename);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        public virtual extern short GetMVolume([In] short device);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        public virtual extern int GetPlayTimeRemain([In] short soundNum);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        public virtual extern int GetPosition([In] short soundNum);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        public virtual extern bool Pause();

        /// <summary>
        /// Both string arguments are passed as BSTRs built from the managed strings, and the short
        /// result is returned as is. All numeric arguments are 16-bit, so values outside -32768 to
        /// 32767 cannot be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9)]
        public virtual extern short Play([In, MarshalAs(UnmanagedType.BStr)] string filename, [In] short lvol, [In] short rvol, [In] short pitch, [In] short speed, [In, MarshalAs(UnmanagedType.BStr)] string eq);

        /// <summary>
        /// Takes the same first six arguments as Play, in the same order, followed by eight more
        /// short values. Since all of these are positional shorts, swapping two of them still
        /// compiles without error.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        public virtual extern short PlayFade([In, MarshalAs(UnmanagedType.BStr)] string filename, [In] short lvol, [In] short rvol, [In] short pitch, [In] short speed, [In, MarshalAs(UnmanagedType.BStr)] string eq, [In] short startLVolFrac, [In] short startRVolFrac, [In] short delayInLeft, [In] short delayInRight, [In] short delayOutLeft, [In] short delayOutRight, [In] short endLVolFrac, [In] short endRVolFrac);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(11)]
        public virtual extern bool PlayFadeIn([In] short soundNum, [In] int time, [In] int grain);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(12)]
        public virtual extern bool PlayFadeOut([In] short soundNum, [In] int time, [In] int grain);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
        public virtual extern bool Resume();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        public virtual extern bool SetBufferDuration([In] short duration);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(15)]
        public virtual extern bool SetEQ([In] short soundNum, [In, MarshalAs(UnmanagedType.BStr)] string eq);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(16)]
        public virtual extern bool SetFadeOut([In] short soundNum, [In] short delayOutLeft, [In] short delayOutRight, [In] short endLVolFrac, [In] short endRVolFrac);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(17)]
        public virtual extern short SetMVolume([In] short device, [In] short level);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(18)]
        public virtual extern bool SetPitch([In] short soundNum, [In] short pitch);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(19)]
        public virtual extern bool SetSpeed([In] short soundNum, [In] short speed);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(20)]
        public virtual extern bool SetVolume([In] short soundNum, [In] short lvol, [In] short rvol);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(21)]
        public virtual extern bool SoundInit([In] short device, [In] int output, [In] short voices);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(22)]
        public virtual extern bool SoundKill();

        /// <summary>
        /// The marshaler converts the returned BSTR into a managed string, so callers never handle
        /// the native string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(23)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string VisualTime([In] int seconds);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(24)]
        public virtual extern bool PauseSound([In] short soundNum);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(25)]
        public virtual extern bool ResumeSound([In] short soundNum);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(26)]
        public virtual extern bool SetCDVol([In] short cdVol);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(27)]
        public virtual extern bool SetWavVol([In] short level);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(28)]
        public virtual extern int GetPlayPosition([In] short soundNum);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(29)]
        public virtual extern bool SetPlayPosition([In] short soundNum, [In] int lPosition, [In] short sFlag);

        /// <summary>
        /// All fifteen floats are passed by value in the listed order. The position, velocity and
        /// two orientation vectors each take three consecutive arguments, followed by three single
        /// scale values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(30)]
        public virtual extern bool Set3DWorld([In] float xpos, [In] float ypos, [In] float zpos, [In] float xvel, [In] float yvel, [In] float zvel, [In] float xorientfront, [In] float yorientfront, [In] float zorientfront, [In] float xorienttop, [In] float yorienttop, [In] float zorienttop, [In] float metersperdist, [In] float rolloffmult, [In] float dopplermult);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(31)]
        public virtual extern bool PlayFadeOutDelay([In] short soundNum, [In] int time, [In] int grain, [In] int delay);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(32)]
        public virtual extern bool SetLogLevel([In] short logLevel);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(33)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string RegProperties();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(34)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDeviceDescription([In] short device);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(35)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDeviceList();

        /// <summary>
        /// The events are extern too; their handlers receive the calls that the COM object makes on
        /// its _IAbxAudioEvents source interface.
        /// </summary>
        public virtual extern event _IAbxAudioEvents_PlayDoneEventHandler PlayDone;

        public virtual extern event _IAbxAudioEvents_PlayFadeCompletedEventHandler PlayFadeCompleted;

        public virtual extern event _IAbxAudioEvents_PlayTimeRemainingEventHandler PlayTimeRemaining;
    }
}

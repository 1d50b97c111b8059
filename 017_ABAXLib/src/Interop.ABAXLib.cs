/*
 * Declares the managed view of a COM sound control, so that .NET code can call it through dispatch
 * and receive its callbacks. _DABAX carries the calls, each bound to a dispatch ID, with 16-bit
 * integers marshalled as I2 and strings as BSTR. _DABAXEvents is the outgoing interface that the
 * control fires on. The three delegates and _DABAXEvents_Event expose those callbacks as .NET
 * events. ABAX joins both sides and, through CoClass, makes "new ABAX()" create ABAXClass, so
 * callers use one interface to make calls and subscribe.
 */
namespace ABAXLib
{
  using System;
  using System.Runtime.InteropServices;
  
  
  /// <summary>
  ///Das VB-Basisschnittstelle _DABAX.
  ///</summary>
  [ComImport()]
  [Guid("206F40E4-48DD-11D2-8318-0060972020DB")]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  [TypeLibType(((short)(4112)))]
  public interface _DABAX
  {
    
    /// <summary>
    /// Calls on an IDispatch interface go through Invoke by these numbers, not by member order.
    /// Changing a DispId sends the call to a different member of the control.
    /// </summary>
    [DispId(1)]
    bool CheckSecurity();
    
    /// <summary>
    /// soundNum has the same 16-bit type that Play and PlayFade return, and the per-sound methods
    /// below take it the same way.
    /// </summary>
    [DispId(2)]
    bool Discard([In(), MarshalAs(UnmanagedType.I2)] short soundNum);
    
    [DispId(3)]
    int GetFileLength([In(), MarshalAs(UnmanagedType.BStr)] string filename);
    
    [DispId(4)]
    int GetFileType([In(), MarshalAs(UnmanagedType.BStr)] string filename);
    
    [DispId(5)]
    short GetMVolume([In(), MarshalAs(UnmanagedType.I2)] short device);
    
    [DispId(6)]
    int GetPlayTimeRemain([In(), MarshalAs(UnmanagedType.I2)] short soundNum);
    
    [DispId(7)]
    int GetPosition([In(), MarshalAs(UnmanagedType.I2)] short soundNum);
    
    [DispId(8)]
    bool Pause();
    
    /// <summary>
    /// The volume, pitch and speed values are each marshalled as I2, so a value must fit in -32768
    /// to 32767. EQ goes across as a BSTR.
    /// </summary>
    [DispId(9)]
    short Play([In(), MarshalAs(UnmanagedType.BStr)] string filename, [In(), MarshalAs(UnmanagedType.I2)] short lvol, [In(), MarshalAs(UnmanagedType.I2)] short rvol, [In(), MarshalAs(UnmanagedType.I2)] short pitch, [In(), MarshalAs(UnmanagedType.I2)] short speed, [In(), MarshalAs(UnmanagedType.BStr)] string EQ);
    
    /// <summary>
    /// Extends Play's argument list with per-channel start and end volume fractions and fade-in and
    /// fade-out delays. The arguments are positional, so their order must stay as declared.
    /// </summary>
    [DispId(10)]
    short PlayFade([In(), MarshalAs(UnmanagedType.BStr)] string filename, [In(), MarshalAs(UnmanagedType.I2)] short lvol, [In(), MarshalAs(UnmanagedType.I2)] short rvol, [In(), MarshalAs(UnmanagedType.I2)] short pitch, [In(), MarshalAs(UnmanagedType.I2)] short speed, [In(), MarshalAs(UnmanagedType.BStr)] string EQ, [In(), MarshalAs(UnmanagedType.I2)] short startLVolFrac, [In(), MarshalAs(UnmanagedType.I2)] short startRVolFrac, [In(), MarshalAs(UnmanagedType.I2)] short delayInLeft, [In(), MarshalAs(UnmanagedType.I2)] short delayInRight, [In(), MarshalAs(UnmanagedType.I2)] short delayOutLeft, [In(), MarshalAs(UnmanagedType.I2)] short delayOutRight, [In(), MarshalAs(UnmanagedType.I2)] short endLVolFrac, [In(), MarshalAs(UnmanagedType.I2)] short endRVolFrac);
    
    /// <summary>
    /// time and grain have no MarshalAs, so they travel as default 32-bit integers, unlike the
    /// 16-bit soundNum.
    /// </summary>
    [DispId(11)]
    bool PlayFadeIn([In(), MarshalAs(UnmanagedType.I2)] short soundNum, int time, int grain);
    
    [DispId(12)]
    bool PlayFadeOut([In(), MarshalAs(UnmanagedType.I2)] short soundNum, int time, int grain);
    
    [DispId(13)]
    bool Resume();
    
    [DispId(14)]
    bool SetBufferDuration([In(), MarshalAs(UnmanagedType.I2)] short duration);
    
    [DispId(15)]
    bool SetEQ([In(), MarshalAs(UnmanagedType.I2)] short soundNum, [In(), MarshalAs(UnmanagedType.BStr)] string EQ);
    
    [DispId(16)]
    bool SetFadeOut([In(), MarshalAs(UnmanagedType.I2)] short soundNum, [In(), MarshalAs(UnmanagedType.I2)] short delayOutLeft, [In(), MarshalAs(UnmanagedType.I2)] short delayOutRight, [In(), MarshalAs(UnmanagedType.I2)] short endLVolFrac, [In(), MarshalAs(UnmanagedType.I2)] short endRVolFrac);
    
    [DispId(17)]
    short SetMVolume([In(), MarshalAs(UnmanagedType.I2)] short device, [In(), MarshalAs(UnmanagedType.I2)] short level);
    
    [DispId(18)]
    bool SetPitch([In(), MarshalAs(UnmanagedType.I2)] short soundNum, [In(), MarshalAs(UnmanagedType.I2)] short pitch);
    
    [DispId(19)]
    bool SetSpeed([In(), MarshalAs(UnmanagedType.I2)] short soundNum, [In(), MarshalAs(UnmanagedType.I2)] short speed);
    
    [DispId(20)]
    bool SetVolume([In(), MarshalAs(UnmanagedType.I2)] short soundNum, [In(), MarshalAs(UnmanagedType.I2)] short lvol, [In(), MarshalAs(UnmanagedType.I2)] short rvol);
    
    [DispId(21)]
    bool SoundInit([In(), MarshalAs(UnmanagedType.I2)] short device, int output, [In(), MarshalAs(UnmanagedType.I2)] short voices);
    
    [DispId(22)]
    bool SoundKill();
    
    /// <summary>
    /// The returned BSTR is copied into a managed string, and the marshaler frees the native copy.
    /// </summary>
    [DispId(23)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string VisualTime(int seconds);
    
    [DispId(24)]
    bool PauseSound([In(), MarshalAs(UnmanagedType.I2)] short soundNum);
    
    [DispId(25)]
    bool ResumeSound([In(), MarshalAs(UnmanagedType.I2)] short soundNum);
    
    [DispId(26)]
    bool SetCDVol([In(), MarshalAs(UnmanagedType.I2)] short cdVol);
    
    [DispId(27)]
    bool SetWavVol([In(), MarshalAs(UnmanagedType.I2)] short level);
    
    [DispId(28)]
    int GetPlayPosition([In(), MarshalAs(UnmanagedType.I2)] short soundNum);
    
    
    /// <summary>
    /// lPosition is 32-bit, while the sound number and sFlag are 16-bit. A position above 32767
    /// therefore fits here but would not fit in the short parameters.
    /// </summary>
    [DispId(29)]
    bool SetPlayPosition([In(), MarshalAs(UnmanagedType.I2)] short soundNum, int lPosition, [In(), MarshalAs(UnmanagedType.I2)] short sFlag);
    
    /// <summary>
    /// Fifteen 4-byte floats are passed in this fixed order: position, velocity, front orientation
    /// and top orientation as x/y/z triples, then the three multipliers. Swapping any two arguments
    /// silently changes their meaning.
    /// </summary>
    [DispId(30)]
    bool Set3DWorld([In()] float xpos, [In()] float ypos, [In()] float zpos, [In()] float xvel, [In()] float yvel, [In()] float zvel, [In()] float xorientfront, [In()] float yorientfront, [In()] float zorientfront, [In()] float xorienttop, [In()] float yorienttop, [In()] float zorienttop, [In()] float metersperdist, [In()] float rolloffmult, [In()] float dopplermult);
    
    [DispId(31)]
    bool PlayFadeOutDelay([In(), MarshalAs(UnmanagedType.I2)] short soundNum, int time, int grain, int delay);
    
    [DispId(32)]
    bool SetLogLevel(int LogLevel);
    
    [DispId(33)]
    [return: MarshalAs(UnmanagedType.BStr)]
    string RegProperties();
    
    /// <summary>
    /// Unlike the other string results, this one is marshalled as LPWStr. The marshaler copies it
    /// and frees the native buffer with CoTaskMemFree, so that buffer must come from the COM task
    /// allocator.
    /// </summary>
    [DispId(34)]
    [return: MarshalAs(UnmanagedType.LPWStr)]
    string GetDeviceDescription([In(), MarshalAs(UnmanagedType.I2)] short device);
    
    /// <summary>
    /// -552 is the standard dispatch ID for a control's About box.
    /// </summary>
    [DispId(-552)]
    void AboutBox();
  }
  
  /// <summary>
  ///Das VB-Ereignisschnittstelle _DABAXEvents.
  ///</summary>
  [ComImport()]
  [Guid("206F40E5-48DD-11D2-8318-0060972020DB")]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  [TypeLibType(((short)(4096)))]
  public interface _DABAXEvents
  {
    /// <summary>
    /// All three event methods share the (int, short, int) shape. The delegates below must keep
    /// this exact signature so that the callbacks can be forwarded to .NET handlers.
    /// </summary>
    [DispId(1)]
    void PlayDone(int message, [In(), MarshalAs(UnmanagedType.I2)] short wParam, int lParam);
    
    [DispId(2)]
    void PlayFadeCompleted(int message, [In(), MarshalAs(UnmanagedType.I2)] short wParam, int lParam);
    
    [DispId(3)]
    void PlayTimeRemaining(int message, [In(), MarshalAs(UnmanagedType.I2)] short wParam, int lParam);
  }

  /// <summary>
  ///PlayDone-Ereignismethode für das Steuerelement.
  ///</summary>
  [ComVisible(false)]
  public delegate void _DABAXEvents_PlayDoneEventHandler(int message, short wParam, int lParam);
  
  /// <summary>
  ///PlayFadeCompleted-Ereignismethode für das Steuerelement.
  ///</summary>
  [ComVisible(false)]
  public delegate void _DABAXEvents_PlayFadeCompletedEventHandler(int message, short wParam, int lParam);
  
  /// <summary>
  ///PlayTimeRemaining-Ereignismethode für das Steuerelement.
  ///</summary>
  [ComVisible(false)]
  public delegate void _DABAXEvents_PlayTimeRemainingEventHandler(int message, short wParam, int lParam);

  /// <summary>
  /// The coclass interface of the control: the dispatch interface and the events. CoClass names
  /// the class that new would activate.
  /// </summary>
  [ComImport()]
  [Guid("206F40E4-48DD-11D2-8318-0060972020DB")]
  [CoClass(typeof(ABAXClass))]
  public interface ABAX : _DABAX, _DABAXEvents_Event
  {
  }

  /// <summary>
  /// The control's events as .NET events. On a COM object the runtime routes them through the
  /// event provider to the control's connection point.
  /// </summary>
  [ComEventInterface(typeof(_DABAXEvents), typeof(_DABAXEvents_EventProvider))]
  [ComVisible(false)]
  [TypeLibType(TypeLibTypeFlags.FHidden)]
  public interface _DABAXEvents_Event
  {
    /// <summary>
    /// Handlers receive the message, wParam and lParam values that PlayDone delivers on the
    /// outgoing interface, unchanged in type.
    /// </summary>
    event _DABAXEvents_PlayDoneEventHandler PlayDone;
    /// <summary>
    /// Delivers the same three values that PlayFadeCompleted passes on the outgoing interface.
    /// </summary>
    event _DABAXEvents_PlayFadeCompletedEventHandler PlayFadeCompleted;
    /// <summary>
    /// Delivers the same three values that PlayTimeRemaining passes on the outgoing interface.
    /// </summary>
    event _DABAXEvents_PlayTimeRemainingEventHandler PlayTimeRemaining;
  }
}

/*
 * Wraps a COM sound-playback control so Windows Forms code can host it and call it. AxABAX takes
 * the control's dispatch interface in AttachInterfaces and keeps it in ocx. Its public methods
 * each check ocx and forward the call unchanged. CreateSink then hooks an AxABAXEventMulticaster
 * onto the control's three events. When the control calls back, the multicaster packs the three
 * raw values into an event-argument object and hands it to AxABAX, which raises its public .NET
 * event. The constructor runs AttachInterfaces before CreateSink because event hookup needs ocx.
 */
namespace AxABAXLib {
    using System;
    using System.Runtime.InteropServices;
    using System.ComponentModel;
    using System.Security.Permissions;
    using System.Windows.Forms;


    /// <summary>
    /// DefaultEvent makes the forms designer treat PlayDone as the event a double-click wires up.
    /// The GUID in ClsidAttribute is the same one passed to the base constructor.
    /// </summary>
    [
        DefaultEvent("PlayDone"), 
        ClsidAttribute("{206f40e6-48dd-11d2-8318-0060972020db}"), 
        DesignTimeVisible(true)
    ]
    public class AxABAX: AxHost {
    
        /// <summary>
        /// The control's dispatch interface. It stays null until AttachInterfaces succeeds, and
        /// every public method checks it before use.
        /// </summary>
        private ABAXLib._DABAX ocx = null;
    
        /// <summary>
        /// Kept in a field so DetachSink unhooks from the same object whose methods CreateSink
        /// attached.
        /// </summary>
        private AxABAXEventMulticaster eventMulticaster = null;
    
        /// <summary>
        /// Backing delegate for the PlayDone event. It is null while no handler is attached, and
        /// RaiseOnPlayDone checks for that before invoking.
        /// </summary>
        private _DABAXEvents_PlayDoneEventHandler _DABAXEvents_PlayDoneEvent = null;
    
        /// <summary>
        /// Backing delegate for PlayFadeCompleted. It is null when no handlers are attached.
        /// </summary>
        private _DABAXEvents_PlayFadeCompletedEventHandler _DABAXEvents_PlayFadeCompletedEvent = null;
    
        /// <summary>
        /// Backing delegate for PlayTimeRemaining. It is null when no handlers are attached.
        /// </summary>
        private _DABAXEvents_PlayTimeRemainingEventHandler _DABAXEvents_PlayTimeRemainingEvent = null;
    
        /// <summary>
        /// The GUID string tells AxHost which COM class to create.
        /// </summary>
        public AxABAX() : 
                base("206f40e6-48dd-11d2-8318-0060972020db") {
            // AxHost uses this delegate for the control's About command. AboutBox throws if ocx
            // was never obtained.
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
            // Without COM (Mono) AxHost never creates the control, so the wrapper attaches it and
            // its events here; with COM, AxHost attaches them again once the control exists.
            AttachInterfaces();
            // CreateSink casts ocx to the event interface, so it must come after AttachInterfaces.
            // If ocx is still null, the hookup throws inside CreateSink and is swallowed.
            CreateSink();
        }
    
        /// <summary>
        /// Handlers added here are stored in the backing field, not passed to the COM control. The
        /// control reaches them only through the multicaster and RaiseOnPlayDone.
        /// </summary>
        public event _DABAXEvents_PlayDoneEventHandler PlayDone {
            // Synchronized locks on this instance, so concurrent add and remove calls cannot lose
            // each other's combined delegate.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                // Combine with a null field returns the new handler itself. Adding the same
                // handler twice makes it run twice per event.
                this._DABAXEvents_PlayDoneEvent = (_DABAXEvents_PlayDoneEventHandler)System.Delegate.Combine(this._DABAXEvents_PlayDoneEvent, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                // Remove takes off the last matching entry. If the handler was never added, the
                // field is unchanged. Removing the only handler sets the field back to null.
                this._DABAXEvents_PlayDoneEvent = (_DABAXEvents_PlayDoneEventHandler)System.Delegate.Remove(this._DABAXEvents_PlayDoneEvent, value);
            }
        }
    
        /// <summary>
        /// Follows the same pattern as PlayDone, using the PlayFadeCompleted backing field.
        /// </summary>
        public event _DABAXEvents_PlayFadeCompletedEventHandler PlayFadeCompleted {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                this._DABAXEvents_PlayFadeCompletedEvent = (_DABAXEvents_PlayFadeCompletedEventHandler)System.Delegate.Combine(this._DABAXEvents_PlayFadeCompletedEvent, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                this._DABAXEvents_PlayFadeCompletedEvent = (_DABAXEvents_PlayFadeCompletedEventHandler)System.Delegate.Remove(this._DABAXEvents_PlayFadeCompletedEvent, value);
            }
        }
    
        /// <summary>
        /// Follows the same pattern as PlayDone, using the PlayTimeRemaining backing field.
        /// </summary>
        public event _DABAXEvents_PlayTimeRemainingEventHandler PlayTimeRemaining {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                this._DABAXEvents_PlayTimeRemainingEvent = (_DABAXEvents_PlayTimeRemainingEventHandler)System.Delegate.Combine(this._DABAXEvents_PlayTimeRemainingEvent, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                this._DABAXEvents_PlayTimeRemainingEvent = (_DABAXEvents_PlayTimeRemainingEventHandler)System.Delegate.Remove(this._DABAXEvents_PlayTimeRemainingEvent, value);
            }
        }
    
        /// <summary>
        /// Sets the pattern for every wrapper method below: fail fast if no control is attached,
        /// otherwise forward the arguments in order and return the result with no checking or
        /// mapping.
        /// </summary>
        public virtual bool CheckSecurity() {
            if (ocx == null) {
                // The exception carries the member name and marks the failure as a method
                // invocation, so the message shows which call came before the control was
                // attached.
                throw new AxHost.InvalidActiveXStateException("CheckSecurity", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.CheckSecurity();
            return ret;
        }
    
        /// <summary>
        /// The sound number goes to the control as given. The wrapper does not track which numbers
        /// are valid.
        /// </summary>
        public virtual bool Discard(short soundNum) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("Discard", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.Discard(soundNum);
            return ret;
        }
    
        public virtual int GetFileLength(string filename) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("GetFileLength", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int ret = (int)ocx.GetFileLength(filename);
            return ret;
        }
    
        public virtual int GetFileType(string filename) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("GetFileType", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int ret = (int)ocx.GetFileType(filename);
            return ret;
        }
    
        public virtual short GetMVolume(short device) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("GetMVolume", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short ret = (short)ocx.GetMVolume(device);
            return ret;
        }
    
        public virtual int GetPlayTimeRemain(short soundNum) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("GetPlayTimeRemain", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int ret = (int)ocx.GetPlayTimeRemain(soundNum);
            return ret;
        }
    
        public virtual int GetPosition(short soundNum) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("GetPosition", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int ret = (int)ocx.GetPosition(soundNum);
            return ret;
        }
    
        public virtual bool Pause() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("Pause", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.Pause();
            return ret;
        }
    
        /// <summary>
        /// Forwards the file name, both volumes, pitch, speed and the EQ string exactly as given.
        /// Any range limits are left to the control.
        /// </summary>
        public virtual short Play(string filename, short lvol, short rvol, short pitch, short speed, string EQ) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("Play", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short ret = (short)ocx.Play(filename, lvol, rvol, pitch, speed, EQ);
            return ret;
        }
    
        /// <summary>
        /// Passes all fourteen arguments in declared order. Swapping the left and right delay or
        /// fraction parameters would be accepted by the wrapper and silently reach the control.
        /// </summary>
        public virtual short PlayFade(string filename, short lvol, short rvol, short pitch, short speed, string EQ, short startLVolFrac, short startRVolFrac, short delayInLeft, short delayInRight, short delayOutLeft, short delayOutRight, short endLVolFrac, short endRVolFrac) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("PlayFade", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short ret = (short)ocx.PlayFade(filename, lvol, rvol, pitch, speed, EQ, startLVolFrac, startRVolFrac, delayInLeft, delayInRight, delayOutLeft, delayOutRight, endLVolFrac, endRVolFrac);
            return ret;
        }
    
        /// <summary>
        /// The time and grain values pass through as ints. No unit conversion happens in the
        /// wrapper.
        /// </summary>
        public virtual bool PlayFadeIn(short soundNum, int time, int grain) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("PlayFadeIn", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.PlayFadeIn(soundNum, time, grain);
            return ret;
        }
    
        public virtual bool PlayFadeOut(short soundNum, int time, int grain) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("PlayFadeOut", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.PlayFadeOut(soundNum, time, grain);
            return ret;
        }
    
        public virtual bool Resume() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("Resume", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.Resume();
            return ret;
        }
    
        public virtual bool SetBufferDuration(short duration) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetBufferDuration", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetBufferDuration(duration);
            return ret;
        }
    
        public virtual bool SetEQ(short soundNum, string EQ) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetEQ", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetEQ(soundNum, EQ);
            return ret;
        }
    
        /// <summary>
        /// Forwards the fade-out settings for an existing sound number. Like PlayFade, the wrapper
        /// itself does not order or validate them.
        /// </summary>
        public virtual bool SetFadeOut(short soundNum, short delayOutLeft, short delayOutRight, short endLVolFrac, short endRVolFrac) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetFadeOut", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetFadeOut(soundNum, delayOutLeft, delayOutRight, endLVolFrac, endRVolFrac);
            return ret;
        }
    
        public virtual short SetMVolume(short device, short level) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetMVolume", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            short ret = (short)ocx.SetMVolume(device, level);
            return ret;
        }
    
        public virtual bool SetPitch(short soundNum, short pitch) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetPitch", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetPitch(soundNum, pitch);
            return ret;
        }
    
        public virtual bool SetSpeed(short soundNum, short speed) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetSpeed", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetSpeed(soundNum, speed);
            return ret;
        }
    
        public virtual bool SetVolume(short soundNum, short lvol, short rvol) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetVolume", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetVolume(soundNum, lvol, rvol);
            return ret;
        }
    
        public virtual bool SoundInit(short device, int output, short voices) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SoundInit", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SoundInit(device, output, voices);
            return ret;
        }
    
        public virtual bool SoundKill() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SoundKill", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SoundKill();
            return ret;
        }
    
        /// <summary>
        /// Returns whatever string the control produces for the given seconds value. The wrapper
        /// does not format it.
        /// </summary>
        public virtual string VisualTime(int seconds) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("VisualTime", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string ret = (string)ocx.VisualTime(seconds);
            return ret;
        }
    
        public virtual bool PauseSound(short soundNum) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("PauseSound", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.PauseSound(soundNum);
            return ret;
        }
    
        public virtual bool ResumeSound(short soundNum) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("ResumeSound", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.ResumeSound(soundNum);
            return ret;
        }
    
        public virtual bool SetCDVol(short cdVol) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetCDVol", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetCDVol(cdVol);
            return ret;
        }
    
        public virtual bool SetWavVol(short level) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetWavVol", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetWavVol(level);
            return ret;
        }
    
        public virtual int GetPlayPosition(short soundNum) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("GetPlayPosition", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int ret = (int)ocx.GetPlayPosition(soundNum);
            return ret;
        }
    
        public virtual bool SetPlayPosition(short soundNum, int lPosition, short sFlag) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetPlayPosition", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetPlayPosition(soundNum, lPosition, sFlag);
            return ret;
        }
    
        /// <summary>
        /// All fifteen floats are forwarded positionally: position, velocity, front and top
        /// orientation vectors, then three scale factors. None are normalised or range-checked
        /// here.
        /// </summary>
        public virtual bool Set3DWorld(float xpos, float ypos, float zpos, float xvel, float yvel, float zvel, float xorientfront, float yorientfront, float zorientfront, float xorienttop, float yorienttop, float zorienttop, float metersperdist, float rolloffmult, float dopplermult) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("Set3DWorld", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.Set3DWorld(xpos, ypos, zpos, xvel, yvel, zvel, xorientfront, yorientfront, 
							 zorientfront, xorienttop, yorienttop, zorienttop, metersperdist, rolloffmult, 
							 dopplermult);
            return ret;
        }
    
        public virtual bool PlayFadeOutDelay(short soundNum, int time, int grain, int delay) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("PlayFadeOutDelay", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.PlayFadeOutDelay(soundNum, time, grain, delay);
            return ret;
        }
    
        public virtual bool SetLogLevel(int logLevel) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("SetLogLevel", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool ret = (bool)ocx.SetLogLevel(logLevel);
            return ret;
        }
    
        public virtual string RegProperties() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("RegProperties", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string ret = (string)ocx.RegProperties();
            return ret;
        }
    
        public virtual string GetDeviceDescription(short device) {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("GetDeviceDescription", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string ret = (string)ocx.GetDeviceDescription(device);
            return ret;
        }
    
        /// <summary>
        /// Also reached through the delegate set in the constructor. It throws the same state
        /// exception when ocx is null.
        /// </summary>
        public virtual void AboutBox() {
            if (ocx == null) {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.AboutBox();
        }
    
        /// <summary>
        /// If anything in the hookup throws, the catch drops the exception. The events then stay
        /// unhooked and the public events never fire, with no error reported.
        /// </summary>
        protected override void CreateSink() {
            // Create the Event Binder for this control class
            try {
                // Each call builds a new multicaster and replaces the field. DetachSink therefore
                // works with whichever multicaster was created most recently.
                eventMulticaster = new AxABAXEventMulticaster(this);
                // The multicaster is hooked to the control's events: for a COM control the
                // runtime advises its _DABAXEvents connection point, a managed one raises them
                // itself. From then on the control calls PlayDone, PlayFadeCompleted and
                // PlayTimeRemaining on the multicaster. This needs ocx to be set already, so
                // AttachInterfaces must have run before this point.
                ABAXLib._DABAXEvents_Event events = (ABAXLib._DABAXEvents_Event)ocx;
                // If ocx is null, events is null too, so this line throws NullReferenceException.
                // The catch below swallows it.
                events.PlayDone += eventMulticaster.PlayDone;
                events.PlayFadeCompleted += eventMulticaster.PlayFadeCompleted;
                events.PlayTimeRemaining += eventMulticaster.PlayTimeRemaining;
            }
            catch (Exception) {
            }
        }
    
        /// <summary>
        /// Overrides AxHost's hook for removing the event sink. Any failure, including a null ocx
        /// or multicaster, is swallowed.
        /// </summary>
        protected override void DetachSink() {
            try {
                // Unhooks the sink, so the control stops calling back into a wrapper that is
                // going away. If CreateSink failed, the call throws, and the catch swallows it.
                ABAXLib._DABAXEvents_Event events = (ABAXLib._DABAXEvents_Event)ocx;
                // The method-group conversion creates a new delegate, but it compares equal to the
                // one added in CreateSink because target and method match, so the handler is found
                // and removed.
                events.PlayDone -= eventMulticaster.PlayDone;
                events.PlayFadeCompleted -= eventMulticaster.PlayFadeCompleted;
                events.PlayTimeRemaining -= eventMulticaster.PlayTimeRemaining;
            }
            catch (Exception) {
            }
        }
    
        /// <summary>
        /// AxHost calls this override once the control exists. The constructor also calls it
        /// directly.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                // GetOcx hands back the control's COM object; without COM activation the control
                // is reached by its ProgId, as CreateObject does. This cast to the dispatch
                // interface is the only place ocx is assigned. If the cast throws, the exception
                // is swallowed and ocx stays null, so every wrapper method below then throws
                // InvalidActiveXStateException instead of calling into the control.
                ocx = (ABAXLib._DABAX)(GetOcx() ?? Microsoft.VisualBasic.Interaction.CreateObject("ABAXLib.ABAX"));
            }
            catch (Exception) {
            }
        }
    
        /// <summary>
        /// The sender is whatever the multicaster passes, which is the wrapper itself, not the COM
        /// object. With no handlers attached, the event is dropped.
        /// </summary>
        internal void RaiseOnPlayDone(object sender, _DABAXEvents_PlayDoneEvent e) {
            if (_DABAXEvents_PlayDoneEvent != null) _DABAXEvents_PlayDoneEvent(sender, e);
        }
        
        /// <summary>
        /// Raises PlayFadeCompleted to subscribers in the order they were added. With no handlers
        /// attached, nothing happens.
        /// </summary>
        internal void RaiseOnPlayFadeCompleted(object sender, _DABAXEvents_PlayFadeCompletedEvent e) {
            if (_DABAXEvents_PlayFadeCompletedEvent != null) _DABAXEvents_PlayFadeCompletedEvent(sender, e);
        }
        
        /// <summary>
        /// Raises PlayTimeRemaining to subscribers in the order they were added. With no handlers
        /// attached, nothing happens.
        /// </summary>
        internal void RaiseOnPlayTimeRemaining(object sender, _DABAXEvents_PlayTimeRemainingEvent e) {
            if (_DABAXEvents_PlayTimeRemainingEvent != null) _DABAXEvents_PlayTimeRemainingEvent(sender, e);
        }
    }
    
    /// <summary>
    /// Carries the three raw values of one PlayDone callback. The multicaster creates a new
    /// instance per callback. The fields are public and writable, so every handler in the chain
    /// sees changes made by earlier handlers.
    /// </summary>
    public class _DABAXEvents_PlayDoneEvent {
        public int message;
    
        public short wParam;
    
        public int lParam;
    
        /// <summary>
        /// Copies the callback values unchanged. No interpretation of message, wParam or lParam is
        /// done here.
        /// </summary>
        public _DABAXEvents_PlayDoneEvent(int message, short wParam, int lParam) {
            this.message = message;
            this.wParam = wParam;
            this.lParam = lParam;
        }
    }
    
    /// <summary>
    /// Has the same shape as the PlayDone arguments, holding one PlayFadeCompleted callback's raw
    /// values.
    /// </summary>
    public class _DABAXEvents_PlayFadeCompletedEvent {
        public int message;
    
        public short wParam;
    
        public int lParam;
    
        public _DABAXEvents_PlayFadeCompletedEvent(int message, short wParam, int lParam) {
            this.message = message;
            this.wParam = wParam;
            this.lParam = lParam;
        }
    }
    
    /// <summary>
    /// Has the same shape as the PlayDone arguments, holding one PlayTimeRemaining callback's raw
    /// values.
    /// </summary>
    public class _DABAXEvents_PlayTimeRemainingEvent {
        public int message;
    
        public short wParam;
    
        public int lParam;
    
        public _DABAXEvents_PlayTimeRemainingEvent(int message, short wParam, int lParam) {
            this.message = message;
            this.wParam = wParam;
            this.lParam = lParam;
        }
    }
    
    /// <summary>
    /// The signature handlers must match to subscribe to AxABAX.PlayDone.
    /// </summary>
    public delegate void _DABAXEvents_PlayDoneEventHandler(object sender, _DABAXEvents_PlayDoneEvent e);
    
    public delegate void _DABAXEvents_PlayFadeCompletedEventHandler(object sender, _DABAXEvents_PlayFadeCompletedEvent e);
    
    public delegate void _DABAXEvents_PlayTimeRemainingEventHandler(object sender, _DABAXEvents_PlayTimeRemainingEvent e);


    /// <summary>
    /// ClassInterfaceType.None means COM sees this object only through the _DABAXEvents interface
    /// it implements, not through a generated class interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxABAXEventMulticaster : ABAXLib._DABAXEvents {

        /// <summary>
        /// The wrapper that owns this sink. Each callback is forwarded to one of its internal Raise
        /// methods.
        /// </summary>
        private AxABAX parent;
    
        public AxABAXEventMulticaster(AxABAX parent) {
            this.parent = parent;
        }
    
        /// <summary>
        /// Called by the control when PlayDone fires. Given message 5, wParam 2 and lParam 7,
        /// handlers receive the wrapper as sender and an event object holding exactly 5, 2 and 7.
        /// </summary>
        public virtual void PlayDone(int message, short wParam, int lParam) {
            _DABAXEvents_PlayDoneEvent e = new _DABAXEvents_PlayDoneEvent(message, wParam, lParam);
            parent.RaiseOnPlayDone(parent, e);
        }
    
        /// <summary>
        /// Called by the control when PlayFadeCompleted fires. It wraps the three values and
        /// forwards them through the parent.
        /// </summary>
        public virtual void PlayFadeCompleted(int message, short wParam, int lParam) {
            _DABAXEvents_PlayFadeCompletedEvent e = new _DABAXEvents_PlayFadeCompletedEvent(message, wParam, lParam);
            parent.RaiseOnPlayFadeCompleted(parent, e);
        }
    
        /// <summary>
        /// Called by the control when PlayTimeRemaining fires. It wraps the three values and
        /// forwards them through the parent.
        /// </summary>
        public virtual void PlayTimeRemaining(int message, short wParam, int lParam) {
            _DABAXEvents_PlayTimeRemainingEvent e = new _DABAXEvents_PlayTimeRemainingEvent(message, wParam, lParam);
            parent.RaiseOnPlayTimeRemaining(parent, e);
        }
    }
}

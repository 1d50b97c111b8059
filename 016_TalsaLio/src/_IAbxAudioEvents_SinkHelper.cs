/*
 * Receives the COM object's _IAbxAudioEvents calls and forwards each one to the delegate stored
 * for it, doing nothing when that delegate is null. The event provider sets one delegate and the
 * connection cookie on each instance.
 */
namespace TalsaLio
{
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _IAbxAudioEvents_SinkHelper : _IAbxAudioEvents
    {
        public _IAbxAudioEvents_PlayDoneEventHandler m_PlayDoneDelegate;
        public _IAbxAudioEvents_PlayFadeCompletedEventHandler m_PlayFadeCompletedDelegate;
        public _IAbxAudioEvents_PlayTimeRemainingEventHandler m_PlayTimeRemainingDelegate;
        /// <summary>
        /// The Advise cookie, kept so the provider can Unadvise this exact helper.
        /// </summary>
        public int m_dwCookie;

        public void PlayDone(int a, short b, int c)
        {
            // Reading the field once into a local means the null check and the call use the same
            // delegate.
            _IAbxAudioEvents_PlayDoneEventHandler playDoneDelegate = this.m_PlayDoneDelegate;
            if (playDoneDelegate != null)
            {
                playDoneDelegate(a, b, c);
            }
        }

        public void PlayFadeCompleted(int a, short b, int c)
        {
            _IAbxAudioEvents_PlayFadeCompletedEventHandler playFadeCompletedDelegate = this.m_PlayFadeCompletedDelegate;
            if (playFadeCompletedDelegate != null)
            {
                playFadeCompletedDelegate(a, b, c);
            }
        }

        public void PlayTimeRemaining(int a, short b, int c)
        {
            _IAbxAudioEvents_PlayTimeRemainingEventHandler playTimeRemainingDelegate = this.m_PlayTimeRemainingDelegate;
            if (playTimeRemainingDelegate != null)
            {
                playTimeRemainingDelegate(a, b, c);
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly creates helpers; every field starts cleared.
        /// </summary>
        internal _IAbxAudioEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_PlayDoneDelegate = null;
            this.m_PlayFadeCompletedDelegate = null;
            this.m_PlayTimeRemainingDelegate = null;
        }
    }
}

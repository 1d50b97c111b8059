/*
 * Connects managed event handlers to the COM object's outgoing _IAbxAudioEvents calls through a
 * connection point. The first subscription to any of the three events finds the connection point
 * via Init. Every subscription then registers its own _IAbxAudioEvents_SinkHelper with Advise and
 * keeps it, with its cookie, in one list shared by all three events. Removing a handler Unadvises
 * the first matching helper, and removing the last one releases the connection point, so the next
 * subscription starts over with Init. All add and remove work runs under a lock on the provider.
 */
namespace TalsaLio
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    public sealed class _IAbxAudioEvents_EventProvider : _IAbxAudioEvents_Event, IDisposable
    {
        /// <summary>
        /// Held weakly so the provider does not keep the COM container alive. If the container has
        /// been collected, Target is null and Init would throw when it calls FindConnectionPoint.
        /// </summary>
        private WeakReference m_wkConnectionPointContainer;
        /// <summary>
        /// Holds one helper per subscription across all three events, in subscription order. It is
        /// null before the first add and after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null while no subscription is held; add checks this field, not the list, to decide
        /// whether Init is needed.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Must run before any Advise. It replaces the list with a new empty one, so callers run it
        /// only while no connection point is held.
        /// </summary>
        private void Init()
        {
            IConnectionPoint point = null;
            Guid iid = new Guid("9A4CB163-EA5D-4F78-C3A9-5BAD8E146F27");
            ((IConnectionPointContainer) this.m_wkConnectionPointContainer.Target).FindConnectionPoint(ref iid, out point);
            this.m_ConnectionPoint = (IConnectionPoint) point;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Each add makes a separate helper and Advise connection. Adding the same delegate twice
        /// therefore gives two connections, and the handler runs twice per COM event; each remove
        /// undoes one of them.
        /// </summary>
        public event _IAbxAudioEvents_PlayDoneEventHandler PlayDone
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IAbxAudioEvents_SinkHelper helper = new _IAbxAudioEvents_SinkHelper();
                    int dwCookie = 0;
                    // Advise returns the cookie that Unadvise needs later, so the cookie is stored
                    // on the helper that the list keeps.
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_PlayDoneDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    // A null list means nothing is subscribed, so remove then does nothing; the
                    // same happens when the delegate is not found.
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        int index = 0;
                        if (0 < count)
                        {
                            while (true)
                            {
                                _IAbxAudioEvents_SinkHelper helper = (_IAbxAudioEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                                // Helpers registered for the other two events have this field null
                                // and are skipped. Delegate Equals compares target and method, so
                                // a new delegate for the same method and target still matches.
                                if ((helper.m_PlayDoneDelegate == null) || !helper.m_PlayDoneDelegate.Equals(value))
                                {
                                    index++;
                                    if (index < count)
                                    {
                                        continue;
                                    }
                                    else
                                    {
                                        break;
                                    }
                                }
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // count was taken before RemoveAt and spans all three events, so
                                // count <= 1 means the list is now empty. For example, with one
                                // PlayDone and one PlayTimeRemaining handler, count is 2 and the
                                // connection point stays.
                                if (count <= 1)
                                {
                                    // Releasing and nulling both fields returns the provider to
                                    // its initial state, so the next add calls Init again.
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same add and remove pattern as PlayDone, but matches on
        /// m_PlayFadeCompletedDelegate.
        /// </summary>
        public event _IAbxAudioEvents_PlayFadeCompletedEventHandler PlayFadeCompleted
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IAbxAudioEvents_SinkHelper helper = new _IAbxAudioEvents_SinkHelper();
                    int dwCookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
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
                            while (true)
                            {
                                _IAbxAudioEvents_SinkHelper helper = (_IAbxAudioEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                                if ((helper.m_PlayFadeCompletedDelegate == null) || !helper.m_PlayFadeCompletedDelegate.Equals(value))
                                {
                                    index++;
                                    if (index < count)
                                    {
                                        continue;
                                    }
                                    else
                                    {
                                        break;
                                    }
                                }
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
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same pattern again, matching on m_PlayTimeRemainingDelegate; all three
        /// events share the helper list and the connection point.
        /// </summary>
        public event _IAbxAudioEvents_PlayTimeRemainingEventHandler PlayTimeRemaining
        {
            add
            {
                lock (this)
                {
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    _IAbxAudioEvents_SinkHelper helper = new _IAbxAudioEvents_SinkHelper();
                    int dwCookie = 0;
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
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
                            while (true)
                            {
                                _IAbxAudioEvents_SinkHelper helper = (_IAbxAudioEvents_SinkHelper) this.m_aEventSinkHelpers[index];
                                if ((helper.m_PlayTimeRemainingDelegate == null) || !helper.m_PlayTimeRemainingDelegate.Equals(value))
                                {
                                    index++;
                                    if (index < count)
                                    {
                                        continue;
                                    }
                                    else
                                    {
                                        break;
                                    }
                                }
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
                        }
                    }
                }
            }
        }

        /// <summary>
        /// A_0 must be an IConnectionPointContainer, or the cast throws InvalidCastException. No
        /// connection is made until the first handler is added.
        /// </summary>
        public _IAbxAudioEvents_EventProvider(object A_0)
        {
            this.m_wkConnectionPointContainer = new WeakReference((IConnectionPointContainer)A_0, false);
        }

        /// <summary>
        /// Only suppresses finalization. It does not Unadvise any helper or release the connection
        /// point; that happens only through remove.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }
}

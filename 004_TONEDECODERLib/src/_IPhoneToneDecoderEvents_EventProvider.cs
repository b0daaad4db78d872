/*
 * Connects a COM event source's outgoing interface to .NET add and remove accessors, one pair for
 * each of thirteen event kinds. The constructor keeps the source's connection point container. The
 * first add of any kind calls Init, which looks up one connection point by interface ID and
 * creates the helper list that every event kind shares. Each add advises a new sink helper holding
 * just that handler and records the returned cookie on it. Each remove unadvises the first
 * matching helper, and when that helper was the last one it releases the connection point and
 * drops the list, so a later add starts over through Init; all accessors lock on the instance.
 */
namespace TONEDECODERLib
{
    internal sealed partial class _IPhoneToneDecoderEvents_EventProvider : TONEDECODERLib._IPhoneToneDecoderEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor from the object it is given; Init asks it for the connection
        /// point, so it has to be in place before any add accessor runs.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one entry per successful add, in add order, each a sink helper carrying its cookie
        /// and a single delegate. It is shared by every event kind and is null both before the
        /// first add and after the last remaining helper is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means there is no live subscription. The add accessors test it to decide whether
        /// Init must run, and the remove accessors release and clear it once the last helper is
        /// unadvised.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Called lazily from an add accessor while the instance lock is held, so two threads
        /// cannot both create a connection point and a list. It runs only when the connection point
        /// is null, and the list is null at those times too, so replacing the list loses no
        /// helpers.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // Interface ID of the outgoing event interface whose connection point is requested,
            // built from sixteen bytes through the Guid byte-array constructor.
            System.Guid guid = new System.Guid(new byte[] {
                    0xA6,
                    0x31,
                    0xED,
                    0xD2,
                    0x80,
                    0xE0,
                    0xF3,
                    0x43,
                    0x80,
                    0xDF,
                    0xDE,
                    0x27,
                    0xE8,
                    0xD8,
                    0xC7,
                    0x15});
            // The ID is passed by reference as the interop signature requires; the container hands
            // the matching connection point back through pCP.
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out pCP);
            // Stored only after the lookup returns, so if the lookup throws, the field stays null
            // and the next add tries Init again.
            m_ConnectionPoint = pCP;
            // A fresh list is made here and nowhere else, so every add that follows a full removal
            // begins with an empty list.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Subscribes one OnDTMF handler. Every add accessor takes the same steps: ensure a
        /// connection point, create a new sink helper, advise it to get a cookie, then record the
        /// cookie and delegate on the helper and append it. Adding the same handler twice advises
        /// two helpers, so it is registered twice and needs two removes.
        /// </summary>
        public void add_OnDTMF(_IPhoneToneDecoderEvents_OnDTMFEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                // A new helper is made for each handler, even for the same event kind; this
                // accessor sets only its OnDTMF delegate field.
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                // Advise registers the helper with the connection point and yields the cookie that
                // Unadvise later needs; if it throws, the helper is never appended to the list.
                m_ConnectionPoint.Advise(helper, out cookie);
                // The cookie is kept on the helper because it is the only handle the remove
                // accessor has for undoing this one registration.
                helper.m_dwCookie = cookie;
                helper.m_OnDTMFDelegate = handler;
                // Appended at the end, so a remove scanning from index 0 meets the earliest added
                // matching helper first.
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Unsubscribes one OnDTMF handler by scanning the helpers in list order. A handler that
        /// was never added, or a call made while the list is null, changes nothing.
        /// </summary>
        public void remove_OnDTMF(_IPhoneToneDecoderEvents_OnDTMFEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    // Count is read once before the scan. The loop stops right after the single
                    // removal it can make, so the shrinking list is never indexed past its end.
                    // Count == 1 below therefore means the removed helper was the last one of any
                    // event kind.
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        // Only helpers whose OnDTMF field is set can match, so helpers for other
                        // events are skipped. Delegate Equals compares target and method, so a
                        // separately created delegate for the same method and object also matches.
                        if (helper.m_OnDTMFDelegate != null && helper.m_OnDTMFDelegate.Equals(handler))
                        {
                            // Example: after adding OnDTMF h1 and then OnTTY h2, the list is
                            // [A(h1, cookie c1), B(h2, cookie c2)]. Removing h1 matches index 0,
                            // drops A and unadvises c1, and because count was 2 the connection
                            // point stays open for B.
                            m_aEventSinkHelpers.RemoveAt(index);
                            // The helper leaves the list before Unadvise is called, so if Unadvise
                            // throws, the helper is already gone from the list.
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Continuing the example, removing h2 next starts with count 1. After
                            // c2 is unadvised the connection point is released, both fields go
                            // back to null, and the next add runs Init again.
                            if (count == 1)
                            {
                                // Releases the wrapper's reference on the connection point; the
                                // field is cleared right after, so no later call touches the
                                // released object.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Stops at the first match so that one remove undoes exactly one add,
                            // even when the same handler was added more than once.
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Same steps as the OnDTMF add, but the handler goes into the OnSilenceStart field of a
        /// new helper; the shared connection point and list serve every event kind.
        /// </summary>
        public void add_OnSilenceStart(_IPhoneToneDecoderEvents_OnSilenceStartEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnSilenceStartDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Example: with helpers [X(OnDTMF), Y(OnSilenceStart h)] and count 2, index 0 is skipped
        /// because its OnSilenceStart field is unset, and index 1 is removed and unadvised.
        /// </summary>
        public void remove_OnSilenceStart(_IPhoneToneDecoderEvents_OnSilenceStartEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnSilenceStartDelegate != null && helper.m_OnSilenceStartDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Count 1 here means this helper was the only subscription of any
                            // kind, not just the only OnSilenceStart one.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnSilenceEnd handler. The lock makes the null check, Init and the append one
        /// step, so concurrent adds never create a second connection point.
        /// </summary>
        public void add_OnSilenceEnd(_IPhoneToneDecoderEvents_OnSilenceEndEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnSilenceEndDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnSilenceEnd registration; handlers added for other events keep their
        /// helpers and cookies.
        /// </summary>
        public void remove_OnSilenceEnd(_IPhoneToneDecoderEvents_OnSilenceEndEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnSilenceEndDelegate != null && helper.m_OnSilenceEndDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // The list and the point are cleared together, which keeps both
                                // fields null or both set, as the add accessors assume when they
                                // append without a null check on the list.
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnFrequencyDetected handler; each add costs one Advise call and one cookie on
        /// the connection point.
        /// </summary>
        public void add_OnFrequencyDetected(_IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnFrequencyDetectedDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnFrequencyDetected registration. When no helper matches, the loop runs up
        /// to count and exits with nothing changed.
        /// </summary>
        public void remove_OnFrequencyDetected(_IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnFrequencyDetectedDelegate != null && helper.m_OnFrequencyDetectedDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnSpectrumData handler; it is stored on its own helper, so it can be removed
        /// without affecting other subscriptions.
        /// </summary>
        public void add_OnSpectrumData(_IPhoneToneDecoderEvents_OnSpectrumDataEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnSpectrumDataDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes the first helper whose OnSpectrumData delegate equals the handler; helpers with
        /// a null OnSpectrumData field fail the first test and are never compared.
        /// </summary>
        public void remove_OnSpectrumData(_IPhoneToneDecoderEvents_OnSpectrumDataEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnSpectrumDataDelegate != null && helper.m_OnSpectrumDataDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // Because the test is on the count taken before RemoveAt, the release
                            // happens only when the list held exactly this one helper.
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnTTY handler by advising a new helper and recording its cookie before appending
        /// it.
        /// </summary>
        public void add_OnTTY(_IPhoneToneDecoderEvents_OnTTYEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnTTYDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnTTY registration. Example: if h was added twice, giving helpers at indexes
        /// 0 and 2, one call removes index 0 only and the second registration stays advised.
        /// </summary>
        public void remove_OnTTY(_IPhoneToneDecoderEvents_OnTTYEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnTTYDelegate != null && helper.m_OnTTYDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnCallerID handler; if Init or Advise throws, the list is left as it was before
        /// the call.
        /// </summary>
        public void add_OnCallerID(_IPhoneToneDecoderEvents_OnCallerIDEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnCallerIDDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnCallerID registration and, if it was the last helper, releases the shared
        /// connection point.
        /// </summary>
        public void remove_OnCallerID(_IPhoneToneDecoderEvents_OnCallerIDEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnCallerIDDelegate != null && helper.m_OnCallerIDDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnDebug handler through the same lazy Init and Advise path as every other event
        /// kind.
        /// </summary>
        public void add_OnDebug(_IPhoneToneDecoderEvents_OnDebugEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnDebugDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnDebug registration; a null handler never matches, because the left side of
        /// Equals is never null here and a non-null delegate is not equal to null.
        /// </summary>
        public void remove_OnDebug(_IPhoneToneDecoderEvents_OnDebugEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnDebugDelegate != null && helper.m_OnDebugDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnToneDetected handler; its cookie is what later lets this single registration
        /// be withdrawn.
        /// </summary>
        public void add_OnToneDetected(_IPhoneToneDecoderEvents_OnToneDetectedEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnToneDetectedDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnToneDetected registration; removal follows list order, not event kind, so
        /// the earliest matching add is undone first.
        /// </summary>
        public void remove_OnToneDetected(_IPhoneToneDecoderEvents_OnToneDetectedEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnToneDetectedDelegate != null && helper.m_OnToneDetectedDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnMF handler, advising one more sink on the shared connection point.
        /// </summary>
        public void add_OnMF(_IPhoneToneDecoderEvents_OnMFEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnMFDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnMF registration; after the last helper of any kind is gone, the connection
        /// point is released and set to null.
        /// </summary>
        public void remove_OnMF(_IPhoneToneDecoderEvents_OnMFEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnMFDelegate != null && helper.m_OnMFDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnPaging handler; while earlier helpers remain, the existing connection point is
        /// reused and Init is skipped.
        /// </summary>
        public void add_OnPaging(_IPhoneToneDecoderEvents_OnPagingEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnPagingDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnPaging registration; the lock keeps a concurrent add from appending while
        /// this scan and removal run.
        /// </summary>
        public void remove_OnPaging(_IPhoneToneDecoderEvents_OnPagingEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnPagingDelegate != null && helper.m_OnPagingDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnSAME handler by the same advise-then-record steps.
        /// </summary>
        public void add_OnSAME(_IPhoneToneDecoderEvents_OnSAMEEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnSAMEDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnSAME registration; calling it again after every helper is gone finds a
        /// null list and returns.
        /// </summary>
        public void remove_OnSAME(_IPhoneToneDecoderEvents_OnSAMEEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnSAMEDelegate != null && helper.m_OnSAMEDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Adds an OnVMWI handler; like every add, it runs Init first whenever no connection point
        /// is held.
        /// </summary>
        public void add_OnVMWI(_IPhoneToneDecoderEvents_OnVMWIEventHandler handler)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = new TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper();
                System.Int32 cookie;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnVMWIDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
        }
        /// <summary>
        /// Removes one OnVMWI registration, unadvising its cookie and releasing the connection
        /// point if no helpers remain.
        /// </summary>
        public void remove_OnVMWI(_IPhoneToneDecoderEvents_OnVMWIEventHandler handler)
        {
            lock (this)
            {
                // If we have an event sink for this event, then tell the connection
                // point we no longer want to receive events.
                if (m_aEventSinkHelpers != null)
                {
                    System.Int32 count = m_aEventSinkHelpers.Count;
                    for (System.Int32 index = 0; index < count; index++)
                    {
                        TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper helper = (TONEDECODERLib._IPhoneToneDecoderEvents_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_OnVMWIDelegate != null && helper.m_OnVMWIDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }
        // Constructor
        public _IPhoneToneDecoderEvents_EventProvider(object obj)
        {
            // The cast fails with an InvalidCastException for an object that is not a connection
            // point container; no connection point is looked up until the first add.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)obj;
        }
        /// <summary>
        /// Runs whatever Finalize resolves to for this instance, then stops the collector from
        /// running finalization on it a second time.
        /// </summary>
        public void Dispose()
        {
            // Runs the finalization logic directly, while the object is still reachable, through
            // reflection, because Finalize cannot be called directly from C#.
            GetType().GetMethod("Finalize",
                System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                .Invoke(this, null);
            // Reached only after the reflective call returns, so if that call throws, finalization
            // is not suppressed.
            System.GC.SuppressFinalize(this);
        }
    }
}

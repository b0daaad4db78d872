#pragma warning disable 1591

namespace WAVEEXCONTROLLib
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Implements the COM event interface so an instance can be handed to Advise. Each add_
    /// accessor on the provider creates its own helper and fills in only its own delegate field, so
    /// when the control fires an event on every advised helper, all but the matching helpers see a
    /// null field and do nothing. ClassInterface None keeps COM from seeing a class interface,
    /// leaving _IWaveExCtrlEvents as the only one exposed.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IWaveExCtrlEvents_SinkHelper : _IWaveExCtrlEvents
    {
        /// <summary>
        /// Holds the connection cookie returned by Advise; remove_ accessors pass it back to
        /// Unadvise, so it must stay unchanged while the helper is in the provider's list.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Public so the provider can assign it after Advise and compare it with Equals when a
        /// handler is removed.
        /// </summary>
        public _IWaveExCtrlEvents_OnPlayDoneEventHandler m_OnPlayDoneDelegate;

        /// <summary>
        /// Set only on helpers created by add_OnRecordDone.
        /// </summary>
        public _IWaveExCtrlEvents_OnRecordDoneEventHandler m_OnRecordDoneDelegate;

        /// <summary>
        /// Set only on helpers created by add_OnWaveInDataReady; these helpers hold no other
        /// delegate.
        /// </summary>
        public _IWaveExCtrlEvents_OnWaveInDataReadyEventHandler m_OnWaveInDataReadyDelegate;

        /// <summary>
        /// Set only on helpers created by add_OnWaveOutRequestData.
        /// </summary>
        public _IWaveExCtrlEvents_OnWaveOutRequestDataEventHandler m_OnWaveOutRequestDataDelegate;

        /// <summary>
        /// Receives the message text and reference code exactly as the control sends them.
        /// </summary>
        public _IWaveExCtrlEvents_OnDebugEventHandler m_OnDebugDelegate;

        /// <summary>
        /// Set only on helpers created by add_OnRecordTimeOut.
        /// </summary>
        public _IWaveExCtrlEvents_OnRecordTimeOutEventHandler m_OnRecordTimeOutDelegate;

        /// <summary>
        /// Receives progress and maximum as two separate integers.
        /// </summary>
        public _IWaveExCtrlEvents_OnConvertProgressEventHandler m_OnConvertProgressDelegate;

        /// <summary>
        /// Receives the new position first and the old one second.
        /// </summary>
        public _IWaveExCtrlEvents_OnPositionChangeEventHandler m_OnPositionChangeDelegate;

        /// <summary>
        /// Receives the count the control reports with each OnConvertStream call.
        /// </summary>
        public _IWaveExCtrlEvents_OnConvertStreamEventHandler m_OnConvertStreamDelegate;

        /// <summary>
        /// Called by the control through the connection point on every advised helper, not just the
        /// ones added for this event.
        /// </summary>
        public void OnPlayDone()
        {
            // This null check is what makes helpers created for other events ignore the call.
            if (this.m_OnPlayDoneDelegate != null)
            {
                this.m_OnPlayDoneDelegate();
            }
        }

        /// <summary>
        /// Same forwarding as OnPlayDone, but through the record-done delegate.
        /// </summary>
        public void OnRecordDone()
        {
            if (this.m_OnRecordDoneDelegate != null)
            {
                this.m_OnRecordDoneDelegate();
            }
        }

        /// <summary>
        /// Takes no arguments; any data has to be fetched from the control by the handler itself.
        /// </summary>
        public void OnWaveInDataReady()
        {
            if (this.m_OnWaveInDataReadyDelegate != null)
            {
                this.m_OnWaveInDataReadyDelegate();
            }
        }

        /// <summary>
        /// Forwards with no arguments, like the other parameterless events.
        /// </summary>
        public void OnWaveOutRequestData()
        {
            if (this.m_OnWaveOutRequestDataDelegate != null)
            {
                this.m_OnWaveOutRequestDataDelegate();
            }
        }

        /// <summary>
        /// Passes Message and lRefCode through unchanged; no formatting or filtering happens here.
        /// </summary>
        public void OnDebug(string Message, int lRefCode)
        {
            if (this.m_OnDebugDelegate != null)
            {
                this.m_OnDebugDelegate(Message, lRefCode);
            }
        }

        /// <summary>
        /// Forwarded only when this helper was created by add_OnRecordTimeOut.
        /// </summary>
        public void OnRecordTimeOut()
        {
            if (this.m_OnRecordTimeOutDelegate != null)
            {
                this.m_OnRecordTimeOutDelegate();
            }
        }

        /// <summary>
        /// Forwards the raw pair without computing a ratio, so a handler that divides must itself
        /// handle an nProgressMax of 0.
        /// </summary>
        public void OnConvertProgress(int nProgress, int nProgressMax)
        {
            if (this.m_OnConvertProgressDelegate != null)
            {
                this.m_OnConvertProgressDelegate(nProgress, nProgressMax);
            }
        }

        /// <summary>
        /// Keeps the control's argument order, new position then old, when invoking the delegate.
        /// </summary>
        public void OnPositionChange(int NewPosition, int OldPosition)
        {
            if (this.m_OnPositionChangeDelegate != null)
            {
                this.m_OnPositionChangeDelegate(NewPosition, OldPosition);
            }
        }

        /// <summary>
        /// Forwards NumberDataAvailable unchanged to the convert-stream delegate.
        /// </summary>
        public void OnConvertStream(int NumberDataAvailable)
        {
            if (this.m_OnConvertStreamDelegate != null)
            {
                this.m_OnConvertStreamDelegate(NumberDataAvailable);
            }
        }

        /// <summary>
        /// Internal, so only this assembly's provider creates helpers; every field starts empty
        /// until the provider stores the cookie and exactly one delegate.
        /// </summary>
        internal _IWaveExCtrlEvents_SinkHelper()
        {
            // The cookie stays 0 until the provider stores the value that Advise returns.
            this.m_dwCookie = 0;
            this.m_OnPlayDoneDelegate = null;
            this.m_OnRecordDoneDelegate = null;
            this.m_OnWaveInDataReadyDelegate = null;
            this.m_OnWaveOutRequestDataDelegate = null;
            this.m_OnDebugDelegate = null;
            this.m_OnRecordTimeOutDelegate = null;
            this.m_OnConvertProgressDelegate = null;
            this.m_OnPositionChangeDelegate = null;
            this.m_OnConvertStreamDelegate = null;
        }
    }

    internal sealed partial class _IWaveExCtrlEvents_EventProvider : _IWaveExCtrlEvents_Event, IDisposable
    {
        /// <summary>
        /// Set once by the constructor and kept for the provider's lifetime, so Init can look up
        /// the connection point again after the last handler is removed.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Helpers currently advised, in the order they were added. It is null before the first add
        /// and again after the last remove, and it is untyped, so readers cast each entry back to
        /// the sink helper.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Null doubles as the "not initialized" flag that every add_ accessor checks before
        /// advising.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs under the caller's lock on the first add, and again on the first add after a remove
        /// has released everything.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
            // Builds the event interface IID from a 16-byte array; the container is asked for the
            // connection point matching exactly this IID.
            Guid eventsIid = new Guid(new byte[]
            {
                98, 
                112, 
                36, 
                51, 
                15, 
                170, 
                2, 
                67, 
                170, 
                128, 
                139, 
                60, 
                34, 
                16, 
                250, 
                43
            });
            // A failing HRESULT comes back as an exception, so m_ConnectionPoint stays null and
            // the next add calls Init again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsIid, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            // A fresh list replaces the null left by the last removal, so the add that follows
            // always has a list to append to.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Subscribes one delegate by giving it its own advised helper; calling it n times creates
        /// n separate COM connections.
        /// </summary>
        public void add_OnPlayDone(_IWaveExCtrlEvents_OnPlayDoneEventHandler newSink)
        {
            // Locking this serializes every add and remove, so Init, Advise and list updates never
            // interleave between threads.
            lock (this)
            {
                // Lazy setup: no COM call reaches the container until the first handler of any
                // event is added.
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                // The COM object now holds a reference to the helper; if Advise throws, the helper
                // is never added to the list.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                // The cookie must be saved before the helper goes into the list, because removal
                // looks it up only through the helper.
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnPlayDoneDelegate = newSink;
                // Adding the same delegate twice yields two helpers and two connections, so it
                // runs twice per event until removed twice.
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Unsubscribes the first helper whose play-done delegate equals eventSink; later
        /// duplicates stay subscribed.
        /// </summary>
        public void remove_OnPlayDone(_IWaveExCtrlEvents_OnPlayDoneEventHandler eventSink)
        {
            lock (this)
            {
                // A null list means nothing has been added since the last full release, so
                // removing is a no-op.
                if (this.m_aEventSinkHelpers != null)
                {
                    // Count is read before any removal; the loop stops right after RemoveAt, so
                    // the shifting indexes never matter.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        // Delegate Equals matches on target and method, so a newly built delegate
                        // for the same instance method still finds the helper.
                        if (sinkHelper.m_OnPlayDoneDelegate != null && sinkHelper.m_OnPlayDoneDelegate.Equals(eventSink))
                        {
                            // The helper leaves the list before Unadvise; if Unadvise throws, the
                            // list no longer holds it.
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // count is the size before removal, so 1 means the list is now empty.
                            // For example, with one handler subscribed, count is 1 and removal
                            // leaves 0, so everything is released; with two, count is 2 and the
                            // connection point stays.
                            if (count == 1)
                            {
                                // Drops the runtime's reference to the connection point; the
                                // container reference is kept for a later Init.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // Nulling both fields resets the provider to its initial state, so
                                // the next add_ accessor runs Init again.
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as add_OnPlayDone, except the new helper's record-done field receives the
        /// delegate.
        /// </summary>
        public void add_OnRecordDone(_IWaveExCtrlEvents_OnRecordDoneEventHandler newSink)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnRecordDoneDelegate = newSink;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Matches only on the record-done field, so a delegate subscribed to another event is
        /// never removed here.
        /// </summary>
        public void remove_OnRecordDone(_IWaveExCtrlEvents_OnRecordDoneEventHandler eventSink)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnRecordDoneDelegate != null && sinkHelper.m_OnRecordDoneDelegate.Equals(eventSink))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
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

        /// <summary>
        /// Advises a new helper whose only delegate is for wave-in data-ready callbacks.
        /// </summary>
        public void add_OnWaveInDataReady(_IWaveExCtrlEvents_OnWaveInDataReadyEventHandler newSink)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnWaveInDataReadyDelegate = newSink;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same removal and last-helper release as remove_OnPlayDone, keyed on the wave-in
        /// data-ready field.
        /// </summary>
        public void remove_OnWaveInDataReady(_IWaveExCtrlEvents_OnWaveInDataReadyEventHandler eventSink)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnWaveInDataReadyDelegate != null && sinkHelper.m_OnWaveInDataReadyDelegate.Equals(eventSink))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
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

        /// <summary>
        /// Each call adds another connection; handlers for this event are not merged into one
        /// helper.
        /// </summary>
        public void add_OnWaveOutRequestData(_IWaveExCtrlEvents_OnWaveOutRequestDataEventHandler newSink)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnWaveOutRequestDataDelegate = newSink;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Releases the connection point only when this removal empties the list shared by all ten
        /// event kinds.
        /// </summary>
        public void remove_OnWaveOutRequestData(_IWaveExCtrlEvents_OnWaveOutRequestDataEventHandler eventSink)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnWaveOutRequestDataDelegate != null && sinkHelper.m_OnWaveOutRequestDataDelegate.Equals(eventSink))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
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

        /// <summary>
        /// The debug handler is stored on its own helper; its two arguments arrive through OnDebug.
        /// </summary>
        public void add_OnDebug(_IWaveExCtrlEvents_OnDebugEventHandler newSink)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnDebugDelegate = newSink;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Helpers for other events keep count above 1, so removing the only debug handler leaves
        /// the connection open while they remain.
        /// </summary>
        public void remove_OnDebug(_IWaveExCtrlEvents_OnDebugEventHandler eventSink)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnDebugDelegate != null && sinkHelper.m_OnDebugDelegate.Equals(eventSink))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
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

        /// <summary>
        /// Same lazy Init, Advise and cookie storage as every other add_ accessor.
        /// </summary>
        public void add_OnRecordTimeOut(_IWaveExCtrlEvents_OnRecordTimeOutEventHandler newSink)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnRecordTimeOutDelegate = newSink;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Looks through the shared list for a record-timeout delegate equal to eventSink and stops
        /// at the first match.
        /// </summary>
        public void remove_OnRecordTimeOut(_IWaveExCtrlEvents_OnRecordTimeOutEventHandler eventSink)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnRecordTimeOutDelegate != null && sinkHelper.m_OnRecordTimeOutDelegate.Equals(eventSink))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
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

        /// <summary>
        /// Adds a helper that forwards progress pairs to newSink.
        /// </summary>
        public void add_OnConvertProgress(_IWaveExCtrlEvents_OnConvertProgressEventHandler newSink)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnConvertProgressDelegate = newSink;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// A delegate that was never added finds no match, and the call changes nothing.
        /// </summary>
        public void remove_OnConvertProgress(_IWaveExCtrlEvents_OnConvertProgressEventHandler eventSink)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnConvertProgressDelegate != null && sinkHelper.m_OnConvertProgressDelegate.Equals(eventSink))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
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

        /// <summary>
        /// Adds a helper that forwards position changes to newSink.
        /// </summary>
        public void add_OnPositionChange(_IWaveExCtrlEvents_OnPositionChangeEventHandler newSink)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnPositionChangeDelegate = newSink;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removal relies on the cookie stored by add_OnPositionChange for this same helper.
        /// </summary>
        public void remove_OnPositionChange(_IWaveExCtrlEvents_OnPositionChangeEventHandler eventSink)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnPositionChangeDelegate != null && sinkHelper.m_OnPositionChangeDelegate.Equals(eventSink))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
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

        /// <summary>
        /// Adds a helper that forwards the available-data count to newSink.
        /// </summary>
        public void add_OnConvertStream(_IWaveExCtrlEvents_OnConvertStreamEventHandler newSink)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _IWaveExCtrlEvents_SinkHelper sinkHelper = new _IWaveExCtrlEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnConvertStreamDelegate = newSink;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// The last remove accessor; like the others, it resets the provider to its initial state
        /// when it empties the list.
        /// </summary>
        public void remove_OnConvertStream(_IWaveExCtrlEvents_OnConvertStreamEventHandler eventSink)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; index < count; index++)
                    {
                        _IWaveExCtrlEvents_SinkHelper sinkHelper = (_IWaveExCtrlEvents_SinkHelper)this.m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnConvertStreamDelegate != null && sinkHelper.m_OnConvertStreamDelegate.Equals(eventSink))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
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

        /// <summary>
        /// The cast throws InvalidCastException if the object does not implement
        /// IConnectionPointContainer; otherwise no COM call is made until the first add.
        /// </summary>
        public _IWaveExCtrlEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// Cleanup is whatever this type's non-public Finalize method does, reached through
        /// reflection; it is not found by name checking at compile time.
        /// </summary>
        public void Dispose()
        {
            // Finalize cannot be called directly from C#, so the cleanup runs through reflection.
            GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                .Invoke(this, null);
            // Suppressing finalization after the explicit call keeps the same cleanup from running
            // a second time on the finalizer thread.
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Members take the implicit values 0, 1 and 2 in declaration order, so reordering them changes
    /// their numeric values.
    /// </summary>
    public enum CHANNEL_OPTION
    {
        BOTH_CHANNELS,
        LEFT_ONLY,
        RIGHT_ONLY,
    }

    /// <summary>
    /// Early-bound calls on a dual interface use vtable slots in declaration order, with a getter
    /// slot before its setter. Members must therefore keep their order; DispId values only steer
    /// late-bound IDispatch calls.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [Guid("A56B53BD-C9A3-4C28-AF2A-7BB9DA97D2CF")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IWaveExCtrl
    {
        /// <summary>
        /// -552 is the standard DISPID_ABOUTBOX dispatch ID used for a control's about-box method.
        /// </summary>
        [DispId(-552)]
        void AboutBox();

        /// <summary>
        /// A plain 32-bit integer property with both get and set slots.
        /// </summary>
        [DispId(1)]
        int PlayBufferLength
        {
            get;
            set;
        }

        [DispId(2)]
        int RecordBufferLength
        {
            get;
            set;
        }

        [DispId(3)]
        string RecordFormatName
        {
            // Strings cross the boundary as BSTRs in both directions.
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        [DispId(4)]
        string RecordFormatID
        {
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        [DispId(5)]
        string WaveOutDevice
        {
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        [DispId(6)]
        string WaveInDevice
        {
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        /// <summary>
        /// Read-only: it has only a getter slot, so the next member follows right after it.
        /// </summary>
        [DispId(7)]
        int WaveOutNumDevs
        {
            get;
        }

        [DispId(8)]
        int WaveInNumDevs
        {
            get;
        }

        /// <summary>
        /// The device name is returned as a BSTR and marshaled to a .NET string.
        /// </summary>
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string WaveInGetDeviceName(int DeviceID);

        [DispId(10)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string WaveOutGetDeviceName(int DeviceID);

        /// <summary>
        /// Callers may omit SaveFileName; C# then supplies the declared default.
        /// </summary>
        [DispId(11)]
        bool Record([In] [MarshalAs(UnmanagedType.BStr)] string SaveFileName = "");

        [DispId(12)]
        bool Play([In] [MarshalAs(UnmanagedType.BStr)] string OpenFileName = "");

        [DispId(13)]
        void PlayStop();

        [DispId(14)]
        void RecordStop();

        /// <summary>
        /// The interface pointer comes back wrapped as the WaveFormat coclass interface, so
        /// IWaveFormat members can be called on it.
        /// </summary>
        [DispId(15)]
        WaveFormat PlaybackFormat
        {
            [return: MarshalAs(UnmanagedType.Interface)] get;
        }

        [DispId(16)]
        WaveFormat RecordFormat
        {
            [return: MarshalAs(UnmanagedType.Interface)] get;
        }

        [DispId(17)]
        bool ReserveProp3
        {
            get;
            set;
        }

        [DispId(18)]
        bool PlayPaused
        {
            get;
            set;
        }

        [DispId(19)]
        bool RecordPaused
        {
            get;
            set;
        }

        [DispId(20)]
        int PlayVolume
        {
            get;
            set;
        }

        /// <summary>
        /// UnmanagedType.Struct marshals the value as a VARIANT, so the runtime type of the
        /// returned object depends on what the control puts in it.
        /// </summary>
        [DispId(21)]
        object WaveInBuffer
        {
            [return: MarshalAs(UnmanagedType.Struct)] get;
        }

        /// <summary>
        /// DispId 22 is not used between these members; dispatch IDs need not be contiguous.
        /// </summary>
        [DispId(23)]
        int WaveInDeviceID
        {
            get;
            set;
        }

        [DispId(24)]
        int WaveOutDeviceID
        {
            get;
            set;
        }

        [DispId(25)]
        string AboutUserName
        {
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        [DispId(26)]
        string AboutLicenseKey
        {
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        [DispId(27)]
        string AboutLicenseType
        {
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        /// <summary>
        /// BufferData travels as a VARIANT and BufferSize as a separate integer, so the two are
        /// passed independently.
        /// </summary>
        [DispId(28)]
        int SetWaveOutBuffer([MarshalAs(UnmanagedType.Struct)] object BufferData, int BufferSize);

        [DispId(29)]
        bool ConvertFile([MarshalAs(UnmanagedType.BStr)] string InputFileName, [MarshalAs(UnmanagedType.BStr)] string OutputFileName);

        [DispId(30)]
        int RecordTimeOut
        {
            get;
            set;
        }

        /// <summary>
        /// Both arguments are plain 32-bit integers.
        /// </summary>
        [DispId(31)]
        [TypeLibFunc(64)]
        void SetReDirect(int Receiver, int pCBFun);

        /// <summary>
        /// Returned as an IDispatch pointer and typed as object, so callers have to cast it or use
        /// late binding.
        /// </summary>
        [DispId(32)]
        object ControlInterface
        {
            [return: MarshalAs(UnmanagedType.IDispatch)] get;
        }

        [DispId(33)]
        int PlayTotalSamples
        {
            get;
        }

        [DispId(34)]
        int PlayPosition
        {
            get;
            set;
        }

        /// <summary>
        /// phWnd is passed by reference, so the control can write a value back into the caller's
        /// variable.
        /// </summary>
        [DispId(35)]
        [TypeLibFunc(64)]
        void SetDestination(int Receiver, int pCBFun, ref int phWnd);

        [DispId(36)]
        bool IsPlaying
        {
            get;
        }

        [DispId(37)]
        bool IsRecording
        {
            get;
        }

        /// <summary>
        /// A 32-bit float property.
        /// </summary>
        [DispId(38)]
        float Amplification
        {
            get;
            set;
        }

        [DispId(39)]
        int ReserveProp1
        {
            get;
            set;
        }

        [DispId(40)]
        int ReserveProp2
        {
            get;
            set;
        }

        [DispId(42)]
        string ReserveProp4
        {
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        [DispId(43)]
        string ReserveProp5
        {
            [return: MarshalAs(UnmanagedType.BStr)] get;
            [param: MarshalAs(UnmanagedType.BStr)] set;
        }

        /// <summary>
        /// Declared after DispIds 42 and 43 although its ID is 41; its slot follows declaration
        /// order, so it has to stay here.
        /// </summary>
        [DispId(41)]
        bool SynchronizeEvents
        {
            get;
            set;
        }

        [DispId(44)]
        void ConvertStreamStart();

        [DispId(45)]
        void ConvertStreamEnd();

        /// <summary>
        /// RawData goes in as a VARIANT, with Offset and Count given alongside it as separate
        /// integers.
        /// </summary>
        [DispId(46)]
        int ConvertStreamWrite([MarshalAs(UnmanagedType.Struct)] object RawData, int Offset, int Count);

        /// <summary>
        /// RawData and Count are both in/out, so after the call both may hold values set by the
        /// control.
        /// </summary>
        [DispId(47)]
        int ConvertStreamRead([MarshalAs(UnmanagedType.Struct)] [In] [Out] ref object RawData, int Offset, [In] [Out] ref int Count);

        /// <summary>
        /// Takes both file arguments as single BSTRs; SrcFileList is one string, not an array.
        /// </summary>
        [DispId(48)]
        void CombineWaveFiles([MarshalAs(UnmanagedType.BStr)] string OutputFile, [MarshalAs(UnmanagedType.BStr)] string SrcFileList);
    }

    /// <summary>
    /// Dual interface for the format object; it follows the same declaration-order slot rule as
    /// IWaveExCtrl.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [Guid("C83CA30F-9258-4AC6-B163-CBD48E8348AD")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [ComImport]
    public interface IWaveFormat
    {
        /// <summary>
        /// The format chosen by its index in WAVEFORMAT_INDEX; setting it selects that format.
        /// </summary>
        [DispId(1)]
        WAVEFORMAT_INDEX FormatIndex
        {
            // The getter slot comes before the setter slot in the vtable.
            get;
            set;
        }

        /// <summary>
        /// Its DispId is 12 although it is declared second; vtable position still follows
        /// declaration order.
        /// </summary>
        [DispId(12)]
        void ResetDefault();

        /// <summary>
        /// Omitting Caption passes the declared default caption string.
        /// </summary>
        [DispId(14)]
        bool ShowSelectionDialog([In] [MarshalAs(UnmanagedType.BStr)] string Caption = "Wave format selection");

        /// <summary>
        /// The header comes back as a VARIANT built for the DataLen passed in.
        /// </summary>
        [DispId(18)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetRIFFHeader(int DataLen);
    }
    /// <summary>
    /// The coclass interfaces the wrappers name the objects by. CoClass points new at the
    /// creatable classes; the members come from IWaveExCtrl, IWaveFormat and the event interface.
    /// </summary>
    [ComImport]
    [Guid("A56B53BD-C9A3-4C28-AF2A-7BB9DA97D2CF")]
    [CoClass(typeof(WaveExCtrlClass))]
    public interface WaveExCtrl : IWaveExCtrl, _IWaveExCtrlEvents_Event
    {
    }

    /// <summary>
    /// Shares IWaveFormat's IID, so casting a WaveFormat reference queries for IWaveFormat, and
    /// `new WaveFormat()` creates WaveFormatClass through the CoClass attribute.
    /// </summary>
    [ComImport]
    [Guid("C83CA30F-9258-4AC6-B163-CBD48E8348AD")]
    [CoClass(typeof(WaveFormatClass))]
    public interface WaveFormat : IWaveFormat
    {
    }

    /// <summary>
    /// The .NET event view of _IWaveExCtrlEvents. Its add_ and remove_ accessors stand in
    /// _IWaveExCtrlEvents_EventProvider, which the runtime binds through ComEventInterface; C#
    /// cannot bind such methods to declared events, so the interface itself declares none.
    /// </summary>
    [ComEventInterface(typeof(_IWaveExCtrlEvents), typeof(_IWaveExCtrlEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface _IWaveExCtrlEvents_Event
    {
    }
}

#pragma warning restore 1591

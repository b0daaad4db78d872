/*
 * Connects .NET event subscriptions to a COM object's connection point for its spectrum-view
 * events. The constructor keeps the owner as a connection point container. The first handler added
 * on any of the six events calls Init, which finds the connection point and creates the sink list.
 * Each add call advises its own sink helper on the shared connection point and stores the returned
 * cookie with the delegate, and each remove call unadvises and drops the first helper holding an
 * equal delegate for that event. When the last helper goes, the connection point is released and
 * both fields are reset to null, so a later add starts over through Init; all add and remove calls
 * lock on the instance.
 */
namespace SPECTRUMVIEWLib
{
    internal sealed partial class _ISpectrumViewEvents_EventProvider : _ISpectrumViewEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor and never replaced; Init asks it for the connection point
        /// each time the connection point is null.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer
            m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per successful add, in the order added. It is null before the
        /// first add and again after the last helper is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Shared by all six events. Null means no sink is currently advised, which tells the add
        /// methods to run Init first.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point for the interface ID built below and starts an empty
        /// helper list. It is called only from the add methods while they hold the lock, so two
        /// threads can't both initialise. If FindConnectionPoint throws, neither field has been
        /// changed yet.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
            // These sixteen bytes are the interface ID of the event interface whose connection
            // point is wanted.
            System.Guid g = new System.Guid(new byte[] {
                    229, 68, 86, 49, 155, 
                    2, 189, 78, 181, 47, 
                    45, 79, 69, 117, 115, 
                    176});
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Subscribes one OnLButtonDown handler by advising a new sink helper. Adding the same
        /// handler twice advises two helpers with two cookies, and each of them needs its own
        /// remove call.
        /// </summary>
        public void add_OnLButtonDown(_ISpectrumViewEvents_OnLButtonDownEventHandler handler)
        {
            // Locking on this serialises all add, remove and Init work on this provider, which
            // keeps the list and the connection point consistent with each other.
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISpectrumViewEvents_SinkHelper helper = new _ISpectrumViewEvents_SinkHelper();
                int cookie = 0;
                // Advise runs before the helper is stored. If it throws, nothing is added to the
                // list, though Init may already have set the connection point.
                m_ConnectionPoint.Advise(helper, out cookie);
                // The cookie is the only handle Unadvise accepts, so it must stay with the helper
                // until the matching remove.
                helper.m_dwCookie = cookie;
                helper.m_OnLButtonDownDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Unsubscribes the first helper whose OnLButtonDown delegate equals the handler, with
        /// delegates compared by target and method. It does nothing when no helper was ever added,
        /// when the list has been reset, or when no helper matches.
        /// </summary>
        public void remove_OnLButtonDown(_ISpectrumViewEvents_OnLButtonDownEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    // count is the size before removal, so count == 1 below means the helper just
                    // removed was the last one. Example: after two adds, one remove leaves one
                    // helper and keeps the connection point; a second remove sees count 1 and
                    // releases it.
                    int count = m_aEventSinkHelpers.Count;
                    for (int helperIndex = 0; helperIndex < count; helperIndex++)
                    {
                        _ISpectrumViewEvents_SinkHelper helper = (_ISpectrumViewEvents_SinkHelper) m_aEventSinkHelpers[helperIndex];
                        // Helpers created for other events hold a null delegate for this event, so
                        // they never match here.
                        if (helper != null
                            && helper.m_OnLButtonDownDelegate != null
                            && helper.m_OnLButtonDownDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
                            // Unadvise tells the COM object to stop calling this helper. It comes
                            // after RemoveAt, so if it throws, the helper is already gone from the
                            // list.
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                // Releasing the connection point and nulling both fields returns
                                // the provider to its starting state, so the next add runs Init
                                // and looks the connection point up again.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Stopping at the first match removes only one subscription per call.
                            // It also keeps the loop from indexing past the now shorter list.
                            break;
                        }
                    }
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same steps as add_OnLButtonDown, but the helper carries only the OnLButtonUp delegate.
        /// </summary>
        public void add_OnLButtonUp(_ISpectrumViewEvents_OnLButtonUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISpectrumViewEvents_SinkHelper helper = new _ISpectrumViewEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnLButtonUpDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Mirrors remove_OnLButtonDown for OnLButtonUp delegates. Releasing the connection point
        /// on the last helper affects every event, since all six share it.
        /// </summary>
        public void remove_OnLButtonUp(_ISpectrumViewEvents_OnLButtonUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int helperIndex = 0; helperIndex < count; helperIndex++)
                    {
                        _ISpectrumViewEvents_SinkHelper helper = (_ISpectrumViewEvents_SinkHelper) m_aEventSinkHelpers[helperIndex];
                        if (helper != null
                            && helper.m_OnLButtonUpDelegate != null
                            && helper.m_OnLButtonUpDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// OnMouseMove subscriptions follow the same one-helper-per-add pattern, so a handler added
        /// n times holds n cookies.
        /// </summary>
        public void add_OnMouseMove(_ISpectrumViewEvents_OnMouseMoveEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISpectrumViewEvents_SinkHelper helper = new _ISpectrumViewEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnMouseMoveDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes one OnMouseMove subscription per call; an unknown handler leaves the list and
        /// the connection point untouched.
        /// </summary>
        public void remove_OnMouseMove(_ISpectrumViewEvents_OnMouseMoveEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int helperIndex = 0; helperIndex < count; helperIndex++)
                    {
                        _ISpectrumViewEvents_SinkHelper helper = (_ISpectrumViewEvents_SinkHelper) m_aEventSinkHelpers[helperIndex];
                        if (helper != null
                            && helper.m_OnMouseMoveDelegate != null
                            && helper.m_OnMouseMoveDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Advises a new helper carrying only the OnRButtonDown delegate, running Init first if no
        /// connection point is held.
        /// </summary>
        public void add_OnRButtonDown(_ISpectrumViewEvents_OnRButtonDownEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISpectrumViewEvents_SinkHelper helper = new _ISpectrumViewEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnRButtonDownDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the OnRButtonDown delegate only, so a handler registered for another event is
        /// never removed by this call.
        /// </summary>
        public void remove_OnRButtonDown(_ISpectrumViewEvents_OnRButtonDownEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int helperIndex = 0; helperIndex < count; helperIndex++)
                    {
                        _ISpectrumViewEvents_SinkHelper helper = (_ISpectrumViewEvents_SinkHelper) m_aEventSinkHelpers[helperIndex];
                        if (helper != null
                            && helper.m_OnRButtonDownDelegate != null
                            && helper.m_OnRButtonDownDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// OnRButtonUp subscription; the lock is released in finally even when Init or Advise
        /// throws.
        /// </summary>
        public void add_OnRButtonUp(_ISpectrumViewEvents_OnRButtonUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISpectrumViewEvents_SinkHelper helper = new _ISpectrumViewEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnRButtonUpDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removal for OnRButtonUp. As in the other removers, the list count read before the loop
        /// decides whether the shared connection point is released.
        /// </summary>
        public void remove_OnRButtonUp(_ISpectrumViewEvents_OnRButtonUpEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int helperIndex = 0; helperIndex < count; helperIndex++)
                    {
                        _ISpectrumViewEvents_SinkHelper helper = (_ISpectrumViewEvents_SinkHelper) m_aEventSinkHelpers[helperIndex];
                        if (helper != null
                            && helper.m_OnRButtonUpDelegate != null
                            && helper.m_OnRButtonUpDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Subscribes an OnPeak handler the same way as the mouse events, sharing the same list and
        /// connection point.
        /// </summary>
        public void add_OnPeak(_ISpectrumViewEvents_OnPeakEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISpectrumViewEvents_SinkHelper helper = new _ISpectrumViewEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(helper, out cookie);
                helper.m_dwCookie = cookie;
                helper.m_OnPeakDelegate = handler;
                m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// OnPeak removal. While helpers for other events are still present, removing the only
        /// OnPeak helper does not release the connection point, because count includes every
        /// helper.
        /// </summary>
        public void remove_OnPeak(_ISpectrumViewEvents_OnPeakEventHandler handler)
        {
            System.Threading.Monitor.Enter(this);
            try
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int helperIndex = 0; helperIndex < count; helperIndex++)
                    {
                        _ISpectrumViewEvents_SinkHelper helper = (_ISpectrumViewEvents_SinkHelper) m_aEventSinkHelpers[helperIndex];
                        if (helper != null
                            && helper.m_OnPeakDelegate != null
                            && helper.m_OnPeakDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(helperIndex);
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
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Stores the owner as a connection point container without touching the connection point,
        /// which is fetched on the first add. The cast throws InvalidCastException if the owner
        /// does not support that interface.
        /// </summary>
        public _ISpectrumViewEvents_EventProvider(object tc_Owner)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) tc_Owner;
        }

        /// <summary>
        /// Runs the non-public Finalize method found through reflection on this object's type. It
        /// then suppresses finalization so the garbage collector does not call Finalize a second
        /// time.
        /// </summary>
        public void Dispose()
        {
            GetType().GetMethod("Finalize",
                System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic)
                .Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}

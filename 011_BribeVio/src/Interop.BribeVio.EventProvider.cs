/*
 * Lets .NET code subscribe to the four events of a COM object's _DAlbedexScheduleIntervalsEvents
 * source interface by attaching one sink helper per handler to that object's connection point. The
 * constructor only stores the object as a connection-point container, and the first add_ call runs
 * Init, which looks up the connection point and creates the helper list. Each add_ advises a new
 * helper and keeps its cookie, while each remove_ unadvises the first helper holding an equal
 * delegate. Removing the last helper, or calling Dispose, releases the connection point so that a
 * later add_ starts over. Every method that touches the three shared fields locks on the instance.
 */
namespace BribeVio
{
    
    
    /// <summary>
    ///This class contains the _DAlbedexScheduleIntervalsEvents source interface implementation
    ///which is used for receiving COM events.
    ///</summary>
    internal sealed partial class _DAlbedexScheduleIntervalsEvents_EventProvider : _DAlbedexScheduleIntervalsEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Set once by the constructor and never cleared, so Init can run again after the
        /// connection point has been released.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// One sink helper per subscribed handler, each holding its own advise cookie and exactly
        /// one non-null delegate; it is null before the first add_ and after the connection is
        /// released.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null means "not connected": add_ methods test it to decide whether Init must run first,
        /// and ReleaseConnection tests it to decide whether anything needs undoing.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Called only under the lock and only while m_ConnectionPoint is null. It replaces the
        /// helper list with a fresh empty one, which is fine because the list is also null whenever
        /// the connection point is null.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = null;
            // IID of the _DAlbedexScheduleIntervalsEvents source interface, used to look up its
            // connection point on the container.
            System.Guid tmpIID = new System.Guid(new byte[] {
                    245,
                    94,
                    215,
                    200,
                    158,
                    171,
                    160,
                    65,
                    135,
                    78,
                    82,
                    106,
                    49,
                    7,
                    32,
                    130});
            // Asks the container for the connection point of this source interface; the result is
            // kept for every later Advise and Unadvise.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpIID, out tmpConnectionPoint);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tmpConnectionPoint));
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Subscribing the same handler twice creates two helpers with two cookies, so the handler
        /// runs twice per event and needs two removes.
        /// </summary>
        public void add_OnAddInterval(_DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler eventHandler)
        {
            lock (this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                // A new helper per handler rather than one shared sink, so each subscription can
                // be unadvised on its own by its cookie.
                _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = new _DAlbedexScheduleIntervalsEvents_SinkHelper();
                int tmpCookie = 0;
                // The cookie returned here is the only way to detach this helper later, so it is
                // stored on the helper before the helper is listed.
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnAddIntervalDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// A handler that was never added, or a call made while nothing is subscribed (list null),
        /// leaves everything unchanged.
        /// </summary>
        public void remove_OnAddInterval(_DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler eventHandler)
        {
            lock (this)
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    // Count is read once before the loop; this stays correct only because the loop
                    // stops right after its single RemoveAt.
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (
                    ; (i < cnt); 
                    i = (i + 1))
                    {
                        _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = ((_DAlbedexScheduleIntervalsEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        // Helpers created for the other three events have a null delegate here, so
                        // the null check makes them skip without matching.
                        if (((tmpSinkHelper.m_OnAddIntervalDelegate != null) 
                                    && tmpSinkHelper.m_OnAddIntervalDelegate.Equals(eventHandler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            // cnt is the count before removal, so 1 means the list is now empty.
                            // For example, after adding A and then B, removing A sees cnt 2 and
                            // keeps the connection, and removing B then sees cnt 1 and releases
                            // it.
                            if ((cnt == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                // Nulling both fields restores the initial state, so the next add_
                                // call goes through Init again.
                                this.m_aEventSinkHelpers = null;
                            }
                            // Stops after the first match, so only one of any duplicate
                            // subscriptions is removed, and the shifted indices after RemoveAt are
                            // never read.
                            break;
                        }
                    }
                }
            }
        }
        
        /// <summary>
        /// Same pattern as add_OnAddInterval; the new helper carries only the OnRemoveInterval
        /// delegate.
        /// </summary>
        public void add_OnRemoveInterval(_DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler eventHandler)
        {
            lock (this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = new _DAlbedexScheduleIntervalsEvents_SinkHelper();
                int tmpCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnRemoveIntervalDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// Mirrors remove_OnAddInterval but matches on the OnRemoveInterval delegate; removing the
        /// last helper of any event type tears down the shared connection.
        /// </summary>
        public void remove_OnRemoveInterval(_DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler eventHandler)
        {
            lock (this)
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (
                    ; (i < cnt); 
                    i = (i + 1))
                    {
                        _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = ((_DAlbedexScheduleIntervalsEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tmpSinkHelper.m_OnRemoveIntervalDelegate != null) 
                                    && tmpSinkHelper.m_OnRemoveIntervalDelegate.Equals(eventHandler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        /// Same pattern as add_OnAddInterval; the new helper carries only the OnChangeInterval
        /// delegate.
        /// </summary>
        public void add_OnChangeInterval(_DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler eventHandler)
        {
            lock (this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = new _DAlbedexScheduleIntervalsEvents_SinkHelper();
                int tmpCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnChangeIntervalDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// Mirrors remove_OnAddInterval but matches on the OnChangeInterval delegate.
        /// </summary>
        public void remove_OnChangeInterval(_DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler eventHandler)
        {
            lock (this)
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (
                    ; (i < cnt); 
                    i = (i + 1))
                    {
                        _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = ((_DAlbedexScheduleIntervalsEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tmpSinkHelper.m_OnChangeIntervalDelegate != null) 
                                    && tmpSinkHelper.m_OnChangeIntervalDelegate.Equals(eventHandler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        /// Same pattern as add_OnAddInterval; the new helper carries only the OnSelectionChanged
        /// delegate.
        /// </summary>
        public void add_OnSelectionChanged(_DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler eventHandler)
        {
            lock (this)
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = new _DAlbedexScheduleIntervalsEvents_SinkHelper();
                int tmpCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnSelectionChangedDelegate = eventHandler;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
        }
        
        /// <summary>
        /// Mirrors remove_OnAddInterval but matches on the OnSelectionChanged delegate.
        /// </summary>
        public void remove_OnSelectionChanged(_DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler eventHandler)
        {
            lock (this)
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int i = 0;
                    for (
                    ; (i < cnt); 
                    i = (i + 1))
                    {
                        _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = ((_DAlbedexScheduleIntervalsEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        if (((tmpSinkHelper.m_OnSelectionChangedDelegate != null) 
                                    && tmpSinkHelper.m_OnSelectionChangedDelegate.Equals(eventHandler)))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                            if ((cnt == 1))
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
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
        /// Only casts and stores the object; no connection point is looked up until a handler is
        /// added.
        /// </summary>
        public _DAlbedexScheduleIntervalsEvents_EventProvider(object obj)
        {
            // For a COM object this cast queries for IConnectionPointContainer, and it throws
            // InvalidCastException if the object does not support it.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(obj));
        }
        #region IDisposable
        
        /// <summary>
        /// Detaches every remaining helper at once, whatever event it serves. When nothing is
        /// connected it does nothing, so calling it twice is harmless.
        /// </summary>
        private void ReleaseConnection()
        {
            lock (this)
            {
                if ((this.m_ConnectionPoint != null))
                {
                    // Helpers are not removed one by one here; the whole list is dropped after the
                    // loop.
                    int cnt = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; (i < cnt); i = (i + 1))
                    {
                        _DAlbedexScheduleIntervalsEvents_SinkHelper tmpSinkHelper = ((_DAlbedexScheduleIntervalsEvents_SinkHelper)(this.m_aEventSinkHelpers[i]));
                        this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                    }
                    // Unadvising must come before this release, because the cookies are only valid
                    // on this connection point.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                }
            }
        }
        
        /// <summary>
        /// After Dispose a later add_ would reconnect through Init, since the container reference
        /// is still held.
        /// </summary>
        public void Dispose()
        {
            this.ReleaseConnection();
            // Tells the runtime that no finalization is needed for this instance once its
            // connection has been released here.
            System.GC.SuppressFinalize(this);
        }
        #endregion
    }
}

/*
 * Holds objects for consumer threads in a capacity-limited FIFO: producers call Enqueue, and
 * consumers block in Dequeue until an item, a clear request or a stop request arrives. CreateQueue
 * must run first, because it stores the caller's logger and builds the shared state: a
 * synchronized Queue plus three wait handles (a counting semaphore, a clear event and a stop
 * event) indexed by qWaitHandles. Enqueue releases the semaphore once per item, so the semaphore's
 * count follows the queue length and its maximum enforces Capacity. Clear and StopQueue only set
 * events. The Dequeue call that wakes on one of them does the clearing or closes the handles, and
 * returns EVENT_QUEUE_CLEARED or EVENT_QUEUE_STOPPED instead of an item. DestroyQueue tears
 * everything down and makes later Enqueue calls return false.
 */
using System;
using System.Diagnostics;
using System.Threading;
using LanlaRen;

namespace PXLComm
{
    /// <summary>
    /// Enqueue, Dequeue, Count and DestroyQueue dereference fields built by CreateQueue, so none of
    /// them may run on a fresh instance before CreateQueue has been called.
    /// </summary>
    public class KDPQueue
    {
        /// <summary>
        /// Boxed into Dequeue's return value to report a handled clear request rather than a queued
        /// item.
        /// </summary>
        public const int EVENT_QUEUE_CLEARED = 0x1;
        /// <summary>
        /// Boxed into Dequeue's return value when a stop event was handled or the queue is already
        /// marked as stopping.
        /// </summary>
        public const int EVENT_QUEUE_STOPPED = 0x2;

        /// <summary>
        /// Maps each handle to its slot in m_WaitEvents; the value order also sets WaitAny
        /// priority, lowest index first. qTimeOut has no slot, since the array holds only three
        /// handles.
        /// </summary>
        private enum qWaitHandles
        {
            qSemaphore = 0,
            qClear = 1,
            qStopEvent = 2,
            qTimeOut = 3
        }

        /// <summary>
        /// Set by DestroyQueue or by Dequeue on a stop event; once true, Enqueue refuses items and
        /// Dequeue's semaphore branch returns EVENT_QUEUE_STOPPED. Only CreateQueue resets it to
        /// false.
        /// </summary>
        private bool bStopping = false;
        /// <summary>
        /// Used as the semaphore's maximum count, which limits how many unconsumed items Enqueue
        /// can add; the Queue's initial capacity uses the same value but can grow.
        /// </summary>
        private int m_nCapacity;

        /// <summary>
        /// Underlying storage; items are only read and written through the synchronized wrapper
        /// below, and both references are dropped together in DestroyQueue.
        /// </summary>
        private System.Collections.Queue m_albedexQueue = null;
        /// <summary>
        /// Synchronized wrapper whose SyncRoot is the lock that Enqueue, Dequeue, Count and
        /// DestroyQueue take around compound steps such as release-then-enqueue or
        /// count-then-clear.
        /// </summary>
        private System.Collections.Queue m_albedexSyncQueue = null;

        /// <summary>
        /// Three handles in qWaitHandles order: semaphore, clear event, stop event. A slot becomes
        /// null once its handle is closed, and other methods check for that before use.
        /// </summary>
        private System.Threading.WaitHandle[] m_WaitEvents = null;

        private string m_szName = "";

        //------------------------------
        //
        // Public methods
        //
        //------------------------------
        public KDPQueue()
        {
        }

        ~KDPQueue()
        {
        }

        /// <summary>
        /// Value passed to CreateQueue; 0 before it runs.
        /// </summary>
        public int Capacity
        {
            get
            {
                return m_nCapacity;
            }
        }

        /// <summary>
        /// Name given to CreateQueue; it is only stored, while the semaphore is named with a fresh
        /// Guid instead.
        /// </summary>
        public string Name
        {
            get
            {
                return m_szName;
            }
        }

        /// <summary>
        /// True once CreateQueue has built the queue and the semaphore and clear slots are still
        /// open; DestroyQueue and a stop handled in Dequeue null those slots and turn it false. The
        /// stop-event slot is not part of the test.
        /// </summary>
        public bool IsRunning
        {
            get
            {
                bool bIsRunning = true;

                //Internal and external Semaphore objects must be non-null in order to be running
                if ((null == m_albedexQueue) ||
                    (null == m_WaitEvents) ||
                    (null == m_WaitEvents[0]) ||
                    (null == m_WaitEvents[1]))
                {
                    bIsRunning = false;
                }

                return bIsRunning;
            }
        }

        //
        // Callers logger variable
        //
        private ALBEDEXLogging m_Logger;
        /// <summary>
        /// Supplied by the caller of CreateQueue; Enqueue, Dequeue and DestroyQueue log through it
        /// together with LoggingThreshold.
        /// </summary>
        private ALBEDEXLogging Logger
        {
            get { return m_Logger; }
            set { m_Logger = value; }
        }

        //
        // Callers logging threshold variable
        //
        private ALBEDEXLogging._ALBEDEXLoggingThresholds m_LoggingThreshold;
        private ALBEDEXLogging._ALBEDEXLoggingThresholds LoggingThreshold
        {
            get { return m_LoggingThreshold; }
            set { m_LoggingThreshold = value; }
        }


        /*
         * CreateQueue
         * 
         * Create a queue with a maximum capacity.
         * @nCapacity is the maximum capacity of the queue.  
         */
        public void CreateQueue(int nCapacity, string szName, ALBEDEXLogging callersLogger, ALBEDEXLogging._ALBEDEXLoggingThresholds callersThreshold)
        {
            StackFrame stackframe = new StackFrame();

            //Get passed in logger and threshold
            Logger = callersLogger;
            LoggingThreshold = callersThreshold;

            Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                        "KDPQueue.CreateQueue() ENTERED: CREATING NEW KDPQUEUE"),
                                        ALBEDEXLogging._ALBEDEXLoggingLevel.eInfo,
                                        ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

            //Reset stopping variable
            bStopping = false;

            //Grab passed-in name, capacity, etc.
            m_szName = szName;
            // The queue and wrapper are created only when none exist, so a second CreateQueue call
            // keeps the old items while the wait handles are replaced with a semaphore starting at
            // zero. The semaphore starts at 0 with maximum nCapacity, so nCapacity must be at
            // least 1 or its constructor throws; the Guid name gives each call a distinct named
            // semaphore.
            m_nCapacity = nCapacity;

            //Create the queue
            if (m_albedexQueue == null)
                m_albedexQueue = new System.Collections.Queue(nCapacity);

            //Create a synchronized queue out of the standard c queue.
            if (m_albedexSyncQueue == null)
                m_albedexSyncQueue = System.Collections.Queue.Synchronized(m_albedexQueue);

            //
            // To see that the count is > 0; kind of like a custom barrier
            //
            m_WaitEvents = new System.Threading.WaitHandle[]                                                                    // Indices
            {
                new System.Threading.Semaphore(0, nCapacity, System.Guid.NewGuid().ToString()),     // index 0
                new System.Threading.ManualResetEvent(false),                                       // index 1
                new System.Threading.ManualResetEvent(false)         // index 2
            };
        }


        /*
         *DestroyQueue
         * 
         *  Clean up any remaining objects in the queue and set the queue to null.
         */
        public void DestroyQueue()
        {
            // bStopping is raised before anything is closed, so Enqueue calls that check it from
            // here on return false. m_WaitEvents, the wrapper and the logger are used without
            // checks, so CreateQueue must have run.
            StackFrame stackframe = new StackFrame();

            //Set stopping variable
            bStopping = true;

            Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                        "KDPQueue.DestroyQueue() ENTERED: DESTROYING KDPQUEUE"),
                                        ALBEDEXLogging._ALBEDEXLoggingLevel.eInfo,
                                        ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

            //Close StopEvent handle if it is valid...
            if (m_WaitEvents[(int)qWaitHandles.qStopEvent] != null)
            {
                // Each slot is closed and then nulled, so the null checks here and in Enqueue,
                // StopQueue and Clear skip it; after a stop already handled by Dequeue all three
                // are null and these blocks do nothing.
                m_WaitEvents[(int)qWaitHandles.qStopEvent].Close();
                m_WaitEvents[(int)qWaitHandles.qStopEvent] = null;
            }

            //Close QueueHasItems Event handle if it is valid...
            if (m_WaitEvents[(int)qWaitHandles.qSemaphore] != null)
            {
                m_WaitEvents[(int)qWaitHandles.qSemaphore].Close();
                m_WaitEvents[(int)qWaitHandles.qSemaphore] = null;
            }

            //Close Clear Event handle if it is valid...
            if (m_WaitEvents[(int)qWaitHandles.qClear] != null)
            {
                m_WaitEvents[(int)qWaitHandles.qClear].Close();
                m_WaitEvents[(int)qWaitHandles.qClear] = null;
            }


            // Remove all objects from a non-empty queue.
            lock (m_albedexSyncQueue.SyncRoot)
            {
                // Items still waiting are discarded; the semaphore is already closed, so its count
                // is not adjusted.
                if (m_albedexSyncQueue.Count > 0)
                    m_albedexSyncQueue.Clear();
            }

            // Clear the reference.
            m_albedexSyncQueue = null;
            // Afterwards Count throws on the null lock target, Enqueue returns false because
            // bStopping is set, and Dequeue fails inside its try and returns null, until
            // CreateQueue runs again and resets the flag.
            m_albedexQueue = null;
        }

        /*
         * Enqueue
         * 
         *  Add a new object to the queue.
         */
        public bool Enqueue(Object obj)
        {
            // Becomes true only when the semaphore was released and the item stored; it stays
            // false when the semaphore slot is gone or an exception was logged.
            bool bReturn = false;

            // Used only to prefix log lines with the current method's signature.
            StackFrame stackframe = new StackFrame();
            Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                        "{0} ENTERING METHOD", stackframe.GetMethod().ToString()),
                                        ALBEDEXLogging._ALBEDEXLoggingLevel.eTrace,
                                        ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);


            //Return false if queue is stopping
            if (bStopping)
            {
                // The bStopping check runs outside the lock, so it rejects only calls that start
                // after DestroyQueue or a handled stop has set the flag.
                Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                            "{0} RETURNING FALSE SINCE QUEUE IS NOW STOPPING", stackframe.GetMethod().ToString()),
                                            ALBEDEXLogging._ALBEDEXLoggingLevel.eInfo,
                                            ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

                return false;
            }

            /* Lock the shared queue and enqueue the object. */
            lock (m_albedexSyncQueue.SyncRoot)
            {
                // Release and Enqueue both happen under SyncRoot, so a consumer woken by the
                // release must wait for the same lock, and by then the item is in the queue.
                try
                {
                    if (m_WaitEvents != null)
                        if (m_WaitEvents[(int)qWaitHandles.qSemaphore] != null)
                        {
                            Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                        "{0} ADDING NEW OBJECT TO KDP QUEUE", stackframe.GetMethod().ToString()),
                                                        ALBEDEXLogging._ALBEDEXLoggingLevel.eTrace,
                                                        ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

                            Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                        "{0} RELEASING SEMAPHORE FOR NEW QUEUE OBJECT", stackframe.GetMethod().ToString()),
                                                        ALBEDEXLogging._ALBEDEXLoggingLevel.eTrace,
                                                        ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

                            //Signal the semaphore
                            ((Semaphore)m_WaitEvents[(int)qWaitHandles.qSemaphore]).Release();

                            //Add the object to the queue
                            m_albedexSyncQueue.Enqueue(obj);

                            // Reached only if Release succeeded. When the semaphore already stands
                            // at its maximum of Capacity, Release throws SemaphoreFullException,
                            // the catch below logs it, the object is never added, and false is
                            // returned. Example: with Capacity 2 and two unconsumed items, a third
                            // Enqueue returns false.
                            bReturn = true;
                        }
                        else
                        {
                            // The semaphore slot is null once closed by DestroyQueue or a handled
                            // stop; the item is not stored and false is returned.
                            Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                       "{0} KDPQueue WaitEvents NOT INITIALIZED! NOT ADDING NEW OBJECT TO QUEUE!!", stackframe.GetMethod().ToString()),
                                                       ALBEDEXLogging._ALBEDEXLoggingLevel.eInfo,
                                                       ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);
                        }
                }
                catch (Exception e)
                {
                    // Any exception, including a full semaphore, is logged as critical and not
                    // rethrown, leaving bReturn false.
                    Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                "{0} EXCEPTION = {1}; STACK TRACE = {2}", stackframe.GetMethod().ToString(), e.ToString(), e.StackTrace),
                                                ALBEDEXLogging._ALBEDEXLoggingLevel.eCritical,
                                                ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);
                }
            }

            return bReturn;
        }


        /*
         * Dequeue
         * 
         * Return the next object in the queue.
         */
        public object Dequeue()
        {
            // Stays null if anything throws, so callers receive null, a queued item, or a boxed
            // EVENT_QUEUE_* int.
            object obj_Return = null;

            StackFrame stackframe = new StackFrame();

            try
            {
                Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                "{0} ENTERING METHOD; CALLING WaitHandle.WaitAny() to wait for NEW QUEUE ITEM, CLEAR event, or STOP event",
                                                 stackframe.GetMethod().ToString()),
                                                 ALBEDEXLogging._ALBEDEXLoggingLevel.eTrace,
                                                 ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

                // Blocks with no timeout until one handle is signaled. When several are signaled,
                // WaitAny reports the lowest index, so counted items (semaphore, index 0) are
                // handed out before a set clear or stop event is acted on. A successful semaphore
                // wait also lowers its count by one. If any slot is null, WaitAny throws and the
                // outer catch returns null.
                int nEventWaitedOn = WaitHandle.WaitAny(m_WaitEvents, -1, false);
                // Every branch runs under SyncRoot; the nested locks below are on the same object,
                // and Monitor locks are reentrant, so they do not block this thread.
                lock (m_albedexSyncQueue.SyncRoot)
                {
                    switch (nEventWaitedOn)
                    {
                        case (int)qWaitHandles.qStopEvent:
                            // The stop event is manual-reset and stays set, so the first Dequeue
                            // to be routed here marks the queue as stopping and closes all three
                            // handles.
                            obj_Return = KDPQueue.EVENT_QUEUE_STOPPED;

                            //
                            // Since the queue is stopping, we now want to close the
                            // queue's semaphore handle and the StopEvent handle.
                            //
                            Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                        "KDPQueue.Dequeue() GOT QUEUE_STOPPED EVENT"),
                                                        ALBEDEXLogging._ALBEDEXLoggingLevel.eInfo,
                                                        ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

                            //Set bStopping
                            bStopping = true;

                            // After the slots are nulled, IsRunning reports false, Enqueue returns
                            // false through bStopping, and a later Dequeue throws inside WaitAny
                            // and returns null.
                            if (m_WaitEvents[(int)qWaitHandles.qStopEvent] != null)
                            {
                                m_WaitEvents[(int)qWaitHandles.qStopEvent].Close();
                                m_WaitEvents[(int)qWaitHandles.qSemaphore].Close();
                                m_WaitEvents[(int)qWaitHandles.qClear].Close();

                                m_WaitEvents[(int)qWaitHandles.qStopEvent] = null;
                                m_WaitEvents[(int)qWaitHandles.qSemaphore] = null;
                                m_WaitEvents[(int)qWaitHandles.qClear] = null;
                            }
                            break;

                        case (int)qWaitHandles.qSemaphore:

                            // Once bStopping is set, even a counted item is not handed out; the
                            // caller gets EVENT_QUEUE_STOPPED and the item stays in the queue.
                            if (bStopping)
                            {
                                Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                            "KDPQueue.Dequeue() WARNING! QUEUE IS NOW STOPPING OR STOPPED AND WILL NOT DEQUEUE ANY ITEMS!"),
                                                            ALBEDEXLogging._ALBEDEXLoggingLevel.eInfo,
                                                            ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

                                obj_Return = KDPQueue.EVENT_QUEUE_STOPPED;
                            }
                            else
                            {
                                //
                                // Lock the shared queue and dequeue the next object.
                                //
                                lock (m_albedexSyncQueue.SyncRoot)
                                {
                                    Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                                "{0} DEQUEUEING OBJECT FROM QUEUE", stackframe.GetMethod().ToString()),
                                                                ALBEDEXLogging._ALBEDEXLoggingLevel.eTrace,
                                                                ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

                                    // Queue.Dequeue throws InvalidOperationException on an empty
                                    // queue; the outer catch would then log it and return null.
                                    obj_Return = m_albedexSyncQueue.Dequeue();
                                }
                            }
                            break;

                        case (int)qWaitHandles.qClear:
                            try
                            {
                                // Set first, so it is the result whether or not any items are
                                // removed, and even if a step below throws.
                                obj_Return = KDPQueue.EVENT_QUEUE_CLEARED;
                                Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                           "{0} GOT CLEAR_QUEUE EVENT; CLEARING QUEUE", stackframe.GetMethod().ToString()),
                                                           ALBEDEXLogging._ALBEDEXLoggingLevel.eInfo,
                                                           ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);

                                // Counting and clearing happen in one locked step, so nCt is
                                // exactly the number of items removed.
                                int nCt = 0;
                                lock (m_albedexSyncQueue.SyncRoot)
                                {
                                    nCt = m_albedexSyncQueue.Count;
                                    if (nCt > 0)
                                        m_albedexSyncQueue.Clear();
                                }

                                //And reset the ClearQueueEvent (puts SET back to NOT SET)
                                ((ManualResetEvent)m_WaitEvents[(int)qWaitHandles.qClear]).Reset();

                                // The clear event was reset just above because a manual-reset
                                // event stays signaled, and every later WaitAny would otherwise
                                // report clear again. Each removed item's semaphore signal is then
                                // taken back with a zero timeout, which never blocks. Example: 3
                                // items removed gives three WaitOne(0) calls that take the count
                                // from 3 to 0; a call finding the count already at 0 just returns
                                // false.
                                for (int i = 0; i < nCt; i++)
                                    m_WaitEvents[(int)qWaitHandles.qSemaphore].WaitOne(0, false);

                            }
                            catch (Exception e)
                            {
                                // Failures while clearing are logged here and the call still
                                // returns EVENT_QUEUE_CLEARED.
                                Logger.LogThisMessageWithThreshold(LoggingThreshold, String.Format(
                                                            "{0} EXCEPTION = {1}; STACK TRACE = {2}",
                                                            stackframe.GetMethod().ToString(), e.ToString(), e.StackTrace),
                                                            ALBEDEXLogging._ALBEDEXLoggingLevel.eCritical,
                                                            ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);
                            }
                            break;
                    }
                }
            }
            catch (Exception e)
            {
                // Catches WaitAny failures on closed or null handles, the null lock target after
                // DestroyQueue, and an empty-queue Dequeue; in each case the result is null.
                Logger.LogThisMessageWithThreshold(
                    LoggingThreshold,
                    String.Format("{0} EXCEPTION = {1}; STACK TRACE = {2}",
                                  stackframe.GetMethod().ToString(), e.ToString(), e.StackTrace),
                    ALBEDEXLogging._ALBEDEXLoggingLevel.eCritical,
                    ALBEDEXLogging.GalribexLoggers.eLog_KDPGenLib);
            }

            return obj_Return;
        }


        /*
         *  Return the number of items currently in the queue.
         */
        public int Count
        {
            // Read under SyncRoot so it agrees with the locked steps in Enqueue and Dequeue; it
            // throws if DestroyQueue has nulled the wrapper.
            get
            {
                int nCount;

                // Lock the shared queue and return the count.
                lock (m_albedexSyncQueue.SyncRoot)
                {
                    nCount = m_albedexSyncQueue.Count;
                }
                return nCount;
            }
        }

        //------------------------------
        //
        // Public methods
        //
        //------------------------------

        /*
         * StopQueue
         * 
         * This method releases all the waiters on the queue.
         */
        public void StopQueue()
        {
            // Only sets the event. bStopping and the closing of handles happen in the Dequeue that
            // wakes on it, so Enqueue still accepts items until then. Nothing happens if
            // CreateQueue has not run or the handle is already closed.
            if (m_WaitEvents != null)
                if (m_WaitEvents[(int)qWaitHandles.qStopEvent] != null)
                {
                    ((ManualResetEvent)m_WaitEvents[(int)qWaitHandles.qStopEvent]).Set();
                }
        }

        /*
         * Clear
         * 
         * Signal the queue to clear all pending items.
         */
        public void Clear()
        {
            // The removal itself happens in a later Dequeue that WaitAny routes to the clear case,
            // which returns EVENT_QUEUE_CLEARED. Because the semaphore has priority, that happens
            // only when no counted item is pending.
            if (m_WaitEvents != null)
                if (m_WaitEvents[(int)qWaitHandles.qClear] != null)
                {
                    ((ManualResetEvent)m_WaitEvents[(int)qWaitHandles.qClear]).Set();
                }
        }
    }

}
